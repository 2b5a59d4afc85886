''' <summary>
''' Loads a company's item categories from SQL Server and turns them into a flat, ordered tree list
''' and then into breadcrumb paths. populateTreeCatArr reads rows into instances of this class.
''' populateTreeCat takes that list, or loads it itself, and emits strings of the form uuid;name
''' prefixed with one |+| marker per level below a root. buildCategoryCrumb rewrites those marked
''' strings into parent&gt;child paths. The public fields are per-category settings copied straight
''' from the query, with many nullable columns defaulted in the SQL.
''' </summary>
Public Class clsCategory

    Public categoryuuid As String = ""
    Public category As String = ""
    ''' <summary>
    ''' The parent's name and uuid come from the self-join and are empty for root categories;
    ''' populateTreeCat treats an empty p_catuuid as a root.
    ''' </summary>
    Public p_category As String = ""
    Public p_catuuid As String = ""


    Public disable As Boolean = False
    Public description As String = ""
    Public instruction As String = ""
    ''' <summary>
    ''' The enable flags, voucher, cust_prepaid and the numeric settings read through Val arrive as
    ''' 0 when the column is null, because a null's text is empty.
    ''' </summary>
    Public pickupdt_enable As Integer
    Public pickupdt_day As Integer
    Public warranty_enable As Integer
    Public warranty_day As Integer
    Public service_enable As Integer
    Public service_day As Integer
    Public voucher As Integer
    Public voucher_minimum_usage As Double
    Public cust_prepaid As Integer
    Public discount As Double
    Public discount_type As String
    Public discount_enabled As Integer
    Public discount_time_type As String
    Public discount_time_from As Date
    Public discount_time_to As Date
    ''' <summary>
    ''' This is a comma-separated list with leading and trailing commas removed on load, e.g. ,1,2,
    ''' becomes 1,2.
    ''' </summary>
    Public terminal_no_cat As String
    Public tax_value As Double
    Public tax_type As String
    Public tax_enable As Integer

    Public batch As String
    Public sequence As Integer
    Public colour As String

    Public category_all_branch As Integer
    Public category_image As String
    Public purchase_limit As Double

    Public offline As Integer


    Function populateTreeCatArr(ByVal dateAfterToExport As Date, ByVal toDate As Date) As ArrayList
        Dim sql As String
        Dim dtr As SqlClient.SqlDataReader
        Dim cmd As SqlClient.SqlCommand


        Dim criteria As String = ""
        ' Only dates after 2010 add a creation-date filter, so the 1900-01-01 value passed by
        ' populateTreeCat loads every category.
        If dateAfterToExport.Year > 2010 Then
            criteria = criteria & " and c.datecreation >= '" & dateAfterToExport.ToString("yyyy-MM-dd HH:mm:ss") & "' "
        End If

        ' Rows with offline 3 are excluded. Ordering by level, then sequence, then name descending
        ' decides the order in which populateTreeCat later places siblings.
        sql = "Select c.categoryuuid, c.category, c.pickupdt_enable, c.pickupdt_day, c.warranty_enable, c.warranty_day, c.service_enable, c.service_day, c.description, c.instruction, c.pos_display, p.category As p_category, p.categoryuuid as p_catuuid, coalesce(c.disable, 0) as disable, c.voucher, coalesce(c.voucher_minimum_usage, 0) as voucher_minimum_usage, c.cust_prepaid, coalesce(c.discount, 0) as discount, c.discount_type, coalesce(c.discount_enabled, 0) as discount_enabled, c.tax_value, c.tax_type, c.tax_enable, c.batch, coalesce(c.sequence, 0) as sequence, c.colour, coalesce(c.category_all_branch, 1) as category_all_branch, coalesce(c.category_image, '') as category_image,c.level,coalesce(c.purchase_limit, 0) as purchase_limit, c.offline,coalesce(c.datecreation, '1900-01-01 00:00:00') as datecreation, coalesce(c.discount_time_type_cat, '') as discount_time_type_cat, coalesce(c.discount_time_from_cat, '1900-01-01 00:00:00') as discount_time_from_cat, coalesce(c.discount_time_to_cat, '1900-01-01 00:00:00') as discount_time_to_cat, coalesce(c.terminal_no_cat, '') as terminal_no_cat From itemcategory c Left Join itemcategory p On c.parent_catuuid = p.categoryuuid where c.companyid=@companyid and (c.offline != '3' or c.offline is null) " & criteria & " order by c.level, sequence, c.category desc;"

        cmd = getCmd()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ' The connection is opened before the reader runs and closed once every row has been
        ' copied.
        cmd.Connection.Open()
        cmd.CommandText = sql
        dtr = cmd.ExecuteReader

        Dim oclsCategory As clsCategory

        Dim cat As New ArrayList
        While dtr.Read
            oclsCategory = New clsCategory

            oclsCategory.categoryuuid = dtr("categoryuuid").ToString
            oclsCategory.category = dtr("category").ToString
            oclsCategory.p_category = dtr("p_category").ToString
            oclsCategory.p_catuuid = dtr("p_catuuid").ToString
            oclsCategory.description = dtr("description").ToString
            oclsCategory.instruction = dtr("instruction").ToString
            oclsCategory.pickupdt_enable = Val(dtr("pickupdt_enable").ToString)
            oclsCategory.pickupdt_day = dtr("pickupdt_day")
            oclsCategory.warranty_enable = Val(dtr("warranty_enable").ToString)
            oclsCategory.warranty_day = dtr("warranty_day")
            oclsCategory.service_enable = Val(dtr("service_enable").ToString)
            oclsCategory.service_day = dtr("service_day")
            oclsCategory.voucher = Val(dtr("voucher").ToString)
            oclsCategory.voucher_minimum_usage = Val(dtr("voucher_minimum_usage").ToString)

            oclsCategory.cust_prepaid = Val(dtr("cust_prepaid").ToString)
            oclsCategory.discount = Val(dtr("discount").ToString)
            oclsCategory.discount_type = dtr("discount_type").ToString
            oclsCategory.discount_enabled = Val(dtr("discount_enabled").ToString)
            ' The discount-time columns are coalesced in the SQL to an empty string or 1900-01-01,
            ' which is the value seen when none is set.
            oclsCategory.discount_time_type = dtr("discount_time_type_cat")
            oclsCategory.discount_time_from = dtr("discount_time_from_cat")
            oclsCategory.discount_time_to = dtr("discount_time_to_cat")
            oclsCategory.terminal_no_cat = dtr("terminal_no_cat").ToString.Trim(",")
            oclsCategory.tax_value = Val(dtr("tax_value").ToString)
            oclsCategory.tax_type = dtr("tax_type").ToString
            oclsCategory.tax_enable = Val(dtr("tax_enable").ToString)

            oclsCategory.batch = dtr("batch").ToString
            oclsCategory.sequence = Val(dtr("sequence").ToString)
            oclsCategory.colour = dtr("colour").ToString
            oclsCategory.category_all_branch = Val(dtr("category_all_branch").ToString)
            oclsCategory.category_image = dtr("category_image").ToString

            oclsCategory.purchase_limit = Val(dtr("purchase_limit").ToString)

            oclsCategory.disable = dtr("disable")
            oclsCategory.offline = dtr("offline")
            cat.Add(oclsCategory)
        End While
        cmd.Connection.Close()
        Return cat
    End Function


    ''' <summary>
    ''' Makes repeated passes over catArr, placing each category once its parent is already in the
    ''' result. A root with an empty p_catuuid is appended, and a child is inserted just after its
    ''' parent with one more |+| than the parent has. The loop stops after a pass in which every
    ''' category was already placed, or after 17 passes; a category whose parent never appears is
    ''' left out.
    ''' </summary>
    Function populateTreeCat(ByVal includeItems As Boolean, ByVal catArr As ArrayList) As ArrayList
        Dim categoryres As New ArrayList

        If catArr Is Nothing Then
            ' Passing Nothing loads all categories, and the 1900 dates skip the creation-date
            ' filter.
            catArr = populateTreeCatArr("1900-01-01 00:00:00", "1900-01-01 00:00:00")
        End If

        Dim finished As Boolean
        Dim FoundCount As Integer = 0
        Do
            finished = False
            For Each oclsCategory As clsCategory In catArr
                Dim cat_id As String
                cat_id = oclsCategory.categoryuuid
                Dim cat_name As String
                cat_name = oclsCategory.category

                Dim p_catname As String = oclsCategory.p_category
                Dim p_catid As String = oclsCategory.p_catuuid


                Dim found As Boolean = False
                For Each sArr As String In categoryres
                    ' The markers are stripped so that an entry is matched by uuid;name whatever
                    ' its depth.
                    Dim sArrWithOutFlag As String = sArr.Replace("|+|", "")
                    If sArrWithOutFlag = cat_id & ";" & cat_name Then
                        found = True
                        Exit For
                    End If

                Next


                If found = False Then

                    Dim F_insert_pos As Integer
                    Dim F_insert_str As String

                    Dim fe As Boolean = False
                    For F_insert_pos = 0 To categoryres.Count - 1
                        F_insert_str = categoryres(F_insert_pos)
                        Dim sArrWithOutFlag As String = F_insert_str.Replace("|+|", "")
                        If sArrWithOutFlag = p_catid & ";" & p_catname Then
                            fe = True
                            Exit For
                        End If

                    Next

                    If fe = True Then
                        ' Copying the parent's markers and adding one keeps the depth: parent
                        ' |+|p;P gives child |+||+|c;C, and root p;P gives |+|c;C.
                        Dim indexOfLastFlag As Integer = F_insert_str.LastIndexOf("|+|")
                        Dim FlagsKept As String = ""
                        If indexOfLastFlag > -1 Then
                            FlagsKept = F_insert_str.Substring(0, indexOfLastFlag + 3)
                        End If
                        Dim newSr As String = FlagsKept & "|+|" & cat_id & ";" & cat_name
                        ' Inserting directly after the parent keeps each subtree contiguous but
                        ' reverses the siblings placed in one pass: children read as C, B, A end
                        ' up A, B, C.
                        categoryres.Insert(F_insert_pos + 1, newSr)
                    ElseIf p_catid = "" Then
                        Dim newSr As String = cat_id & ";" & cat_name
                        categoryres.Add(newSr)
                    End If

                    ' This is set for any unplaced category, even one whose parent is still
                    ' missing, so another pass follows.
                    finished = True
                End If

            Next
            If finished = False Then
                Exit Do
            End If
            ' FoundCount counts passes, and with the test after the increment, at most 17 passes
            ' run.
            FoundCount += 1
        Loop While FoundCount <= 16
        Return categoryres
    End Function

    ''' <summary>
    ''' Rewrites the list in place and returns it. Each outer pass takes entry i as the prefix. For
    ''' each later entry, it replaces everything up to and including the first |+| with the prefix
    ''' and &gt;, while a root entry becomes the new prefix, so one marker level is removed per
    ''' pass. Trace: a;A, |+|b;B, |+||+|c;C becomes a;A, a;A&gt;b;B, a;A&gt;|+|c;C after i=0, and
    ''' then a;A&gt;b;B&gt;c;C after i=1.
    ''' </summary>
    Function buildCategoryCrumb(ByVal CatArrTreeList As ArrayList) As ArrayList
        ' Only the first 17 entries serve as prefixes, and Exit For stops early when the list is
        ' shorter.
        For i = 0 To 16
            If CatArrTreeList.Count = i Then Exit For
            Dim curEntryExplode As String = CatArrTreeList(i)

            For j = i + 1 To CatArrTreeList.Count - 1
                Dim FOE As String = CatArrTreeList(j)

                Dim index As Integer = FOE.IndexOf("|+|")
                If index > -1 Then

                    CatArrTreeList(j) = (curEntryExplode & ">" & FOE.Substring(index + 3))

                Else
                    curEntryExplode = CatArrTreeList(j)

                End If
            Next
        Next
        Return CatArrTreeList
    End Function
End Class
