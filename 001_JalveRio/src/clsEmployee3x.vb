' Reads employee records, permissions, work-pattern time windows, menu trees, fingerprint
' templates, login lookups and commission figures from SQL Server tables, and writes fingerprint
' templates back. Most methods follow one pattern: take a command from getCmd or an adapter from
' getAdp, open the connection, bind the key as a parameter with a null key turned into "", run a
' scalar or fill a DataTable, close, and return. Some methods chain: getWorkPatternTime goes from
' admin to employee type to work pattern through getWorkPatternUUID, and both fingerprint save
' methods resolve the numeric id through getAdminID. Company and branch come from the shared
' WELSALIX3x.companyid and WELSALIX3x.currentBranchUUID, so these must be set before calling any
' method that reads them.
Imports MySql.Data.MySqlClient
Imports System.Data.Odbc
Public Class clsEmployee3x

    ''' <summary>
    ''' COALESCE gives "" for a NULL column, but when no admin row matches, ExecuteScalar returns
    ''' Nothing, so callers can get Nothing as well as "".
    ''' </summary>
    Public Function getGroupPermissionID(ByVal adminuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(grouppermissionid,'') from admin Where adminuuid = @adminuuid;"
        ' The binary If returns "" when adminuuid is Nothing, so the parameter never carries a
        ' null reference; the same guard is used on every lookup key below.
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        Dim rtn As String = ""
        rtn = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function

    ''' <summary>
    ''' Takes an id as returned by getGroupPermissionID and reads that group's title, with the same
    ''' "" for a NULL title and Nothing for a missing row.
    ''' </summary>
    Public Function getGroupPermissionFromID(ByVal groupPermID As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(grouptitle, '') as grouptitle from grouppermission Where grouppermissionid = @groupPermID;"
        cmd.Parameters.AddWithValue("@groupPermID", If(groupPermID, ""))
        Dim rtn As String = ""
        rtn = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function

    ''' <summary>
    ''' Returns "valid" only when the current local time lies inside today's enabled start/end
    ''' window of the admin's work pattern; every other path returns "".
    ''' </summary>
    Public Function getWorkPatternTime(ByVal adminID As String) As String
        Dim weekDay As String = Now.DayOfWeek.ToString
        Dim weekDayInt As Integer = 0

        ' The mapping uses Sunday = 0 through Saturday = 6, matching the workday column, so on a
        ' Wednesday only rows with workday = 3 are read.
        Select Case weekDay
            Case "Monday"
                weekDayInt = 1
            Case "Tuesday"
                weekDayInt = 2
            Case "Wednesday"
                weekDayInt = 3
            Case "Thursday"
                weekDayInt = 4
            Case "Friday"
                weekDayInt = 5
            Case "Saturday"
                weekDayInt = 6
            Case "Sunday"
                weekDayInt = 0
        End Select

        'Get the empTypeUUID
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT employee_type_uuid FROM admin where admin_id = @adminID"
        cmd.Parameters.AddWithValue("@adminID", If(adminID, ""))
        Dim empTypeUUID As String = ""
        ' Read errors are swallowed, leaving empTypeUUID as "", which the pattern lookup below
        ' then fails to match.
        Try
            Dim r As SqlClient.SqlDataReader = cmd.ExecuteReader()
            ' If several admin rows match, the last one read wins.
            While (r.Read())
                empTypeUUID = r("employee_type_uuid")
            End While
        Catch ex As Exception
        End Try

        'Get the empWorkPatternUUID
        Dim empWorkPatternUUID As String = getWorkPatternUUID(empTypeUUID, WELSALIX3x.companyid)
        ' VB's string <> treats Nothing as "", so a missing pattern (Nothing), an empty one, or
        ' "0" all end the check early with "".
        If (empWorkPatternUUID <> "" And empWorkPatternUUID <> "0") Then
            ' Reuses the same command and open connection; the @adminID parameter stays attached,
            ' and only rows flagged login_enable = 1 for today's workday number are selected.
            cmd.CommandText = " SELECT start_time,end_time FROM employee_workdays_pattern_time WHERE company_id = '" & WELSALIX3x.companyid & "' AND emp_work_pttrn_uuid = '" & empWorkPatternUUID & "' AND workday = " & weekDayInt & "AND login_enable = 1 "
        Else
            Return ""
        End If

        Dim empTimeValid As String = ""

        Dim timeFrom As String = ""
        Dim timeTo As String = ""
        Dim currentTime As DateTime
        Dim start As DateTime
        Dim [end] As DateTime
        Try
            Dim r As SqlClient.SqlDataReader = cmd.ExecuteReader()
            ' With several windows for the same day, only the last row's times are kept.
            While (r.Read())
                timeFrom = r("start_time")
                timeTo = r("end_time")
            End While

            ' Both values must be non-empty and contain ":" before parsing is attempted; otherwise
            ' the result stays "".
            If timeFrom <> "" And timeTo <> "" And timeFrom.Contains(":") And timeTo.Contains(":") Then
                ' Converting a time-only string yields today's date with that time, so all three
                ' values share one date. Substring(10) drops the first ten characters, e.g.
                ' "2020-01-01 08:30:00" becomes " 08:30:00" and parses as today 08:30.
                currentTime = Convert.ToDateTime(Now.ToLongTimeString)
                start = Convert.ToDateTime(timeFrom.Substring(10))
                [end] = Convert.ToDateTime(timeTo.Substring(10))

                ' Both ends are inclusive: for a window of 08:30–17:30, a time of 09:15 or exactly
                ' 17:30 is valid, and 18:00 is not. When the end is earlier than the start, no
                ' time passes both tests.
                If currentTime >= start And currentTime <= [end] Then
                    empTimeValid = "valid"
                End If
            End If

        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return empTimeValid
    End Function

    ''' <summary>
    ''' True only when the admin's customer row links to a member_status whose name is "active" in
    ''' any letter case. The LEFT JOIN keeps customers with no status, and COALESCE turns that into
    ''' "", which is false. With no row the result is false, and only the first row counts.
    ''' </summary>
    Public Function getAdminMembershipStatus(ByVal adminID As String) As Boolean

        Dim active As Boolean = False
        Dim dt As DataTable
        Dim sql As String = ""
        sql = "select coalesce(ms.status_name, '') as active from customer c left join member_status ms on ms.status_id = c.member_status where c.admin_id = @adminID;"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@adminID", If(adminID, ""))
        dt = New DataTable
        adp.Fill(dt)
        If (dt.Rows.Count > 0) Then
            If dt(0)("active").ToString().ToLower() = "active" Then
                active = True
            End If
        End If

        Return active

    End Function

    ''' <summary>
    ''' Same test as getAdminMembershipStatus, but against the customer's own status text instead of
    ''' a joined status table.
    ''' </summary>
    Public Function getAdminContactStatus(ByVal adminID As String) As Boolean

        Dim active As Boolean = False
        Dim dt As DataTable
        Dim sql As String = ""
        sql = "select coalesce(c.[status], '') as active from customer c where c.admin_id = @adminID;"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@adminID", If(adminID, ""))
        dt = New DataTable
        adp.Fill(dt)
        If (dt.Rows.Count > 0) Then
            If dt(0)("active").ToString().ToLower() = "active" Then
                active = True
            End If
        End If

        Return active

    End Function

    ''' <summary>
    ''' This method and the next two share one employee_type/employee_workday_pattern join and
    ''' differ only in the column they return. No row gives Nothing. A DBNull value fails the
    ''' conversion to String inside the Try and is swallowed, so the result stays "".
    ''' </summary>
    Public Function getWorkPatternTitle(ByVal employeeTypeUUID As String, ByVal companyid As Integer) As String

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT title FROM employee_type a LEFT JOIN employee_workday_pattern b ON (a.workpattern_id = b.employee_workday_pattern_id) WHERE a.companyid = " & companyid.ToString & " and a.employee_type_uuid=@employeeTypeUUID"
        cmd.Parameters.AddWithValue("@employeeTypeUUID", If(employeeTypeUUID, ""))

        Dim result As String = ""
        Try
            result = cmd.ExecuteScalar
        Catch ex As Exception
        End Try

        cmd.Connection.Close()
        Return result

    End Function

    ''' <summary>
    ''' The UUID comes from employee_type itself (column a), so it can be non-empty even when the
    ''' LEFT JOIN finds no pattern row; getWorkPatternTime relies on this value.
    ''' </summary>
    Public Function getWorkPatternUUID(ByVal employeeTypeUUID As String, ByVal companyid As Integer) As String

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT a.emp_work_pttrn_uuid FROM employee_type a LEFT JOIN employee_workday_pattern b ON (a.workpattern_id = b.employee_workday_pattern_id) WHERE a.companyid = " & companyid.ToString & " and a.employee_type_uuid=@employeeTypeUUID"
        cmd.Parameters.AddWithValue("@employeeTypeUUID", If(employeeTypeUUID, ""))

        Dim result As String = ""
        Try
            result = cmd.ExecuteScalar
        Catch ex As Exception
        End Try

        cmd.Connection.Close()
        Return result

    End Function

    ''' <summary>
    ''' The id comes from the joined pattern table (column b), so an employee type whose
    ''' workpattern_id matches no pattern gives DBNull, and therefore "".
    ''' </summary>
    Public Function getWorkPatternID(ByVal employeeTypeUUID As String, ByVal companyid As Integer) As String

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT b.employee_workday_pattern_id FROM employee_type a LEFT JOIN employee_workday_pattern b ON (a.workpattern_id = b.employee_workday_pattern_id) WHERE a.companyid = " & companyid.ToString & " and a.employee_type_uuid=@employeeTypeUUID"
        cmd.Parameters.AddWithValue("@employeeTypeUUID", If(employeeTypeUUID, ""))

        Dim result As String = ""
        Try
            result = cmd.ExecuteScalar
        Catch ex As Exception
        End Try

        cmd.Connection.Close()
        Return result

    End Function

    ''' <summary>
    ''' Without COALESCE, a NULL marital column makes the String assignment throw, and a missing row
    ''' returns Nothing; getEmployeeSex and getLeaveApprovalTypeUUID behave the same way.
    ''' </summary>
    Public Function getEmployeeMarital(ByVal adminuuid As String) As String
        Dim rtn As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select marital From admin where adminuuid=@adminuuid"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        rtn = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function

    Public Function getEmployeeSex(ByVal adminuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select sex From admin where adminuuid=@adminuuid"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        Dim rtn As String = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function

    Public Function getLeaveApprovalTypeUUID(ByVal adminuuid As String) As String
        Dim rtn As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select leave_approval_type_uuid From admin where adminuuid=@adminuuid"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        rtn = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function

    ''' <summary>
    ''' COALESCE maps a NULL branch to "", but a missing admin row still yields Nothing.
    ''' </summary>
    Public Function getBranchUUID(ByVal adminuuid As String) As String
        Dim rtn As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(branch,'') From admin where adminuuid=@adminuuid"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        rtn = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function

    Public Function getDepartmentUUID(ByVal adminuuid As String) As String
        Dim rtn As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(departmentuuid, '') From admin where adminuuid=@adminuuid"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        rtn = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function

    ''' <summary>
    ''' Builds a quoted, comma-separated list of the distinct attention groups in the admin's work
    ''' pattern. For example, grouped rows "A", "" and "B" give "'A','B'", the form used inside an
    ''' SQL IN list.
    ''' </summary>
    Public Function getWorkPatternAttnGroup(ByVal adminuuid As String) As String
        Dim sql As String = "Select COALESCE(attn_group, '') as attn_group From employee_workdays_pattern_time ewpt left join employee_workday_pattern ewp on ewp.emp_work_pttrn_uuid = ewpt.emp_work_pttrn_uuid left join employee_type et on et.emp_work_pttrn_uuid = ewp.emp_work_pttrn_uuid left join admin a on a.employee_type_uuid = et.employee_type_uuid where a.adminuuid=@adminuuid group by attn_group"
        Dim ds As DataTable = New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        adp.Fill(ds)
        ' When there are no rows, or only empty groups, the result is "".
        If ds.Rows.Count = 0 Then
            Return ""
        End If

        Dim rtn As String = ""
        For Each r As DataRow In ds.Rows
            If r("attn_group") <> "" Then
                If rtn = "" Then
                    rtn = "'" & r("attn_group") & "'"
                Else
                    rtn = rtn & ",'" & r("attn_group") & "'"
                End If
            End If
        Next

        Return rtn
    End Function

    Public Function getSectionUUID(ByVal adminuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(sectionuuid,'') From admin where adminuuid=@adminuuid"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        Dim rtn As String = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function

    Public Function getEmployeeTypeUUID(ByVal adminuuid As String) As String
        Dim rtn As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(employee_type_uuid,'') From admin where adminuuid=@adminuuid"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        rtn = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function

    Public Function getAdminPrivilege(ByVal adminuuid As String) As String
        Dim rtn As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(privilege,'') From admin where adminuuid=@adminuuid"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        rtn = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function

    ''' <summary>
    ''' Returns a menu tree in a 51 x 41 x 41 array, since VB bounds are inclusive (0..50, 0..40,
    ''' 0..40). Top-level ids are stored in (i,0,0), submenus in (i,j,0) and sub-submenus in
    ''' (i,j,k). Unused slots stay Nothing.
    ''' </summary>
    Public Function availableMenu() As String(,,)
        Dim mainMenu(50, 40, 40) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' A second command on its own connection is needed because the submenu reader stays open
        ' on cmd while each sub-submenu query runs.
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd2.Connection.Open()
        ' Only menus with parent_id = 0 that belong to a module assigned to the current company
        ' are read, ordered by sequence. GROUP BY menu_id keeps one row per menu even when several
        ' modules grant it.
        cmd.CommandText = "SELECT max(a.menu_id) as menu_id, max(a.name) as name, max(a.sequence) as seq FROM admin_menu a JOIN module_admin_menu b ON(b.admin_menu_id=a.menu_id) WHERE parent_id = 0 AND b.module_id IN (SELECT module_id FROM module_company WHERE company_id = " + WELSALIX3x.companyid + ") GROUP BY a.menu_id ORDER BY seq"
        Dim r As SqlClient.SqlDataReader = cmd.ExecuteReader()
        Dim i As Integer = 0
        While r.Read()
            mainMenu(i, 0, 0) = r("menu_id").ToString()
            i = i + 1
        End While
        ' The reader must close before cmd is reused for the submenu queries below.
        r.Close()
        ' Walks every first-dimension slot; slots left Nothing compare equal to "" and are
        ' skipped.
        For i = 0 To mainMenu.GetUpperBound(0)
            If mainMenu(i, 0, 0) <> "" Then
                cmd.CommandText = "SELECT max(a.menu_id) as menu_id, max(a.name) as name, max(b.pk) as pk, max(a.sequence) as seq, max(a.parent_id) as parent FROM admin_menu a JOIN module_admin_submenu b ON(b.admin_menu_id=a.menu_id) JOIN module_admin_menu c ON(c.pk=b.module_admin_menu_pk) WHERE parent_id = '" + mainMenu(i, 0, 0) + "' AND c.module_id IN (SELECT module_id FROM module_company WHERE company_id = " + WELSALIX3x.companyid + ") GROUP BY menu_id ORDER BY parent, seq"
                Dim sr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                Dim j As Integer = 0
                While sr.Read()
                    mainMenu(i, j, 0) = sr("menu_id").ToString()
                    ' A row with an empty id does not advance j, so the next submenu is written
                    ' into the same slot.
                    If mainMenu(i, j, 0) = "" Then
                    Else
                        ' Sub-submenus are limited to modules of the current company through the
                        ' submenu-to-menu-to-module join chain, and are ordered by their own
                        ' sequence.
                        cmd2.CommandText = "Select max(mss.admin_menu_id) as admin_menu_id, max(a.name) as name, max(a.menu_id) as menu_id, max(a.sequence) as seq " & " From module_admin_subsubmenu mss Join module_admin_submenu ms On ms.pk = mss.module_admin_menu_pk Join module_admin_menu m On m.pk = ms.module_admin_menu_pk Inner Join admin_menu a On mss.admin_menu_id = a.menu_id Where a.parent_id = '" + mainMenu(i, j, 0) + "' And m.module_id " & "In (Select module_company.module_id From module_company Where module_company.company_id = '" + WELSALIX3x.companyid + "') Group by a.menu_id Order by seq"
                        Dim dr As SqlClient.SqlDataReader = cmd2.ExecuteReader()
                        Dim k As Integer = 0
                        While dr.Read()
                            mainMenu(i, j, k) = dr("menu_id").ToString()
                            k = k + 1
                        End While
                        dr.Close()
                        j = j + 1
                    End If
                End While
                sr.Close()
            End If
        Next
        cmd.Connection.Close()
        cmd2.Connection.Close()
        Return mainMenu
    End Function

    ''' <summary>
    ''' Looks up a single menu name; a missing id returns Nothing, and a NULL name returns "".
    ''' </summary>
    Public Function getMenuName(ByVal menuid As String) As String
        Dim rtn As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(a.name,'') From admin_menu a Where a.menu_id = @menuid"
        cmd.Parameters.AddWithValue("@menuid", If(menuid, ""))
        rtn = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function

    ''' <summary>
    ''' Stores the first fingerprint template. Rows with offline = '3' are ignored as if absent, a
    ''' new row is inserted with offline '1', and an existing row is updated and set to '2'.
    ''' </summary>
    Public Sub saveFingerPrint(ByVal adminuuid As String, ByVal b_array As Byte())
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select f.adminuuid From  fingerprint f where f.adminuuid = @adminuuid and (f.offline is null or f.offline != '3');"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        ' With no matching row, the scalar is Nothing, which compares equal to "" below and
        ' selects the insert.
        Dim exist As String = cmd.ExecuteScalar()
        ' The command is reused for the write, so the lookup parameter is cleared before the new
        ' set is bound.
        cmd.Parameters.Clear()

        ' getAdminID opens its own command, and a missing admin gives 0.
        Dim adminID As Integer = getAdminID(adminuuid)

        If exist = "" Then
            'insert
            cmd.CommandText = "insert into fingerprint(admin_id,adminuuid,companyid,fingerprint,offline) values (@adminid,@adminuuid,@companyid,@fingerprint,'1') "

        Else
            'update
            cmd.CommandText = "UPDATE fingerprint SET admin_id=@adminid,adminuuid=@adminuuid,companyid=@companyid,fingerprint=@fingerprint,offline='2' where admin_id = '" & adminID & "' and offline != '3';"
        End If

        ' The template bytes are bound as a parameter value rather than placed in the SQL text.
        Dim p_out As New SqlClient.SqlParameter("@fingerprint", DbType.Binary)
        p_out.Value = b_array
        cmd.Parameters.AddWithValue("@adminid", adminID)
        cmd.Parameters.AddWithValue("@adminuuid", adminuuid.ToString)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.Add(p_out)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Writes a second template into fingerprint2 of the existing row and marks it offline '2'.
    ''' </summary>
    Public Sub saveFingerPrint2(ByVal adminuuid As String, ByVal b_array As Byte())
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select f.adminuuid From  fingerprint f where f.adminuuid = @adminuuid and (f.offline is null or f.offline != '3');"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        Dim exist As String = cmd.ExecuteScalar()
        cmd.Parameters.Clear()

        Dim adminID As Integer = getAdminID(adminuuid)

        If exist = "" Then
            cmd.CommandText = ""
        Else
            'update
            cmd.CommandText = "UPDATE fingerprint SET fingerprint2=@fingerprint2,offline='2' where admin_id = '" & adminID & "' and offline != '3';"
        End If

        Dim p_out2 As New SqlClient.SqlParameter("@fingerprint2", DbType.Binary)
        p_out2.Value = b_array
        cmd.Parameters.Add(p_out2)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Runs the scalar twice: first to test for DBNull, then to read the bytes. No row yields
    ''' Nothing from both calls, so the result is Nothing whether the row or the value is missing.
    ''' </summary>
    Public Function getFingerPrint(ByVal adminuuid As String) As Byte()
        Dim rtn As Byte()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select f.fingerprint From  fingerprint f where f.adminuuid = @adminuuid and f.fingerprint is  not null and (f.offline is null or f.offline != '3');"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        rtn = Nothing
        If System.DBNull.Value.Equals(cmd.ExecuteScalar()) = True Then
        Else
            rtn = cmd.ExecuteScalar()
        End If
        cmd.Connection.Close()
        Return rtn
    End Function
    Public Function getFingerPrint2(ByVal adminuuid As String) As Byte()
        Dim rtn As Byte()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The filter checks that fingerprint is not null, not fingerprint2, so a row without a
        ' second template returns DBNull, and this method returns Nothing.
        cmd.CommandText = "Select f.fingerprint2 From  fingerprint f where f.adminuuid = @adminuuid and f.fingerprint is  not null and (f.offline is null or f.offline != '3');"
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        rtn = Nothing
        If System.DBNull.Value.Equals(cmd.ExecuteScalar()) = True Then
        Else
            rtn = cmd.ExecuteScalar()
        End If
        cmd.Connection.Close()
        Return rtn
    End Function

    ''' <summary>
    ''' Query errors are swallowed, and a missing row's Nothing is normalised to "", so callers
    ''' always get a string.
    ''' </summary>
    Public Function getAdminUUID(ByVal adminid As Integer) As String
        Dim rtn As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(adminuuid,'') From admin where admin_id = " + adminid.ToString()
        rtn = ""
        Try
            rtn = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try


        cmd.Connection.Close()
        If rtn Is Nothing Then
            rtn = ""
        End If
        Return rtn
    End Function

    ''' <summary>
    ''' A Nothing key returns 0 without querying. A missing row's Nothing converts to Integer 0, and
    ''' on SQL Server COALESCE with '' turns a NULL id into 0.
    ''' </summary>
    Public Function getAdminID(ByVal adminuuid As String) As Integer
        If adminuuid Is Nothing Then
            Return 0
        End If
        Dim rtn As Integer
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(admin_id,'') From admin where adminuuid = @adminuuid"
        cmd.Parameters.AddWithValue("@adminuuid", adminuuid.ToString())
        rtn = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function

    ''' <summary>
    ''' Same conversion rules as getAdminID, keyed on usercode; no match returns 0.
    ''' </summary>
    Public Function getAdminIDViaUsercode(ByVal usercode As String) As Integer
        Dim rtn As Integer
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(admin_id,'') From admin where usercode = @usercode"
        cmd.Parameters.AddWithValue("@usercode", If(usercode, ""))
        rtn = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function

    ''' <summary>
    ''' Matches usercode and password exactly as stored and returns the adminuuid, or Nothing when
    ''' nothing matches.
    ''' </summary>
    Public Function getAdminUUIDviaUsernamePassword(ByVal username As String, ByVal password As String) As String
        Dim rtn As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(adminuuid,'') From admin where usercode = @username and password = @password;"
        cmd.Parameters.AddWithValue("@username", If(username, ""))
        cmd.Parameters.AddWithValue("@password", If(password, ""))
        rtn = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return rtn
    End Function

    ''' <summary>
    ''' Returns {usercode, password} only when exactly one row with this badge number has offline
    ''' other than '3'; zero or several matches return {"", ""}.
    ''' </summary>
    Public Function getAdminUserAndPassViaBadgeNo(ByVal badgeNo As String) As String()

        Dim ds As DataTable
        Dim sql As String = ""
        sql = "select usercode, password from admin where badge_no = @badgeNo and (offline <> '3' or offline is null);"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@badgeNo", If(badgeNo, ""))
        ds = New DataTable
        adp.Fill(ds)
        If ds.Rows.Count = 1 Then
            Dim dr(1) As String
            dr(0) = ds(0)("usercode").ToString()
            dr(1) = ds(0)("password").ToString()
            Return dr
        End If
        Dim rtn(1) As String
        rtn(0) = ""
        rtn(1) = ""
        Return rtn

    End Function

    ''' <summary>
    ''' Same single-match rule as getAdminUserAndPassViaBadgeNo, returning the adminuuid or "".
    ''' </summary>
    Public Function getAdminuuidViaBadgeNo(ByVal badgeNo As String) As String

        Dim ds As DataTable
        Dim sql As String = ""
        sql = "select adminuuid from admin where badge_no = @badgeNo and (offline <> '3' or offline is null);"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@badgeNo", If(badgeNo, ""))
        ds = New DataTable
        adp.Fill(ds)
        If ds.Rows.Count = 1 Then
            Return ds(0)("adminuuid").ToString()
        End If
        Return ""

    End Function

    ''' <summary>
    ''' Returns {usercode, password, adminuuid} for exactly one matching IC; any other count returns
    ''' three empty strings.
    ''' </summary>
    Public Function getAdminUserAndPassViaIC(ByVal IC As String) As String()

        Dim ds As DataTable
        Dim sql As String = ""
        sql = "select usercode, password, adminuuid from admin where ic = @ic and (offline <> '3' or offline is null);"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@ic", If(IC, ""))
        ds = New DataTable
        adp.Fill(ds)
        If ds.Rows.Count = 1 Then
            Dim dr(2) As String
            dr(0) = ds(0)("usercode").ToString()
            dr(1) = ds(0)("password").ToString()
            dr(2) = ds(0)("adminuuid").ToString()
            Return dr
        End If
        Dim rtn(2) As String
        rtn(0) = ""
        rtn(1) = ""
        rtn(2) = ""
        Return rtn

    End Function

    ''' <summary>
    ''' Returns a Hashtable with keys adminuuid, usercode, sales, sales_target, commission and
    ''' hit_target for one admin in the current company and branch over the given date range.
    ''' </summary>
    Public Function getAdminCommissionInfo(ByVal datefrom As Date, ByVal dateto As Date, ByVal adminuuid As String)

        Dim adminFilter As String = " and dsb.adminuuid=@adminuuid "
        Dim rtn As New Hashtable
        Dim sqlcmd As String = ""
        Dim dr1 As SqlClient.SqlDataReader

        'Get The agent target and achievement
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        sqlcmd = ""
        ' Aggregates without GROUP BY always produce exactly one row, so the keys are added once
        ' even when no admin matches (then with "" and 0 values), and Hashtable.Add never sees a
        ' duplicate key.
        sqlcmd = "Select COALESCE(max(a.adminuuid), '') AS adminuuid ," & _
        "COALESCE(max(a.usercode), '') AS usercode ," & _
        "COALESCE(max(a.agent_commission), 0) AS commission ," & _
        "COALESCE(max(a.agent_commission_target), 0) AS sales_target " & _
        "From admin a " & _
        "Where a.company_id = '" & WELSALIX3x.companyid & "'  AND branch = '" & WELSALIX3x.currentBranchUUID & "' " & _
        "and a.adminuuid=@adminuuid "
        cmd.CommandText = sqlcmd
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        dr1 = cmd.ExecuteReader()
        While dr1.Read()
            rtn.Add("adminuuid", dr1("adminuuid"))
            rtn.Add("usercode", dr1("usercode"))
            rtn.Add("sales", 0)
            rtn.Add("sales_target", dr1("sales_target"))
            rtn.Add("commission", dr1("commission"))
            rtn.Add("hit_target", True)

            ' Sales are computed only when a positive target exists; otherwise sales stays 0 and
            ' hit_target stays True.
            If Val(dr1("sales_target")) > 0 Then
                Dim cmd2 As SqlClient.SqlCommand = getCmd()
                cmd2.Connection.Open()
                ' Each line's net amount is split evenly among the staff credited on it. For
                ' example, 2 x 50 - 10 discount = 90 shared by 3 staff counts 30 toward this
                ' admin. Voided sales, other branches and dates outside the inclusive range are
                ' excluded.
                cmd2.CommandText = "SELECT coalesce((Sum((posdtl.itemqty * posdtl.price - posdtl.discount) / coalesce(dsb1.servicebycount, 1))),0) AS sales  " & _
                            "FROM pos p LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid  " & _
                            "LEFT JOIN doc_service_by dsb ON dsb.posdtluuid = posdtl.posdetailuuid " & adminFilter & _
                            " LEFT JOIN ( SELECT count(dsb.adminuuid) AS servicebycount ,max(dsb.posdtluuid) AS posdtluuid FROM doc_service_by dsb GROUP BY dsb.posdtluuid ) dsb1 ON dsb1.posdtluuid = posdtl.posdetailuuid " & _
                            " WHERE p.companyid = '" & WELSALIX3x.companyid & "' AND ( p.void = 0 OR p.void IS NULL OR p.void = '' ) AND p.branchuuid = '" & WELSALIX3x.currentBranchUUID & "' " & _
                            " AND ( p.transdate >= '" & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & "' AND p.transdate <= '" & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "' ) " & adminFilter & _
                            " GROUP BY dsb.adminuuid " & _
                            " ORDER BY dsb.adminuuid ASC ,sales DESC "

                cmd2.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))

                Dim sales As Double = 0.0
                ' With no sales rows the scalar is Nothing, which CDbl turns into 0.
                sales = CDbl(cmd2.ExecuteScalar)

                ' Sales are recorded only when the target is reached. With a target of 1000, sales
                ' of 1200 store 1200 with hit_target True, while sales of 800 leave sales at 0 and
                ' set hit_target False.
                If Val(dr1("sales_target")) <= sales Then
                    rtn.Item("sales") = sales
                Else
                    rtn.Item("hit_target") = False
                End If

                cmd2.Connection.Close()
            End If


        End While
        dr1.Close()
        cmd.Connection.Close()

        Return rtn
    End Function
    ''' <summary>
    ''' Fills the combo with the current company's departments, showing department_desc and holding
    ''' departmentuuid as the value.
    ''' </summary>
    Public Sub populateDepartment(ByVal departmentuuid As String, ByRef cboDepartment As ComboBox)
        Dim dr1 As String()
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim sqlstr As String = ""
        Dim adp As SqlClient.SqlDataAdapter

        sqlstr = "select departmentuuid, department_desc from department where companyid='" + WELSALIX3x.companyid + "';"
        adp = getAdp(sqlstr)
        adp.Fill(dt)

        ' A blank row is inserted first, so the combo can show no department. Its two values
        ' follow the column order departmentuuid, department_desc.
        dr1 = {"", ""}
        dr = dt.NewRow
        dr.ItemArray = dr1
        dt.Rows.InsertAt(dr, 0)

        cboDepartment.DataSource = dt
        cboDepartment.DisplayMember = "department_desc"
        cboDepartment.ValueMember = "departmentuuid"
        ' Selects the given department; the value "" selects the blank row.
        cboDepartment.SelectedValue = departmentuuid
        cboDepartment.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
End Class
