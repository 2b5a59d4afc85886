' Reads inventory locations, admin records and company settings, and keeps the signed-in user's
' session fields. The admin lookups read dicAdminAll, a dictionary keyed by username whose values
' are semicolon-separated records with fields at fixed positions: 0 is the compared password, 4 is
' a comma list of branch uuids, 6 is the admin id, 17 is the branch config and 18 is the group
' permission id. Each database method gets a command from getCmd, opens its connection, runs one
' parameterized query and closes it. validateUser ties these together: it checks the password,
' resolves the branch from a location name, then fills the current* fields that clearUser resets.
Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Collects every matching location name into one "~~"-joined string and splits it back into an
    ''' array; with no rows, Split of "" returns a one-element array holding "".
    ''' </summary>
    Function loadInventoryLocation(ByVal branchid As String) As Array
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sqlstr As String
        Dim my_array() As String = Nothing
        Dim concatstr As String = ""

        ' A location counts as active when it has no delete date or its delete year is below 2010;
        ' results are sorted by name.
        cmd.CommandText = "Select coalesce(locname, '') as locname from inventorylocation where branchid=@branchid and (datepart(year, datedelete) < 2010 or datedelete is null) order by locname asc;"

        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        cmd.Parameters.AddWithValue("@branchid", If(branchid, ""))
        Dim reader As SqlClient.SqlDataReader
        reader = cmd.ExecuteReader
        Dim index As Integer = 0
        While reader.Read
            ' Only later rows get the "~~" separator, so names A and B give "A~~B" and then
            ' {"A","B"}.
            If concatstr = "" Then
                concatstr = reader("locname").ToString
            Else

                concatstr = concatstr & "~~" & reader("locname").ToString
            End If
            index += 1
        End While
        reader.Close()
        cmd.Connection.Close()
        my_array = Split(concatstr, "~~")
        Return my_array
    End Function

    ''' <summary>
    ''' Same filter as loadInventoryLocation but unsorted, and it also returns locuuid; a blank row
    ''' is added at the top of the table.
    ''' </summary>
    Function loadInventoryLocation_dt(ByVal branchid As String) As DataTable
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sqlstr As String
        Dim my_array() As String

        sqlstr = "Select coalesce(locname, '') as locname, locuuid from inventorylocation where branchid=@branchid and (datepart(year, datedelete) < 2010 or datedelete is null);"
        cmd.CommandText = tsql_mysql.t_my_select(sqlstr)
        cmd.Parameters.AddWithValue("@branchid", If(branchid, ""))
        Dim reader As SqlClient.SqlDataReader
        reader = cmd.ExecuteReader
        Dim dt As New DataTable
        Dim dr As DataRow
        dt.Load(reader)
        cmd.Connection.Close()
        ' Two empty values, one for each selected column (locname, locuuid), fill the blank row
        ' inserted at index 0.
        ReDim my_array(1)
        my_array(0) = ""
        my_array(1) = ""
        dr = dt.NewRow
        dr.ItemArray = my_array
        dt.Rows.InsertAt(dr, 0)
        Return dt
    End Function

    Function getAdminIDviaUUID(ByVal adminuuid As String) As Integer
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(admin_id,'') from admin where adminuuid=@adminuuid"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        ' The scalar is converted to Integer implicitly; when no admin row matches, ExecuteScalar
        ' gives Nothing, which becomes 0.
        Dim adminid As Integer = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return adminid
    End Function

    Function getcustomeruuidviaadminuuid(ByVal adminuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(customeruuid,'') from admin where adminuuid=@adminuuid"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        ' When no row matches, the result is Nothing rather than "".
        Dim customeruuid As String = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return customeruuid
    End Function

    ''' <summary>
    ''' Scans entries in dictionary order and uses the first one whose text contains ";" followed by
    ''' the id's digits. A pair's ToString reads "[key, value]", so with key user1 and value "pw;…"
    ''' the text before the first ";" is "[user1, pw"; the text before its first "," is "[user1",
    ''' and stripping brackets returns user1.
    ''' </summary>
    Function getAdminUserCodeFromAdminID(ByVal adminid As Integer)
        Dim my_array(), my_array2() As String
        ' An id of 0 returns "" without scanning.
        If adminid = 0 Then Return ""
        For Each row In dicAdminAll
            If row.ToString.Contains(";" & adminid.ToString) Then
                my_array = Split(row.ToString, ";")
                my_array2 = Split(my_array(0).ToString, ",")
                my_array2(0) = Replace(my_array2(0), "[", "")
                my_array2(0) = Replace(my_array2(0), "]", "")
                Return my_array2(0)
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Uses the same substring match as getAdminUserCodeFromAdminID, returns field 20 of the pair's
    ''' text, and strips any bracket the "[key, value]" form adds.
    ''' </summary>
    Function getUserTypeFromAdminID(ByVal adminID As Integer) As String
        Dim my_array() As String
        For Each row In dicAdminAll
            If row.ToString.Contains(";" & adminID.ToString) Then
                my_array = Split(row.ToString, ";")
                my_array(20) = Replace(my_array(20), "[", "")
                my_array(20) = Replace(my_array(20), "]", "")
                Return my_array(20)
            End If
        Next
        Return ""
    End Function


    ''' <summary>
    ''' Looks up the entry by key and returns field 6, converted to Integer on return; a missing
    ''' key, a short record or a non-numeric field raises an error that is caught and gives 0.
    ''' </summary>
    Function getAdminIDFromAdminUsercode(ByVal adminusercode As String) As Integer
        If adminusercode <> "" Then
            Try
                Dim my_array() As String = Split(dicAdminAll(adminusercode).ToString, ";")
                my_array(6) = Replace(my_array(6), "[", "")
                my_array(6) = Replace(my_array(6), "]", "")
                Return my_array(6)
            Catch ex As Exception
                Return 0
            End Try
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' No return type is declared, so it returns Object: field 18 as a string from the first
    ''' matching entry, or "" when none match.
    ''' </summary>
    Function getGroupPermissionIDfromAdminID(ByVal adminid As Integer)
        Dim my_array() As String
        For Each row In dicAdminAll
            If row.ToString.Contains(";" & adminid.ToString) Then
                my_array = Split(row.ToString, ";")
                my_array(18) = Replace(my_array(18), "[", "")
                my_array(18) = Replace(my_array(18), "]", "")
                Return my_array(18)
            End If
        Next
        Return ""
    End Function

    Function getGroupPermissionuuidfromGroupPermissionID(ByVal groupPermissionID As Integer) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim sqlstr As String
        cmd.Connection.Open()

        sqlstr = ""
        sqlstr = "select grpPermUUID from grouppermission where grouppermissionid = @grouppermissionid;"
        cmd.CommandText = sqlstr
        ' The integer id is sent as a string parameter.
        cmd.Parameters.AddWithValue("@grouppermissionid", CStr(groupPermissionID))
        Dim grpPermUUID As String = ""
        ' Query errors are swallowed and leave "" as the result; a missing row gives Nothing.
        Try
            grpPermUUID = cmd.ExecuteScalar
        Catch ex As Exception
        End Try

        cmd.Connection.Close()
        Return grpPermUUID
    End Function

    ''' <summary>
    ''' Checks only the password and sets no session fields, unlike validateUser; an empty location
    ''' name is rejected first.
    ''' </summary>
    Function validateUserOnly(ByVal username As String, ByVal password As String, ByVal varLocname As String)
        If varLocname = "" Then Return False

        Try
            Dim my_array() As String = Split(dicAdminAll(username).ToString, ";")
            ' Only the stored field is lowercased; both sides are trimmed, and the supplied
            ' password is compared as given.
            If Trim(my_array(0).ToString.ToLower) = Trim(password) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function


    Function clearUser() As Boolean
        ' Resets the session fields that validateUser sets; always returns True.
        currentAdminID = "" : currentAdminUUID = "" : currentBranchUUID = "" : currentUsername = "" : branch_config = "" : currentGroupPermissionID = "" : locuuid = "" : currentGroupPermissionuuid = ""
        Return True
    End Function
    ''' <summary>
    ''' Takes field 4 of the first dictionary entry and sets currentBranchUUID to its first
    ''' comma-separated uuid. If the dictionary is empty the error is swallowed, and the current
    ''' value is returned unchanged.
    ''' </summary>
    Function getBRuuid() As String
        Try
            Dim my_array() As String = Split(dicAdminAll.First.Value, ";")
            Dim branchuuid() As String = Split(my_array(4), ",")
            Dim bexists As Boolean = False
            For Each bruuid In branchuuid
                currentBranchUUID = bruuid
                Exit For
            Next
        Catch ex As Exception

        End Try


        Return currentBranchUUID
    End Function

    ''' <summary>
    ''' Order matters: the password is checked first, then the branch found for the location must
    ''' appear in the user's branch list, and only then are the session fields filled. A record too
    ''' short for fields 17 and 18 throws after some fields are already set, and the method returns
    ''' False; clearUser resets them.
    ''' </summary>
    Function validateUser(ByVal username As String, ByVal password As String, ByVal varLocname As String)
        If varLocname = "" Then Return False
        Try
            Dim my_array() As String = Split(dicAdminAll(username).ToString, ";")
            If Trim(my_array(0).ToString.ToLower) = Trim(password) Then
                ' The String argument selects the private getBRuuid(locName) overload, which looks
                ' up the location's branch.
                Dim curr_brid As String = getBRuuid(varLocname)
                If curr_brid = "" Then Return False
                Dim my_array2(), my_array3() As String
                my_array2 = Split(my_array(4), ",")
                Dim branchexists As Boolean = False
                ''validating if user has access to branch
                For Each row In my_array2
                    ' Needs an exact string match against one entry in field 4's comma list, and
                    ' records the matched branch as currentBranchUUID.
                    If row = curr_brid Then branchexists = True : currentBranchUUID = row : Exit For
                Next
                If branchexists = False Then Return False
                currentAdminID = my_array(6)
                ' The admin id must be set before getAdminUUID is called with it.
                currentAdminUUID = getAdminUUID(currentAdminID)
                currentUsername = username
                currentpassword = password
                branch_config = my_array(17)
                currentGroupPermissionID = my_array(18)
                ' currentGroupPermissionID is passed as a String to an Integer parameter, so it
                ' must be numeric. Otherwise the conversion throws, the outer Catch runs and
                ' validateUser returns False.
                currentGroupPermissionuuid = getGroupPermissionuuidfromGroupPermissionID(currentGroupPermissionID)

                ' getLocuuid also assigns the shared locuuid field itself.
                locuuid = getLocuuid(varLocname)
                Dim currentAdminUsertype As String = ""
                ' Field 21 is optional; when a record is shorter, the user type stays "".
                Try
                    currentAdminUsertype = my_array(21)
                Catch ex As Exception

                End Try

                Dim fullbranch As String = "",
                   fullCustomer As String = "",
                   fullterminal As String = "",
                   fullWarehouse As String = ""
                If my_array(8) <> "" Then
                    fullbranch = vbCrLf & my_array(8)
                End If
                If my_array(9) <> "" Then
                    fullCustomer = vbCrLf & my_array(9)
                End If
                If my_array(10) <> "" Then
                    fullterminal = vbCrLf & my_array(10)
                End If
                If my_array(11) <> "" Then
                    fullWarehouse = vbCrLf & my_array(11)
                End If

                headeraddr = ""
                Return True
            Else
                Return False
            End If


        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Finds the location by name only, with no branch or delete filter, and stores the result in
    ''' the shared locuuid field as well as returning it.
    ''' </summary>
    Private Function getLocuuid(ByVal locName As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(locuuid,'') from inventorylocation where locname=@locname"
        cmd.Parameters.AddWithValue("@locname", If(locName, ""))
        locuuid = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return locuuid
    End Function

    ''' <summary>
    ''' A null value is coalesced to '0'; Val parses the leading number, so "1" or "1.5" gives True,
    ''' while "0", non-numeric text or no row gives False.
    ''' </summary>
    Function getOverallsrvc_enabled() As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT COALESCE(configuration_value,'0') FROM configuration WHERE configuration_key = 'enable_srvc_charge' AND companyid = @companyid"
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim value As Double = Val(cmd.ExecuteScalar)
        cmd.Connection.Close()
        If value = 0 Then
            Return False
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' Returns the stored text unchanged; no row gives Nothing.
    ''' </summary>
    Function getOverallsrvc_txt() As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT COALESCE(configuration_value,'') FROM configuration WHERE configuration_key = 'overall_srvc_charge' AND companyid = @companyid"
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim value As String = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return value
    End Function

    Function getOverallTax_txt() As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT COALESCE(configuration_value,'') FROM configuration WHERE configuration_key = 'overall_tax' AND companyid = @companyid"
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim value As String = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return value
    End Function

    Function getOverallTax_enabled() As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT COALESCE(configuration_value,'0') FROM configuration WHERE configuration_key = 'enable_tax' AND companyid = @companyid"
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim value As Double = Val(cmd.ExecuteScalar)
        cmd.Connection.Close()
        If value = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Maps "Exclusive Percent" to "Percentage" and "Exclusive Amount" to "Amount", and returns
    ''' other values as stored; a missing row becomes "".
    ''' </summary>
    Function getOverallTax_type() As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT COALESCE(tax_type,'') FROM companyinfo WHERE companyid = @companyid;"
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim value As String = cmd.ExecuteScalar
        cmd.Connection.Close()
        If value Is Nothing Then
            value = ""
        End If
        If value = "Exclusive Percent" Then
            Return "Percentage"
        ElseIf value = "Exclusive Amount" Then
            Return "Amount"
        Else
            Return value
        End If
    End Function

    ''' <summary>
    ''' Uses the same Val rule as the enabled flags: any nonzero leading number means centralized
    ''' tax is on.
    ''' </summary>
    Function getCentralized_tax_control() As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT COALESCE(centralized_tax,'0') FROM companyinfo WHERE companyid = @companyid;"
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim value As Double = Val(cmd.ExecuteScalar)
        cmd.Connection.Close()
        If value = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Private overload used by validateUser; it returns the branchuuid of the first location row
    ''' with that name, or Nothing when none matches.
    ''' </summary>
    Private Function getBRuuid(ByVal locName As String) As String
        Dim returnBRuuid As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(branchuuid,'') from inventorylocation where locname=@locname"
        cmd.Parameters.AddWithValue("@locname", If(locName, ""))
        returnBRuuid = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return returnBRuuid
    End Function

    ''' <summary>
    ''' Reads from company_branch rather than inventorylocation; no row gives Nothing.
    ''' </summary>
    Function getBruuidviaBrid(ByVal branchid As String) As String
        Dim returnBRuuid As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(branchuuid,'') as branchuuid from company_branch where branchid=@branchid"
        cmd.Parameters.AddWithValue("@branchid", If(branchid, ""))
        returnBRuuid = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return returnBRuuid
    End Function

    ''' <summary>
    ''' Reverse of getLocuuid: gives the name for a location uuid, or Nothing when none matches.
    ''' </summary>
    Function getLocName(ByVal locuuid As String) As String
        Dim returnLoc As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(locname,'') from inventorylocation where locuuid=@locuuid"
        cmd.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
        returnLoc = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return returnLoc
    End Function
    ''' <summary>
    ''' Returns the name from the first row for the branch, with no sort order or delete-date
    ''' filter, so the result can differ from loadInventoryLocation's first entry.
    ''' </summary>
    Function getLocNameFromBranchID(ByVal branchid As String) As String
        Dim returnLoc As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(locname,'') from inventorylocation where branchid=@branchid"
        cmd.Parameters.AddWithValue("@branchid", If(branchid, ""))
        returnLoc = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return returnLoc
    End Function
End Class
