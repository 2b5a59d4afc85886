' Keeps leave-type settings and an employee leave ledger in a SQL database. It reads and writes
' them through commands from getCmd and adapters from getAdp, scoped by WELSALIX3x.companyid.
' Balances are derived from leave_apply_history: positive leave_no_of_day rows count as earned,
' negative rows as taken or burnt, and status-'5' rows as carried forward, and getLeaveBalance
' combines the four readers. RunLeaveYearly, RunLeaveMonthly, RunLeaveCarryForward,
' RunScheduleBurn and RunLeaveParentType compute balances through those readers and insert new
' ledger rows, so later steps see rows written by earlier ones. Deleting a leave type or employee
' type sets offline to 3, which the copy and overview queries filter out. Validation and delete
' routines report problems with MsgBox.
Option Explicit On

Imports System.Data.SqlClient
Imports ixlavel

''' <summary>
''' Has no fields, so instances carry no state between calls. Each method gets its own commands from
''' getCmd or adapters from getAdp and opens and closes the connections it needs. That is why the
''' nested loops below hold one connection for a reader and separate ones for writes or lookups.
''' </summary>
Public Class clsLeave

    ''' <summary>
    ''' Holds one leave_type row in memory. Columns stored as 'Y'/'N' text are Boolean here:
    ''' loadLeaveType turns only 'Y' into True, and updateLeaveType and copyLeaveType write True as
    ''' 'Y' and False as 'N'. Unset string fields are Nothing, which the writers replace with empty
    ''' text before passing them as parameters.
    ''' </summary>
    Public Structure leaveType
        ''' <summary>
        ''' Key that updateLeaveType matches in its where clause and that copyLeaveType uses as the
        ''' source when copying matrix and permission rows.
        ''' </summary>
        Dim leavetypeuuid As String
        Dim leave_type As String
        Dim leave_code As String
        Dim leave_desc As String
        ''' <summary>
        ''' Day counts. validateLeaveApplication reads apply_before and apply_after from the table
        ''' rather than from this structure and compares them with whole-day differences between the
        ''' apply, start and end dates.
        ''' </summary>
        Dim apply_before As Integer
        Dim apply_after As Integer
        Dim load_when_register As Boolean
        Dim carry_forward As Boolean
        ''' <summary>
        ''' RunLeaveCarryForward caps a carried balance at this value only when it is above 0, so 0
        ''' means no cap.
        ''' </summary>
        Dim carry_forward_max As Integer
        Dim carry_forward_life_time As Integer
        Dim exceed_entitlement As Boolean
        Dim one_time_usage As Boolean
        Dim surviving_child As Integer
        ''' <summary>
        ''' Matched as text by validateLeaveApplication: 'ALL' or empty accepts anyone, 'Y' requires
        ''' the employee's marital value 'Married', and 'N' requires 'Single'.
        ''' </summary>
        Dim married As String
        ''' <summary>
        ''' Accepted when it is 'ALL', empty, or exactly equal to the text returned by
        ''' employee3x_cls.getEmployeeSex for the employee.
        ''' </summary>
        Dim sex As String
        Dim apply_by_own As Boolean
        Dim apply_by_supervisor As Boolean
        Dim earn_method As String
        Dim allow_negative As Boolean
        Dim to_burn As String
        ''' <summary>
        ''' validateLeaveApplication treats 0 as no limit; otherwise it rejects requests whose
        ''' working-day count exceeds this value.
        ''' </summary>
        Dim max_apply As Integer
        Dim max_apply_include_offday As Boolean
        ''' <summary>
        ''' Empty means no parent. A child type's negative rows are added to the parent's taken
        ''' total by getParentLeaveTypeMoved, and RunLeaveParentType moves days from parent to child
        ''' when the child's balance goes negative.
        ''' </summary>
        Dim parent_leave_type_uuid As String
        ''' <summary>
        ''' loadLeaveType does not fill this field, and updateLeaveType and copyLeaveType do not
        ''' write it. RunLeaveMonthly reads the column straight from leave_type to delay monthly
        ''' accrual.
        ''' </summary>
        Dim start_earn_after_months As Integer
        ''' <summary>
        ''' This field and the ones after it up to HL_id are read by loadLeaveType and copied by
        ''' copyLeaveType. updateLeaveType does not write them, so changing them before an update
        ''' leaves the stored row as it was.
        ''' </summary>
        Dim carry_forward_day As Integer
        Dim float_round_to1 As String
        Dim float_round_to2 As String
        Dim display_on_web As Boolean
        Dim parent_leave_type_id As Integer
        Dim include_offday As Boolean
        Dim HL_id As Integer
        ''' <summary>
        ''' Written by updateLeaveType but not part of copyLeaveType's insert, so a copied type does
        ''' not receive this value.
        ''' </summary>
        Dim must_attch As String
    End Structure

    ''' <summary>
    ''' Returns a default structure (Nothing strings, zeros, False) when the key is empty or no row
    ''' matches. Callers can tell a missing type apart only by leavetypeuuid being Nothing, since a
    ''' found row fills it.
    ''' </summary>
    Public Function loadLeaveType(ByVal leavetypeuuid As String) As leaveType

        Dim leaveType As New leaveType
        If leavetypeuuid <> "" Then

            Dim dt As New DataTable
            Dim SQL As String = ""
            SQL = "select lt.* from leave_type lt where leavetypeuuid = '" & leavetypeuuid & "';"
            Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
            adp.Fill(dt)
            ' Only the first matching row is read; any later rows with the same key are ignored.
            If dt.Rows.Count > 0 Then

                leaveType.leavetypeuuid = dt(0).Item("leavetypeuuid").ToString
                leaveType.leave_type = dt(0).Item("leave_type").ToString
                leaveType.leave_code = dt(0).Item("leave_code").ToString
                leaveType.leave_desc = dt(0).Item("leave_desc").ToString
                ' Numeric columns go through Val on their text, so NULL (whose ToString is empty)
                ' or non-numeric text becomes 0. A fractional value is rounded into the Integer
                ' field: '2.5' becomes 2 under banker's rounding.
                leaveType.apply_before = Val(dt(0).Item("apply_before").ToString)
                leaveType.apply_after = Val(dt(0).Item("apply_after").ToString)
                ' Only the exact text 'Y' yields True. 'N', lowercase 'y', NULL and anything else
                ' yield False.
                leaveType.load_when_register = If(dt(0).Item("load_when_register").ToString = "Y", True, False)
                leaveType.carry_forward = If(dt(0).Item("carry_forward").ToString = "Y", True, False)
                leaveType.carry_forward_max = Val(dt(0).Item("carry_forward_max").ToString)
                leaveType.carry_forward_life_time = Val(dt(0).Item("carry_forward_life_time").ToString)
                leaveType.exceed_entitlement = If(dt(0).Item("exceed_entitlement").ToString = "Y", True, False)
                leaveType.one_time_usage = If(dt(0).Item("one_time_usage").ToString = "Y", True, False)
                leaveType.surviving_child = Val(dt(0).Item("surviving_child").ToString)
                leaveType.married = dt(0).Item("married").ToString
                leaveType.sex = dt(0).Item("sex").ToString
                leaveType.apply_by_own = If(dt(0).Item("apply_by_own").ToString = "Y", True, False)
                leaveType.apply_by_supervisor = If(dt(0).Item("apply_by_supervisor").ToString = "Y", True, False)
                leaveType.earn_method = dt(0).Item("earn_method").ToString
                leaveType.must_attch = dt(0).Item("must_attch").ToString
                leaveType.allow_negative = If(dt(0).Item("allow_negative").ToString = "Y", True, False)
                leaveType.to_burn = dt(0).Item("to_burn").ToString
                leaveType.max_apply = Val(dt(0).Item("max_apply").ToString)
                leaveType.max_apply_include_offday = If(dt(0).Item("max_apply_include_offday").ToString = "Y", True, False)
                leaveType.parent_leave_type_uuid = dt(0).Item("parent_leave_type_uuid").ToString

                leaveType.carry_forward_day = Val(dt(0).Item("carry_forward_day").ToString)
                leaveType.float_round_to1 = dt(0).Item("float_round_to1").ToString
                leaveType.float_round_to2 = dt(0).Item("float_round_to2").ToString

                leaveType.display_on_web = If(dt(0).Item("display_on_web").ToString = "Y", True, False)
                leaveType.parent_leave_type_id = Val(dt(0).Item("parent_leave_type_id").ToString)
                leaveType.include_offday = If(dt(0).Item("include_offday").ToString = "Y", True, False)
                leaveType.HL_id = Val(dt(0).Item("HL_id").ToString)


            End If
        End If
        Return leaveType

    End Function

    ''' <summary>
    ''' Counts rows whose leave_type_schedule_uuid equals the argument.
    ''' insert_leave_type_burn_schedule generates that column as a fresh GUID per row, so the
    ''' argument is matched against schedule keys, not against leave_type_uuid.
    ''' </summary>
    Public Function getBurnCount(ByVal leavetypeuuid As String) As Integer


        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()


        Dim burnCount As Integer = 0
        cmd.CommandText = "select count(*) as burnCount from leave_type_burn_schedule where leave_type_schedule_uuid='" & leavetypeuuid & "'"
        ' COUNT always returns one row, so the scalar is present here and Val turns its text into
        ' the integer.
        burnCount = Val(cmd.ExecuteScalar.ToString)
        cmd.Connection.Close()

        Return burnCount
    End Function

    ''' <summary>
    ''' Removes the schedule row outright, unlike the leave-type and employee-type deletes below,
    ''' which only set offline to 3.
    ''' </summary>
    Public Sub delete_leave_type_burn_schedule(ByVal leave_type_schedule_uuid As String)

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "delete from leave_type_burn_schedule where leave_type_schedule_uuid='" & leave_type_schedule_uuid & "'"
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Maps an English month name to 1 through 12, stores it, and returns the newly generated
    ''' schedule key. Matching is exact and case-sensitive, so 'march' or 'Mar' falls through to 0,
    ''' and 0 is still inserted.
    ''' </summary>
    Public Function insert_leave_type_burn_schedule(ByVal leavetypeuuid As String, ByVal schedule_month As String) As String

        Dim ID As String
        Dim int_schedule_month As Integer
        Select Case schedule_month

            Case "January"
                int_schedule_month = 1

            Case "February"
                int_schedule_month = 2

            Case "March"
                int_schedule_month = 3

            Case "April"
                int_schedule_month = 4

            Case "May"
                int_schedule_month = 5

            Case "June"
                int_schedule_month = 6

            Case "July"
                int_schedule_month = 7

            Case "August"
                int_schedule_month = 8

            Case "September"
                int_schedule_month = 9

            Case "October"
                int_schedule_month = 10

            Case "November"
                int_schedule_month = 11

            Case "December"
                int_schedule_month = 12

            Case Else
                int_schedule_month = 0

        End Select

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        ' The key is created before the insert so it can be stored in leave_type_schedule_uuid and
        ' also returned as the handle for getBurnCount and delete_leave_type_burn_schedule.
        ID = Guid.NewGuid().ToString()


        ' schedule_month is stored as unpadded digits, so 'March' becomes '3'. RunScheduleBurn
        ' compares this column with the month text it receives, so that text must also be
        ' unpadded. Now.Month.ToString, which RunLeaveMonthly uses by default, gives '3'; '03'
        ' would match nothing.
        cmd.CommandText = "INSERT INTO leave_type_burn_schedule(leave_type_uuid, leave_type_schedule_uuid, companyid , schedule_month ) values ('" & leavetypeuuid & "','" & ID & "'," & WELSALIX3x.companyid & ",'" & int_schedule_month.ToString & "')"
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        Return ID
    End Function

    ''' <summary>
    ''' Overwrites the editable columns of the row keyed by lt.leavetypeuuid and sets offline to
    ''' '2'. Returns 1 when the statement runs and 0 when it throws; the exception itself is
    ''' discarded. A statement that matches no row still returns 1.
    ''' </summary>
    Public Function updateLeaveType(ByVal lt As leaveType) As Integer

        Dim success As Integer = 0
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim SQL As String = ""

        ' Free-text fields go in as parameters, while numbers and flags are concatenated. Booleans
        ' become 'Y' or 'N' to mirror how loadLeaveType reads them.
        SQL = "update leave_type set " &
            "leave_type = @leave_type, " &
            "leave_code = @leave_code, " &
            "leave_desc = @leave_desc, " &
            "apply_before = '" & lt.apply_before & "', " &
            "apply_after = '" & lt.apply_after & "', " &
            "load_when_register = '" & If(lt.load_when_register, "Y", "N") & "', " &
            "carry_forward = '" & If(lt.carry_forward, "Y", "N") & "', " &
            "carry_forward_max = '" & lt.carry_forward_max & "', " &
            "carry_forward_life_time = '" & lt.carry_forward_life_time & "', " &
            "exceed_entitlement = '" & If(lt.exceed_entitlement, "Y", "N") & "', " &
            "one_time_usage = '" & If(lt.one_time_usage, "Y", "N") & "', " &
            "surviving_child = '" & lt.surviving_child & "', " &
            "married = @married, " &
            "sex = @sex, " &
            "apply_by_own = '" & If(lt.apply_by_own, "Y", "N") & "', " &
            "apply_by_supervisor = '" & If(lt.apply_by_supervisor, "Y", "N") & "', " &
            "earn_method = @earn_method, " &
            "allow_negative = '" & If(lt.allow_negative, "Y", "N") & "', " &
            "to_burn = @to_burn, " &
            "max_apply = '" & lt.max_apply & "', " &
            "max_apply_include_offday = '" & If(lt.max_apply_include_offday, "Y", "N") & "', " &
            "parent_leave_type_uuid = @parent_leave_type_uuid, " &
            "must_attch = @must_attch, " &
            "offline = '2' " &
            "where leavetypeuuid = @leavetypeuuid;"

        cmd.CommandText = SQL
        ' If(x, "") replaces a Nothing string with empty text, so every named parameter gets a
        ' value even when the structure came from a loadLeaveType that found no row.
        cmd.Parameters.AddWithValue("@leave_type", If(lt.leave_type, ""))
        cmd.Parameters.AddWithValue("@leave_code", If(lt.leave_code, ""))
        cmd.Parameters.AddWithValue("@leave_desc", If(lt.leave_desc, ""))
        cmd.Parameters.AddWithValue("@married", If(lt.married, ""))
        cmd.Parameters.AddWithValue("@sex", If(lt.sex, ""))
        cmd.Parameters.AddWithValue("@earn_method", If(lt.earn_method, ""))
        cmd.Parameters.AddWithValue("@to_burn", If(lt.to_burn, ""))
        cmd.Parameters.AddWithValue("@parent_leave_type_uuid", If(lt.parent_leave_type_uuid, ""))
        cmd.Parameters.AddWithValue("@must_attch", If(lt.must_attch, ""))
        cmd.Parameters.AddWithValue("@leavetypeuuid", If(lt.leavetypeuuid, ""))
        Try
            cmd.ExecuteNonQuery()
            success = 1
        Catch ex As Exception

        End Try


        ' Reached whether or not the update threw, since the catch swallows the error.
        cmd.Connection.Close()

        Return success
    End Function

    ''' <summary>
    ''' Inserts a new leave_type row from lt under a new GUID and the current company, then
    ''' duplicates the source type's active matrix and permission rows onto it. Returns the new key,
    ''' or empty text if any of these steps throws.
    ''' </summary>
    Public Function copyLeaveType(ByVal lt As leaveType) As String

        Dim success As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim SQL As String = ""
        Dim newLeavetypeuuid As String

        ' The new key is generated up front because the matrix and permission copies need it after
        ' the insert.
        newLeavetypeuuid = Guid.NewGuid.ToString

        SQL = "insert into leave_type (leave_type, leave_code, leave_desc, apply_before, apply_after, load_when_register, carry_forward, carry_forward_max, carry_forward_life_time, exceed_entitlement, one_time_usage, surviving_child, married, sex, apply_by_own, apply_by_supervisor, earn_method, allow_negative, to_burn, max_apply, max_apply_include_offday, company_id, leavetypeuuid, carry_forward_day, float_round_to1, float_round_to2, display_on_web, parent_leave_type_id, include_offday, HL_id, parent_leave_type_uuid, offline) values(@leave_type, @leave_code, @leave_desc, '" & lt.apply_before & "', '" & lt.apply_after & "', '" & If(lt.load_when_register, "Y", "N") & "', '" & If(lt.carry_forward, "Y", "N") & "', '" & lt.carry_forward_max & "', '" & lt.carry_forward_life_time & "', '" & If(lt.exceed_entitlement, "Y", "N") & "', '" & If(lt.one_time_usage, "Y", "N") & "', '" & lt.surviving_child & "', @married, @sex, '" & If(lt.apply_by_own, "Y", "N") & "', '" & If(lt.apply_by_supervisor, "Y", "N") & "', @earn_method, '" & If(lt.allow_negative, "Y", "N") & "', @to_burn, '" & lt.max_apply & "', '" & If(lt.max_apply_include_offday, "Y", "N") & "', '" & WELSALIX3x.companyid & "', '" & newLeavetypeuuid & "', '" & lt.carry_forward_day & "', @float_round_to1, @float_round_to2, '" & If(lt.display_on_web, "Y", "N") & "', '" & lt.parent_leave_type_id & "', '" & If(lt.include_offday, "Y", "N") & "', '" & lt.HL_id & "', @parent_leave_type_uuid, '1');"

        cmd.CommandText = SQL
        ' Suffixes keep the copy distinguishable: leave type 'Annual' with code 'AL' becomes
        ' 'Annual_copy' and 'ALCP'. A Nothing value concatenates as empty, giving '_copy' and
        ' 'CP'.
        cmd.Parameters.AddWithValue("@leave_type", lt.leave_type & "_copy")
        cmd.Parameters.AddWithValue("@leave_code", lt.leave_code & "CP")
        cmd.Parameters.AddWithValue("@leave_desc", If(lt.leave_desc, ""))
        cmd.Parameters.AddWithValue("@married", If(lt.married, ""))
        cmd.Parameters.AddWithValue("@sex", If(lt.sex, ""))
        cmd.Parameters.AddWithValue("@earn_method", If(lt.earn_method, ""))
        cmd.Parameters.AddWithValue("@to_burn", If(lt.to_burn, ""))
        cmd.Parameters.AddWithValue("@float_round_to1", If(lt.float_round_to1, ""))
        cmd.Parameters.AddWithValue("@float_round_to2", If(lt.float_round_to2, ""))
        cmd.Parameters.AddWithValue("@parent_leave_type_uuid", If(lt.parent_leave_type_uuid, ""))
        ' The two row copies run only after the insert succeeds. An exception from either is
        ' caught by the same handler, so the result stays empty even though the new leave_type
        ' row, and possibly some copied rows, already exist.
        Try
            cmd.ExecuteNonQuery()
            ' lt.leavetypeuuid must hold the source type's key, as loadLeaveType fills it; an
            ' empty key copies nothing.
            copyLeaveMatrixLeaveType(lt.leavetypeuuid, newLeavetypeuuid)
            CopyLeavePermissionLeaveType(lt.leavetypeuuid, newLeavetypeuuid)
            success = newLeavetypeuuid
        Catch ex As Exception
        End Try
        cmd.Connection.Close()

        Return success
    End Function

    ''' <summary>
    ''' Copies every leave_matrix row of the old type in the current company that is not
    ''' soft-deleted (offline other than '3', or NULL) to the new type. Each copy gets its own GUID
    ''' and offline '1'.
    ''' </summary>
    Public Sub copyLeaveMatrixLeaveType(ByVal oldleavetypeuuid As String, ByVal leavetypeuuid As String)

        Dim newuuid As String

        Dim cmd1 As SqlClient.SqlCommand = getCmd()
        cmd1.Connection.Open()
        ' A second connection is needed because cmd1's connection stays busy with the open reader
        ' while each insert runs.
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd2.Connection.Open()

        Dim dr As SqlClient.SqlDataReader
        cmd1.CommandText = "Select lm.employee_type_uuid, lm.from_year, lm.to_year, lm.leave_day From leave_matrix lm where lm.companyid = '" & WELSALIX3x.companyid & "' and lm.leavetypeuuid = '" & oldleavetypeuuid & "' and (lm.offline != '3' or lm.offline is null);"
        dr = cmd1.ExecuteReader
        While dr.Read
            newuuid = Guid.NewGuid().ToString()
            ' Only the employee type uuid, the year range and leave_day are carried over;
            ' leave_type_id and employee_type_id are not set on the copy.
            cmd2.CommandText = "Insert into leave_matrix (companyid, leavematrixuuid, employee_type_uuid, leavetypeuuid, from_year, to_year, leave_day, offline) values (" & WELSALIX3x.companyid & ",'" & newuuid & "','" & dr.Item("employee_type_uuid").ToString & "', '" & leavetypeuuid & "','" & dr.Item("from_year").ToString & "', '" & dr.Item("to_year").ToString & "','" & dr.Item("leave_day").ToString & "', '1')"
            cmd2.ExecuteNonQuery()
        End While
        dr.Close()

        cmd1.Connection.Close()
        cmd2.Connection.Close()

    End Sub

    ''' <summary>
    ''' Same pattern as the matrix copy: active permission rows of the old type in this company are
    ''' re-inserted under the new type with fresh GUIDs and offline '1', keeping employee_type_uuid
    ''' and allow.
    ''' </summary>
    Public Sub CopyLeavePermissionLeaveType(ByVal oldleavetypeuuid As String, ByVal leavetypeuuid As String)


        Dim newuuid As String

        Dim cmd1 As SqlClient.SqlCommand = getCmd()
        cmd1.Connection.Open()
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd2.Connection.Open()

        Dim dr As SqlClient.SqlDataReader
        cmd1.CommandText = "Select lp.companyid, lp.employee_type_id, lp.leave_type_id, lp.employee_type_uuid,lp.leavetypeuuid, lp.allow From leave_permission lp where lp.companyid = '" & WELSALIX3x.companyid & "' and lp.leavetypeuuid = '" & oldleavetypeuuid & "' and (lp.offline != '3' or lp.offline is null);"
        dr = cmd1.ExecuteReader
        While dr.Read
            newuuid = Guid.NewGuid().ToString()
            cmd2.CommandText = "Insert into leave_permission (companyid, leavepermissionuuid, employee_type_uuid, leavetypeuuid, allow, offline) values (" & WELSALIX3x.companyid & ",'" & newuuid & "','" & dr.Item("employee_type_uuid").ToString & "', '" & leavetypeuuid & "','" & dr.Item("allow").ToString & "', '1')"
            cmd2.ExecuteNonQuery()
        End While
        dr.Close()

        cmd1.Connection.Close()
        cmd2.Connection.Close()
    End Sub

    ''' <summary>
    ''' Targets leave_permission rows whose employee_type_uuid is empty text; NULL does not satisfy
    ''' the equality. For each row it issues an update through cmd2 while cmd1's reader stays open,
    ''' using the employee_type uuid found through the left join on employee_type_id.
    ''' </summary>
    Public Sub updateLeaveTypeEmpID_to_EmpUUID()

        Dim cmd1 As SqlClient.SqlCommand = getCmd()
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd2.Connection.Open()
        cmd1.Connection.Open()

        cmd1.CommandText = "Select lp.companyid, lp.employee_type_id, lp.leave_type_id, lp.leave_permission_id, lp.leavepermissionuuid, lp.employee_type_uuid, lp.leavetypeuuid, lp.allow, et.employee_type_uuid As employee_type_uuid1 From leave_permission lp Left Join employee_type et On lp.employee_type_id = et.employee_type_id Where lp.employee_type_uuid = '';"
        Dim dr As SqlClient.SqlDataReader = cmd1.ExecuteReader


        While dr.Read
            Dim employee_type_id As String = dr.Item("leave_type_id").ToString
            Dim employee_type_uuid As String = dr.Item("employee_type_uuid1").ToString
            cmd2.CommandText = "update leave_permission set employee_type_uuid = '" & employee_type_uuid & "' where leave_type_id=" & employee_type_id
            cmd2.ExecuteNonQuery()
        End While
        dr.Close()

        cmd2.Connection.Close()
        cmd1.Connection.Close()
    End Sub

    ''' <summary>
    ''' Soft-deletes an employee type and its permission and matrix rows after two guards, reporting
    ''' the outcome by message box. The first guard counts the whole employee_type table with no
    ''' company or offline filter, so the delete is refused when the table holds 1 row.
    ''' </summary>
    Public Sub deleteEmployeeType(ByVal employee_type_uuid As String)

        Dim countAdmin As Integer = 0
        Dim countEmpType As Integer = 0

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select count(employee_type_uuid) as empcount From employee_type"
        countEmpType = Val(cmd.ExecuteScalar.ToString)

        If countEmpType <= 1 Then
            ' The connection is closed before the modal message so it is not held while the dialog
            ' waits.
            cmd.Connection.Close()
            MsgBox("You cannot delete all employee type")
            Exit Sub
        End If

        ' Any admin still pointing at the type blocks the delete; a count of 2, for example, stops
        ' here and nothing is changed.
        cmd.CommandText = "Select count(admin_id) as admincount From admin Where employee_type_uuid = '" & employee_type_uuid & "'"
        countAdmin = Val(cmd.ExecuteScalar.ToString)


        If countAdmin > 0 Then
            cmd.Connection.Close()
            MsgBox("Employee type not delete-able as it is in use")
            Exit Sub
        End If


        ' Setting offline to 3 hides these rows from queries in this class that filter on offline
        ' != '3', such as CopyLeavePermission and CopyLeaveMatrix. The rows stay in the tables.
        cmd.CommandText = "update employee_type set offline =3 where employee_type_uuid='" & employee_type_uuid & "'"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "update leave_permission set offline = 3 where employee_type_uuid='" & employee_type_uuid & "'"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "update leave_matrix set offline = 3 where employee_type_uuid='" & employee_type_uuid & "'"
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        MsgBox("Employee type deleted")

    End Sub

    ''' <summary>
    ''' Returns employee_type_id as text, with NULL turned into 0 by COALESCE. The uuid must match a
    ''' row in the current company: with no row, ExecuteScalar returns Nothing and ToString cannot
    ''' be called on it.
    ''' </summary>
    Public Function getEmployeeTypeID(ByVal empuuid As String) As String


        Dim id As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select coalesce(employee_type_id, 0) as employee_type_id From employee_type where employee_type_uuid='" & empuuid & "' and companyid=" & WELSALIX3x.companyid
        id = cmd.ExecuteScalar.ToString
        cmd.Connection.Close()

        Return id
    End Function

    ''' <summary>
    ''' Gives the target employee type (empuuid2) a copy of every active permission row the source
    ''' type (empuuid1) has in this company. The copies get new GUIDs, leave_permission_id '0' and
    ''' offline '1'.
    ''' </summary>
    Public Sub CopyLeavePermission(ByVal empuuid1 As String, ByVal empuuid2 As String)

        'empuui1 from
        'empuuid2 to
        Dim cmd1, cmd2 As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader

        cmd1 = getCmd()
        cmd1.Connection.Open()
        cmd2 = getCmd()
        cmd2.Connection.Open()

        cmd1.CommandText = "Select lp.companyid, lp.employee_type_id, lp.leave_type_id, lp.employee_type_uuid,lp.leavetypeuuid, lp.allow From leave_permission lp where lp.companyid = '" & WELSALIX3x.companyid & "' and lp.employee_type_uuid = '" & empuuid1 & "' and (lp.offline != '3' or lp.offline is null);"
        dr = cmd1.ExecuteReader

        Dim employee_type_id As String
        Dim newuuid As String


        While dr.Read
            ' Looks up the target's numeric id for each row through a separate connection. Val
            ' turns empty or non-numeric text into 0 before it is written.
            employee_type_id = getEmployeeTypeID(empuuid2)
            newuuid = Guid.NewGuid().ToString()
            cmd2.CommandText = "Insert into leave_permission (companyid, employee_type_id, leave_type_id, leave_permission_id, leavepermissionuuid, employee_type_uuid,leavetypeuuid, allow, offline) values (" & WELSALIX3x.companyid & ",'" & Val(employee_type_id).ToString & "','" & dr.Item("leave_type_id").ToString & "','" & "0" & "','" & newuuid & "','" & empuuid2 & "', '" & dr.Item("leavetypeuuid").ToString & "','" & dr.Item("allow").ToString & "', '1')"
            cmd2.ExecuteNonQuery()

        End While

        dr.Close()
        cmd1.Connection.Close()
        cmd2.Connection.Close()


    End Sub

    ''' <summary>
    ''' Copies the source employee type's active leave_matrix rows to the target type in this
    ''' company. Leave type ids and uuids, year bands and leave_day are kept; the copies get new
    ''' GUIDs and offline '1'.
    ''' </summary>
    Public Sub CopyLeaveMatrix(ByVal empuuid1 As String, ByVal empuuid2 As String)

        Dim cmd1, cmd2 As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader


        Dim newuuid As String


        cmd1 = getCmd()
        cmd1.Connection.Open()
        cmd2 = getCmd()
        cmd2.Connection.Open()

        cmd1.CommandText = "Select lm.leave_type_id, lm.leavetypeuuid, lm.from_year, lm.to_year, lm.leave_day From leave_matrix lm where lm.companyid = '" & WELSALIX3x.companyid & "' and lm.employee_type_uuid = '" & empuuid1 & "' and (lm.offline != '3' or lm.offline is null);"
        dr = cmd1.ExecuteReader

        While dr.Read
            newuuid = Guid.NewGuid().ToString()
            cmd2.CommandText = "Insert into leave_matrix (companyid, leavematrixuuid, employee_type_uuid, leave_type_id, leavetypeuuid, from_year, to_year, leave_day, offline) values (" & WELSALIX3x.companyid & ",'" & newuuid & "','" & empuuid2 & "','" & dr.Item("leave_type_id").ToString & "', '" & dr.Item("leavetypeuuid").ToString & "','" & dr.Item("from_year").ToString & "', '" & dr.Item("to_year").ToString & "','" & dr.Item("leave_day").ToString & "', '1')"
            cmd2.ExecuteNonQuery()
        End While
        dr.Close()

        cmd1.Connection.Close()
        cmd2.Connection.Close()


    End Sub

    ''' <summary>
    ''' Soft-deletes a leave type with its matrix and permission rows only when no
    ''' leave_apply_history row of any status refers to it. Returns 1 after the updates, or 0 with a
    ''' message when history exists.
    ''' </summary>
    Public Function deleteLeaveType(ByVal selectedleavetypeuuid As String) As Integer

        Dim success As Integer = 0

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim SQL As String = ""

        'check if leavetypeuuid in use at leave history
        SQL = "select count(eventuuid) from leave_apply_history where leavetypeuuid = '" & selectedleavetypeuuid & "';"
        cmd.CommandText = SQL
        ' COUNT always yields a row, so the scalar converts to an Integer. Any history row, even a
        ' single one, blocks the delete.
        Dim recordCount As Integer = cmd.ExecuteScalar
        If recordCount = 0 Then
            SQL = "update leave_type set offline = '3' where leavetypeuuid = '" & selectedleavetypeuuid & "';"
            cmd.CommandText = SQL
            cmd.ExecuteNonQuery()

            SQL = "update leave_matrix set offline = '3' where leavetypeuuid = '" & selectedleavetypeuuid & "';"
            cmd.CommandText = SQL
            cmd.ExecuteNonQuery()

            SQL = "update leave_permission set offline = '3' where leavetypeuuid = '" & selectedleavetypeuuid & "';"
            cmd.CommandText = SQL
            cmd.ExecuteNonQuery()

            success = 1
        Else
            MsgBox("Leave type is already in use and cannot be deleted")

        End If


        cmd.Connection.Close()

        Return success
    End Function

    ''' <summary>
    ''' Adds up the magnitudes of negative, burn-flagged ledger rows with status '2' in the given
    ''' year: rows of -3 and -1.5 give 4.5. The CASE counts positive rows as 0.
    ''' </summary>
    Public Function getLeaveBurnt(ByVal year As String, ByVal adminuuid As String, ByVal leaveTypeUUID As String) As Double

        ' year is placed unquoted into the datepart comparison, so it must be numeric text such as
        ' '2024'.
        Dim SQL As String = "Select " + _
      "SUM(CASE WHEN leave_no_of_day < 0 THEN -leave_no_of_day ELSE 0 END) AS burnt " + _
      "From leave_apply_history a Join leave_type b On b.leaveTypeUUID = a.leaveTypeUUID " + _
      "Where(a.adminuuid = '" & adminuuid & "') And ( a.leave_status = '2' ) " + _
      "And a.leaveTypeUUID = '" & leaveTypeUUID & "' " + _
      "AND a.is_burn_leave = 'Y' AND datepart(YEAR, leave_date) = " & year & " and a.company_id = " & WELSALIX3x.companyid

        ' The query text is passed through tsql_mysql.t_my_select before it is run.
        SQL = tsql_mysql.t_my_select(SQL)

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL

        ' With no matching rows SUM returns NULL, whose text is empty, so Val gives 0.
        Dim burnt As Double = Val(cmd.ExecuteScalar.ToString)
        cmd.Connection.Close()

        Return Math.Round(burnt, 2)

    End Function

    ''' <summary>
    ''' Finds the entitled days for a service-year band. The years between the join year and the
    ''' requested year select the leave_matrix row whose from_year..to_year range covers that
    ''' difference. Returns 0 when no band matches.
    ''' </summary>
    Public Function getLeaveEntitled(ByVal year As Integer, ByVal adminuuid As String, ByVal leaveTypeUUID As String) As Double

        Dim SQL As String
        Dim joindate As String

        SQL = "Select a.datejoin, a.company_id From admin a where a.company_id=" & WELSALIX3x.companyid & " and adminuuid='" & adminuuid & "'"
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL
        ' ExecuteScalar returns the first column of the first row, here datejoin. The admin must
        ' exist, because no row gives Nothing and ToString would throw.
        joindate = cmd.ExecuteScalar.ToString

        Try
            Dim dt As DateTime
            ' TryParse does not throw; when parsing fails, dt keeps DateTime.MinValue and joindate
            ' becomes '1'.
            DateTime.TryParse(joindate, dt)
            joindate = dt.Year.ToString()
        Catch ex As Exception
            joindate = Now.Year.ToString()
        End Try

        ' Example: join date 2019-06-15 and year 2024 give diffYear 5, so a band with from_year 3
        ' and to_year 5 supplies leave_day.
        Dim diffYear As Double = year - Val(joindate)

        ' The joins use leave_type_id and employee_type_id, so matrix rows must carry those ids as
        ' well as leavetypeuuid.
        SQL = "Select COALESCE(m.leave_day, '') as leave_day " +
            "From leave_matrix m " +
            "Inner Join leave_type t On m.leave_type_id = t.leave_type_id " +
            "Inner Join employee_type e On m.employee_type_id = e.employee_type_id " +
            "Inner Join admin a On a.employee_type_id = e.employee_type_id " +
            "where a.adminuuid='" & adminuuid & "' " +
            "and m.companyid=" & WELSALIX3x.companyid & " " +
            "and m.leavetypeuuid='" & leaveTypeUUID & "' and (m.from_year<= " & diffYear.ToString & " and m.to_year>=" & diffYear.ToString & ")"


        cmd.CommandText = SQL
        Dim leaveEntitled As String = ""
        ' With no matching row, ExecuteScalar returns Nothing; the check below maps both that and
        ' empty text to '0'.
        leaveEntitled = CType(cmd.ExecuteScalar(), String)

        If leaveEntitled = "" Or leaveEntitled = Nothing Then
            leaveEntitled = "0"
        End If

        cmd.Connection.Close()

        Return CDbl(leaveEntitled)
    End Function

    ''' <summary>
    ''' Sums positive leave_no_of_day on rows with status '1' or '2' whose leave_date falls in the
    ''' given year, rounded to 2 decimals. The CASE zeroes rows from other years, so 1.5 + 1.5 + 2
    ''' in the year gives 5. The positive status-'2' rows from populateLeaveEntitled and
    ''' RunLeaveMonthly qualify; status-'5' carry-forward rows do not.
    ''' </summary>
    Public Function getLeaveEarned(ByVal year As String, ByVal adminuuid As String, ByVal leaveTypeUUID As String) As Double

        Dim SQL As String
        Dim leaveEarned As Double

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        SQL = "Select Sum(Case When E.leave_no_of_day > 0 And datepart(year, E.leave_date) = '" & year & "' " +
            "Then E.leave_no_of_day Else 0 End) As earned " +
            "From leave_apply_history E " +
            "Left Join leave_type L On E.leavetypeuuid = L.leavetypeuuid " +
            "Where E.company_id = '" & WELSALIX3x.companyid & "' " +
            "AND E.adminuuid = '" & adminuuid & "' and E.leavetypeuuid='" & leaveTypeUUID & "' " +
            "AND (E.leave_status = '2' OR E.leave_status = '1')"
        SQL = tsql_mysql.t_my_select(SQL)

        cmd.CommandText = SQL
        leaveEarned = Math.Round(Val(cmd.ExecuteScalar.ToString), 2)

        cmd.Connection.Close()


        Return leaveEarned

    End Function

    ''' <summary>
    ''' Totals the days used under child types. For every leave type whose parent_leave_type_uuid is
    ''' the given type, negative rows with status 1 or 2 whose leave_date text starts with the year
    ''' are added as positives. getLeaveTaken adds this to the parent's own usage.
    ''' </summary>
    Public Function getParentLeaveTypeMoved(ByVal year As String, ByVal adminuuid As String, ByVal leaveTypeUUID As String) As Double

        Dim parentCount As Double
        Dim SQL As String
        Dim cmd As SqlClient.SqlCommand

        'retrieve parent's leave balance
        SQL = "Select Sum(Case When A.leave_date Like '" & year & "%' And A.leave_no_of_day < 0 Then -A.leave_no_of_day Else 0 End) As parentCount " +
            "From leave_apply_history A " +
            "Inner Join leave_type L On A.leaveTypeUUID = L.leaveTypeUUID " +
            "Where L.parent_leave_type_uuid = '" & leaveTypeUUID & "' And A.adminuuid = '" & adminuuid & "' And A.company_id=" & WELSALIX3x.companyid & " " +
            "And (A.leave_status = 2 Or A.leave_status = 1)"

        cmd = getCmd()
        cmd.CommandText = SQL
        cmd.Connection.Open()

        ' Not rounded here; getLeaveTaken rounds the combined figure.
        parentCount = Val(cmd.ExecuteScalar.ToString)

        cmd.Connection.Close()
        Return parentCount

    End Function

    ''' <summary>
    ''' Returns the year's usage of a type: its own negative rows with status '1' or '2', plus the
    ''' children's usage from getParentLeaveTypeMoved, rounded to 2 decimals. Example: own rows of
    ''' -2 and -1 and a child row of -0.5 give 3.5.
    ''' </summary>
    Public Function getLeaveTaken(ByVal year As String, ByVal adminuuid As String, ByVal leaveTypeUUID As String) As Double
        Dim SQL As String
        Dim taken As Double
        Dim parentTaken As Double
        Dim totalTaken As Double

        ' Rows with event_type_id 10 are left out. RunScheduleBurn writes its burn rows with that
        ' id, so burnt days reach getLeaveBalance only through getLeaveBurnt and are not
        ' subtracted twice.
        SQL = "Select SUM(CASE WHEN DATEPART(year, a.leave_date) = '" & year & "' AND leave_no_of_day<0 THEN -leave_no_of_day ELSE 0 END) AS taken " +
      "from leave_apply_history a Join leave_type b On a.leavetypeuuid = b.leavetypeuuid " +
      "Where(a.adminuuid = '" & adminuuid & "') And (a.leave_status = '2' Or a.leave_status = '1') And " +
      " a.leavetypeuuid = '" & leaveTypeUUID & "' AND " +
      " a.event_type_id != '10' and a.company_id = " & WELSALIX3x.companyid
        SQL = tsql_mysql.t_my_select(SQL)

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL

        taken = Val(cmd.ExecuteScalar.ToString)

        cmd.Connection.Close()

        parentTaken = getParentLeaveTypeMoved(year, adminuuid, leaveTypeUUID)

        totalTaken = taken + parentTaken

        Return Math.Round(totalTaken, 2)

    End Function

    ''' <summary>
    ''' Returns the carried-forward amount for the year: the leave_no_of_day of the first status-'5'
    ''' row for this admin and type in that year, the kind of row RunLeaveCarryForward inserts on
    ''' January 1. A type whose carry_forward is 'N' returns 0; a missing leave_type row shows a
    ''' message and returns 0.
    ''' </summary>
    Public Function getLeaveCarriedForward(ByVal year As String, ByVal adminuuid As String, ByVal leaveTypeUUID As String) As Double

        Dim cmd As SqlClient.SqlCommand
        Dim SQL As String = "Select L.apply_before, L.apply_after, L.sex, L.married, L.surviving_child, L.one_time_usage,L.leave_type_id, " +
            "L.parent_leave_type_id, L.include_offday, L.carry_forward, L.carry_forward_max,L.carry_forward_day, L.carry_forward_life_time " +
      "From leave_type L " +
      "Where L.leaveTypeUUID='" & leaveTypeUUID & "' and L.company_id=" & WELSALIX3x.companyid

        cmd = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = SQL

        Dim carryForward, carry_forward_max As Double
        Dim dr As SqlClient.SqlDataReader
        dr = cmd.ExecuteReader
        carryForward = 0

        If dr.Read() Then


            If dr.Item("carry_forward") <> "N" Then

                Dim SQL1 As String
                Dim cmd1 As SqlClient.SqlCommand
                Dim dr1 As SqlClient.SqlDataReader


                SQL1 = "Select a.leave_no_of_day, a.leave_heading " +
                    "From leave_apply_history a " +
                    "Join leave_type b On b.leave_type_id = a.leave_type_id " +
                    "Where a.adminuuid = '" & adminuuid & "' And a.leave_status = '5' And datepart(year, a.leave_date) =" & year & " " +
                    "and a.leaveTypeUUID = '" & leaveTypeUUID & "' and a.company_id = " & WELSALIX3x.companyid
                SQL1 = tsql_mysql.t_my_select(SQL1)

                cmd1 = getCmd()
                cmd1.CommandText = SQL1
                cmd1.Connection.Open()
                dr1 = cmd1.ExecuteReader
                ' The result of Read is not checked: with no row, reading Item throws and the
                ' catch sets the amount to 0.
                dr1.Read()

                Try
                    ' Only the first row counts; if several status-'5' rows exist for the year,
                    ' the others are ignored.
                    carryForward = Val(dr1.Item("leave_no_of_day").ToString)
                Catch ex As Exception
                    carryForward = 0
                End Try
                ' Closing the connection also closes dr1.
                cmd1.Connection.Close()

            End If
        Else
            MsgBox("No basic required leave info, please Sync first.")
        End If
        dr.Close()
        cmd.Connection.Close()

        Return carryForward
    End Function

    ''' <summary>
    ''' Combines the four ledger readers into the year's balance for one employee and leave type.
    ''' Each reader opens its own connection and none of them writes, so their order does not change
    ''' the result.
    ''' </summary>
    Public Function getLeaveBalance(ByVal year As String, ByVal adminuuid As String, ByVal leaveTypeUUID As String) As Double

        Dim cmd As SqlClient.SqlCommand
        Dim SQL As String
        Dim leaveEntitled, leaveTaken, leaveCarryForward, leaveBurnt, balance As Double


        cmd = getCmd()
        cmd.Connection.Open()

        SQL = "Select t.apply_before, t.apply_after, t.sex, t.married, t.surviving_child, t.one_time_usage, t.leave_type_id, t.parent_leave_type_id, t.include_offday, t.carry_forward, t.leavetypeuuid " +
      "From leave_type t WHERE leavetypeuuid='" & leaveTypeUUID & "' and company_id=" & WELSALIX3x.companyid
        cmd.Connection.Close()


        Dim leaveEarned As Double = getLeaveEarned(year, adminuuid, leaveTypeUUID)
        Dim leaveTaken2 As Double = getLeaveTaken(year, adminuuid, leaveTypeUUID)
        leaveCarryForward = getLeaveCarriedForward(year, adminuuid, leaveTypeUUID)

        leaveBurnt = getLeaveBurnt(year, adminuuid, leaveTypeUUID)


        ' Example: earned 14, carried forward 3, taken 5.5 and burnt 0 give 11.5. A scheduled burn
        ' of that 11.5 then raises leaveBurnt by 11.5, and a recomputed balance comes to 0.
        balance = leaveEarned + leaveCarryForward - leaveTaken2 - leaveBurnt

        Return balance

    End Function

    ''' <summary>
    ''' Same total as getParentLeaveTypeMoved, but child types are linked by leave_type_id and there
    ''' is no company filter. CDbl needs a non-NULL SUM, so at least one row must match.
    ''' </summary>
    Public Function eleave_getLeaveTypeLinkCount(ByVal adminuuid As String, ByVal year As String, ByVal leavetypeuuid As String) As Double

        Dim cmd As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader

        Dim SQL As String
        Dim LinkCount As Double
        SQL = "SELECT SUM(CASE WHEN A.leave_date LIKE '" & year & "%' AND A.leave_no_of_day<0  THEN -A.leave_no_of_day ELSE 0 END) AS recordcount " +
      "FROM leave_type L,leave_apply_history A " +
      "WHERE L.parent_leave_type_uuid = '" & leavetypeuuid & "' " +
      "AND L.leave_type_id = A.leave_type_id " +
      "AND A.adminuuid ='" & adminuuid & "' " +
      "AND (A.leave_status=2 OR A.leave_status=1) "

        cmd = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL
        LinkCount = CDbl(cmd.ExecuteScalar())
        cmd.Connection.Close()

        Return LinkCount
    End Function

    ''' <summary>
    ''' Variant that sums child-type usage from years before the given one; SUBSTRING takes the
    ''' first four characters of leave_date as the year. Children are matched on
    ''' parent_leave_type_id against the argument, and CDbl again needs at least one matching row.
    ''' </summary>
    Public Function eleave_getLeaveTypeLinkCount_cf(ByVal adminuuid As String, ByVal year As String, ByVal leavetypeuuid As String) As Double

        Dim cmd As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader

        Dim SQL As String
        Dim LinkCount As Double
        SQL = "SELECT SUM(CASE WHEN SUBSTRING(A.leave_date,1,4) < " & year & " AND A.leave_no_of_day<0  THEN -A.leave_no_of_day ELSE 0 END) AS recordcount " +
      "FROM leave_type L,leave_apply_history A " +
      "WHERE L.parent_leave_type_id = '" & leavetypeuuid & "' " +
      "AND L.leave_type_id = A.leave_type_id " +
      "AND A.adminuuid ='" & adminuuid & "' " +
      "AND (A.leave_status=2 OR A.leave_status=1) "

        cmd = getCmd()
        cmd.CommandText = SQL
        cmd.Connection.Open()
        LinkCount = CDbl(cmd.ExecuteScalar())
        cmd.Connection.Close()
        Return LinkCount
    End Function

    ''' <summary>
    ''' Builds a quoted, comma-separated list of child type keys ready for an SQL IN clause, such as
    ''' 'a1','b2' for two children. Empty text means the type has no children.
    ''' </summary>
    Public Function getChildLeaveTypeUUID(ByVal leaveTypeUUID As String) As String

        Dim cmd As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader
        cmd = getCmd()
        cmd.Connection.Open()

        Dim SQL As String
        SQL = "Select T.leavetypeuuid From leave_type T where T.parent_leave_type_uuid='" & leaveTypeUUID & "'"

        cmd.CommandText = SQL
        DR = cmd.ExecuteReader
        Dim uuidList As String = ""
        While DR.Read
            If uuidList = "" Then
                uuidList = "'" & DR.Item("leavetypeuuid").ToString & "'"
            Else
                uuidList = uuidList & ",'" & DR.Item("leavetypeuuid").ToString & "'"
            End If
        End While
        ' Closing the connection also closes the reader.
        cmd.Connection.Close()

        Return uuidList

    End Function

    ''' <summary>
    ''' Returns one employee's non-zero ledger rows for the year and leave type, ordered by
    ''' leave_date. Each row carries the leave type name, the username, and the event status
    ''' description and colour.
    ''' </summary>
    Public Function getleavetrans(ByVal year As String, ByVal adminuuid As String, ByVal leavetypeuuid As String) As DataTable

        Dim startDate As String
        Dim endDate As String
        Dim dt As DataTable

        ' Example: year '2024' gives a BETWEEN range from '2024-01-01 00:00:00' to '2024-12-31
        ' 23:59:59', with both ends included.
        startDate = year + "-01-01 00:00:00"
        endDate = year + "-12-31 23:59:59"


        Dim parentLeavetypeuuid As String = getParentLeaveTypeUUID(leavetypeuuid)
        If parentLeavetypeuuid <> "" Then
            parentLeavetypeuuid = " or E.leavetypeuuid IN (" & parentLeavetypeuuid & ")"
        End If

        ' CONVERT style 20 renders dates as yyyy-mm-dd hh:mi:ss text. COALESCE with '' turns a
        ' NULL date into 1900-01-01 00:00:00 rather than NULL.
        Dim SQL As String = "Select E.leave_no_of_day, T.leave_type, A.username, " +
            "CONVERT(nvarchar(50), COALESCE(E.from_date,''), 20) as from_date, " +
            "CONVERT(nvarchar(50), COALESCE(E.to_date,''), 20) as to_date, " +
            "CONVERT(nvarchar(50), COALESCE(E.date_apply,''), 20) as date_apply," +
            "CONVERT(nvarchar(50), COALESCE(E.created_date,''), 20) as created_date, E.leave_status, " +
            "CONVERT(nvarchar(50), COALESCE(E.leave_resume_date,''), 20) as leave_resume_date, E.relief_person, E.emergency_contact, E.group_event," +
            "E.leave_heading, E.leave_day_period, S.event_status_desc, S.background_color, E.is_burn_leave, " +
            "CONVERT(nvarchar(50), COALESCE(E.leave_date,''), 20) as leave_date, E.histuuid " +
            "From admin A " +
            "Inner Join leave_apply_history E On A.adminuuid = E.adminuuid " +
            "Inner Join event_status S On E.leave_status = S.event_status_id " +
            "Inner Join leave_type T On E.leavetypeuuid = T.leavetypeuuid " +
            "WHERE A.company_id = '" & WELSALIX3x.companyid & "' " +
            "AND E.leave_date BETWEEN '" & startDate & "' AND '" & endDate & "' " +
            "AND A.adminuuid = '" & adminuuid & "' " +
            "AND E.leavetypeuuid IS NOT NULL " +
            "AND (E.leavetypeuuid = '" & leavetypeuuid & "' " & parentLeavetypeuuid & ") AND E.leave_no_of_day!=0 order by E.leave_date;"

        dt = New DataTable()

        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(dt)

        Return dt

    End Function

    ''' <summary>
    ''' Loads the yearly entitlement into the ledger for every leave type marked load_when_register
    ''' = 'Y' whose matrix band covers the employee's years of service on the selected date.
    ''' Re-running for the same year updates the existing adjustment row instead of adding another.
    ''' </summary>
    Public Sub populateLeaveEntitled(ByVal year As String, ByVal monthnow As String, ByVal daynow As String, ByVal adminUUID As String)

        Dim selectedDate As String = year & "-" & monthnow & "-" & daynow

        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader

        Dim cmd2 As SqlClient.SqlCommand
        Dim dr2 As SqlClient.SqlDataReader
        Dim SQL As String

        '// selectedDate --> selected year, month and day.

        cmd = getCmd()
        cmd.Connection.Open()

        ' DateDiff returns an integer and SQL Server's integer division truncates, so CEILING has
        ' nothing left to round. 671 days of service gives 671 / 365 = 1, and 730 days gives 2;
        ' the band test uses that truncated value.
        cmd.CommandText = "Select A.admin_id, A.company_id, A.branch, A.department_id, A.section_id, " +
                            "A.employee_type_id,A.leave_approval_type_id, " +
                         "CEILING(DateDiff(d,A.datejoin,'" & selectedDate & "') / 365) As DiffYear, " +
                         "(DateDiff(d, A.datejoin, '" & selectedDate & "')) As DiffDate, " +
                         "M.leave_type_id, M.leavetypeuuid, M.from_year, M.to_year, M.leave_day, L.HL_id " +
                         "From admin A Inner Join leave_matrix M On A.company_id = M.companyid " +
                         "And A.employee_type_id = M.employee_type_id Inner Join leave_type L On M.leave_type_id = " +
                         "L.leave_type_id Where A.company_id = " & WELSALIX3x.companyid & " And A.adminuuid = '" & adminUUID & "' " +
                         "And CEILING(DateDiff(d, A.datejoin, '" & selectedDate & "') / 365) Between M.from_year And M.to_year " +
                         "and L.load_when_register = 'Y' "
        dr = cmd.ExecuteReader


        cmd2 = getCmd()
        cmd2.Connection.Open()

        Dim clsEmp As New clsEmployee3x
        ' The employee's organisation uuids are fetched once before the loop, since every insert
        ' in it is for the same employee.
        Dim branchuuid As String = clsEmp.getBranchUUID(adminUUID)
        Dim departmentuuid As String = clsEmp.getDepartmentUUID(adminUUID)
        Dim sectionuuid As String = clsEmp.getSectionUUID(adminUUID)
        Dim employeetypeuuid As String = clsEmp.getEmployeeTypeUUID(adminUUID)
        Dim leaveapprovaltypeuuid As String = clsEmp.getLeaveApprovalTypeUUID(adminUUID)

        Dim adjsql As String

        While dr.Read

            Dim leaveTypeUUID As String = dr.Item("leavetypeuuid")
            Dim leaveday As String = dr.Item("leave_day")
            ' Finds this year's adjustment row by the text of its heading. The heading written by
            ' the insert below must therefore keep the 'Leave Adjustment For Year ' prefix
            ' followed by the year.
            adjsql = "SELECT COALESCE(events_id, '') FROM leave_apply_history WHERE company_id = '" & WELSALIX3x.companyid & "' AND adminuuid = '" & adminUUID & "' AND leavetypeuuid = '" & leaveTypeUUID & "' AND leave_heading LIKE '%Leave Adjustment For Year " & year & "%' AND is_leave_adjustment = 'Y'"

            cmd2.CommandText = adjsql
            cmd2.ExecuteScalar()
            ' With no row, ExecuteScalar returns Nothing, and in Visual Basic Nothing <> "" is
            ' False, so the insert branch is taken.
            Dim events_id As String = cmd2.ExecuteScalar()
            If events_id <> "" Then
                Dim updatesql As String
                ' Overwrites the amount with the current matrix value and sets offline to 2; a
                ' band change from 14 to 16 days replaces 14 with 16.
                updatesql = " UPDATE leave_apply_history SET " +
                    "leave_no_of_day = '" & leaveday & "' , offline = 2  " +
                    "WHERE company_id = '" & WELSALIX3x.companyid & "' AND adminuuid = '" & adminUUID & "' " +
                    "AND events_id = '" & events_id & "'"
                cmd2.CommandText = updatesql
                cmd2.ExecuteNonQuery()
            ElseIf leaveday > 0 Then

                Dim leaveEventuuid As String = Guid.NewGuid.ToString()
                ' The new row has status '2' and a positive amount, so getLeaveEarned counts it
                ' for the year of selectedDate.
                SQL = "INSERT INTO leave_apply_history " +
                    "(eventuuid, " +
                    "group_event," +
                    "company_id, " +
                    "adminuuid," +
                    "branchuuid," +
                    "departmentuuid," +
                    "sectionuuid," +
                    "employee_type_uuid," +
                    "leave_approval_type_uuid," +
                    "leave_heading," +
                    "leave_no_of_day," +
                    "leave_date ," +
                    "is_leave_adjustment," +
                    "leave_status," +
                    "leavetypeuuid, " +
                    "offline) " +
                    "VALUES" +
                    "('" & leaveEventuuid & "','" &
                    "','" & WELSALIX3x.companyid & "','" &
                    adminUUID & "','" &
                    branchuuid & "','" &
                    departmentuuid & "','" &
                    sectionuuid & "','" &
                    employeetypeuuid & "','" &
                    leaveapprovaltypeuuid & "','" &
                    "Leave Adjustment For Year " + year & "','" &
                    leaveday & "','" &
                    selectedDate & "','" & "Y" & "','2','" &
                    leaveTypeUUID & "', 1);"


                cmd2.CommandText = SQL
                cmd2.ExecuteNonQuery()
            End If


        End While

        dr.Close()

        cmd2.Connection.Close()
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Runs the yearly routines for every admin with a non-empty usercode, or only for
    ''' fix_adminuuid when one is given. The admin query itself has no company filter. For each
    ''' admin, last year's carry forward is written first, then the new year's entitlement.
    ''' </summary>
    Public Sub RunLeaveYearly(ByVal currentY As String, ByVal currentM As String, ByVal currentD As String, Optional ByVal fix_adminuuid As String = "")
        Dim SQL As String
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim adminuuid As String

        Dim specificAdmin As String = ""
        ' An empty fix_adminuuid leaves the filter out, so all qualifying admins are processed.
        If fix_adminuuid <> "" Then
            specificAdmin = " and a.adminuuid='" & fix_adminuuid & "'"
        End If

        SQL = "Select A.admin_id, A.adminuuid, A.company_id from admin A Where A.usercode <> '' " & specificAdmin
        cmd = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL
        dr = cmd.ExecuteReader

        While dr.Read
            adminuuid = dr.Item("adminuuid")
            ' Carry forward reads only the previous year's balance, and populateLeaveEntitled
            ' writes rows dated in currentY, so neither call changes what the other reads.
            RunLeaveCarryForward(currentY, adminuuid)
            populateLeaveEntitled(currentY, currentM, currentD, adminuuid)
        End While

        dr.Close()
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Parameterless overload that returns empty text; the working-day count comes from the
    ''' four-argument overload further down.
    ''' </summary>
    Public Function getLeaveDaysToTake()

        Return ""

    End Function

    ''' <summary>
    ''' For each leave type of the company with carry_forward 'Y', takes the employee's balance for
    ''' the previous year and caps it at carry_forward_max when that is above 0. Any non-zero result
    ''' is recorded as a status-'5' row dated January 1 of the given year, which
    ''' getLeaveCarriedForward reads back.
    ''' </summary>
    Public Sub RunLeaveCarryForward(ByVal year As String, ByVal adminuuid As String)

        Dim eventuuid As String
        Dim cmd1, cmd2 As SqlClient.SqlCommand
        Dim SQL, SQL1 As String
        Dim DR As SqlClient.SqlDataReader
        Dim carryForward As String


        SQL = "Select t.carry_forward, t.carry_forward_day, t.leavetypeuuid,t.carry_forward_max,t.carry_forward_life_time, t.leave_type From leave_type t where t.company_id=" & WELSALIX3x.companyid
        cmd1 = getCmd()
        cmd1.Connection.Open()
        cmd1.CommandText = SQL
        DR = cmd1.ExecuteReader

        ' One eventuuid is generated per call, so every carry-forward row inserted in the same
        ' call shares it.
        eventuuid = Guid.NewGuid().ToString()


        While DR.Read

            Dim balance As Double

            carryForward = DR.Item("carry_forward")
            ' Example: year '2025' gives lastyear '2024', the heading 'Carry Forward from
            ' 2024-1-1' and leave_date '2025-1-1'.
            Dim lastyear As String = (Val(year) - 1).ToString
            Dim lastYearDate As String = lastyear & "-1-1"
            Dim curHeadingDate As String = lastyear & "-1-1"
            Dim curLeaveDate As String = year & "-1-1"
            Dim leaveTypeUUID As String = DR.Item("leavetypeuuid")

            ' getLeaveBalance includes that year's own carried-forward row, so carried days chain
            ' from year to year, limited only by the cap.
            If carryForward = "Y" Then
                'lastyear only

                balance = getLeaveBalance(lastyear, adminuuid, leaveTypeUUID)
                ' Example: a balance of 12 with carry_forward_max 5 carries 5, and with a max of 0
                ' all 12 carry. A negative balance is below any cap and is carried as it is, for
                ' example -2.
                If Val(DR.Item("carry_forward_max")) > 0 Then
                    If balance > Val(DR.Item("carry_forward_max")) Then
                        balance = Val(DR.Item("carry_forward_max"))
                    End If
                End If

                ' A zero balance writes nothing, so no status-'5' row exists and
                ' getLeaveCarriedForward returns 0 for that year.
                If balance <> 0 Then

                    Dim clsEmp As New clsEmployee3x
                    Dim branchuuid As String = clsEmp.getBranchUUID(adminuuid)
                    Dim departmentuuid As String = clsEmp.getDepartmentUUID(adminuuid)
                    Dim sectionuuid As String = clsEmp.getSectionUUID(adminuuid)
                    Dim employeetypeuuid As String = clsEmp.getemployeeTypeUUID(adminuuid)
                    Dim leaveapprovaltypeuuid As String = clsEmp.getLeaveApprovalTypeUUID(adminuuid)
                    cmd2 = getCmd()
                    cmd2.Connection.Open()


                    SQL = "INSERT INTO leave_apply_history " +
                          "(eventuuid, " +
                          "group_event," +
                          "company_id," +
                          "adminuuid," +
                          "branchuuid," +
                          "departmentuuid," +
                          "sectionuuid," +
                          "employee_type_uuid," +
                          "leave_approval_type_uuid," +
                          "leave_heading," +
                          "leave_no_of_day," +
                          "leave_date," +
                          "is_leave_adjustment," +
                          "leave_status," +
                          "leavetypeuuid," +
                          "is_leave_replacement," +
                          "date_apply, " +
                          "event_type_id, " +
                          "offline)" +
                          "VALUES('" & eventuuid & "','" &
                          "','" & WELSALIX3x.companyid & "','" &
                          adminuuid & "','" &
                          branchuuid & "','" &
                          departmentuuid & "','" &
                          sectionuuid & "','" &
                          employeetypeuuid & "','" &
                          leaveapprovaltypeuuid & "','" &
                          "Carry Forward from " + curHeadingDate & "','" &
                          balance & "','" &
                          curLeaveDate & "','" & "Y" & "','5','" & leaveTypeUUID & "','N','" & curLeaveDate & "',9, 1);"

                    cmd2.CommandText = SQL
                    cmd2.ExecuteNonQuery()
                    cmd2.Connection.Close()

                End If
            End If
        End While

        DR.Close()
        cmd1.Connection.Close()


    End Sub

    ''' <summary>
    ''' Monthly pass over every admin and matrix band in the company, or over one admin. It runs the
    ''' scheduled burn for each type. Then, for types not loaded at registration, it inserts one
    ''' month's accrual, but only if no row with the same heading exists and the employee has worked
    ''' the type's minimum months.
    ''' </summary>
    Public Sub RunLeaveMonthly(ByVal currentY As String, ByVal currentM As String, ByVal currentD As String, Optional ByVal fix_adminuuid As String = "")

        ' An empty year or month defaults to today's value. Now.Month.ToString gives unpadded text
        ' such as '3', the form RunScheduleBurn needs to match stored schedule months.
        If currentY = "" Then
            currentY = Now.Year.ToString()
        End If

        If currentM = "" Then
            currentM = Now.Month.ToString()
        End If

        If currentD = "" Then
            currentD = currentY & "-" & currentM & "-" & Now.Day.ToString()
        End If

        Dim selectedDate As String = currentY & "-" & currentM & "-" & currentD


        Dim SQL As String
        Dim cmd1, cmd2 As SqlClient.SqlCommand
        Dim dr1 As SqlClient.SqlDataReader

        Dim adminuuid As String

        Dim specificAdmin As String = ""
        If fix_adminuuid <> "" Then
            specificAdmin = " and A.adminuuid='" & fix_adminuuid & "' "
        End If


        ' Service runs from contract_start_date when it is present and after 1980-1-1, otherwise
        ' from datejoin. MonthWork counts month boundaries crossed, DiffYear uses the same
        ' truncating integer division as populateLeaveEntitled, and DiffDate is in days. Only
        ' matrix rows whose band covers DiffYear are returned.
        SQL = "Select A.adminuuid, A.admin_id, A.company_id, A.branch, A.department_id, " +
        "A.section_id, A.employee_type_id, A.leave_approval_type_id," +
        "t.start_earn_after_months, " +
       "A.leave_approval_type_uuid, " +
       "(case when Not A.contract_start_date Is Null And A.contract_start_date > '1980-1-1' then CEILING(DateDiff(month, " +
       "A.contract_start_date,'" & selectedDate & "')) else CEILING(DateDiff(month, A.datejoin, '" & selectedDate & "')) end) As MonthWork, " +
       "(case when Not A.contract_start_date Is Null And A.contract_start_date > '1980-1-1' then CEILING(DateDiff(d, " +
       "A.contract_start_date,'" & selectedDate & "') / 365) else CEILING(DateDiff(d, A.datejoin, '" + selectedDate & "') / 365) end) As DiffYear, " +
       "(case when Not A.contract_start_date Is Null And A.contract_start_date > '1980-1-1' then DateDiff(d,A.contract_start_date,'" & selectedDate & "') else DateDiff(d, A.datejoin, '" + selectedDate & "') end) As DiffDate, " +
       "A.contract_start_date, A.datejoin, M.leave_type_id, T.leavetypeuuid, M.from_year, M.to_year, M.leave_day," +
       "(M.leave_day / 12) As leave_day_by_month, A.contract_expired_date, T.leave_type, T.leave_code, T.leave_desc, " +
       "T.earn_method, T.parent_leave_type_id,T.load_when_register " +
       "From admin A " +
       "Inner Join leave_matrix M On A.company_id = M.companyid " +
       "And A.employee_type_uuid =   M.employee_type_uuid " +
       "Inner Join leave_type T On M.leavetypeuuid = T.leavetypeuuid " +
       "Where A.company_id = " & WELSALIX3x.companyid & " And (case when Not A.contract_start_date Is Null And A.contract_start_date > '1980-1-1' then CEILING(DateDiff(d," +
       "A.contract_start_date,'" + selectedDate + "') / 365) else CEILING(DateDiff(d, A.datejoin,'" + selectedDate + "') / 365) end) Between M.from_year And M.to_year " +
       "And A.usercode != '' AND A.company_id=" & WELSALIX3x.companyid & specificAdmin


        cmd1 = getCmd()
        cmd1.CommandText = SQL
        cmd1.Connection.Open()

        ' cmd2 has its own connection because cmd1's is occupied by dr1 for the whole loop.
        cmd2 = getCmd()
        cmd2.Connection.Open()
        dr1 = cmd1.ExecuteReader

        Dim leave_type_uuid As String
        Dim eventuuid, branchuuid, departmentuuid, sectionuuid, employeetypeuuid, leaveapprovaltypeid, leaveapprovaltypeuuid As String
        Dim adjustLeave As Integer
        Dim leaveHeading As String
        Dim leaveCode As String
        Dim leaveDay As String
        Dim leaveDate As String
        Dim leave_type_id As String

        While dr1.Read

            leave_type_uuid = dr1.Item("leavetypeuuid").ToString
            adminuuid = dr1.Item("adminuuid").ToString
            ' The burn runs for every returned row before any accrual is inserted, including types
            ' loaded at registration. A scheduled burn for this month therefore sees the balance
            ' without this month's accrual.
            RunScheduleBurn(currentY, currentM, leave_type_uuid, adminuuid)

            ' Types with load_when_register = 'Y' get their days once a year from
            ' populateLeaveEntitled, so no monthly row is added for them.
            If dr1.Item("load_when_register").ToString = "Y" Then
                '//Don't want monthly checking
                '//do nth if set load when register
            Else
                branchuuid = dr1.Item("branch").ToString
                departmentuuid = dr1.Item("department_id").ToString
                sectionuuid = dr1.Item("section_id").ToString
                employeetypeuuid = dr1.Item("employee_type_id").ToString
                leaveapprovaltypeid = dr1.Item("leave_approval_type_id").ToString
                leaveapprovaltypeuuid = dr1.Item("leave_approval_type_uuid").ToString
                leaveCode = dr1.Item("leave_code").ToString
                leaveHeading = "Leave Adjust (" & leaveCode & ") For The Month " & currentM
                leaveDay = ""
                ' After more than 16 days of service, a month earns a twelfth of the yearly
                ' leave_day; 18 days a year gives 1.5 per month.
                If Val(dr1.Item("DiffDate").ToString) > 16 Then
                    leaveDay = Val(dr1.Item("leave_day").ToString) / 12
                Else
                    leaveDay = ((Val(dr1.Item("leave_day_by_month")) / 2).ToString) / 12
                End If
                leaveDate = currentY & "-" & currentM & "-01"
                leave_type_id = dr1.Item("leave_type_id").ToString

                ' runChkLeaveAdjust counts rows with exactly this heading for the employee. Any
                ' existing row means the month was already accrued, and nothing is inserted.
                adjustLeave = runChkLeaveAdjust(dr1.Item("adminuuid").ToString, dr1.Item("leave_code").ToString, currentM)
                If adjustLeave <= 0 Then
                    ' Example: with start_earn_after_months 3, MonthWork 2 inserts nothing, and
                    ' MonthWork 3 or more inserts the accrual.
                    If Val(dr1.Item("MonthWork").ToString) >= Val(dr1.Item("start_earn_after_months").ToString) Then

                        eventuuid = Guid.NewGuid().ToString()

                        ' The accrual is a positive status-'2' row dated the first of the month,
                        ' so getLeaveEarned counts it for that year. The organisation columns here
                        ' receive the id values read from admin, not uuids.
                        SQL = "INSERT INTO leave_apply_history " +
                                 "(eventuuid," +
                                 "group_event," +
                                 "company_id," +
                                 "adminuuid," +
                                 "branch_id," +
                                 "department_id," +
                                 "section_id," +
                                 "employee_type_id ," +
                                 "leave_approval_type_id, " +
                                 "leave_approval_type_uuid, " +
                                 "leave_heading," +
                                 "leave_no_of_day, " +
                                 "leave_date ," +
                                 "is_leave_adjustment," +
                                 "leave_status," +
                                 "leave_type_id, " +
                                 "leavetypeuuid," +
                                 "is_leave_replacement," +
                                 "date_apply, " +
                                 "event_type_id," +
                                 "offline) " +
                                 "VALUES('" & eventuuid & "','" &
                                 "','" & WELSALIX3x.companyid & "','" &
                                 adminuuid & "','" &
                                 branchuuid & "','" &
                                 departmentuuid & "','" &
                                 sectionuuid & "','" &
                                 employeetypeuuid & "','" &
                                 leaveapprovaltypeid & "','" &
                                 leaveapprovaltypeuuid & "','" &
                                 leaveHeading & "','" &
                                 leaveDay & "','" &
                                 leaveDate & "','" & "Y" & "','2','" &
                                 leave_type_id & "','" &
                                 leave_type_uuid & "','N','" & leaveDate & "', 10, 1);"


                        cmd2.CommandText = SQL
                        cmd2.ExecuteNonQuery()
                    End If
                End If
            End If

        End While

        cmd2.Connection.Close()
        cmd1.Connection.Close()

    End Sub

    ''' <summary>
    ''' When the child type's balance for the year is negative and its parent still has a positive
    ''' balance, moves the smaller of the two amounts from parent to child. The move is a pair of
    ''' status-'2' rows that share one eventuuid.
    ''' </summary>
    Public Sub RunLeaveParentType(ByVal leavetypeuuid As String, ByVal adminuuid As String, ByVal year As String, ByVal currentM As String)

        Dim leaveBalance As Double = getLeaveBalance(year, adminuuid, leavetypeuuid)
        Dim parentLeaveTypeUUID As String = getParentLeaveTypeUUID(leavetypeuuid)

        If currentM = "" Then
            currentM = Now.Month.ToString()
        End If

        If leaveBalance < 0 Then
            Dim leaveBalanceParent As Double = getLeaveBalance(year, adminuuid, parentLeaveTypeUUID)
            If leaveBalanceParent <= 0 Then
                Exit Sub
            End If

            ' The deficit is made positive so it can be compared with the parent's balance.
            leaveBalance = leaveBalance * -1


            Dim moveLeaveDayFromParent As Double
            Dim moveLeaveDayToChild As Double

            ' Example: a child balance of -3 with a parent balance of 2 moves 2 days; a child
            ' balance of -1 with a parent balance of 5 moves 1.
            If leaveBalanceParent < leaveBalance Then
                moveLeaveDayFromParent = leaveBalanceParent
                moveLeaveDayToChild = leaveBalanceParent
            Else
                moveLeaveDayFromParent = leaveBalance
                moveLeaveDayToChild = leaveBalance
            End If

            Dim clsLt As clsLeave.leaveType = loadLeaveType(parentLeaveTypeUUID)
            Dim clsLtC As clsLeave.leaveType = loadLeaveType(leavetypeuuid)
            Dim eventuuid As String = Guid.NewGuid.ToString

            Dim clsEmp As New clsEmployee3x
            Dim branchuuid As String = clsEmp.getBranchUUID(adminuuid)
            Dim departmentuuid As String = clsEmp.getDepartmentUUID(adminuuid)
            Dim sectionuuid As String = clsEmp.getSectionUUID(adminuuid)
            Dim employeetypeuuid As String = clsEmp.getemployeeTypeUUID(adminuuid)
            Dim leaveapprovaltypeuuid As String = clsEmp.getLeaveApprovalTypeUUID(adminuuid)
            Dim leaveHeading As String = "Adjustment For (" & clsLtC.leave_code & ")"

            Dim cmd As SqlClient.SqlCommand
            Dim SQL As String

            ' The first row debits the parent; its amount is written as '-' followed by the moved
            ' days, such as '-2'.
            SQL = "INSERT INTO leave_apply_history " +
            "(eventuuid, " +
            "group_event," +
            "company_id," +
            "adminuuid, " +
            "branchuuid, " +
            "departmentuuid, " +
            "sectionuuid, " +
            "employee_type_uuid ," +
            "leave_approval_type_uuid, " +
            "leave_heading, " +
            "leave_no_of_day," +
            "leave_date ," +
            "is_leave_adjustment," +
            "leave_status," +
            "leave_type_uuid," +
            "is_leave_replacement," +
            "date_apply, " +
            "event_type_id, " +
            "offline) " +
            "VALUES('" & eventuuid & "','" &
            "','" & WELSALIX3x.companyid & "','" &
            adminuuid & "','" &
            branchuuid & "','" &
            departmentuuid & "','" &
            sectionuuid & "','" &
            employeetypeuuid & "','" &
            leaveapprovaltypeuuid & "','" &
            leaveHeading & "','" &
           "-" & moveLeaveDayToChild & "','" &
           currentM & "-01" & "','" & "Y" & "','2','" &
            parentLeaveTypeUUID & "','" &
            "N" & "','" & currentM & "-01" & "',10, 1);"

            cmd = getCmd()
            cmd.CommandText = SQL
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()


            ' The second row credits the child with the same amount, reusing the connection opened
            ' for the first insert.
            SQL = "INSERT INTO leave_apply_history " +
                                      "(eventuuid, " +
                                      "group_event," +
                                      "company_id," +
                                      "adminuuid, " +
                                      "branchuuid, " +
                                      "departmentuuid, " +
                                      "sectionuuid, " +
                                      "employee_type_uuid ," +
                                      "leave_approval_type_uuid," +
                                      "leave_heading," +
                                      "leave_no_of_day," +
                                      "leave_date ," +
                                      "is_leave_adjustment," +
                                      "leave_status," +
                                      "leave_type_uuid," +
                                      "is_leave_replacement," +
                                      "date_apply, " +
                                      "event_type_id, " +
                                      "offline) " +
                                      "VALUES('" & eventuuid & "','" &
                                      "','" & WELSALIX3x.companyid & "','" &
                                      adminuuid & "','" &
                                      branchuuid & "','" &
                                      departmentuuid & "','" &
                                      sectionuuid & "','" &
                                      employeetypeuuid & "','" &
                                      leaveapprovaltypeuuid & "','" &
                                      leaveHeading & "','" &
                                     moveLeaveDayFromParent & "','" &
                                     currentM & "-01" & "','" & "Y" & "','2','" &
                                      leavetypeuuid & "','" &
                                      "N" & "','" & currentM & "-01" & "',10,1);"

            cmd.CommandText = SQL
            cmd.ExecuteNonQuery()


            cmd.Connection.Close()


        End If

    End Sub

    Public Sub burnLeave(ByVal year As String, ByVal currentM As String, ByVal adminuuid As String, ByVal leave_type_uuid As String)


        Dim eventuuid As String = Guid.NewGuid().ToString()
        Dim clsEmp As New clsEmployee3x
        Dim branchuuid As String = clsEmp.getBranchUUID(adminuuid)
        Dim departmentuuid As String = clsEmp.getDepartmentUUID(adminuuid)
        Dim sectionuuid As String = clsEmp.getSectionUUID(adminuuid)
        Dim employeetypeuuid As String = clsEmp.getemployeeTypeUUID(adminuuid)
        Dim leaveapprovaltypeuuid As String = clsEmp.getLeaveApprovalTypeUUID(adminuuid)

        Dim leaveBurnt = getLeaveBalance(year, adminuuid, leave_type_uuid)


        Dim sql As String = "INSERT INTO leave_apply_history " +
                          "(eventuuid, " +
                          "group_event," +
                          "company_id," +
                          "adminuuid," +
                          "branchuuid," +
                          "departmentuuid," +
                          "sectionuuid," +
                          "employee_type_uuid," +
                          "leave_approval_type_uuid," +
                          "leave_heading," +
                          "leave_no_of_day," +
                          "leave_date," +
                          "is_leave_adjustment," +
                          "leave_status," +
                          "leave_type_uuid," +
                          "is_leave_replacement," +
                          "date_apply, " +
                          "event_type_id , " +
                          "is_burn_leave, " +
                          "offline)VALUES('" & eventuuid & "','" &
                          "','" & WELSALIX3x.companyid & "','" &
                          adminuuid & "','" &
                          branchuuid & "','" &
                          departmentuuid & "','" &
                          sectionuuid & "','" &
                          employeetypeuuid & "','" &
                          leaveapprovaltypeuuid & "','" &
                          "Total " & leaveBurnt.ToString & " days burnt" & "','" &
                          (leaveBurnt * -1).ToString & "','" &
                          currentM & "-01" & "','" & "N" & "','2','" &
                          leave_type_uuid & "','" &
                          "N" & "','" & currentM & "-01" & "',10,'" & "Y" & "',1)"

    End Sub

    ''' <summary>
    ''' For each burn schedule row of this leave type in the company whose schedule_month equals
    ''' month, writes off the employee's whole balance for the year. A balance b becomes a row of
    ''' -b, flagged is_burn_leave 'Y', with status '2' and event_type_id 10, dated the first of that
    ''' month.
    ''' </summary>
    Public Sub RunScheduleBurn(ByVal Year As String, ByVal month As String, ByVal leavetypeuuid As String, ByVal adminuuid As String)

        Dim SQL, effectiveDate As String
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader


        SQL = " SELECT s.schedule_month , s.leave_type_uuid , s.companyid , l.load_when_register " +
                    "FROM leave_type_burn_schedule s " +
                    "LEFT JOIN leave_type l on s.leave_type_id = l.leave_type_id " +
                    "WHERE s.schedule_month = '" & month & "' " +
                    "AND companyid = '" & WELSALIX3x.companyid & "' and s.leave_type_uuid='" & leavetypeuuid & "'"

        cmd = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL

        ' Example: Year '2024' and month '3' give '2024-3-01'.
        effectiveDate = Year & "-" & month & "-01"
        dr = cmd.ExecuteReader

        While dr.Read

            Dim eventuuid, branchuuid, departmentuuid, sectionuuid, employeetypeuuid, leaveapprovaltypeuuid As String

            ' Example: a balance of 4.5 gives the heading 'Total 4.5 days burnt' and a row of
            ' -4.5, which getLeaveBurnt counts, returning the balance to 0. A balance of -1 gives
            ' +1, which getLeaveEarned counts instead, also bringing the balance to 0.
            Dim leaveBurnt = getLeaveBalance(Year, adminuuid, leavetypeuuid)
            eventuuid = Guid.NewGuid().ToString()
            Dim clsEmp As New clsEmployee3x
            branchuuid = clsEmp.getBranchUUID(adminuuid)
            departmentuuid = clsEmp.getDepartmentUUID(adminuuid)
            sectionuuid = clsEmp.getSectionUUID(adminuuid)
            employeetypeuuid = clsEmp.getEmployeeTypeUUID(adminuuid)
            leaveapprovaltypeuuid = clsEmp.getLeaveApprovalTypeUUID(adminuuid)


            SQL = "INSERT INTO leave_apply_history " +
                          "(eventuuid, " +
                          "group_event," +
                          "company_id," +
                          "adminuuid," +
                          "branchuuid," +
                          "departmentuuid," +
                          "sectionuuid," +
                          "employee_type_uuid," +
                          "leave_approval_type_uuid," +
                          "leave_heading," +
                          "leave_no_of_day," +
                          "leave_date," +
                          "is_leave_adjustment," +
                          "leave_status," +
                          "leavetypeuuid," +
                          "is_leave_replacement," +
                          "date_apply, " +
                          "event_type_id , " +
                          "is_burn_leave, " +
                          "offline)VALUES('" & eventuuid & "','" &
                          "','" & WELSALIX3x.companyid & "','" &
                          adminuuid & "','" &
                          branchuuid & "','" &
                          departmentuuid & "','" &
                          sectionuuid & "','" &
                          employeetypeuuid & "','" &
                          leaveapprovaltypeuuid & "','" &
                          "Total " & leaveBurnt.ToString & " days burnt" & "','" &
                          (leaveBurnt * -1).ToString & "','" &
                          effectiveDate & "','" & "N" & "','2','" &
                          leavetypeuuid & "','" &
                          "N" & "','" & effectiveDate & "',10,'" & "Y" & "',1)"

            Dim cmd2 As SqlClient.SqlCommand
            cmd2 = getCmd()
            ' Each insert opens its own connection because cmd's connection is held by the reader.
            cmd2.Connection.Open()
            cmd2.CommandText = SQL
            cmd2.ExecuteNonQuery()
            cmd2.Connection.Close()

        End While

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Counts this employee's rows whose heading equals the monthly accrual heading RunLeaveMonthly
    ''' builds, so the two formats must stay identical. A count above 0 stops a second accrual.
    ''' </summary>
    Public Function runChkLeaveAdjust(ByVal adminuuid As String, ByVal leaveCode As String, ByVal month As String) As Integer

        Dim SQL As String = "Select COALESCE(count(leave_heading),0) as leave_count from leave_apply_history where adminuuid='" & adminuuid & "' and leave_heading='Leave Adjust (" & leaveCode & ") For The Month " & month & "'"
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim leaveAdjust As Integer
        cmd.Connection.Open()
        cmd.CommandText = SQL

        leaveAdjust = Val(cmd.ExecuteScalar.ToString)
        cmd.Connection.Close()

        Return leaveAdjust

    End Function

    ''' <summary>
    ''' ExecuteScalar returns only the first column of the first row, so of the columns listed only
    ''' apply_before is used. Val turns NULL into 0. The type must exist, because no row gives
    ''' Nothing and ToString would throw.
    ''' </summary>
    Public Function getLeaveApplyBefore(ByVal leaveTypeUUID As String) As Integer

        Dim SQL As String

        SQL = "SELECT apply_before,apply_after,sex,married,surviving_child,one_time_usage,leave_type_id,parent_leave_type_id,include_offday,carry_forward,earn_method " +
                      "FROM leave_type WHERE leavetypeuuid='" & leaveTypeUUID & "'"
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL
        Dim leaveApplyBefore As Integer

        leaveApplyBefore = Val(cmd.ExecuteScalar.ToString)

        cmd.Connection.Close()

        Return leaveApplyBefore

    End Function

    ''' <summary>
    ''' As in getLeaveApplyBefore, only the first listed column, apply_after, reaches the caller.
    ''' </summary>
    Public Function getLeaveApplyAfter(ByVal leaveTypeUUID As String) As Integer

        Dim SQL As String

        SQL = "SELECT apply_after,sex,married,surviving_child,one_time_usage,leave_type_id,parent_leave_type_id,include_offday,carry_forward,earn_method " +
                      "FROM leave_type WHERE leavetypeuuid='" & leaveTypeUUID & "'"
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL
        Dim leaveApplyAfter As Integer

        leaveApplyAfter = Val(cmd.ExecuteScalar.ToString)


        cmd.Connection.Close()

        Return leaveApplyAfter

    End Function

    ''' <summary>
    ''' Returns the sex column text, the first one listed. NULL becomes empty text, which
    ''' validateLeaveApplication accepts for every employee.
    ''' </summary>
    Public Function getLeaveSex(ByVal leaveTypeUUID As String) As String

        Dim SQL As String

        SQL = "SELECT sex,married,surviving_child,one_time_usage,leave_type_id,parent_leave_type_id,include_offday,carry_forward,earn_method " +
                      "FROM leave_type WHERE leavetypeuuid='" & leaveTypeUUID & "'"
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL
        Dim leaveSex As String

        leaveSex = cmd.ExecuteScalar.ToString


        cmd.Connection.Close()

        Return leaveSex

    End Function

    ''' <summary>
    ''' Returns the earn_method text; validateLeaveApplication skips the balance check only for the
    ''' exact value 'Never Earn'.
    ''' </summary>
    Public Function getLeaveEarnMethode(ByVal leaveTypeUUID As String) As String

        Dim SQL As String

        SQL = "SELECT earn_method FROM leave_type WHERE leavetypeuuid='" & leaveTypeUUID & "'"
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL
        Dim leaveEarnMethode As String


        leaveEarnMethode = cmd.ExecuteScalar.ToString
        cmd.Connection.Close()


        Return leaveEarnMethode

    End Function

    ''' <summary>
    ''' Returns the married column, the first one listed. NULL becomes empty text, which accepts any
    ''' marital status.
    ''' </summary>
    Public Function getLeavemarriage(ByVal leaveTypeUUID As String) As String

        Dim SQL As String

        SQL = "SELECT married,surviving_child,one_time_usage,leave_type_id,parent_leave_type_id,include_offday,carry_forward,earn_method " +
                      "FROM leave_type WHERE leavetypeuuid='" & leaveTypeUUID & "'"
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL
        Dim leaveMarriage As String


        leaveMarriage = cmd.ExecuteScalar.ToString

        cmd.Connection.Close()


        Return leaveMarriage

    End Function

    ''' <summary>
    ''' Returns the one_time_usage text; only 'Y' makes validateLeaveApplication check past usage.
    ''' </summary>
    Public Function getOneTimeUsage(ByVal leaveTypeUUID As String) As String

        Dim SQL As String

        SQL = "SELECT one_time_usage,leave_type_id,parent_leave_type_id,include_offday,carry_forward,earn_method " +
                      "FROM leave_type WHERE leavetypeuuid='" & leaveTypeUUID & "'"
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL
        Dim oneTimeUsage As String

        oneTimeUsage = cmd.ExecuteScalar.ToString

        cmd.Connection.Close()

        Return oneTimeUsage

    End Function

    ''' <summary>
    ''' Returns the parent type key, with NULL turned into empty text by COALESCE; empty means no
    ''' parent. Only the first listed column reaches the caller.
    ''' </summary>
    Public Function getParentLeaveTypeUUID(ByVal leaveTypeUUID As String) As String

        Dim SQL As String

        SQL = "SELECT COALESCE(parent_leave_type_uuid,''),include_offday,carry_forward,earn_method " +
        "FROM leave_type WHERE leavetypeuuid='" & leaveTypeUUID & "'"
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL

        Dim parentLeaveTypeID As String = cmd.ExecuteScalar.ToString

        cmd.Connection.Close()
        Return parentLeaveTypeID

    End Function

    ''' <summary>
    ''' Sums every negative row of this type for the employee in the company, across all years and
    ''' statuses. COALESCE makes the result 0 when there are none. The text is converted to Integer
    ''' on assignment, so fractional totals are rounded.
    ''' </summary>
    Public Function getLeaveTakenCount_all(ByVal leaveTypeUUID As String, ByVal adminuuid As String) As Integer


        Dim SQL As String = "SELECT  COALESCE(SUM(leave_no_of_day),0) AS takenleave " +
                                "FROM leave_apply_history WHERE company_id = " & WELSALIX3x.companyid & " and adminuuid='" & adminuuid & "' " +
                                 "AND leavetypeuuid='" & leaveTypeUUID & "' AND leave_no_of_day<0;"
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL
        Dim takenLeave As Integer

        takenLeave = cmd.ExecuteScalar.ToString

        cmd.Connection.Close()


        Return takenLeave

    End Function

    ''' <summary>
    ''' validateLeaveApplication reads 0 as no limit.
    ''' </summary>
    Public Function getLeaveMaxApply(ByVal leaveTypeUUID As String) As Integer

        Dim SQL As String = "SELECT max_apply FROM leave_type WHERE leavetypeuuid = '" & leaveTypeUUID & "';"
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL
        Dim maxapply As Integer = 0

        maxapply = cmd.ExecuteScalar.ToString
        cmd.Connection.Close()

        Return maxapply

    End Function

    ''' <summary>
    ''' Returns the workdays text of the employee's employee type. A second connection is used
    ''' because the first is still held by dr. Failures in the workdays lookup, including a NULL
    ''' value that cannot be assigned to the string, leave the result empty.
    ''' </summary>
    Public Function getWorkDayIntArrayFrAdminID(ByVal adminUUID As String) As String
        Dim SQL, SQL1 As String
        Dim employeeTypeUUID As String
        Dim cmd, cmd1 As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader


        SQL = "Select a.leave_approval_type_id, a.branch, a.department_id, a.section_id, " +
            "a.employee_type_uuid, a.company_id,a.sex,a.marital From admin a where a.company_id=" & WELSALIX3x.companyid & " and a.adminuuid='" & adminUUID & "'"

        cmd = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL
        dr = cmd.ExecuteReader
        dr.Read()
        employeeTypeUUID = dr.Item("employee_type_uuid")
        SQL1 = "SELECT workdays FROM employee_type WHERE employee_type_uuid='" & employeeTypeUUID & "'"
        cmd1 = getCmd()
        cmd1.Connection.Open()
        cmd1.CommandText = SQL1

        Dim workdays As String = ""
        Try
            workdays = cmd1.ExecuteScalar()
        Catch ex As Exception

        End Try

        cmd1.Connection.Close()

        dr.Close()
        cmd.Connection.Close()
        Return workdays

    End Function

    ''' <summary>
    ''' Returns False when the date is a holiday (isholiday 'Y' in events) either for the employee's
    ''' branch and employee type together, or for entries whose branch and employee type are both
    ''' empty. Otherwise it returns True, and getLeaveDaysToTake counts True as a working day.
    ''' </summary>
    Public Function isHoliday(ByVal thedate As Date, adminuuid As String, leaveTypeUUID As String) As Boolean

        Dim SQL As String

        ' Zero padding matches the first 10 characters of style-20 text; 5 March 2024 becomes
        ' '2024-03-05'.
        Dim selectedDate As String = thedate.Year.ToString() + "-" + thedate.Month.ToString().PadLeft(2, "0") + "-" + thedate.Day.ToString().PadLeft(2, "0")
        Dim branchuuid As String
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader

        SQL = "Select a.leave_approval_type_id, a.branch, a.department_id, a.section_id, " +
        "a.employee_type_uuid, a.company_id, a.sex, a.marital, e.employee_type_uuid " +
        "From admin a Inner Join employee_type e On a.employee_type_uuid = e.employee_type_uuid " +
        "where a.adminuuid='" & adminuuid & "'"
        cmd = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL
        dr = cmd.ExecuteReader
        dr.Read()
        branchuuid = dr.Item("branch")
        Dim employeeTypeUUID As String = dr.Item("employee_type_uuid")
        dr.Close()

        Dim count As Integer


        ' Both uuid columns are converted to nvarchar so they can be compared with the text values
        ' read from admin.
        SQL = "SELECT count(*) as event_count FROM events WHERE substring(convert(nvarchar(50), events_date, 20), 1, 10) = '" & selectedDate & "' AND isholiday = 'Y' AND convert(nvarchar(50), branchuuid) = '" & branchuuid & "' AND convert(nvarchar(50), employee_type_uuid) = '" & employeeTypeUUID & "'"
        cmd.CommandText = SQL
        count = cmd.ExecuteScalar

        If count > 0 Then
            cmd.Connection.Close()
            Return False
        End If

        Dim count2 As Integer
        Dim SQL2 As String
        ' Entries with an empty branch and an empty employee type apply to every employee.
        SQL2 = "SELECT count(*) as event_count  FROM events WHERE substring(convert(nvarchar(50), events_date, 20), 1, 10) = '" & selectedDate & "' AND isholiday = 'Y' AND convert(nvarchar(50), branchuuid) = '' AND convert(nvarchar(50), employee_type_uuid) = ''"
        cmd.CommandText = SQL2
        count2 = cmd.ExecuteScalar

        If count2 > 0 Then
            cmd.Connection.Close()
            Return False
        End If

        cmd.Connection.Close()
        Return True

    End Function

    ''' <summary>
    ''' Counts the dates from start to end, inclusive, that fall on one of the employee's workdays
    ''' and are not holidays. Example: Monday to Friday, with all five weekdays listed as workdays
    ''' and a holiday on Wednesday, gives 4. An end date before the start runs no iterations and
    ''' gives 0.
    ''' </summary>
    Public Function getLeaveDaysToTake(ByVal leaveStartDate As DateTime, ByVal leaveEndDate As DateTime, ByVal adminuuid As String, ByVal leaveTypeUUID As String) As Integer

        Dim i As Integer = 0
        Dim counter As Integer = 0

        Dim dayAllowed As String

        dayAllowed = getWorkDayIntArrayFrAdminID(adminuuid)

        ' workdays is comma-separated text; each date's weekday, converted from DayOfWeek to text,
        ' must equal one of its entries exactly.
        Dim dayAllowedArray As String() = Split(dayAllowed, ",")

        Dim diffDay As Integer
        diffDay = DateDiff(DateInterval.Day, leaveStartDate, leaveEndDate)

        For i = 0 To diffDay
            Dim thedate As Date = leaveStartDate.AddDays(i)
            Dim dayName As String
            Dim dateinteger As Integer = thedate.DayOfWeek
            dayName = System.Enum.Parse(GetType(DayOfWeek), dateinteger)

            If dayAllowedArray.Contains(dayName) Then
                ' Each counted weekday costs a connection and two or three queries inside
                ' isHoliday, so long ranges cause many database round trips.
                Dim isWorkingDay As Boolean = isHoliday(leaveStartDate.AddDays(i), adminuuid, leaveTypeUUID)
                If isWorkingDay = True Then
                    counter += 1
                End If

            End If

        Next i

        getLeaveDaysToTake = counter

    End Function

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure, showing a message for every failure
    ''' except an empty leave type. True means the request passed every check.
    ''' </summary>
    Public Function validateLeaveApplication(ByVal adminuuid As String, ByVal applyDate As DateTime, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal dayType As String, ByVal leaveTypeUUID As String) As Boolean

        If startDate > endDate Then
            MsgBox("Leave start date should be smaller than end date. ")
            Return False
        End If

        If leaveTypeUUID = "" Then
            Return False
        End If

        Dim leaveApplyBefore As Integer

        ' Notice rule: when applying before the start, at least apply_before whole days must
        ' separate the two dates. Applying on 1 March for a 4 March start leaves 3 days, so
        ' apply_before 5 rejects it.
        If applyDate < startDate Then
            Dim lastDayBeforeStartDate As TimeSpan
            lastDayBeforeStartDate = startDate.Subtract(applyDate)
            leaveApplyBefore = getLeaveApplyBefore(leaveTypeUUID)
            If lastDayBeforeStartDate.Days < leaveApplyBefore Then
                MsgBox("Please apply " & leaveApplyBefore & " days before. ")
                Return False
            End If
        ElseIf applyDate > startDate Then
            Dim lastDayAfterStartDate As TimeSpan
            lastDayAfterStartDate = endDate.Subtract(startDate)
            Dim leaveApplyAfter As Integer
            leaveApplyAfter = getLeaveApplyAfter(leaveTypeUUID)
            If lastDayAfterStartDate.Days > leaveApplyAfter And leaveApplyAfter > 0 Then
                MsgBox("You can only apply for " & leaveApplyAfter & " days before. ")
                Return False
            End If
        End If

        'check applicable sex
        Dim leavesex, adminsex As String

        adminsex = employee3x_cls.getEmployeeSex(adminuuid)
        leavesex = getLeaveSex(leaveTypeUUID)

        ' Exact text comparison, so the employee's sex value must be spelled as it is stored on
        ' the leave type.
        If (leavesex = "ALL" Or leavesex = adminsex Or leavesex = "") = False Then
            MsgBox("Sex not comply. ")
            Return False
        End If

        'Check appliable marital
        Dim leaveMarriage, adminMarital As String
        adminMarital = employee3x_cls.getEmployeeMarital(adminuuid)
        leaveMarriage = getLeavemarriage(leaveTypeUUID)
        ' Accepted combinations are 'ALL', empty, 'Y' with 'Married', or 'N' with 'Single'; any
        ' other pairing is rejected.
        If (leaveMarriage = "ALL" Or (adminMarital = "Married" And leaveMarriage = "Y") Or ((adminMarital = "Single" And leaveMarriage = "N") Or leaveMarriage = "")) = False Then
            MsgBox("Marital status not comply. ")
            Return False
        End If

        Dim oneTimeUsage As String = getOneTimeUsage(leaveTypeUUID)
        If oneTimeUsage = "Y" Then
            Dim totalTakenLeave_all As Integer = getLeaveTakenCount_all(leaveTypeUUID, adminuuid)
            ' A total below 0 means at least one negative row of this type exists in some year, so
            ' the one-time type counts as used.
            If totalTakenLeave_all < 0 Then
                MsgBox("You have taken the one time only leave type. ")
                Return False
            End If
        End If

        Dim leaveBalance As Double
        Dim leaveBalanceCF As Double
        Dim parentLeaveTypeUUID As String = getParentLeaveTypeUUID(leaveTypeUUID)
        Dim leaveEntitled, leaveEarned, leaveTaken, take As Double

        leaveEntitled = 0
        leaveEarned = 0
        leaveTaken = 0
        leaveBalanceCF = 0

        ' The balance is taken for the start date's year, so a leave running into the next year is
        ' checked against the start year only.
        leaveBalance = getLeaveBalance(startDate.Year.ToString, adminuuid, leaveTypeUUID)

        ' Parent figures are fetched only when this type's balance is used up and a parent exists.
        ' Otherwise every added term below stays 0 and the balance passes through unchanged.
        If leaveBalance <= 0 And parentLeaveTypeUUID <> "" Then
            leaveEntitled = getLeaveEntitled(startDate.Year.ToString, adminuuid, parentLeaveTypeUUID)
            leaveEarned = getLeaveEarned(startDate.Year.ToString, adminuuid, parentLeaveTypeUUID)
            leaveTaken = getLeaveTaken(startDate.Year.ToString, adminuuid, parentLeaveTypeUUID)
            leaveBalanceCF = getLeaveTaken(startDate.Year.ToString, adminuuid, leaveTypeUUID)

        End If

        If leaveEarned > leaveEntitled Then
            take = leaveEarned - leaveEntitled
        Else
            take = 0
        End If

        leaveBalance = leaveEntitled + take - leaveTaken + leaveBalance + leaveBalanceCF


        '//check applicable leave days
        Dim flagIncludeOffDay As Integer = 1
        Dim totalLeaveDaysToTake As Integer = 0

        If flagIncludeOffDay = 1 Then
            totalLeaveDaysToTake = getLeaveDaysToTake(startDate, endDate, adminuuid, leaveTypeUUID)
        End If

        Dim maxApply As Integer
        maxApply = getLeaveMaxApply(leaveTypeUUID)

        ' Example: a maxApply of 3 with 4 working days requested is rejected; 0 disables the
        ' limit.
        If maxApply <> 0 Then
            If totalLeaveDaysToTake > maxApply Then
                MsgBox("You can only apply up to " & maxApply & " days")
                Return False
            End If
        End If

        ' A range made up only of off days or holidays yields 0 and is refused.
        If totalLeaveDaysToTake <= 0 Then
            MsgBox("You are not working on the day")
            Return False
        End If

        Dim leaveEarnMethode As String = getLeaveEarnMethode(leaveTypeUUID)

        Dim numberofday As String

        ' Example: a balance of 2.5 against 3 working days is refused, unless the type's earn
        ' method is exactly 'Never Earn'.
        If leaveEarnMethode <> "Never Earn" Then
            If leaveBalance < totalLeaveDaysToTake Then
                numberofday = totalLeaveDaysToTake
                MsgBox("Your balance leave of " & leaveBalance & " days is insufficient for " & numberofday & " days leaves. ")
                Return False
            End If
        End If
        Return True

    End Function

    ''' <summary>
    ''' Returns the workdays text only when the employee matches exactly one row; otherwise it
    ''' returns empty text.
    ''' </summary>
    Public Function getEmployeeWorkDays(employeeuuid As String) As String

        Dim dt As New DataTable
        Dim SQL As String = ""
        SQL = "select et.workdays from admin e left join employee_type et on et.employee_type_uuid = e.employee_type_uuid where adminuuid = '" & employeeuuid & "';"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(dt)
        Dim workdays As String = ""
        If dt.Rows.Count = 1 Then
            workdays = dt(0).Item("workdays")
        End If
        Return workdays

    End Function

    ''' <summary>
    ''' Returns the first day after dateEnd whose DayOfWeek the workdays text contains, moving
    ''' forward one day per recursive call. workdays must match at least one weekday for the
    ''' recursion to stop.
    ''' </summary>
    Public Function getDateResumeWork(dateEnd As DateTime, workdays As String) As DateTime

        Dim datenext As DateTime
        Dim timeinterval As New TimeSpan(1, 0, 0, 0)

        datenext = dateEnd.Add(timeinterval)

        If workdays.Contains(datenext.DayOfWeek) Then
            Return datenext
        End If

        getDateResumeWork = getDateResumeWork(datenext, workdays)

    End Function

    ''' <summary>
    ''' Returns the employee's approval type key, with NULL turned into empty text by COALESCE.
    ''' </summary>
    Public Function getLeaveApprovalTypeUUID(ByVal adminuuid As String) As String
        Dim leaveapprovaltypeuuid As String

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim SQL As String

        SQL = "Select COALESCE(leave_approval_type_uuid,'') From admin where adminuuid='" & adminuuid & "'"
        cmd.CommandText = SQL
        leaveapprovaltypeuuid = cmd.ExecuteScalar

        cmd.Connection.Close()
        getLeaveApprovalTypeUUID = leaveapprovaltypeuuid

    End Function

    ''' <summary>
    ''' Rebuilds the grid with one row per approval level, in ascending order, skipping settings
    ''' with offline '3'. Within a level, a group's usercodes are joined with ' or ' and groups with
    ''' ' and '. Level 1 with group 1 holding A and B and group 2 holding C shows '(A or B) and
    ''' (C)'.
    ''' </summary>
    Public Sub populateOverview(ByVal selectedLeaveApprovalTypeuuid As String, ByRef dgwOverview As DataGridView)

        dgwOverview.Rows.Clear()
        dgwOverview.Columns.Clear()
        dgwOverview.Columns.Add("level", "level")
        dgwOverview.Columns.Add("overview", "overview")

        ' Three connections, one per nested reader, because each reader keeps its connection busy
        ' while the inner query runs.
        Dim cmd1 As SqlClient.SqlCommand = getCmd()
        cmd1.Connection.Open()
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd2.Connection.Open()
        Dim cmd3 As SqlClient.SqlCommand = getCmd()
        cmd3.Connection.Open()
        cmd1.CommandText = "select group_level_id from leave_approval_setting where leave_approval_type_uuid = '" & selectedLeaveApprovalTypeuuid & "' and (offline != '3' or offline is null) group by group_level_id order by group_level_id asc;"
        Dim dr1 As SqlClient.SqlDataReader = cmd1.ExecuteReader
        While dr1.Read

            cmd2.CommandText = "select group_id from leave_approval_setting where leave_approval_type_uuid = '" & selectedLeaveApprovalTypeuuid & "' and group_level_id = '" & dr1.Item("group_level_id").ToString & "' and (offline != '3' or offline is null) group by group_id order by group_id asc;"
            Dim dr2 As SqlClient.SqlDataReader = cmd2.ExecuteReader
            Dim groupOverView As String = ""
            Dim adminOverview As String = ""
            While dr2.Read
                cmd3.CommandText = "select usercode from leave_approval_setting las left join admin a on a.adminuuid = las.adminuuid where las.leave_approval_type_uuid = '" + selectedLeaveApprovalTypeuuid + "' and group_level_id = '" + dr1.Item("group_level_id").ToString + "' and group_id = '" + dr2.Item("group_id").ToString + "' and (las.offline != '3' or las.offline is null);"
                Dim dr3 As SqlClient.SqlDataReader = cmd3.ExecuteReader
                adminOverview = ""
                While dr3.Read
                    If adminOverview = "" Then
                        adminOverview = dr3.Item("usercode").ToString
                    Else
                        adminOverview = adminOverview & " or " & dr3.Item("usercode").ToString
                    End If
                End While

                If groupOverView = "" Then
                    groupOverView = "(" & adminOverview & ")"
                Else
                    groupOverView = groupOverView & " and (" & adminOverview & ")"
                End If
                dr3.Close()
            End While
            dr2.Close()
            Dim newRow() As String = New String(1) {dr1.Item("group_level_id").ToString, groupOverView}
            dgwOverview.Rows.Add(newRow)
        End While
        dr1.Close()
        cmd1.Connection.Close()
        cmd2.Connection.Close()
        cmd3.Connection.Close()

        dgwOverview.Columns(0).HeaderText = "Level"
        dgwOverview.Columns(0).Width = 60
        dgwOverview.Columns(0).ReadOnly = False

        dgwOverview.Columns(1).HeaderText = "Overview"
        dgwOverview.Columns(1).Width = 250
        dgwOverview.Columns(1).ReadOnly = False

    End Sub

    ''' <summary>
    ''' Creates one leave_approval_history row per approval setting of the given type in the
    ''' company, so every approver of every group and level gets a row for the event. All rows carry
    ''' the same status text and its number from leaveStatus.
    ''' </summary>
    Public Sub setApproverForLeave(ByVal eventuuid As String, ByVal leave_approval_type_uuid As String, ByVal leaveStatusString As String)

        Dim cmd1 As SqlClient.SqlCommand = getCmd()
        cmd1.Connection.Open()
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd2.Connection.Open()

        Dim SQL As String = "SELECT adminuuid, group_id, group_level_id FROM leave_approval_setting WHERE companyid='" & WELSALIX3x.companyid & "' and leave_approval_type_uuid='" & leave_approval_type_uuid & "';"
        cmd1.CommandText = SQL
        Dim dr As SqlClient.SqlDataReader = cmd1.ExecuteReader

        ' The status number is computed once, since it is the same for every inserted row.
        Dim statusId As String = leaveStatus(leaveStatusString)

        While dr.Read

            Dim newuuid As String = Guid.NewGuid().ToString()
            Dim SQL2 As String = ""
            ' The insert and update dates both receive the current local time in yyyy-MM-dd
            ' HH:mm:ss form.
            SQL2 = "INSERT INTO leave_approval_history (leave_approv_uuid, eventuuid, adminuuid, leave_approval_type_uuid, group_id, level_id, insert_date, updated_date, companyid, approval_status, status_id, offline) values('" & newuuid & "', '" & eventuuid & "', '" & dr.Item("adminuuid") & "', '" & leave_approval_type_uuid & "', '" & dr.Item("group_id") & "', '" & dr.Item("group_level_id") & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.companyid & "', '" & leaveStatusString & "', " & statusId & ", 1);"
            cmd2.CommandText = SQL2
            cmd2.ExecuteNonQuery()

        End While
        cmd1.Connection.Close()
        cmd2.Connection.Close()

    End Sub

    ''' <summary>
    ''' Maps status text to a number by exact, case-sensitive match: PENDING 1, APPROVED 2, REJECT
    ''' 3, CANCEL 4, BYPASS 5. Any other text falls back to 1, and the Integer is returned as text.
    ''' </summary>
    Public Function leaveStatus(ByVal leaveStatusString As String) As String

        Dim statusValue As Integer = 1

        If leaveStatusString = "PENDING" Then
            statusValue = 1
        ElseIf leaveStatusString = "APPROVED" Then
            statusValue = 2
        ElseIf leaveStatusString = "REJECT" Then
            statusValue = 3
        ElseIf leaveStatusString = "CANCEL" Then
            statusValue = 4
        ElseIf leaveStatusString = "BYPASS" Then
            statusValue = 5
        End If

        Return statusValue
    End Function
    ''' <summary>
    ''' Returns one row per eventuuid across the company's ledger, skipping offline 3, with MAX
    ''' picking a name and the latest from and to dates. Rows that share an eventuuid, such as
    ''' RunLeaveParentType's pair or RunLeaveCarryForward's rows from one call, collapse into one.
    ''' Ledger rows whose admin is missing are dropped by the company filter on the joined admin
    ''' table.
    ''' </summary>
    Public Function loadLeaveInfo(ByVal eventuuid As String) As DataTable

        Dim dt As New DataTable
        Dim SQL As String = ""

        SQL = "SELECT max(a.fullname) as fullname, l.eventuuid, max(from_date) as from_date, max(to_date) as to_date from leave_apply_history l left join admin a on a.adminuuid = l.adminuuid where a.company_id=" & WELSALIX3x.companyid & " and (l.offline !=3 or l.offline is null) group by l.eventuuid;"

        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(dt)

        Return dt

    End Function

End Class
