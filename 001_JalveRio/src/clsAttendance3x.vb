''' <summary>
''' Records staff attendance punches in a SQL database and reads the attendance settings around
''' them. checkIn and checkOut each insert one attendance row. The row combines the global session
''' (company, branch, current admin) with the employee's income type, current station and work
''' pattern. checkIn can also grant a credit subsidy once per day when the admin settings allow it.
''' Each method takes a command from modGlobals.getCmd, then opens and closes its connection itself,
''' and the lookups that checkIn and checkOut depend on run before they open theirs. The other
''' methods return the default attendance type for a reader device and the list of attendance types,
''' and fill a combo box.
''' </summary>
Public Class clsAttendance3x
    ''' <summary>
    ''' Inside checkIn and checkOut, a parameter of the same name hides this field.
    ''' </summary>
    Public attn_type_uuid As String = ""


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Turns Nothing into an empty string so every parameter has a value. AddWithValue infers the
    ''' SQL type from whatever value is passed.
    ''' </summary>
    Private Shared Sub addParam(ByVal cmd As SqlClient.SqlCommand, ByVal name As String, ByVal value As Object)
        If value Is Nothing Then value = ""
        cmd.Parameters.AddWithValue(name, value)
    End Sub

    ''' <summary>
    ''' Returns the name of the branch location marked current. If there is no row, ExecuteScalar
    ''' gives Nothing, and Nothing compares equal to "" in Visual Basic, so the result is "Not set".
    ''' A failing query also gives "Not set", which means the default "Please set a station" never
    ''' survives.
    ''' </summary>
    Public Function getCurrentStation(ByVal currentBranchUUID As String) As String
        Dim cmd As SqlClient.SqlCommand = JalveRio.modGlobals.getCmd
        Dim rtn As String
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(locname,'') from attendance_location Where current_location_flag = '1' and branchuuid = @branchuuid;"
        addParam(cmd, "@branchuuid", currentBranchUUID)
        rtn = "Please set a station"
        Try
            rtn = cmd.ExecuteScalar

        Catch ex As Exception
            rtn = "Not set"
        End Try
        cmd.Connection.Close()
        If rtn = "" Then rtn = "Not set"
        Return rtn
    End Function
    Public Enum appendOverwrite
        ap
        ov
    End Enum
    ''' <summary>
    ''' The enum member's name is stored as text in time_type, for example TeaTime is stored as
    ''' "TeaTime".
    ''' </summary>
    Public Enum time_type
        Breakfast
        StartWork
        Lunch
        TeaTime
        EndWork
    End Enum
    ''' <summary>
    ''' Inserts one attendance row. Then, only if crediting is enabled, the subsidy is above zero
    ''' and the admin has a linked customer, it adds one day's credit subsidy.
    ''' </summary>
    Public Sub checkIn(ByVal adminuuid As String, ByVal datetimein As String, ByVal reason As String, ByVal append_overwrite As appendOverwrite, ByVal timetype As time_type, Optional ByVal income_id As Int32 = 0, Optional ByVal attn_type_uuid As String = "")

        Dim cmd As SqlClient.SqlCommand = JalveRio.modGlobals.getCmd
        Dim branchUUID As String = modGlobals.WELSALIX3x.currentBranchUUID
        Dim adminid As Int32 = modGlobals.WELSALIX3x.getAdminIDviaUUID(adminuuid)
        Dim createdby As Int32 = modGlobals.WELSALIX3x.getAdminIDviaUUID(modGlobals.WELSALIX3x.currentAdminUUID)
        Dim createdbydate As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
        Dim punchdate As String
        Try
            Dim punchd As DateTime
            ' A parse failure does not throw. It leaves punchd at DateTime.MinValue, so punchdate
            ' becomes "0001-01-01 00:00:00", not "".
            Date.TryParse(datetimein, punchd)
            punchdate = punchd.ToString("yyyy-MM-dd HH:mm:ss")

        Catch ex As Exception
            punchdate = ""
        End Try
        ' An income_id of 0 means use the company's "Salary" income type.
        If income_id = 0 Then
            income_id = getIncomeID("Salary")
        End If
        Dim location As String = modGlobals.WELSALIXAdmin3x_local.getCurrentStation()
        Dim workpttnuuid As String = getEmployeeWorkPattern(adminuuid)

        Dim tiMe_type_str As String = System.Enum.GetName(GetType(time_type), timetype)
        cmd.Connection.Open()
        Dim uu As Guid = Guid.NewGuid()
        Dim attandanceuuid As String = uu.ToString
        ' Amount and rate are always written as 0 and offline as 1. The new GUID is placed
        ' directly in the statement text.
        cmd.CommandText = "INSERT INTO attendance (companyid, user_id, adminuuid, branchuuid, punch_in_out, reason,income_type, amount, rate, time_type, created_by, dateupdated, offline, attendanceuuid, locuuid, attn_type_uuid, work_pttn_uuid) values (@companyid,@user_id,@adminuuid,@branchuuid,@punch_in_out,@reason,@income_type,0,0,@time_type,@created_by,@dateupdated,1,'" & attandanceuuid & "', @locuuid, @attn_type_uuid, @work_pttn_uuid)"
        addParam(cmd, "@companyid", modGlobals.WELSALIX3x.companyid)
        addParam(cmd, "@user_id", adminid.ToString)
        addParam(cmd, "@adminuuid", adminuuid)
        addParam(cmd, "@branchuuid", branchUUID)
        addParam(cmd, "@punch_in_out", punchdate)
        addParam(cmd, "@reason", reason)
        addParam(cmd, "@income_type", income_id.ToString)
        addParam(cmd, "@time_type", tiMe_type_str)
        addParam(cmd, "@created_by", modGlobals.WELSALIX3x.currentAdminID)
        addParam(cmd, "@dateupdated", createdbydate)
        addParam(cmd, "@locuuid", location)
        addParam(cmd, "@attn_type_uuid", attn_type_uuid)
        addParam(cmd, "@work_pttn_uuid", workpttnuuid)
        cmd.ExecuteNonQuery()

        If (modGlobals.WELSALIXAdmin3x.varProvideCreditAttend = False) Then
            GoTo skipCredit:
        End If
        If (modGlobals.WELSALIXAdmin3x.varProvideSubsidize <= 0) Then
            GoTo skipCredit:
        End If
        Dim customeruuid As String

        customeruuid = modGlobals.WELSALIX3x.getcustomeruuidviaadminuuid(adminuuid)
        If customeruuid = "" Then GoTo skipCredit:
        Dim needinsertcheck As Int32 = 0

        cmd.Parameters.Clear()
        ' Counts this customer's company credit transactions dated between 00:00:00 and 23:59:59
        ' today, so the subsidy is added only when none exists yet.
        cmd.CommandText = "select count(transactionuuid) from cust_credit_trans_company where customeruuid = @customeruuid and insertdate >= '" + DateTime.Now.ToString("yyyy-MM-dd") & " 00:00:00' and insertdate <= '" + DateTime.Now.ToString("yyyy-MM-dd") + " 23:59:59';"
        addParam(cmd, "@customeruuid", customeruuid)
        needinsertcheck = 0
        Try
            needinsertcheck = cmd.ExecuteScalar
        Catch ex As Exception
            needinsertcheck = 0
        End Try
        ' Makes three writes: a company transaction, a customer transaction linked to it through
        ' company_transactionuuid, and the balance update. For example, a subsidy of 5 on a
        ' balance of 10 raises both balance columns to 15.
        If needinsertcheck = 0 Then
            uu = Guid.NewGuid()
            Dim trans_id As String = uu.ToString()
            Dim itemUuid As String = "RESET"
            Dim amtToAdd As Double = modGlobals.WELSALIXAdmin3x.varProvideSubsidize
            uu = Guid.NewGuid()
            Dim inserttransactionuuid As String = uu.ToString()
            Dim insertCreditSQL As String = "insert into cust_credit_trans_company(transactionuuid, companyid, customeruuid, posuuid, credit, insertdate, offline) values('" & inserttransactionuuid & "', @companyid, @customeruuid, '', @credit, '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
            cmd.CommandText = insertCreditSQL
            ' Parameters are cleared only before the first insert. The second insert and the
            ' update reuse @companyid, @customeruuid and @credit, and the second insert adds
            ' @currency_code.
            cmd.Parameters.Clear()
            addParam(cmd, "@companyid", modGlobals.WELSALIX3x.companyid)
            addParam(cmd, "@customeruuid", customeruuid)
            addParam(cmd, "@credit", amtToAdd.ToString)
            cmd.ExecuteNonQuery()
            ' The customer transaction is stamped one second after the company transaction and has
            ' transtype "RESET".
            insertCreditSQL = "insert into cust_credit_trans(transactionuuid, companyid, customeruuid, itemuuid, priceuuid, currency_code, currency_rate, price, credit, insertdate,transtype, company_transactionuuid, offline) values('" & trans_id & "', @companyid, @customeruuid, '', '', @currency_code, '1', @credit, @credit, '" & Date.Now.AddSeconds(1).ToString("yyyy-MM-dd HH:mm:ss") & "','" & itemUuid & "', '" & inserttransactionuuid & "', '1');"
            cmd.CommandText = insertCreditSQL
            addParam(cmd, "@currency_code", modGlobals.WELSALIXAdmin3x.varCurrency)
            cmd.ExecuteNonQuery()

            insertCreditSQL = "update customer set credit_balance_decimal = coalesce(credit_balance_decimal, 0) + @credit, credit_balance_company = coalesce(credit_balance_company, 0) + @credit where customeruuid = @customeruuid;"
            cmd.CommandText = insertCreditSQL
            cmd.ExecuteNonQuery()
        End If
' Every skip path joins here, so the connection is always closed after the attendance insert.
skipCredit:

        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Inserts an attendance row built the same way as in checkIn, without the credit subsidy step.
    ''' </summary>
    Public Sub checkOut(ByVal adminuuid As String, ByVal datetimeout As String, ByVal reason As String, ByVal append_overwrite As appendOverwrite, ByVal timetype As time_type, Optional ByVal income_id As Int32 = 0, Optional ByVal attn_type_uuid As String = "")
        Dim cmd As SqlClient.SqlCommand = JalveRio.modGlobals.getCmd
        Dim branchUUID As String = modGlobals.WELSALIX3x.currentBranchUUID
        Dim adminid As Int32 = modGlobals.WELSALIX3x.getAdminIDviaUUID(adminuuid)
        Dim createdby As Int32 = modGlobals.WELSALIX3x.getAdminIDviaUUID(modGlobals.WELSALIX3x.currentAdminUUID)
        Dim createdbydate As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
        Dim punchdate As String
        Try
            Dim punchd As DateTime
            Date.TryParse(datetimeout, punchd)
            punchdate = punchd.ToString("yyyy-MM-dd HH:mm:ss")

        Catch ex As Exception
            punchdate = ""
        End Try
        If income_id = 0 Then
            income_id = getIncomeID("Salary")
        End If
        Dim location As String = modGlobals.WELSALIXAdmin3x_local.getCurrentStation()
        Dim workpttnuuid As String = getEmployeeWorkPattern(adminuuid)
        Dim tiMe_type_str As String = System.Enum.GetName(GetType(time_type), timetype)
        cmd.Connection.Open()
        Dim uu As Guid = Guid.NewGuid()
        Dim attandanceuuid As String = uu.ToString
        cmd.CommandText = "INSERT INTO attendance (companyid, user_id, adminuuid, branchuuid, punch_in_out, reason,income_type, amount, rate, time_type, created_by, dateupdated,offline,attendanceuuid, locuuid, attn_type_uuid, work_pttn_uuid) values (@companyid,@user_id,@adminuuid,@branchuuid,@punch_in_out,@reason,@income_type,0,0,@time_type,@created_by,@dateupdated,1,'" & attandanceuuid & "', @locuuid, @attn_type_uuid, @work_pttn_uuid)"
        addParam(cmd, "@companyid", modGlobals.WELSALIX3x.companyid)
        addParam(cmd, "@user_id", adminid.ToString)
        addParam(cmd, "@adminuuid", adminuuid)
        addParam(cmd, "@branchuuid", branchUUID)
        addParam(cmd, "@punch_in_out", punchdate)
        addParam(cmd, "@reason", reason)
        addParam(cmd, "@income_type", income_id.ToString)
        addParam(cmd, "@time_type", tiMe_type_str)
        addParam(cmd, "@created_by", modGlobals.WELSALIX3x.currentAdminID)
        addParam(cmd, "@dateupdated", createdbydate)
        addParam(cmd, "@locuuid", location)
        addParam(cmd, "@attn_type_uuid", attn_type_uuid)
        addParam(cmd, "@work_pttn_uuid", workpttnuuid)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' ExecuteScalar returns the first column of the first row. When no row matches, the Nothing it
    ''' returns converts to 0.
    ''' </summary>
    Private Function getIncomeID(Optional ByVal incomeType As String = "Salary") As Int32

        Dim cmd As SqlClient.SqlCommand = JalveRio.modGlobals.getCmd
        Dim rtn As Int32

        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(h.income_list_id,0), h.companyid,h.income_list From hrm_income_list h where h.companyid=@companyid and h.income_list = @incomeType"
        addParam(cmd, "@companyid", modGlobals.WELSALIX3x.companyid)
        addParam(cmd, "@incomeType", incomeType)
        rtn = cmd.ExecuteScalar

        cmd.Connection.Close()
        Return rtn
    End Function
    ''' <summary>
    ''' Reads only the first matching row. It returns the type uuid and writes its name into
    ''' attnTypeStr. With no row, it returns "" and leaves attnTypeStr unchanged. Because of the
    ''' left joins, a location with no default type gives empty strings.
    ''' </summary>
    Public Function getDefaultAttendanceType(ByVal readerSource As String, ByRef attnTypeStr As String) As String
        Dim cmd As SqlClient.SqlCommand = JalveRio.modGlobals.getCmd
        cmd.Connection.Open()
        Dim sqlstr As String = ""
        sqlstr = "select alt.attn_type_uuid, attn_type from attendance_location al left join attendance_loc_type_default alt on alt.locuuid = al.locuuid left join attendance_type at on at.attn_type_uuid = alt.attn_type_uuid where al.companyid = @companyid and current_location_flag = '1' and location_device = @readerSource;"
        cmd.CommandText = sqlstr
        addParam(cmd, "@companyid", modGlobals.WELSALIX3x.companyid)
        addParam(cmd, "@readerSource", readerSource)
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim rtn As String = ""
        While reader.Read
            rtn = reader.Item("attn_type_uuid").ToString
            attnTypeStr = (reader.Item("attn_type").ToString)
            Exit While
        End While
        reader.Close()
        cmd.Connection.Close()
        Return rtn
    End Function
    ''' <summary>
    ''' Returns a table keyed by type uuid, where each value holds attn_type, attn_group and
    ''' attn_order. Rows with offline '3' are excluded. Passing a uuid narrows the result to that
    ''' one type.
    ''' </summary>
    Public Function getAttendanceType(Optional ByVal attn_type_uuid As String = "") As Hashtable
        Dim cmd As SqlClient.SqlCommand = JalveRio.modGlobals.getCmd
        cmd.Connection.Open()
        If attn_type_uuid <> "" Then
            cmd.CommandText = "select attn_type, attn_type_uuid,attn_group,attn_order from attendance_type where  attn_type_uuid = @attn_type_uuid and (offline != '3' or offline is null);"
            addParam(cmd, "@attn_type_uuid", attn_type_uuid)
        Else
            cmd.CommandText = "select attn_type, attn_type_uuid,attn_group,attn_order from attendance_type where  (offline != '3' or offline is null);"
        End If
        Dim reader As SqlClient.SqlDataReader
        Dim attn_type_arr As New Hashtable

        reader = cmd.ExecuteReader
        While reader.Read
            Dim attndetailHT As New Hashtable
            attndetailHT.Add("attn_type", reader.Item("attn_type"))
            attndetailHT.Add("attn_group", reader.Item("attn_group"))
            attndetailHT.Add("attn_order", reader.Item("attn_order"))
            attn_type_arr.Add(reader.Item("attn_type_uuid"), attndetailHT)
        End While
        reader.Close()

        cmd.Connection.Close()
        Return attn_type_arr
    End Function
    ''' <summary>
    ''' Looks up the work pattern through the employee type linked to the admin. Any query error
    ''' leaves the result as "".
    ''' </summary>
    Public Function getEmployeeWorkPattern(ByVal adminuuid As String) As String

        Dim cmd As SqlClient.SqlCommand = JalveRio.modGlobals.getCmd
        cmd.Connection.Open()
        Dim sqlstr As String = ""
        sqlstr = "select et.emp_work_pttrn_uuid from admin a left join employee_type et on et.employee_type_uuid = a.employee_type_uuid where adminuuid = @adminuuid and a.company_id = @companyid;"
        cmd.CommandText = sqlstr
        addParam(cmd, "@adminuuid", adminuuid)
        addParam(cmd, "@companyid", modGlobals.WELSALIX3x.companyid)
        Dim rtn As String = ""
        Try

            rtn = cmd.ExecuteScalar
        Catch ex As Exception

        End Try


        cmd.Connection.Close()
        Return rtn
    End Function
    ''' <summary>
    ''' Binds the combo box to the attendance types, showing the name and using the uuid as the
    ''' value. SelectedIndex -1 leaves nothing selected at first.
    ''' </summary>
    Public Sub populateAttnType(ByRef cbo As System.Windows.Forms.ComboBox)
        Dim dt As New DataTable
        Dim sqlstr As String = ""
        sqlstr = "select attn_type, attn_type_uuid from attendance_type where  (offline != '3' or offline is null);"
        Dim ad As SqlClient.SqlDataAdapter = JalveRio.modGlobals.getAdp(sqlstr)
        ad.Fill(dt)
        cbo.DataSource = dt
        cbo.DisplayMember = "attn_type"
        cbo.ValueMember = "attn_type_uuid"
        cbo.SelectedIndex = -1
    End Sub
End Class
