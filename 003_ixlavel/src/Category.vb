Imports System.Data.SqlClient

''' <summary>
''' Item categories and their display table: category_display holds, per category, the path of
''' names from the root ("Food > Drinks") and the uuids of the category and all above it.
''' </summary>
Public Class Category
    Dim db As dbComm
    Dim currentAdminID, companyid, apikey, branchid, varCurrency As String
    Dim sqlceloc, sqlServerloc, currentBranchUUID, branch_config As String

    Public Structure category
        Public category As String
        Public categoryuuid As String
        Public parent_catuuid As String
        Public description As String
        Public batch As String
        Public colour As String
        Public category_image As String
        Public category_all_branch As Integer
        Public cust_prepaid As Integer
        Public disable As Integer
        Public discount As Double
        Public discount_enabled As Integer
        Public discount_type As String
        Public instruction As String
        Public level As Integer
        Public pickupdt_day As Integer
        Public pickupdt_enable As Integer
        Public purchase_limit As Double
        Public sequence As Integer
        Public service_day As Integer
        Public service_enable As Integer
        Public tax_enable As Integer
        Public tax_type As String
        Public tax_value As Double
        Public voucher As Integer
        Public voucher_minimum_usage As Double
        Public warranty_day As Integer
        Public warranty_enable As Integer
    End Structure

    Public Sub New(ByVal db_ As dbComm, ByVal currentAdminID_str As String, ByVal companyid_str As String, ByVal varAPIKey As String, _
                   ByVal branchid_str As String, ByVal varCurrency_str As String, ByVal sqlceloc_str As String, ByVal sqlServerloc_str As String, _
                   ByVal currentBranchUUID_str As String, ByVal branch_config_str As String)
        db = db_
        currentAdminID = currentAdminID_str
        companyid = companyid_str
        apikey = varAPIKey
        branchid = branchid_str
        varCurrency = varCurrency_str
        sqlceloc = sqlceloc_str
        sqlServerloc = sqlServerloc_str
        currentBranchUUID = currentBranchUUID_str
        branch_config = branch_config_str
    End Sub

    ''' <summary>
    ''' categoryuuid -> parent_catuuid of every category of the company.
    ''' </summary>
    Private Function getParents() As Dictionary(Of String, String)
        Dim parents As New Dictionary(Of String, String)
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = db.getAdp("select categoryuuid, COALESCE(parent_catuuid,'') as parent_catuuid from itemcategory where companyid = '" & db.qualifySQL(companyid) & "' and (offline != '3' or offline is null)")
        adp.Fill(dt)
        For Each r As DataRow In dt.Rows
            parents(r("categoryuuid").ToString) = r("parent_catuuid").ToString
        Next
        Return parents
    End Function

    ''' <summary>
    ''' Fills category_display for every category that has no row there. With regenerate True the
    ''' company's rows are all removed first, so every path is built again.
    ''' </summary>
    Public Sub generateTempDB(ByVal regenerate As Boolean)
        Try
            If regenerate Then clearTempDB(Nothing)
            Dim dt As New DataTable
            Dim adp As SqlDataAdapter = db.getAdp("select categoryuuid, COALESCE(category,'') as category, COALESCE(parent_catuuid,'') as parent_catuuid from itemcategory where companyid = '" & db.qualifySQL(companyid) & "' and (offline != '3' or offline is null)")
            adp.Fill(dt)
            Dim names As New Dictionary(Of String, String)
            Dim parents As New Dictionary(Of String, String)
            For Each r As DataRow In dt.Rows
                names(r("categoryuuid").ToString) = r("category").ToString
                parents(r("categoryuuid").ToString) = r("parent_catuuid").ToString
            Next

            Dim cmd As SqlCommand = db.getCmd()
            cmd.Connection.Open()
            For Each uuid As String In names.Keys
                cmd.Parameters.Clear()
                cmd.CommandText = "select count(*) from category_display where category_uuid = @category_uuid and companyid = @companyid"
                cmd.Parameters.AddWithValue("@category_uuid", uuid)
                cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
                If CInt(cmd.ExecuteScalar()) > 0 Then Continue For

                ' Walk up to the root; a parent that is missing or already seen ends the path.
                Dim desc As String = names(uuid)
                Dim uuid_all As String = uuid
                Dim seen As New List(Of String)
                seen.Add(uuid)
                Dim p As String = parents(uuid)
                While p <> "" AndAlso names.ContainsKey(p) AndAlso Not seen.Contains(p)
                    desc = names(p) & " > " & desc
                    uuid_all &= "," & p
                    seen.Add(p)
                    p = parents(p)
                End While

                cmd.CommandText = "insert into category_display (category_uuid, category_desc, uuid_all, companyid, offline) values (@category_uuid, @category_desc, @uuid_all, @companyid, 1)"
                cmd.Parameters.AddWithValue("@category_desc", desc)
                cmd.Parameters.AddWithValue("@uuid_all", uuid_all)
                cmd.ExecuteNonQuery()
            Next
            cmd.Connection.Close()
        Catch ex As Exception
            MsgBox("Generate category list failed: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the category_display rows of one category and of every category below it, or all
    ''' of the company's rows when categoryuuid is Nothing or "".
    ''' </summary>
    Public Sub clearTempDB(ByVal categoryuuid As String)
        Dim cmd As SqlCommand = db.getCmd()
        cmd.Connection.Open()
        If categoryuuid = "" Then
            cmd.CommandText = "delete from category_display where companyid = @companyid"
        Else
            cmd.CommandText = "delete from category_display where companyid = @companyid and (category_uuid = @categoryuuid or uuid_all like '%' + @categoryuuid + '%')"
            cmd.Parameters.AddWithValue("@categoryuuid", categoryuuid)
        End If
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' True when a category of that name already exists under the given parent.
    ''' </summary>
    Public Function selectCategoryName(ByVal categoryname As String, ByVal parent_catuuid As String) As Boolean
        Dim cmd As SqlCommand = db.getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select count(*) from itemcategory where category = @category and COALESCE(parent_catuuid,'') = @parent_catuuid and companyid = @companyid and (offline != '3' or offline is null)"
        cmd.Parameters.AddWithValue("@category", If(categoryname, ""))
        cmd.Parameters.AddWithValue("@parent_catuuid", If(parent_catuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim cnt As Integer = CInt(cmd.ExecuteScalar())
        cmd.Connection.Close()
        Return cnt > 0
    End Function

    ''' <summary>
    ''' category_uuid -> uuid_all (the category and every category above it, comma separated) & "|" & its
    ''' display name, as the callers split it.
    ''' </summary>
    Public Function cache_category_parent() As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = db.getAdp("select category_uuid, COALESCE(uuid_all,'') as uuid_all, COALESCE(category_desc,'') as category_desc from category_display where companyid = '" & db.qualifySQL(companyid) & "'")
        adp.Fill(dt)
        For Each r As DataRow In dt.Rows
            dic(r("category_uuid").ToString) = r("uuid_all").ToString & "|" & r("category_desc").ToString
        Next
        Return dic
    End Function

    ''' <summary>
    ''' The top category above the given one (itself when it has no parent).
    ''' </summary>
    Public Function getRootCategory(ByVal categoryuuid As String) As String
        Dim parents As Dictionary(Of String, String) = getParents()
        Dim seen As New List(Of String)
        Dim current As String = categoryuuid
        While parents.ContainsKey(current) AndAlso parents(current) <> "" AndAlso Not seen.Contains(current)
            seen.Add(current)
            current = parents(current)
        End While
        Return current
    End Function

    ''' <summary>
    ''' Fills a category from the "field=value" entries of a terminal request (the field names of
    ''' the category structure). Returns "" when it is usable, else the reason it is not.
    ''' </summary>
    Public Function convertStringToCategory(ByVal categoryString() As String, ByRef cat As category) As String
        Dim boxed As Object = cat
        For Each entry As String In categoryString
            Dim pair() As String = Split(entry, "=", 2)
            If pair.Length < 2 Then Continue For
            Dim fi As Reflection.FieldInfo = GetType(category).GetField(pair(0).Trim, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
            If fi Is Nothing Then Continue For
            Dim value As String = pair(1).Trim
            Try
                If fi.FieldType Is GetType(String) Then
                    fi.SetValue(boxed, value)
                ElseIf fi.FieldType Is GetType(Integer) Then
                    fi.SetValue(boxed, CInt(Val(value)))
                Else
                    fi.SetValue(boxed, Val(value))
                End If
            Catch ex As Exception
                Return "Invalid " & pair(0).Trim & ": " & value
            End Try
        Next
        cat = CType(boxed, category)
        If cat.category = "" Then Return "Category name is empty"
        Return ""
    End Function
End Class
