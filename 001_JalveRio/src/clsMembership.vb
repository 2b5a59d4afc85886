''' <summary>
''' Stores and reads membership categories and their automatic discounts in SQL Server tables
''' through commands obtained from getCmd, and turns the flat category list into an indented tree of
''' strings. Each database method opens the command's connection, runs one parameterised statement
''' bound through addParam, and closes the connection at the end. Writes tag rows in the offline
''' column: 1 on insert, 2 on update, and for pos_discount 3 on delete, which populateAutoDiscount
''' then filters out of its listing. populateTreeMemCatArr supplies the list that populateTreeMemCat
''' arranges, while getMemberCategoryRecurruuid walks parent links one query at a time and uses the
''' gx field to bound its recursion. The member code prefix and suffix are read and saved through
''' WELSALIX3x, at branch or company level depending on its getBranchConfig flag.
''' </summary>
Public Class clsMembership
    ''' <summary>
    ''' Recursion depth counter for getMemberCategoryRecurruuid; it is shared by the instance and is
    ''' reset to 0 on every exit path so that the next top-level call starts counting from zero.
    ''' </summary>
    Private gx As Integer

    ''' <summary>
    ''' Every parameter is bound as a string, and a Nothing value becomes an empty string rather
    ''' than DBNull. Numeric and flag columns therefore rely on SQL Server converting the text, for
    ''' example "1" or "12.5", to the column type.
    ''' </summary>
    Private Sub addParam(cmd As SqlClient.SqlCommand, name As String, value As String)
        cmd.Parameters.AddWithValue(name, If(value, ""))
    End Sub

    ''' <summary>
    ''' Overwrites the discount and prepaid-limit settings, the status and the parent link of the
    ''' row matching c.membership_category_uuid, and marks the row with offline=2. Fields that are
    ''' not listed, such as the commission settings, are left untouched.
    ''' </summary>
    Sub updateMemCat(ByVal c As membership_category)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "UPDATE membership_category SET category_desc=@category_desc, enable_member_discount=@enable_member_discount, member_discount_amount=@member_discount_amount" & _
            ", member_discount_type=@member_discount_type, member_minimun_purchase=@member_minimun_purchase" & _
            ", member_today_sales_sum=@member_today_sales_sum, status=@status, upper_cat_uuid=@upper_cat_uuid, member_sales_sum_range=@member_sales_sum_range, limit_prepaid_limit_day=@limit_prepaid_limit_day, limit_prepaid_each_trans=@limit_prepaid_each_trans, limit_prepaid_each_trans_type=@limit_prepaid_each_trans_type, offline=2 where membership_category_uuid=@membership_category_uuid"
        addParam(cmd, "@category_desc", c.category_desc)
        ' enable_member_discount is an Integer, so ToString sends "0" or "1" rather than a Boolean
        ' word.
        addParam(cmd, "@enable_member_discount", c.enable_member_discount.ToString)
        addParam(cmd, "@member_discount_amount", CStr(c.member_discount_amount))
        addParam(cmd, "@member_discount_type", c.member_discount_type)
        addParam(cmd, "@member_minimun_purchase", CStr(c.member_minimun_purchase))
        addParam(cmd, "@member_today_sales_sum", CStr(c.member_today_sales_sum))
        addParam(cmd, "@status", c.status)
        addParam(cmd, "@upper_cat_uuid", c.upper_cat_uuid)
        addParam(cmd, "@member_sales_sum_range", c.member_sales_sum_range)
        addParam(cmd, "@limit_prepaid_limit_day", c.limit_prepaid_limit_day.ToString)
        addParam(cmd, "@limit_prepaid_each_trans", c.limit_prepaid_each_trans.ToString)
        addParam(cmd, "@limit_prepaid_each_trans_type", c.limit_prepaid_each_trans_type)
        addParam(cmd, "@membership_category_uuid", c.membership_category_uuid)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Inserts a row using the caller's own uuid and companyid, including the parent link, with
    ''' offline=1. Unlike setInsertNewCategory, it does not write status and does not generate an
    ''' id.
    ''' </summary>
    Sub newMemCat(ByVal c As membership_category)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "INSERT INTO  membership_category (membership_category_uuid, companyid, category_desc, enable_member_discount, member_discount_amount, member_discount_type, member_minimun_purchase, member_today_sales_sum, member_sales_sum_range, upper_cat_uuid, limit_prepaid_limit_day, limit_prepaid_each_trans, limit_prepaid_each_trans_type, offline) " &
            "values (@membership_category_uuid, @companyid, @category_desc, @enable_member_discount, " & _
            "@member_discount_amount, @member_discount_type, @member_minimun_purchase, @member_today_sales_sum, @member_sales_sum_range, @upper_cat_uuid, @limit_prepaid_limit_day, @limit_prepaid_each_trans, @limit_prepaid_each_trans_type, 1)"
        addParam(cmd, "@membership_category_uuid", c.membership_category_uuid)
        addParam(cmd, "@companyid", CStr(c.companyid))
        addParam(cmd, "@category_desc", c.category_desc)
        addParam(cmd, "@enable_member_discount", c.enable_member_discount.ToString)
        addParam(cmd, "@member_discount_amount", CStr(c.member_discount_amount))
        addParam(cmd, "@member_discount_type", c.member_discount_type)
        addParam(cmd, "@member_minimun_purchase", c.member_minimun_purchase.ToString)
        addParam(cmd, "@member_today_sales_sum", CStr(c.member_today_sales_sum))
        addParam(cmd, "@member_sales_sum_range", c.member_sales_sum_range)
        addParam(cmd, "@upper_cat_uuid", c.upper_cat_uuid)
        addParam(cmd, "@limit_prepaid_limit_day", c.limit_prepaid_limit_day.ToString)
        addParam(cmd, "@limit_prepaid_each_trans", c.limit_prepaid_each_trans.ToString)
        addParam(cmd, "@limit_prepaid_each_trans_type", c.limit_prepaid_each_trans_type)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Loads every row of membership_category into membership_category objects in reader order,
    ''' with no company filter. Most numeric columns go through Val on ToString, so a NULL column
    ''' reads as 0 and text such as "12abc" reads as 12.
    ''' </summary>
    Function populateTreeMemCatArr() As ArrayList
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select * from membership_category"
        Dim rs As SqlClient.SqlDataReader = cmd.ExecuteReader()
        Dim membership_categoryArr As New ArrayList
        While rs.Read()
            Dim m As New membership_category
            m.membership_category_id = Val(rs("membership_category_id").ToString)
            ' These two columns are assigned directly rather than through ToString, so they must
            ' not be NULL or the conversion fails.
            m.membership_category_uuid = rs("membership_category_uuid")
            m.companyid = rs("companyid")
            m.category_desc = rs("category_desc").ToString
            m.created_by = rs("created_by").ToString

            Dim buff As String = ""

            ' 2001-01-01 is kept only when the column is NULL or empty. When the column holds a
            ' value, TryParse overwrites the date, and a value that does not parse becomes
            ' DateTime.MinValue.
            Dim created_on As DateTime = New DateTime(2001, 1, 1, 0, 0, 0)
            If rs("created_on").ToString <> "" Then
                Try
                    DateTime.TryParse(rs("created_on"), created_on)
                    buff = created_on.ToString("yyyy-MM-dd HH:mm:ss") ' I want this format
                Catch ex As Exception
                    buff = ""
                End Try
            End If
            m.created_on = created_on

            m.updated_by = rs("updated_by").ToString

            Dim updated_on As DateTime = New DateTime(2001, 1, 1, 0, 0, 0)
            If rs("updated_on").ToString <> "" Then
                Try
                    DateTime.TryParse(rs("updated_on"), updated_on)
                    buff = created_on.ToString("yyyy-MM-dd HH:mm:ss") ' I want this format
                Catch ex As Exception
                    buff = ""
                End Try
            End If
            ' updated_on is a String field in membership_category, so the parsed date is stored as
            ' text in the current culture's format.
            m.updated_on = updated_on

            m.status = rs("status").ToString
            m.category_details = rs("category_details").ToString
            m.cat_commission = Val(rs("cat_commission").ToString)
            m.overriding_commission = Val(rs("overriding_commission").ToString)

            m.upper_cat_uuid = rs("upper_cat_uuid").ToString

            m.auto_level_up = Val(rs("auto_level_up").ToString)
            m.level_up_sales_range = rs("level_up_sales_range").ToString
            m.level_up_sales_range_days = Val(rs("level_up_sales_range_days").ToString)
            m.level_up_min_direct_member = Val(rs("level_up_min_direct_member").ToString)
            m.comm_sales_range = rs("comm_sales_range").ToString

            m.comm_sales_range_days = Val(rs("comm_sales_range_days").ToString)
            m.min_personal_sales = Val(rs("min_personal_sales").ToString)
            m.min_personal_sales_range = rs("min_personal_sales_range").ToString

            m.min_personal_sales_range_days = Val(rs("min_personal_sales_range_days").ToString)
            m.max_commission = Val(rs("max_commission").ToString)
            m.max_commission_range = rs("max_commission_range").ToString

            m.max_commission_range_days = Val(rs("max_commission_range_days").ToString)
            m.entitle_comm = Val(rs("entitle_comm").ToString)
            m.min_group_sales = Val(rs("min_group_sales").ToString)

            m.min_personal_sales_level = Val(rs("min_personal_sales_level").ToString)
            m.include_owner = Val(rs("include_owner").ToString)
            m.min_group_members = Val(rs("min_group_members").ToString)

            m.mem_login = Val(rs("mem_login").ToString)
            m.withdraw_min_personal_sales = Val(rs("withdraw_min_personal_sales").ToString)
            m.withdraw_max_personal_sales = Val(rs("withdraw_max_personal_sales").ToString)

            m.min_comm_avail = Val(rs("min_comm_avail").ToString)
            m.max_withdrawable = Val(rs("max_withdrawable").ToString)
            m.delta_commission = Val(rs("delta_commission").ToString)

            m.enable_member_discount = Val(rs("enable_member_discount").ToString)
            m.member_discount_amount = Val(rs("member_discount_amount").ToString)
            m.member_discount_type = rs("member_discount_type").ToString

            m.member_minimun_purchase = Val(rs("member_minimun_purchase").ToString)
            m.member_today_sales_sum = Val(rs("member_today_sales_sum").ToString)
            m.member_sales_sum_range = rs("member_sales_sum_range").ToString

            m.limit_prepaid_limit_day = rs("limit_prepaid_limit_day").ToString
            m.limit_prepaid_each_trans = rs("limit_prepaid_each_trans").ToString
            m.limit_prepaid_each_trans_type = rs("limit_prepaid_each_trans_type").ToString

            membership_categoryArr.Add(m)
        End While
        rs.Close()
        cmd.Connection.Close()

        Return membership_categoryArr
    End Function

    ''' <summary>
    ''' Orders categories so that each child follows its parent, and marks depth with one leading
    ''' "+" per level. Each entry has the form "[+...]uuid;desc". If MemCatArr is Nothing, the list
    ''' is loaded from the database first. Example: rows A (no parent), B (parent A) and C (parent
    ''' B), processed in that order, yield "A;Root", "+B;Sub", "++C;Leaf" in a single pass.
    ''' </summary>
    Public Function populateTreeMemCat(includeItems As Boolean, MemCatArr As ArrayList) As ArrayList
        'construct a array of item table in tree prioritize view
        'populate the tree under each table then items
        Dim treeMemCatArr As New ArrayList

        'mark "insrt=false" if the parent is not found
        'loop the same directoryArr of the parent not found again at the next round
        'mark "insrt=true" for those found or it is the parent directory uuid is empty
        'exit loop when nothing to insert is found '= not insert and not mark

        If MemCatArr Is Nothing Then MemCatArr = populateTreeMemCatArr()
        ' insrt records whether any item not yet in the tree was visited during the current pass.
        ' Once a whole pass finds every item already placed, the loop ends.
        Dim insrt As Boolean
        Dim counter As Integer = 0
        Do
            insrt = False

            ' Items whose parent is not placed yet are skipped in this pass and retried in the
            ' next one. With the order C, B, A, the first pass places only A, the second places B
            ' and the third places C.
            For Each m As membership_category In MemCatArr
                Dim membership_category_uuid As String = m.membership_category_uuid
                Dim category_desc As String = m.category_desc

                Dim upper_cat_uuid As String = ""
                upper_cat_uuid = m.upper_cat_uuid
                Dim insert As Boolean = False
                Dim foundparent As Boolean = False


                'check if already there and skip
                For Each dir As String In treeMemCatArr
                    Dim dird As String = dir.Replace("+", "")
                    If dird = membership_category_uuid & ";" & category_desc Then
                        insert = True
                        Exit For
                    End If
                Next
                If insert Then Continue For

                'find if this directory is related to any parent found
                Dim membership_categoryArrs() As String


                Dim m_category As String
                Dim tmp2 As String
                Dim pare As String
                Dim p As Integer
                ' Takes the first entry whose uuid part equals this item's parent uuid, and
                ' remembers both its text and its index.
                For d = 0 To treeMemCatArr.Count - 1
                    m_category = treeMemCatArr(d)
                    tmp2 = m_category.Replace("+", "")
                    membership_categoryArrs = tmp2.Split(";")
                    If membership_categoryArrs(0) = upper_cat_uuid Then
                        foundparent = True
                        pare = m_category
                        p = d
                        Exit For
                    End If
                Next
                If foundparent Then
                    'this will put the data into the same parent level
                    Dim lastplus As Integer = pare.LastIndexOf("+")
                    Dim parebuff As String = ""
                    If lastplus > -1 Then
                        parebuff = pare.Substring(0, lastplus + 1)
                    End If

                    Dim dirtxt As String = parebuff & "+" & membership_category_uuid & ";" & category_desc

                    ' The child goes directly below its parent. A sibling placed later is
                    ' therefore inserted above siblings placed earlier.
                    treeMemCatArr.Insert(p + 1, dirtxt)
                ElseIf upper_cat_uuid = "" Then
                    'this is a branch and not a sub directory, just add
                    Dim dirtxt As String = membership_category_uuid & ";" & category_desc
                    treeMemCatArr.Add(dirtxt)
                End If

                ' This is reached for every unplaced item, whether or not it was inserted. An item
                ' whose parent never appears in the list keeps the loop going until the counter
                ' cap.
                insrt = True
            Next
            If Not insrt Then Exit Do
            counter += 1
            ' The counter rises once for each pass that visited an unplaced item, so the loop runs
            ' at most 21 passes.
            If counter > 20 Then
                Exit Do
            End If
        Loop

        Return treeMemCatArr
    End Function
    ''' <summary>
    ''' Looks up a category uuid by its description within the current company; if several rows
    ''' match, the first row's value is used.
    ''' </summary>
    Function getMembershipCategory(memcat As String) As String
        Dim membership_category_uuid As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select membership_category_uuid From membership_category where category_desc=@category_desc and companyid=@companyid"
        addParam(cmd, "@category_desc", memcat)
        addParam(cmd, "@companyid", WELSALIX3x.companyid)
        membership_category_uuid = ""
        Try
            ' When no row matches, ExecuteScalar yields Nothing, so the method can return Nothing
            ' rather than an empty string. A conversion failure is swallowed and leaves the empty
            ' string in place.
            membership_category_uuid = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try
        cmd.Connection.Close()

        Return membership_category_uuid
    End Function
    ''' <summary>
    ''' Makes a new GUID and returns it. companyid is the current one from WELSALIX3x, and
    ''' upper_cat_uuid is not written.
    ''' </summary>
    Function setInsertNewCategory(memcat As membership_category) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        ' A fresh GUID becomes the key, and it is returned so that the caller can refer to the new
        ' row.
        Dim id As String = System.Guid.NewGuid.ToString
        cmd.CommandText = "INSERT INTO  membership_category (membership_category_uuid, companyid, category_desc, enable_member_discount, member_discount_amount, member_discount_type, member_minimun_purchase, member_today_sales_sum, member_sales_sum_range, offline, status, limit_prepaid_limit_day, limit_prepaid_each_trans, limit_prepaid_each_trans_type) values (@membership_category_uuid, @companyid, @category_desc, @enable_member_discount, " & _
             "@member_discount_amount, @member_discount_type, @member_minimun_purchase, " & _
             "@member_today_sales_sum, " & _
             "@member_sales_sum_range, 1, @status, @limit_prepaid_limit_day, @limit_prepaid_each_trans, @limit_prepaid_each_trans_type)"
        addParam(cmd, "@membership_category_uuid", id)
        addParam(cmd, "@companyid", WELSALIX3x.companyid)
        addParam(cmd, "@category_desc", memcat.category_desc)
        addParam(cmd, "@enable_member_discount", CStr(memcat.enable_member_discount))
        addParam(cmd, "@member_discount_amount", CStr(If(memcat.member_discount_amount.ToString = "", "0", memcat.member_discount_amount)))
        addParam(cmd, "@member_discount_type", memcat.member_discount_type)
        addParam(cmd, "@member_minimun_purchase", CStr(If(memcat.member_minimun_purchase.ToString = "", "0", memcat.member_minimun_purchase)))
        addParam(cmd, "@member_today_sales_sum", CStr(memcat.member_today_sales_sum))
        addParam(cmd, "@member_sales_sum_range", memcat.member_sales_sum_range)
        addParam(cmd, "@status", memcat.status)
        addParam(cmd, "@limit_prepaid_limit_day", CStr(memcat.limit_prepaid_limit_day))
        addParam(cmd, "@limit_prepaid_each_trans", memcat.limit_prepaid_each_trans.ToString)
        addParam(cmd, "@limit_prepaid_each_trans_type", memcat.limit_prepaid_each_trans_type)

        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        Return id

    End Function
    ''' <summary>
    ''' Rebuilds the grid from scratch on every call, so its columns and rows never accumulate. It
    ''' lists the non-deleted discounts of one category for the current company and selects the row
    ''' whose uuid equals selectedRow, if there is one.
    ''' </summary>
    Sub populateAutoDiscount(ByRef dgwAutoDiscount As DataGridView, membership_category_uuid As String, Optional selectedRow As String = "")
        dgwAutoDiscount.Columns.Clear()
        dgwAutoDiscount.Rows.Clear()

        dgwAutoDiscount.Columns.Add("pos_discount_uuid", "")
        dgwAutoDiscount.Columns.Add("discount_title", "")
        dgwAutoDiscount.Columns.Add("discount_amount", "")
        dgwAutoDiscount.Columns.Add("discount_type", "")
        dgwAutoDiscount.Columns.Add("minimum_purchase", "")
        dgwAutoDiscount.Columns.Add("category", "")
        dgwAutoDiscount.Columns.Add("min_qty", "")
        dgwAutoDiscount.Columns.Add("include_current_receipt", "")
        dgwAutoDiscount.Columns.Add("sales_sum_range", "")
        dgwAutoDiscount.Columns.Add("categoryuuid", "")
        dgwAutoDiscount.Columns.Add("discount_enabled", "")
        dgwAutoDiscount.Columns.Add("discount_priority", "")

        dgwAutoDiscount.Columns("pos_discount_uuid").HeaderText = "pos_discount_uuid"
        dgwAutoDiscount.Columns("pos_discount_uuid").Visible = False

        dgwAutoDiscount.Columns("discount_title").HeaderText = "Title"
        dgwAutoDiscount.Columns("discount_title").Width = 150
        dgwAutoDiscount.Columns("discount_title").ReadOnly = True

        dgwAutoDiscount.Columns("discount_amount").HeaderText = "Amount"
        dgwAutoDiscount.Columns("discount_amount").Width = 60
        dgwAutoDiscount.Columns("discount_amount").ReadOnly = True

        dgwAutoDiscount.Columns("discount_type").HeaderText = "Type"
        dgwAutoDiscount.Columns("discount_type").Width = 60
        dgwAutoDiscount.Columns("discount_type").ReadOnly = True

        dgwAutoDiscount.Columns("minimum_purchase").HeaderText = "Minumum"
        dgwAutoDiscount.Columns("minimum_purchase").Width = 50
        dgwAutoDiscount.Columns("minimum_purchase").ReadOnly = True

        dgwAutoDiscount.Columns("category").HeaderText = "Category"
        dgwAutoDiscount.Columns("category").Width = 70
        dgwAutoDiscount.Columns("category").ReadOnly = True

        dgwAutoDiscount.Columns("min_qty").HeaderText = "Min. Qty."
        dgwAutoDiscount.Columns("min_qty").Width = 50
        dgwAutoDiscount.Columns("min_qty").ReadOnly = True

        dgwAutoDiscount.Columns("include_current_receipt").HeaderText = "With Receipt"
        dgwAutoDiscount.Columns("include_current_receipt").Width = 110
        dgwAutoDiscount.Columns("include_current_receipt").ReadOnly = True

        dgwAutoDiscount.Columns("sales_sum_range").HeaderText = "Range"
        dgwAutoDiscount.Columns("sales_sum_range").Width = 70
        dgwAutoDiscount.Columns("sales_sum_range").ReadOnly = True

        dgwAutoDiscount.Columns("categoryuuid").HeaderText = "Range"
        dgwAutoDiscount.Columns("categoryuuid").Visible = False

        dgwAutoDiscount.Columns("discount_enabled").HeaderText = "Enabled"
        dgwAutoDiscount.Columns("discount_enabled").Width = 50
        dgwAutoDiscount.Columns("discount_enabled").ReadOnly = True

        dgwAutoDiscount.Columns("discount_priority").HeaderText = "Priority"
        dgwAutoDiscount.Columns("discount_priority").Width = 50
        dgwAutoDiscount.Columns("discount_priority").ReadOnly = True

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        ' The left join keeps discounts that have no item category, which show an empty category.
        ' Rows marked offline '3' by delAutoDiscount are excluded, while NULL offline values are
        ' kept.
        cmd.CommandText = "select p.pos_discount_uuid, coalesce(p.discount_title,'') as discount_title, p.discount_amount, p.discount_type, p.minimum_purchase, " & _
            "include_current_receipt, sales_sum_range, c.categoryuuid, category, min_qty, p.discount_enabled, coalesce(p.discount_priority, 0) as discount_priority from pos_discount p left join " & _
            "itemcategory c on c.categoryuuid = p.categoryuuid where p.companyid = @companyid and membership_category_uuid = @membership_category_uuid " & _
            "and (p.offline != '3' or p.offline is null);"
        addParam(cmd, "@companyid", WELSALIX3x.companyid)
        addParam(cmd, "@membership_category_uuid", membership_category_uuid)

        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
        While rd.Read
            ' The values must follow the column order added above. Flag columns holding "1" are
            ' shown as "Yes" and anything else as "No".
            Dim rowData As String() = {rd("pos_discount_uuid").ToString, rd("discount_title").ToString, rd("discount_amount").ToString, rd("discount_type").ToString, rd("minimum_purchase").ToString, rd("category").ToString, rd("min_qty").ToString, If(rd("include_current_receipt").ToString = "1", "Yes", "No"), rd("sales_sum_range").ToString, rd("categoryuuid").ToString, If(rd("discount_enabled").ToString = "1", "Yes", "No"), rd("discount_priority").ToString}
            dgwAutoDiscount.Rows.Add(rowData)
        End While
        rd.Close()
        cmd.Connection.Close()
        ' An empty selectedRow matches no row that has a uuid, so in that case no selection is
        ' made.
        For i = 0 To dgwAutoDiscount.RowCount - 1
            If Trim(dgwAutoDiscount("pos_discount_uuid", i).Value.ToString) = selectedRow Then
                ' The focus goes to column 2 because column 0 holds the hidden uuid, and WinForms
                ' does not allow CurrentCell to be set on a cell in an invisible column.
                dgwAutoDiscount.CurrentCell = dgwAutoDiscount.Rows(i).Cells(2)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Inserts one pos_discount row linked to the category with offline '1' and returns its new
    ''' GUID. The two checkbox values are stored as 0 or 1, and the text arguments are passed
    ''' through unchanged.
    ''' </summary>
    Function addAutoDiscount(membership_category_uuid As String, chkAutoDiscountIncludeCurrent As Boolean, txtAutoDiscountValue As String, cboAutoDiscCondType As String, txtAutoDiscountMin As String, cboAutoDiscountRange As String, cboCategoryDiscount As String, nuMinQty As String, chkEnableDiscount As Boolean, discount_title As String, nuDiscPriority As Integer) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim g As Guid = System.Guid.NewGuid()
        Dim pos_discount_uuid As String = g.ToString

        Dim sql As String = ""
        Dim curr_rec As Integer = 0
        If chkAutoDiscountIncludeCurrent = True Then
            curr_rec = 1
        End If
        Dim enable_discount As Integer = 0
        If chkEnableDiscount = True Then
            enable_discount = 1
        End If
        sql = "insert into pos_discount(pos_discount_uuid, companyid, discount_title, membership_category_uuid, discount_amount, " & _
            "discount_type, minimum_purchase, include_current_receipt, sales_sum_range, discount_priority, categoryuuid, min_qty, " & _
            "discount_enabled, offline) " & _
            "values(@pos_discount_uuid, @companyid, @discount_title, @membership_category_uuid, @discount_amount, " & _
            "@discount_type, @minimum_purchase, @include_current_receipt, @sales_sum_range, @discount_priority, @categoryuuid, @min_qty, @discount_enabled, '1');"
        cmd.CommandText = sql
        addParam(cmd, "@pos_discount_uuid", pos_discount_uuid)
        addParam(cmd, "@companyid", WELSALIX3x.companyid)
        addParam(cmd, "@discount_title", discount_title)
        addParam(cmd, "@membership_category_uuid", membership_category_uuid)
        addParam(cmd, "@discount_amount", txtAutoDiscountValue)
        addParam(cmd, "@discount_type", cboAutoDiscCondType)
        addParam(cmd, "@minimum_purchase", txtAutoDiscountMin)
        addParam(cmd, "@include_current_receipt", CStr(curr_rec))
        addParam(cmd, "@sales_sum_range", cboAutoDiscountRange)
        addParam(cmd, "@discount_priority", CStr(nuDiscPriority))
        addParam(cmd, "@categoryuuid", cboCategoryDiscount)
        addParam(cmd, "@min_qty", nuMinQty)
        addParam(cmd, "@discount_enabled", CStr(enable_discount))

        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        Return pos_discount_uuid
    End Function
    ''' <summary>
    ''' Soft delete: the row stays in the table and is only flagged with offline '3', which hides it
    ''' from populateAutoDiscount.
    ''' </summary>
    Sub delAutoDiscount(pos_discount_uuid As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""
        sql = "update pos_discount set offline = '3' where pos_discount_uuid = @pos_discount_uuid;"
        cmd.CommandText = sql
        addParam(cmd, "@pos_discount_uuid", pos_discount_uuid)

        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Rewrites every editable field of one discount and sets offline '2'. The Boolean arguments
    ''' are mapped to 0 or 1 in the same way as in addAutoDiscount.
    ''' </summary>
    Sub updAutoDiscount(pos_discount_uuid As String, chkAutoDiscountIncludeCurrent As Boolean, txtAutoDiscountValue As String, cboAutoDiscCondType As String, txtAutoDiscountMin As String, cboAutoDiscountRange As String, cboCategoryDiscount As String, nuMinQty As String, chkEnableDiscount As Boolean, discount_title As String, nuDiscPriority As Integer)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""
        Dim curr_rec As Integer = 0
        If chkAutoDiscountIncludeCurrent = True Then
            curr_rec = 1
        End If
        Dim enable_discount As Integer = 0
        If chkEnableDiscount = True Then
            enable_discount = 1
        End If
        sql = "update pos_discount set discount_amount = @discount_amount, discount_title = @discount_title, " & _
            "discount_type = @discount_type, minimum_purchase = @minimum_purchase, " & _
            "include_current_receipt = @include_current_receipt, sales_sum_range = @sales_sum_range, categoryuuid = @categoryuuid, " & _
            "min_qty = @min_qty, discount_enabled = @discount_enabled, discount_priority = @discount_priority, offline = '2' where pos_discount_uuid = @pos_discount_uuid;"
        cmd.CommandText = sql
        addParam(cmd, "@discount_amount", txtAutoDiscountValue)
        addParam(cmd, "@discount_title", discount_title)
        addParam(cmd, "@discount_type", cboAutoDiscCondType)
        addParam(cmd, "@minimum_purchase", txtAutoDiscountMin)
        addParam(cmd, "@include_current_receipt", CStr(curr_rec))
        addParam(cmd, "@sales_sum_range", cboAutoDiscountRange)
        addParam(cmd, "@categoryuuid", cboCategoryDiscount)
        addParam(cmd, "@min_qty", nuMinQty)
        addParam(cmd, "@discount_enabled", CStr(enable_discount))
        addParam(cmd, "@discount_priority", nuDiscPriority.ToString)
        addParam(cmd, "@pos_discount_uuid", pos_discount_uuid)

        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Reads MEMCODE_PRE from branch-level or company-level configuration depending on
    ''' getBranchConfig. saveMemPrefix uses the same test, so a saved value is read back from the
    ''' same level.
    ''' </summary>
    Function getMemPrefix() As String
        Dim val = ""
        If Not WELSALIX3x.getBranchConfig Then
            val = WELSALIX3x.getConfigPara("MEMCODE_PRE")
        Else
            val = WELSALIX3x.getConfigPara_branch("MEMCODE_PRE")
        End If

        Return val
    End Function
    ''' <summary>
    ''' Same as getMemPrefix, but for the MEMCODE_SUF key.
    ''' </summary>
    Function getMemSuffix() As String
        Dim val = ""
        If Not WELSALIX3x.getBranchConfig Then
            val = WELSALIX3x.getConfigPara("MEMCODE_SUF")
        Else
            val = WELSALIX3x.getConfigPara_branch("MEMCODE_SUF")
        End If

        Return val
    End Function
    ''' <summary>
    ''' Writes to the level chosen by getBranchConfig at the time of the call.
    ''' </summary>
    Sub saveMemPrefix(MemPrefix As String)
        If Not WELSALIX3x.getBranchConfig Then
            WELSALIX3x.setConfigPara("MEMCODE_PRE", MemPrefix)
        Else
            WELSALIX3x.setConfigPara_branch("MEMCODE_PRE", MemPrefix)
        End If
    End Sub
    Sub saveMemSuffix(MemSuffix As String)
        If Not WELSALIX3x.getBranchConfig Then
            WELSALIX3x.setConfigPara("MEMCODE_SUF", MemSuffix)
        Else
            WELSALIX3x.setConfigPara_branch("MEMCODE_SUF", MemSuffix)
        End If
    End Sub
    ''' <summary>
    ''' Walks from categoryuuid up through upper_cat_uuid links and returns the chain root first.
    ''' Example: C has parent B, B has parent A, and A has no parent; calling with ("C", "") builds
    ''' "C", then "B,C", then "A,B,C".
    ''' </summary>
    Function getMemberCategoryRecurruuid(categoryuuid As String, catuuid_full As String) As String
        gx += 1
        ' The 100th nested call returns "", and each caller then overwrites its chain with that
        ' "", so a parent cycle yields an empty result instead of recursing without end.
        If gx = 100 Then gx = 0 : Return ""
        If categoryuuid = "" Then gx = 0 : Return ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' COALESCE turns a NULL parent into "". A missing row leaves unit_cost as Nothing, which
        ' VB compares as equal to "", so both cases end the walk.
        Dim sql As String = "Select COALESCE(i.upper_cat_uuid,'') From membership_category i Where i.membership_category_uuid = @membership_category_uuid and i.companyid=@companyid"
        cmd.CommandText = sql
        addParam(cmd, "@membership_category_uuid", categoryuuid)
        addParam(cmd, "@companyid", WELSALIX3x.companyid)
        Dim unit_cost As String = ""
        Try
            unit_cost = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        ' Each level prepends its own uuid, which is why the root ends up first in the list.
        If catuuid_full <> "" Then
            If categoryuuid <> "" Then catuuid_full = categoryuuid & "," & catuuid_full
        Else
            catuuid_full = categoryuuid
        End If
        ' A category that names itself as its parent stops the walk here, and the chain built so
        ' far is returned.
        If unit_cost = categoryuuid Then
            gx = 0
            Return catuuid_full
        End If
        If unit_cost <> "" Then
            catuuid_full = getMemberCategoryRecurruuid(unit_cost, catuuid_full)
        End If
        gx = 0
        Return catuuid_full
    End Function
    ''' <summary>
    ''' Holds one membership_category row as public fields. populateTreeMemCatArr fills all of them,
    ''' while the insert and update methods write only the discount, prepaid, status and parent
    ''' fields.
    ''' </summary>
    Public Class membership_category
        Public membership_category_id As Integer
        Public membership_category_uuid As String
        Public companyid As Integer
        Public category_desc As String
        Public created_by As String
        Public created_on As DateTime
        Public updated_by As String
        ''' <summary>
        ''' Declared as String, unlike created_on, so assigning a DateTime stores it as text.
        ''' </summary>
        Public updated_on As String
        Public status As String
        Public category_details As String
        Public cat_commission As Double
        Public overriding_commission As Double
        Public upper_cat_uuid As String
        Public auto_level_up As Integer
        Public level_up_sales_range As String
        Public level_up_sales_range_days As Integer
        Public level_up_min_direct_member As Integer
        Public comm_sales_range As String
        Public comm_sales_range_days As Integer
        Public min_personal_sales As Double
        Public min_personal_sales_range As String
        Public min_personal_sales_range_days As Integer
        Public max_commission As Integer
        Public max_commission_range As String
        Public max_commission_range_days As Integer
        Public entitle_comm As Integer
        Public min_group_sales As Double
        Public min_personal_sales_level As Double
        Public include_owner As Integer
        Public min_group_members As Integer
        Public mem_login As Integer
        Public withdraw_min_personal_sales As Double
        Public withdraw_max_personal_sales As Double
        Public min_comm_avail As Double
        Public max_withdrawable As Double
        Public delta_commission As Double
        Public enable_member_discount As Integer
        Public member_discount_amount As Double
        Public member_discount_type As String
        Public member_minimun_purchase As Double
        Public member_today_sales_sum As Integer
        Public member_sales_sum_range As String
        Public limit_prepaid_limit_day As Double
        Public limit_prepaid_each_trans As Double
        Public limit_prepaid_each_trans_type As String
    End Class
End Class
