' Reads and writes contact history entries, the tasks they can belong to, the document references
' attached to them, and the admins assigned to histories and tasks, using SQL commands and
' adapters obtained from modGlobals. Save and update routines write the main row, copy promise and
' next-call dates onto the customer, then pass each admin uuid from a comma-separated field to a
' per-admin insert helper that writes its own row and raises an alert. The get helpers build those
' same comma-separated strings from the assignment tables, so a record read back can be saved
' again unchanged. Deletion sets offline to '3' instead of removing rows, and queries that exclude
' offline '3' hide such rows; history, task, assignment and lookup inserts write offline '1' and
' the two main updates write '2'. Company and current-admin values come from WELSALIX3x.
Imports JalveRio.modGlobals
Imports ixlavel.tsql_mysql
Imports System.Data.SqlClient
Imports System.Web
Imports System.Threading
Imports System.ComponentModel
''' <summary>
''' The class has no fields, so nothing is shared between calls except the database and the
''' WELSALIX3x globals. Each method builds its own command or adapter, and methods that call other
''' methods here close or reopen connections as needed.
''' </summary>
Public Class clsContactHist

    ''' <summary>
    ''' In-memory form of one contacthistory row. getContactHistory also fills comname and itemcode
    ''' from joined tables, and getContactHistoryBulk fills only a subset of the fields.
    ''' </summary>
    Public Structure contacthistory
        ''' <summary>
        ''' histuuid is the row key: save_contacthistory generates it when none is passed, and
        ''' update_contacthistory and the service-by helpers match on it.
        ''' </summary>
        Dim histuuid, customeruuid, itemuuid, description, upload_path As String
        Dim reminder_date As DateTime
        ''' <summary>
        ''' These flags are stored in the table as the text "Yes" or "No". Saving maps True to
        ''' "Yes", and reading maps only an exact "Yes" back to True.
        ''' </summary>
        Dim remind_by_email, remind_by_sms, remind_cust, remind_admin, remind_calendar_display As Boolean
        Dim calendar_display, appointment As Boolean
        Dim transit As Boolean
        Dim location As String
        Dim statusid, cheque_currency As Integer
        Dim cheque_currency_rate, cheque_amount As Double
        Dim cheque_detail As String
        Dim cheque_other As String
        Dim createdate, history_date As DateTime
        ''' <summary>
        ''' created_by and offline are only ever read back from the table. On insert, created_by
        ''' comes from the current admin and offline is fixed at '1'.
        ''' </summary>
        Dim created_by, offline As Integer
        Dim groupuuid, taskuuid As String
        Dim header_notify As Integer
        Dim service_by As Integer
        Dim updated_on As DateTime
        Dim updated_by, order As Integer
        Dim statusuuid As String
        ''' <summary>
        ''' statusuuid and cheque_currency_uuid are read with ToString, so a NULL column becomes an
        ''' empty string instead of failing the assignment.
        ''' </summary>
        Dim created_byuuid, cheque_currency_uuid, updated_byuuid As String


        ''' <summary>
        ''' Both save and update copy promise_pay_date and next_call_date onto the customer row as
        ''' well, so the customer holds the dates from the most recently saved entry.
        ''' </summary>
        Dim promise_pay_date As DateTime
        Dim next_call_date As DateTime
        Dim clientuuid As String
        Dim collectoruuid As String
        Dim account_no As String
        Dim outstanding_amt, principle_amt, ptp_amt As Double
        Dim cp_date As DateTime
        Dim cp_amt As Double
        Dim last_pay_date As DateTime
        Dim last_pay_amt As Double
        Dim service_no As String
        Dim client_ref As String
        Dim aging As String
        Dim card_no As String
        ''' <summary>
        ''' current is written to a column named [current] because CURRENT is a reserved word in
        ''' T-SQL and must be bracketed there.
        ''' </summary>
        Dim x_30_days, x_60_days, x_90_days, current As Double
        ''' <summary>
        ''' When read back, time_in and time_out come from columns converted to text with NULL
        ''' replaced by 1900-01-01 00:00:00. A missing time therefore arrives as that date, not as
        ''' an error.
        ''' </summary>
        Dim time_in As DateTime
        Dim time_out As DateTime
        Dim petuuid As String
        ''' <summary>
        ''' servicebyuuid holds the assigned admin uuids as one comma-separated string. For example,
        ''' "A,B" on save produces two contacthistory_serviceby rows, and
        ''' get_contactHistory_serviceBy rebuilds the same form when reading.
        ''' </summary>
        Dim servicebyuuid As String

        ''' <summary>
        ''' comname and itemcode are display values taken from the customer and inventoryitem joins
        ''' in getContactHistory. They default to empty text when the join finds nothing, and no
        ''' save or update writes them.
        ''' </summary>
        Dim comname As String
        Dim itemcode As String
    End Structure

    ''' <summary>
    ''' In-memory form of one contacthistory_task row plus its member list. comname and invoiceno
    ''' are filled only by getContactHistoryTask, from joined tables.
    ''' </summary>
    Public Structure contacthistory_task
        Dim task_id As Integer
        Dim companyid As String
        Dim department_id, section_id As Object
        Dim task_uuid, task_no As String
        Dim subject As String
        Dim customeruuid As String
        Dim task_desc As String
        Dim status As String
        Dim priority As String
        Dim appointment As String
        Dim eventuuid As String
        Dim file_path, file_path1, file_path2 As String
        Dim file_remark, file_remark1, file_remark2 As String
        Dim reminder_date As DateTime
        ''' <summary>
        ''' The three reminder check flags, plus reminder_sms, reminder_email, alert_cust and
        ''' calendar, are stored as "1" or "0". Reading maps only "1" back to True.
        ''' </summary>
        Dim reminder_chk As Boolean
        Dim reminder_date2 As DateTime
        Dim reminder2_chk As Boolean
        Dim reminder_date3 As DateTime
        Dim reminder3_chk As Boolean
        Dim reminder_sms, reminder_email As Boolean
        Dim alert_cust As Boolean
        ''' <summary>
        ''' Inserts always write reminded as '0', and every task update resets it to '0'.
        ''' </summary>
        Dim reminded As Boolean
        Dim refuuid, refuuid1, refuuid2 As String
        Dim task_date As DateTime
        Dim start_date As DateTime
        Dim end_date As DateTime
        Dim due_date As DateTime
        Dim mileage As Integer
        Dim created_by As Integer
        Dim created_byuuid As String
        Dim created_on As DateTime
        Dim update_by As Integer
        Dim update_byuuid As String
        Dim update_on As DateTime
        Dim calendar As Boolean
        Dim task_location As String
        Dim task_transport As String
        Dim branchuuid As String
        Dim task_type_uuid As String
        ''' <summary>
        ''' task_member is a comma-separated list of admin uuids, split on save and update.
        ''' get_contactHistory_task_member rebuilds it from the non-deleted
        ''' contacthistory_task_member rows.
        ''' </summary>
        Dim task_member As String
        Dim invoiceuuid As String

        ''' <summary>
        ''' Display-only values from the customer and invoice joins. Each is coalesced to empty text
        ''' when there is no match.
        ''' </summary>
        Dim comname As String
        Dim invoiceno As String
    End Structure

    ''' <summary>
    ''' One contacthistory_doc row linking a history to a stored file path or a referenced uuid. The
    ''' doc helpers use type to tell the kinds of attachment apart.
    ''' </summary>
    Public Structure contacthistory_doc
        Dim contacthist_docuuid As String
        Dim histuuid As String
        Dim refuuid As String
        Dim filepath As String
        Dim type As String
        Dim create_date As DateTime
        Dim update_date As DateTime
    End Structure

    ''' <summary>
    ''' Holds the key columns of one contacthistory_serviceby assignment row: its own uuid, the
    ''' history it belongs to, and the assigned admin.
    ''' </summary>
    Public Structure contacthistory_serviceby
        Dim serviceuuid, histuuid, servicebyuuid As String
    End Structure


    ''' <summary>
    ''' Returns the description of one history row for use in alert text. COALESCE turns a NULL
    ''' description into empty text. An unknown histuuid makes ExecuteScalar return Nothing, which
    ''' is returned as is, and a query error leaves the empty string set just before the Try.
    ''' </summary>
    Public Function getContactHist_desc(ByVal histuuid As String) As String
        Dim desc As String
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()
        Dim uuid = Guid.NewGuid().ToString()
        cmd1.CommandText = "Select COALESCE(description,'') as description From contacthistory where histuuid = @histuuid"
        cmd1.Parameters.AddWithValue("@histuuid", If(histuuid, ""))
        desc = ""
        Try
            desc = cmd1.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd1.Connection.Close()
        Return desc
    End Function

    ''' <summary>
    ''' Same lookup as getContactHist_desc, but for a task's task_desc keyed by task_uuid.
    ''' save_contactHistory_task_member uses it to build its alert text.
    ''' </summary>
    Public Function getContactHist_task_desc(ByVal taskuuid As String) As String
        Dim desc As String
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()
        Dim uuid = Guid.NewGuid().ToString()
        cmd1.CommandText = "Select COALESCE(task_desc,'') as task_desc From contacthistory_task where task_uuid = @taskuuid"
        cmd1.Parameters.AddWithValue("@taskuuid", If(taskuuid, ""))
        desc = ""
        Try
            desc = cmd1.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd1.Connection.Close()
        Return desc
    End Function

    ''' <summary>
    ''' Builds a one-line summary of a history. For example, a description "Oil change" with admins
    ''' "A,B" and location "Bay 2" gives "Service Hist : Oil change; service by : A,B; location :
    ''' Bay 2". The service-by and location parts are added only when non-empty.
    ''' </summary>
    Public Function getContactHist_str(ByVal histuuid As String) As String
        Dim ret_str As String
        Dim ch As New contacthistory : ch = getContactHistory(histuuid)

        ret_str = "Service Hist : " & ch.description
        ' ch.histuuid comes from the loaded record, so an unknown histuuid leaves it Nothing. The
        ' lookup then runs with "" and usually yields "".
        Dim ch_server_bys As String = get_contactHistory_serviceBy(ch.histuuid)
        If ch_server_bys <> "" Then
            ret_str &= "; service by : " & ch_server_bys
        End If
        ' For a record that was not found, location is Nothing, and VB compares Nothing equal to
        ' "", so the part is skipped.
        If ch.location <> "" Then
            ret_str &= "; location : " & ch.location
        End If
        Return ret_str
    End Function

    ''' <summary>
    ''' Lists the documents of one history with the given type as boxed contacthistory_doc values in
    ''' an ArrayList. An empty list means no match or a failed query.
    ''' </summary>
    Public Function contacthistory_doc_get(ByVal histuuid As String, ByVal type As String) As ArrayList
        Dim sqlcmd As SqlCommand = modGlobals.getCmd()
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "Select contacthist_docuuid, histuuid, refuuid, filepath, type, create_date, update_date from contacthistory_doc where histuuid = @histuuid and type = @type"
        sqlcmd.Parameters.AddWithValue("@histuuid", If(histuuid, ""))
        sqlcmd.Parameters.AddWithValue("@type", If(type, ""))


        Dim veh_reminder As New ArrayList
        ' Any read error stops the loop, and the catch returns whatever rows were added before it.
        Try
            Dim sqlReader As SqlDataReader = sqlcmd.ExecuteReader()
            While sqlReader.Read()
                Dim curr_cust As contacthistory_doc
                ' Each row's values go into the structure, and Add stores a boxed copy. Reusing
                ' curr_cust on the next pass therefore does not alter entries already in the list.
                curr_cust.contacthist_docuuid = sqlReader("contacthist_docuuid")
                curr_cust.histuuid = sqlReader("histuuid")
                curr_cust.refuuid = sqlReader("refuuid")
                curr_cust.filepath = sqlReader("filepath")
                curr_cust.type = sqlReader("type")
                curr_cust.create_date = sqlReader("create_date")

                veh_reminder.Add(curr_cust)
            End While
        Catch ex As Exception

        End Try
        sqlcmd.Connection.Close()

        Return veh_reminder
    End Function


    ''' <summary>
    ''' Overload with an Integer type that returns only the refuuid of the first matching row, not
    ''' the whole document list.
    ''' </summary>
    Public Function contacthistory_doc_get(ByVal histuuid As String, ByVal type As Integer) As String
        Dim sqlcmd As SqlCommand = modGlobals.getCmd()
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "Select refuuid from contacthistory_doc where histuuid = @histuuid and type = @type"
        sqlcmd.Parameters.AddWithValue("@histuuid", If(histuuid, ""))
        sqlcmd.Parameters.AddWithValue("@type", type)

        contacthistory_doc_get = ""
        Try
            ' No match gives Nothing from ExecuteScalar, which replaces the "" set above. A query
            ' error keeps "".
            contacthistory_doc_get = sqlcmd.ExecuteScalar
        Catch ex As Exception
        End Try

        sqlcmd.Connection.Close()

    End Function
    ''' <summary>
    ''' Stores a document reference for a history and returns the new row's uuid. An existing row
    ''' with the same filename, history and type is deleted first, so each such combination ends up
    ''' with only the newly inserted row.
    ''' </summary>
    Public Function contacthistory_doc_save(ByVal histuuid As String, ByVal filename As String, ByVal filepath As String, ByVal refuuid As String, ByVal type As Integer) As String
        Dim sqlcmd As SqlCommand = modGlobals.getCmd()
        sqlcmd.Connection.Open()
        ' This probe and the delete below share the @filename, @histuuid and @type parameters,
        ' which stay on the command for the insert too.
        sqlcmd.CommandText = "Select filename from contacthistory_doc where filename = @filename and histuuid = @histuuid and type = @type;"
        sqlcmd.Parameters.AddWithValue("@filename", If(filename, ""))
        sqlcmd.Parameters.AddWithValue("@histuuid", If(histuuid, ""))
        sqlcmd.Parameters.AddWithValue("@type", type)

        Dim fields As String = ""
        Try
            fields = sqlcmd.ExecuteScalar
            ' When no row matches, ExecuteScalar returns Nothing, and Nothing <> "" is False in
            ' VB, so the delete is skipped. A stored empty filename is also treated as no match.
            If fields <> "" Then
                sqlcmd.CommandText = "delete from contacthistory_doc where filename = @filename and histuuid = @histuuid and type = @type;"
                sqlcmd.ExecuteNonQuery()

            End If
        Catch ex As Exception

        End Try


        Dim doc_uuid As String = Guid.NewGuid().ToString()
        ' Only the four parameters the probe did not define are added here. @filename, @histuuid
        ' and @type are reused from the probe, so removing or clearing them earlier would break
        ' this insert.
        sqlcmd.CommandText = "insert into contacthistory_doc (contacthist_docuuid, histuuid, companyid, filepath, filename, refuuid, type, create_date) values (@doc_uuid, @histuuid, @companyid, @filepath, @filename, @refuuid, @type, @create_date)"
        sqlcmd.Parameters.AddWithValue("@doc_uuid", doc_uuid)
        sqlcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        sqlcmd.Parameters.AddWithValue("@filepath", If(filepath, ""))
        sqlcmd.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
        sqlcmd.Parameters.AddWithValue("@create_date", Now.ToString("yyyy-MM-dd HH:mm:ss"))


        ' The insert is outside any Try, so a failure propagates to the caller instead of
        ' returning a uuid.
        sqlcmd.ExecuteNonQuery()


        sqlcmd.Connection.Close()

        Return doc_uuid
    End Function
    ''' <summary>
    ''' Overwrites every column of the document row identified by docuuid and stamps update_date
    ''' with the local time. It takes the same values that contacthistory_doc_save inserts.
    ''' </summary>
    Public Sub contacthistory_doc_update(ByVal docuuid As String, ByVal filename As String, ByVal filepath As String, ByVal histuuid As String, ByVal refuuid As String, ByVal type As Integer)
        Dim sqlcmd As SqlCommand = modGlobals.getCmd()
        sqlcmd.Connection.Open()

        sqlcmd.CommandText = "update contacthistory_doc set histuuid = @histuuid, companyid = @companyid, filename = @filename, filepath = @filepath, refuuid = @refuuid, type = @type, update_date = @update_date where contacthist_docuuid = @docuuid"
        sqlcmd.Parameters.AddWithValue("@histuuid", If(histuuid, ""))
        sqlcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        sqlcmd.Parameters.AddWithValue("@filename", If(filename, ""))
        sqlcmd.Parameters.AddWithValue("@filepath", If(filepath, ""))
        sqlcmd.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
        sqlcmd.Parameters.AddWithValue("@type", type)
        sqlcmd.Parameters.AddWithValue("@update_date", Now.ToString("yyyy-MM-dd HH:mm:ss"))
        sqlcmd.Parameters.AddWithValue("@docuuid", If(docuuid, ""))


        sqlcmd.ExecuteNonQuery()

        sqlcmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Insert-or-update keyed on the history and refuuid pair. It finds an existing document row
    ''' and rewrites it, or creates one, with empty filename and filepath in both cases.
    ''' </summary>
    Public Sub contacthistory_doc_update(ByVal histuuid As String, ByVal refuuid As String, ByVal type As Integer)
        Dim sqlcmd As SqlCommand = modGlobals.getCmd()
        sqlcmd.Connection.Open()


        ' The lookup does not filter on type. A row with the same history and refuuid but another
        ' type is therefore found and rewritten with the new type.
        sqlcmd.CommandText = "select contacthist_docuuid from contacthistory_doc where histuuid = @histuuid and refuuid = @refuuid"
        sqlcmd.Parameters.AddWithValue("@histuuid", If(histuuid, ""))
        sqlcmd.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
        Dim docuuid As String = ""
        Try
            ' When nothing matches, ExecuteScalar returns Nothing and calling ToString on it
            ' throws. The catch then leaves docuuid as "", which selects the insert branch below.
            docuuid = sqlcmd.ExecuteScalar.ToString
        Catch ex As Exception

        End Try
        ' The connection is closed before either branch runs, because both contacthistory_doc_save
        ' and contacthistory_doc_update open their own commands.
        sqlcmd.Connection.Close()


        If docuuid = "" Then
            contacthistory_doc_save(histuuid, "", "", refuuid, type)
        Else
            contacthistory_doc_update(docuuid, "", "", histuuid, refuuid, type)
        End If
    End Sub
    ''' <summary>
    ''' Removes a single document row by its own uuid. Unlike the history delete, this is a physical
    ''' delete, not an offline flag.
    ''' </summary>
    Public Sub contacthistory_doc_delete(ByVal docuuid As String)
        Dim sqlcmd As SqlCommand = modGlobals.getCmd()
        sqlcmd.Connection.Open()

        sqlcmd.CommandText = "delete from contacthistory_doc where contacthist_docuuid = @docuuid"
        sqlcmd.Parameters.AddWithValue("@docuuid", If(docuuid, ""))
        sqlcmd.ExecuteNonQuery()


        sqlcmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Physically removes every document row of one history that has the given type, passed here as
    ''' a string.
    ''' </summary>
    Public Sub contacthistory_doc_delete_histuuid(ByVal histuuid As String, ByVal type As String)
        Dim sqlcmd As SqlCommand = modGlobals.getCmd()
        sqlcmd.Connection.Open()

        sqlcmd.CommandText = "delete from contacthistory_doc where histuuid = @histuuid and type = @type"
        sqlcmd.Parameters.AddWithValue("@histuuid", If(histuuid, ""))
        sqlcmd.Parameters.AddWithValue("@type", If(type, ""))
        sqlcmd.ExecuteNonQuery()


        sqlcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Inserts a new history row and returns its uuid. It then mirrors the payment dates onto the
    ''' customer and inserts one service-by row per listed admin. A caller may pass a histuuid, for
    ''' example one allocated in advance; otherwise a new GUID is used.
    ''' </summary>
    Public Function save_contacthistory(ByVal c As contacthistory, Optional ByVal histuuid As String = "") As String
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()

        ' The table stores these flags as text, so each Boolean is turned into "Yes" or "No"
        ' before binding.
        Dim remind_by_email As String = If(c.remind_by_email, "Yes", "No")
        Dim remind_by_sms As String = If(c.remind_by_sms, "Yes", "No")
        Dim remind_cust As String = If(c.remind_cust, "Yes", "No")
        Dim remind_admin As String = If(c.remind_admin, "Yes", "No")
        Dim remind_calendar_display As String = If(c.remind_calendar_display, "Yes", "No")
        Dim calendar_display As String = If(c.calendar_display, "Yes", "No")
        Dim appointment As String = If(c.appointment, "Yes", "No")
        Dim transit As String = If(c.transit, "Yes", "No")
        Dim sql As String = ""
        Dim service_bys() As String
        Dim service_by As String

        If histuuid = "" Then
            histuuid = Guid.NewGuid.ToString
        End If
        ' service_by is written as the literal '0' and offline as '1'. createdate and created_by
        ' come from the clock and the current admin, not from the structure.
        sql = "INSERT INTO contacthistory (histuuid, taskuuid, customeruuid, companyid, description, reminder_date, remind_by_email, remind_by_sms, calendar_display, createdate, history_date, created_by, remind_cust, remind_admin, statusuuid, itemuuid, upload_path, remind_calendar_display, appointment, cheque_currency_uuid, cheque_amount, cheque_detail, cheque_other, transit, location, service_by, created_byuuid, promise_pay_date, next_call_date, clientuuid, collectoruuid, account_no, outstanding_amt, principle_amt, ptp_amt, cp_date, cp_amt, last_pay_date, last_pay_amt, service_no, client_ref, aging, card_no, x_30_days, x_60_days, x_90_days, [current], time_in, time_out, petuuid, offline) values(@histuuid, @taskuuid, @customeruuid, @companyid, @description, @reminder_date, @remind_by_email, @remind_by_sms, @calendar_display, @createdate, @history_date, @created_by, @remind_cust, @remind_admin, @statusuuid, @itemuuid, @upload_path, @remind_calendar_display, @appointment, @cheque_currency_uuid, @cheque_amount, @cheque_detail, @cheque_other, @transit, @location, '0', @created_byuuid, @promise_pay_date, @next_call_date, @clientuuid, @collectoruuid, @account_no, @outstanding_amt, @principle_amt, @ptp_amt, @cp_date, @cp_amt, @last_pay_date, @last_pay_amt, @service_no, @client_ref, @aging, @card_no, @x_30_days, @x_60_days, @x_90_days, @current, @time_in, @time_out, @petuuid, '1');"

        ' The SQL text is passed through t_my_insert before execution, and the command runs
        ' whatever that call returns.
        sql = ixlavel.tsql_mysql.t_my_insert(sql)
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@histuuid", histuuid)
        cmd1.Parameters.AddWithValue("@taskuuid", If(c.taskuuid, ""))
        cmd1.Parameters.AddWithValue("@customeruuid", If(c.customeruuid, ""))
        cmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd1.Parameters.AddWithValue("@description", If(c.description, ""))
        ' Each date is sent as text in yyyy-MM-dd HH:mm:ss form. For example, 5 March 2024 14:07
        ' becomes "2024-03-05 14:07:00".
        cmd1.Parameters.AddWithValue("@reminder_date", c.reminder_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@remind_by_email", remind_by_email)
        cmd1.Parameters.AddWithValue("@remind_by_sms", remind_by_sms)
        cmd1.Parameters.AddWithValue("@calendar_display", calendar_display)
        ' createdate uses the local clock at save time, and getNewestContactHistoryCustomerAccount
        ' orders on it.
        cmd1.Parameters.AddWithValue("@createdate", Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@history_date", c.history_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@created_by", If(WELSALIX3x.currentAdminID, ""))
        cmd1.Parameters.AddWithValue("@remind_cust", remind_cust)
        cmd1.Parameters.AddWithValue("@remind_admin", remind_admin)
        cmd1.Parameters.AddWithValue("@statusuuid", If(c.statusuuid, ""))
        cmd1.Parameters.AddWithValue("@itemuuid", If(c.itemuuid, ""))
        cmd1.Parameters.AddWithValue("@upload_path", If(c.upload_path, ""))
        cmd1.Parameters.AddWithValue("@remind_calendar_display", remind_calendar_display)
        cmd1.Parameters.AddWithValue("@appointment", appointment)
        cmd1.Parameters.AddWithValue("@cheque_currency_uuid", If(c.cheque_currency_uuid, ""))
        ' Amounts are bound as their ToString text, not as numeric parameters.
        cmd1.Parameters.AddWithValue("@cheque_amount", c.cheque_amount.ToString)
        cmd1.Parameters.AddWithValue("@cheque_detail", If(c.cheque_detail, ""))
        cmd1.Parameters.AddWithValue("@cheque_other", If(c.cheque_other, ""))
        cmd1.Parameters.AddWithValue("@transit", transit)
        cmd1.Parameters.AddWithValue("@location", If(c.location, ""))
        cmd1.Parameters.AddWithValue("@created_byuuid", If(WELSALIX3x.currentAdminUUID, ""))
        cmd1.Parameters.AddWithValue("@promise_pay_date", c.promise_pay_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@next_call_date", c.next_call_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@clientuuid", If(c.clientuuid, ""))
        cmd1.Parameters.AddWithValue("@collectoruuid", If(c.collectoruuid, ""))
        cmd1.Parameters.AddWithValue("@account_no", If(c.account_no, ""))
        cmd1.Parameters.AddWithValue("@outstanding_amt", c.outstanding_amt.ToString)
        cmd1.Parameters.AddWithValue("@principle_amt", c.principle_amt.ToString)
        cmd1.Parameters.AddWithValue("@ptp_amt", c.ptp_amt.ToString)
        cmd1.Parameters.AddWithValue("@cp_date", c.cp_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@cp_amt", c.cp_amt.ToString)
        cmd1.Parameters.AddWithValue("@last_pay_date", c.last_pay_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@last_pay_amt", c.last_pay_amt.ToString)
        cmd1.Parameters.AddWithValue("@service_no", If(c.service_no, ""))
        cmd1.Parameters.AddWithValue("@client_ref", If(c.client_ref, ""))
        cmd1.Parameters.AddWithValue("@aging", If(c.aging, ""))
        cmd1.Parameters.AddWithValue("@card_no", If(c.card_no, ""))
        cmd1.Parameters.AddWithValue("@x_30_days", c.x_30_days.ToString)
        cmd1.Parameters.AddWithValue("@x_60_days", c.x_60_days.ToString)
        cmd1.Parameters.AddWithValue("@x_90_days", c.x_90_days.ToString)
        cmd1.Parameters.AddWithValue("@current", c.current.ToString)
        cmd1.Parameters.AddWithValue("@time_in", c.time_in.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@time_out", c.time_out.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@petuuid", If(c.petuuid, ""))
        cmd1.ExecuteNonQuery()
        ' The parameters are cleared so the customer update below runs with only its own three
        ' values.
        cmd1.Parameters.Clear()

        ' This copies the entry's promise and next-call dates onto the customer row. If
        ' customeruuid matches no customer, the update affects nothing and raises no error.
        sql = "update customer set promise_pay_date = @promise_pay_date, next_call_date = @next_call_date where customeruuid = @customeruuid;"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@promise_pay_date", c.promise_pay_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@next_call_date", c.next_call_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@customeruuid", If(c.customeruuid, ""))
        cmd1.ExecuteNonQuery()

        ' The comma list is split and each piece is passed on. Empty pieces, such as the middle of
        ' "A,,B" or an empty list, reach save_contactHistory_serviceBy, which returns without
        ' doing anything for them.
        service_bys = c.servicebyuuid.Split(",")
        For Each service_by In service_bys
            ' This runs after the history insert because the helper reads the description back
            ' through getContactHist_desc to build its alert text.
            save_contactHistory_serviceBy(c.customeruuid, histuuid, service_by)
        Next

        ' cmd1's connection stays open while the helpers use their own connections, and is closed
        ' only here.
        cmd1.Connection.Close()
        Return histuuid
    End Function

    ''' <summary>
    ''' Rewrites every editable column of an existing history, marks it offline '2' and stamps
    ''' updated_on and updated_by. It then re-syncs the customer dates and the service-by rows.
    ''' createdate and created_by are left untouched.
    ''' </summary>
    Public Function update_contacthistory(ByVal histuuid As String, ByVal c As contacthistory) As String
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()


        Dim remind_by_email As String = If(c.remind_by_email, "Yes", "No")
        Dim remind_by_sms As String = If(c.remind_by_sms, "Yes", "No")
        Dim remind_cust As String = If(c.remind_cust, "Yes", "No")
        Dim remind_admin As String = If(c.remind_admin, "Yes", "No")
        Dim remind_calendar_display As String = If(c.remind_calendar_display, "Yes", "No")
        Dim calendar_display As String = If(c.calendar_display, "Yes", "No")
        Dim appointment As String = If(c.appointment, "Yes", "No")
        Dim transit As String = If(c.transit, "Yes", "No")
        Dim sql As String = ""
        Dim service_bys() As String
        Dim service_by As String
        sql = "update contacthistory set taskuuid = @taskuuid, customeruuid = @customeruuid, companyid = @companyid, description = @description, reminder_date = @reminder_date, remind_by_email = @remind_by_email, remind_by_sms = @remind_by_sms, calendar_display = @calendar_display, history_date = @history_date, remind_cust = @remind_cust, remind_admin = @remind_admin, statusuuid = @statusuuid, itemuuid = @itemuuid, upload_path = @upload_path, remind_calendar_display = @remind_calendar_display, appointment = @appointment, cheque_currency_uuid = @cheque_currency_uuid, cheque_amount = @cheque_amount, cheque_detail = @cheque_detail, cheque_other = @cheque_other, transit = @transit, location = @location, service_by = @service_by, updated_on = @updated_on, updated_by = @updated_by, updated_byuuid = @updated_byuuid, promise_pay_date = @promise_pay_date, next_call_date = @next_call_date, clientuuid = @clientuuid, collectoruuid = @collectoruuid, account_no = @account_no, outstanding_amt = @outstanding_amt, principle_amt = @principle_amt, ptp_amt = @ptp_amt, cp_date = @cp_date, cp_amt = @cp_amt, last_pay_date = @last_pay_date, last_pay_amt = @last_pay_amt, service_no = @service_no, client_ref = @client_ref, aging = @aging, card_no = @card_no, x_30_days = @x_30_days, x_60_days = @x_60_days, x_90_days = @x_90_days, [current] = @current, time_in = @time_in, time_out = @time_out, petuuid = @petuuid, offline = '2' where histuuid = @histuuid;"

        sql = ixlavel.tsql_mysql.t_my_insert(sql)
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@taskuuid", If(c.taskuuid, ""))
        cmd1.Parameters.AddWithValue("@customeruuid", If(c.customeruuid, ""))
        cmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd1.Parameters.AddWithValue("@description", If(c.description, ""))
        cmd1.Parameters.AddWithValue("@reminder_date", c.reminder_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@remind_by_email", remind_by_email)
        cmd1.Parameters.AddWithValue("@remind_by_sms", remind_by_sms)
        cmd1.Parameters.AddWithValue("@calendar_display", calendar_display)
        cmd1.Parameters.AddWithValue("@history_date", c.history_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@remind_cust", remind_cust)
        cmd1.Parameters.AddWithValue("@remind_admin", remind_admin)
        cmd1.Parameters.AddWithValue("@statusuuid", If(c.statusuuid, ""))
        cmd1.Parameters.AddWithValue("@itemuuid", If(c.itemuuid, ""))
        cmd1.Parameters.AddWithValue("@upload_path", If(c.upload_path, ""))
        cmd1.Parameters.AddWithValue("@remind_calendar_display", remind_calendar_display)
        cmd1.Parameters.AddWithValue("@appointment", appointment)
        cmd1.Parameters.AddWithValue("@cheque_currency_uuid", If(c.cheque_currency_uuid, ""))
        cmd1.Parameters.AddWithValue("@cheque_amount", c.cheque_amount.ToString)
        cmd1.Parameters.AddWithValue("@cheque_detail", If(c.cheque_detail, ""))
        cmd1.Parameters.AddWithValue("@cheque_other", If(c.cheque_other, ""))
        cmd1.Parameters.AddWithValue("@transit", transit)
        cmd1.Parameters.AddWithValue("@location", If(c.location, ""))
        ' service_by is taken from the structure here, while inserts always write '0'.
        cmd1.Parameters.AddWithValue("@service_by", c.service_by.ToString)
        cmd1.Parameters.AddWithValue("@updated_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@updated_by", If(WELSALIX3x.currentAdminID, ""))
        cmd1.Parameters.AddWithValue("@updated_byuuid", If(WELSALIX3x.currentAdminUUID, ""))
        cmd1.Parameters.AddWithValue("@promise_pay_date", c.promise_pay_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@next_call_date", c.next_call_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@clientuuid", If(c.clientuuid, ""))
        cmd1.Parameters.AddWithValue("@collectoruuid", If(c.collectoruuid, ""))
        cmd1.Parameters.AddWithValue("@account_no", If(c.account_no, ""))
        cmd1.Parameters.AddWithValue("@outstanding_amt", c.outstanding_amt.ToString)
        cmd1.Parameters.AddWithValue("@principle_amt", c.principle_amt.ToString)
        cmd1.Parameters.AddWithValue("@ptp_amt", c.ptp_amt.ToString)
        cmd1.Parameters.AddWithValue("@cp_date", c.cp_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@cp_amt", c.cp_amt.ToString)
        cmd1.Parameters.AddWithValue("@last_pay_date", c.last_pay_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@last_pay_amt", c.last_pay_amt.ToString)
        cmd1.Parameters.AddWithValue("@service_no", If(c.service_no, ""))
        cmd1.Parameters.AddWithValue("@client_ref", If(c.client_ref, ""))
        cmd1.Parameters.AddWithValue("@aging", If(c.aging, ""))
        cmd1.Parameters.AddWithValue("@card_no", If(c.card_no, ""))
        cmd1.Parameters.AddWithValue("@x_30_days", c.x_30_days.ToString)
        cmd1.Parameters.AddWithValue("@x_60_days", c.x_60_days.ToString)
        cmd1.Parameters.AddWithValue("@x_90_days", c.x_90_days.ToString)
        cmd1.Parameters.AddWithValue("@current", c.current.ToString)
        cmd1.Parameters.AddWithValue("@time_in", c.time_in.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@time_out", c.time_out.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@petuuid", If(c.petuuid, ""))
        ' @histuuid is added last, but SqlClient binds parameters by name, so the order does not
        ' matter.
        cmd1.Parameters.AddWithValue("@histuuid", If(histuuid, ""))
        cmd1.ExecuteNonQuery()
        cmd1.Parameters.Clear()
        '1a. update promise_pay_date, next_call_date in customer
        sql = "update customer set promise_pay_date = @promise_pay_date, next_call_date = @next_call_date where customeruuid = @customeruuid;"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@promise_pay_date", c.promise_pay_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@next_call_date", c.next_call_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@customeruuid", If(c.customeruuid, ""))
        cmd1.ExecuteNonQuery()

        ' The assignment rows are synced with the list: admins that are missing get inserted, and
        ' rows for admins no longer listed are marked offline '3' below. For example, existing A
        ' and B with the new list "B,C" inserts C, keeps B and flags A.
        service_bys = c.servicebyuuid.Split(",")
        Dim stored_service_bys As String = ""
        Dim service_by_index As Integer = 0
        ' The earlier parameters are cleared so that cmd1 collects only the placeholder values for
        ' the NOT IN statement.
        cmd1.Parameters.Clear()
        For Each service_by In service_bys
            ' Checking the count first stops an admin who is already assigned from getting a
            ' duplicate row and a second alert on every update.
            If get_contactHistory_serviceBy_count(histuuid, service_by) = 0 Then
                save_contactHistory_serviceBy(c.customeruuid, histuuid, service_by)
            End If
            ' A placeholder list such as "@service_by0,@service_by1" is built, with each value
            ' bound separately. Only the generated parameter names go into the SQL text, never the
            ' uuids themselves.
            If stored_service_bys = "" Then
                stored_service_bys = "@service_by" & service_by_index
            Else
                stored_service_bys &= ",@service_by" & service_by_index
            End If
            cmd1.Parameters.AddWithValue("@service_by" & service_by_index, service_by)
            service_by_index += 1
        Next

        ' Split returns at least one element, so this holds for any non-null list. An empty list
        ' binds @service_by0 to "", which flags every non-empty assignment of this history.
        If stored_service_bys <> "" Then
            sql = "update contacthistory_serviceby set offline = '3' where histuuid = @histuuid and servicebyuuid not in (" & stored_service_bys & ");"
            cmd1.CommandText = sql
            cmd1.Parameters.AddWithValue("@histuuid", If(histuuid, ""))
            cmd1.ExecuteNonQuery()
        End If

        cmd1.Connection.Close()
        Return c.histuuid
    End Function

    ''' <summary>
    ''' Loads one history by uuid, including joined display names and the comma list of assigned
    ''' admins. An unknown uuid returns a structure with default values, so callers can check
    ''' histuuid for Nothing.
    ''' </summary>
    Public Function getContactHistory(ByVal histuuid As String) As contacthistory
        Dim sql As String = ""
        ' The nullable date columns are also selected as style-20 text (yyyy-mm-dd hh:mi:ss), with
        ' NULL replaced by 1900-01-01 00:00:00. These *2 columns are the ones read below, so a
        ' missing date becomes that value instead of a DBNull.
        sql = "select ch.*, coalesce(c.comname, '') as comname, coalesce(i.itemcode, '') as itemcode, convert(nvarchar(50), coalesce(ch.promise_pay_date, '1900-01-01 00:00:00'), 20) as promise_pay_date2, convert(nvarchar(50), coalesce(ch.next_call_date, '1900-01-01 00:00:00'), 20) as next_call_date2, convert(nvarchar(50), coalesce(ch.cp_date, '1900-01-01 00:00:00'), 20) as cp_date2, convert(nvarchar(50), coalesce(ch.last_pay_date, '1900-01-01 00:00:00'), 20) as last_pay_date2, convert(nvarchar(50), coalesce(ch.time_in, '1900-01-01 00:00:00'), 20) as time_in2, convert(nvarchar(50), coalesce(ch.time_out, '1900-01-01 00:00:00'), 20) as time_out2 from contacthistory ch left join customer c on c.customeruuid = ch.customeruuid left join inventoryitem i on i.itemuuid = ch.itemuuid where ch.histuuid = @histuuid;"

        ' The SELECT text is passed through t_my_select, and the adapter is built from its result.
        sql = ixlavel.tsql_mysql.t_my_select(sql)
        Dim ch As New contacthistory

        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = modGlobals.getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@histuuid", If(histuuid, ""))
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            ch.histuuid = dt(0)("histuuid")
            ch.taskuuid = dt(0)("taskuuid")
            ch.customeruuid = dt(0)("customeruuid")
            ch.description = dt(0)("description")
            ch.reminder_date = dt(0)("reminder_date")
            ' Only the exact text "Yes" counts as True, so "No", "yes" or any other value reads as
            ' False.
            ch.remind_by_email = If(dt(0)("remind_by_email") = "Yes", True, False)
            ch.remind_by_sms = If(dt(0)("remind_by_sms") = "Yes", True, False)
            ch.calendar_display = If(dt(0)("calendar_display") = "Yes", True, False)
            ch.createdate = dt(0)("createdate")
            ch.history_date = dt(0)("history_date")
            ch.created_by = dt(0)("created_by")
            ch.remind_cust = If(dt(0)("remind_cust") = "Yes", True, False)
            ch.remind_admin = If(dt(0)("remind_admin") = "Yes", True, False)
            ' Fields read with ToString turn NULL into "". Fields assigned directly expect a
            ' non-NULL value in the row.
            ch.statusuuid = dt(0)("statusuuid").ToString
            ch.itemuuid = dt(0)("itemuuid")
            ch.upload_path = dt(0)("upload_path")
            ch.remind_calendar_display = If(dt(0)("remind_calendar_display") = "Yes", True, False)
            ch.appointment = If(dt(0)("appointment") = "Yes", True, False)
            ch.cheque_currency_uuid = dt(0)("cheque_currency_uuid").ToString
            ch.cheque_amount = dt(0)("cheque_amount")
            ch.cheque_detail = dt(0)("cheque_detail")
            ch.cheque_other = dt(0)("cheque_other")
            ch.transit = If(dt(0)("transit") = "Yes", True, False)
            ch.location = dt(0)("location")
            ch.service_by = dt(0)("service_by")
            ' Each call runs a second query to collect the assigned admins as a comma list
            ' matching what save and update split.
            ch.servicebyuuid = get_contactHistory_serviceBy(dt(0)("histuuid"))
            ch.comname = dt(0)("comname")
            ch.itemcode = dt(0)("itemcode")

            ' The style-20 text converts back to a DateTime here. For example, "2024-03-05
            ' 14:07:00" gives 5 March 2024 14:07.
            ch.promise_pay_date = dt(0)("promise_pay_date2")
            ch.next_call_date = dt(0)("next_call_date2")
            ch.clientuuid = dt(0)("clientuuid")
            ch.collectoruuid = dt(0)("collectoruuid")
            ch.account_no = dt(0)("account_no")
            ch.outstanding_amt = dt(0)("outstanding_amt")
            ch.principle_amt = dt(0)("principle_amt")
            ch.ptp_amt = dt(0)("ptp_amt")
            ch.cp_date = dt(0)("cp_date2")
            ch.cp_amt = dt(0)("cp_amt")
            ch.last_pay_date = dt(0)("last_pay_date2")
            ch.last_pay_amt = dt(0)("last_pay_amt")
            ch.service_no = dt(0)("service_no")
            ch.client_ref = dt(0)("client_ref")
            ch.aging = dt(0)("aging")
            ch.card_no = dt(0)("card_no")
            ch.x_30_days = dt(0)("x_30_days")
            ch.x_60_days = dt(0)("x_60_days")
            ch.x_90_days = dt(0)("x_90_days")
            ch.current = dt(0)("current")
            ch.time_in = dt(0)("time_in2")
            ch.time_out = dt(0)("time_out2")
            ch.petuuid = dt(0)("petuuid").ToString
        End If

        Return ch
    End Function

    ''' <summary>
    ''' Returns the non-deleted histories, limited to one customer when customeruuid is non-empty.
    ''' An empty customeruuid adds no filter, so every non-deleted row in the table is returned.
    ''' </summary>
    Public Function getContactHistoryBulk(ByVal customeruuid As String) As contacthistory()
        Dim sql As String = "", dt As DataTable, adp As SqlDataAdapter
        Dim criteria As String = ""

        ' The filter is appended as fixed text and the value is bound separately, so the parameter
        ' is added only when the clause is present.
        If customeruuid <> "" Then
            criteria = criteria & " and ch.customeruuid = @customeruuid "
        End If

        sql = ""
        ' Only time_in and time_out use converted text columns. The other dates are read from
        ' their raw columns.
        sql = "select *, convert(nvarchar(50), coalesce(time_in, '1900-01-01 00:00:00'), 20) as time_in2, convert(nvarchar(50), coalesce(time_out, '1900-01-01 00:00:00'), 20) as time_out2 from contacthistory ch where (ch.offline <> '3' or ch.offline is null) " & criteria & ";"


        sql = ixlavel.tsql_mysql.t_my_select(sql)
        dt = New DataTable
        adp = modGlobals.getAdp(sql)
        If customeruuid <> "" Then
            adp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
        End If
        adp.Fill(dt)

        Dim chs(dt.Rows.Count) As contacthistory
        If dt.Rows.Count > 0 Then
            For x As Integer = 0 To dt.Rows.Count - 1
                chs(x).histuuid = dt(x)("histuuid")

                chs(x).taskuuid = dt(x)("taskuuid")
                chs(x).customeruuid = dt(x)("customeruuid")
                chs(x).description = dt(x)("description")
                chs(x).reminder_date = dt(x)("reminder_date")
                chs(x).remind_by_email = If(dt(x)("remind_by_email") = "Yes", True, False)
                chs(x).remind_by_sms = If(dt(x)("remind_by_sms") = "Yes", True, False)
                chs(x).calendar_display = If(dt(x)("calendar_display") = "Yes", True, False)
                chs(x).createdate = dt(x)("createdate")
                chs(x).history_date = dt(x)("history_date")
                chs(x).created_by = dt(x)("created_by")
                chs(x).remind_cust = If(dt(x)("remind_cust") = "Yes", True, False)
                chs(x).remind_admin = If(dt(x)("remind_admin") = "Yes", True, False)
                chs(x).statusuuid = dt(x)("statusuuid").ToString
                chs(x).itemuuid = dt(x)("itemuuid")
                chs(x).upload_path = dt(x)("upload_path")
                chs(x).remind_calendar_display = If(dt(x)("remind_calendar_display") = "Yes", True, False)
                chs(x).appointment = If(dt(x)("appointment") = "Yes", True, False)
                chs(x).cheque_currency_uuid = dt(x)("cheque_currency_uuid").ToString
                chs(x).cheque_amount = dt(x)("cheque_amount")
                chs(x).cheque_detail = dt(x)("cheque_detail")
                chs(x).cheque_other = dt(x)("cheque_other")
                chs(x).transit = If(dt(x)("transit") = "Yes", True, False)
                chs(x).location = dt(x)("location")
                chs(x).service_by = dt(x)("service_by")
                ' For each row, get_contactHistory_serviceBy runs one more query, so the total
                ' number of queries grows with the number of rows.
                chs(x).servicebyuuid = get_contactHistory_serviceBy(dt(x)("histuuid"))
                chs(x).time_in = dt(x)("time_in2")
                chs(x).time_out = dt(x)("time_out2")
                chs(x).petuuid = dt(x)("petuuid").ToString
            Next
        End If
        Return chs
    End Function

    ''' <summary>
    ''' Marks a history and all its service-by rows as offline '3' instead of deleting them. It
    ''' returns 1 or 0 according to whichever of the two updates ran last.
    ''' </summary>
    Public Function delete_contacthistory(ByVal histuuid As String) As Integer
        Dim ret_val As Integer = 0
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()
        Dim sql As String = ""
        sql = "update contacthistory set offline = '3' where histuuid = @histuuid;"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@histuuid", If(histuuid, ""))
        Try
            cmd1.ExecuteNonQuery()
            ret_val = 1
        Catch ex As Exception
            ret_val = 0
        End Try
        ' The second statement reuses the @histuuid parameter already on the command.
        sql = "update contacthistory_serviceby set offline = '3' where histuuid = @histuuid;"
        cmd1.CommandText = sql
        Try
            cmd1.ExecuteNonQuery()
            ' ret_val is overwritten here, so the result reflects only this second update. A
            ' failure in the first update followed by success here still returns 1.
            ret_val = 1
        Catch ex As Exception
            ret_val = 0
        End Try

        delete_contacthistory = ret_val
        cmd1.Connection.Close()
    End Function

    ''' <summary>
    ''' Fills a combo box with the current company's non-deleted service statuses, showing
    ''' status_name and holding statusuuid as the value.
    ''' </summary>
    Public Sub populateServiceStatusCbo(ByRef ctrl As ComboBox)
        Dim dt As New DataTable, adp As SqlDataAdapter = modGlobals.getAdp("Select statusuuid, status_name from contacthistory_status where companyid = @companyid and (offline <> '3' or offline is null);")
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "status_name"
        ctrl.ValueMember = "statusuuid"
        ' Setting SelectedIndex to -1 after binding leaves nothing selected, so the user must pick
        ' a status explicitly.
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Assigns one admin to a history by inserting a contacthistory_serviceby row with offline '1',
    ''' then raises an alert naming the history, the customer and both admins.
    ''' </summary>
    Public Sub save_contactHistory_serviceBy(ByVal customeruuid As String, ByVal historyuuid As String, ByVal adminuuid As String)
        ' An empty admin uuid, such as from a blank piece of a split list, is ignored without
        ' writing anything or raising an alert.
        If adminuuid = "" Then
            Exit Sub
        End If

        Dim cmd1 As SqlCommand = modGlobals.getCmd(), cust_name As String, hist_desc As String
        cmd1.Connection.Open()

        ' The local named servicebyuuid is the new assignment row's own key (serviceuuid). The
        ' assigned admin is adminuuid, which is bound to the servicebyuuid column.
        Dim servicebyuuid As String = Guid.NewGuid.ToString, sql As String = ""
        sql = "insert into contacthistory_serviceby(serviceuuid, companyid, histuuid, servicebyuuid, createdby, createdon, offline, createdbyuuid) values(@serviceuuid, @companyid, @histuuid, @servicebyuuid, @createdby, @createdon, '1', @createdbyuuid);"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@serviceuuid", servicebyuuid)
        cmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd1.Parameters.AddWithValue("@histuuid", If(historyuuid, ""))
        cmd1.Parameters.AddWithValue("@servicebyuuid", adminuuid)
        cmd1.Parameters.AddWithValue("@createdby", If(WELSALIX3x.currentAdminID, ""))
        cmd1.Parameters.AddWithValue("@createdon", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@createdbyuuid", If(WELSALIX3x.currentAdminUUID, ""))
        cmd1.ExecuteNonQuery()

        ' The connection is closed before the lookups below, which run their own queries.
        cmd1.Connection.Close()

        cust_name = contact_dll.getComName(customeruuid)
        ' The history row must already exist for the alert text to include its description. This
        ' is why save_contacthistory inserts the history before calling this method.
        hist_desc = getContactHist_desc(historyuuid)
        Dim target_admin, current_admin As String

        target_admin = contact_dll.getAdminUserName(adminuuid)
        current_admin = contact_dll.getAdminUserName(WELSALIX3x.currentAdminUUID)

        ' The alert is keyed by the new assignment uuid and the table name. Its text has the form
        ' "(S.R) <description>  for <company> assigned to <admin> by <current admin>".
        alert_dll.insertAlert(customeruuid, servicebyuuid, "contacthistory_serviceby", "(S.R) " & hist_desc & "  for " & cust_name & " assigned to " & target_admin & " by " & current_admin, ixlavel.clsAlert3x.alertType.contact_history_service_request, WELSALIX3x.currentAdminUUID, adminuuid, 0, False)
    End Sub

    ''' <summary>
    ''' Counts the non-deleted assignment rows for one history and admin. update_contacthistory uses
    ''' a count of 0 to decide whether to insert.
    ''' </summary>
    Public Function get_contactHistory_serviceBy_count(ByVal historyuuid As String, ByVal adminuuid As String) As Integer
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()
        Dim sql As String = ""
        sql = "select count(serviceuuid) from contacthistory_serviceby where histuuid = @histuuid and servicebyuuid = @servicebyuuid and (offline <> '3' or offline is null);"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@histuuid", If(historyuuid, ""))
        cmd1.Parameters.AddWithValue("@servicebyuuid", If(adminuuid, ""))
        Dim cnt As Integer = cmd1.ExecuteScalar
        cmd1.Connection.Close()
        Return cnt
    End Function

    ''' <summary>
    ''' Joins the non-deleted assigned admin uuids of a history with commas, in reader order. For
    ''' example, rows A then B give "A,B", and no rows give "".
    ''' </summary>
    Public Function get_contactHistory_serviceBy(ByVal historyuuid As String) As String
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()
        Dim sql As String = ""
        sql = "select servicebyuuid from contacthistory_serviceby where histuuid = @histuuid and (offline <> '3' or offline is null);"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@histuuid", If(historyuuid, ""))
        Dim dr As SqlDataReader = cmd1.ExecuteReader
        get_contactHistory_serviceBy = ""
        Do While dr.Read
            If get_contactHistory_serviceBy = "" Then
                get_contactHistory_serviceBy = dr("servicebyuuid").ToString
            Else
                get_contactHistory_serviceBy &= "," & dr("servicebyuuid").ToString
            End If
        Loop
        dr.Close()
        cmd1.Connection.Close()
    End Function

    ''' <summary>
    ''' Returns the company's non-deleted statuses as "uuid,name" pairs joined by "~~". For example,
    ''' two rows give "u1,Open~~u2,Closed", and no rows give "".
    ''' </summary>
    Public Function getServiceStatus() As String
        Dim dt As New DataTable, adp As SqlDataAdapter = modGlobals.getAdp("Select statusuuid, status_name from contacthistory_status where companyid = @companyid and (offline <> '3' or offline is null);")
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)
        Dim ret_str = ""
        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                If ret_str = "" Then
                    ret_str = dr("statusuuid") & "," & dr("status_name")
                Else
                    ret_str &= "~~" & dr("statusuuid") & "," & dr("status_name")
                End If
            Next
        End If

        getServiceStatus = ret_str
    End Function


    ''' <summary>
    ''' Returns the company's non-deleted admins as "adminuuid,usercode" pairs joined by "~~". Note
    ''' that the admin table's company column is company_id, not companyid.
    ''' </summary>
    Public Function getAdmin() As String
        Dim dt As New DataTable, adp As SqlDataAdapter = modGlobals.getAdp("Select adminuuid, usercode from admin where company_id = @companyid and (offline <> '3' or offline is null);")
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)
        Dim ret_str = ""
        If dt.Rows.Count > 0 Then
            For Each dr In dt.Rows
                If ret_str = "" Then
                    ret_str = dr("adminuuid") & "," & dr("usercode")
                Else
                    ret_str &= "~~" & dr("adminuuid") & "," & dr("usercode")
                End If
            Next
        End If

        getAdmin = ret_str
    End Function

    '' contact history tasks
    Public Function save_contacthistory_task(ByVal c As contacthistory_task, Optional ByVal task_uuid As String = "") As String
        ' Inserts a new task, runs setServiceRecGrpNO, then adds one member row per listed admin.
        ' It returns the task uuid, which is generated when none is passed.
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()

        Dim calendar As Integer = 0
        calendar = If(c.calendar, 1, 0)

        Dim reminder1 As Integer = 0
        ' The "1" or "0" text is converted to an Integer on assignment and turned back into text
        ' when bound, so the column receives "1" or "0".
        reminder1 = If(c.reminder_chk, "1", "0")

        Dim reminder2 As Integer = 0
        reminder2 = If(c.reminder2_chk, "1", "0")

        Dim reminder3 As Integer = 0
        reminder3 = If(c.reminder3_chk, "1", "0")

        Dim reminder_email As Integer = 0
        reminder_email = If(c.reminder_email, "1", "0")

        Dim reminder_sms As Integer = 0
        reminder_sms = If(c.reminder_sms, "1", "0")

        Dim alert_cust As Integer = 0
        alert_cust = If(c.alert_cust, "1", "0")

        Dim sql As String = ""
        If task_uuid = "" Then
            task_uuid = Guid.NewGuid.ToString
        End If
        ' reminded is always inserted as '0' and offline as '1'. created_by and created_on come
        ' from the current admin and the clock.
        sql = "insert into contacthistory_task(task_uuid, task_no, companyid, task_date, start_date, end_date, calendar, due_date, mileage, task_desc, task_location, customeruuid, task_transport, status, priority, created_by, created_byuuid, created_on, offline, subject, reminder_date, reminder_chk, reminder_date2, reminder2_chk, reminder_date3, reminder3_chk, reminded, reminder_sms, reminder_email, alert_cust, task_type_uuid, invoiceuuid) values(@task_uuid, @task_no, @companyid, @task_date, @start_date, @end_date, @calendar, @due_date, @mileage, @task_desc, @task_location, @customeruuid, @task_transport, @status, @priority, @created_by, @created_byuuid, @created_on, '1', @subject, @reminder_date, @reminder_chk, @reminder_date2, @reminder2_chk, @reminder_date3, @reminder3_chk, '0', @reminder_sms, @reminder_email, @alert_cust, @task_type_uuid, @invoiceuuid);"

        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@task_uuid", task_uuid)
        cmd1.Parameters.AddWithValue("@task_no", If(c.task_no, ""))
        cmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd1.Parameters.AddWithValue("@task_date", c.task_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@start_date", c.start_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@end_date", c.end_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@calendar", calendar.ToString)
        cmd1.Parameters.AddWithValue("@due_date", c.due_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@mileage", c.mileage.ToString)
        cmd1.Parameters.AddWithValue("@task_desc", If(c.task_desc, ""))
        cmd1.Parameters.AddWithValue("@task_location", If(c.task_location, ""))
        cmd1.Parameters.AddWithValue("@customeruuid", If(c.customeruuid, ""))
        cmd1.Parameters.AddWithValue("@task_transport", If(c.task_transport, ""))
        cmd1.Parameters.AddWithValue("@status", If(c.status, ""))
        cmd1.Parameters.AddWithValue("@priority", If(c.priority, ""))
        cmd1.Parameters.AddWithValue("@created_by", If(WELSALIX3x.currentAdminID, ""))
        cmd1.Parameters.AddWithValue("@created_byuuid", If(WELSALIX3x.currentAdminUUID, ""))
        cmd1.Parameters.AddWithValue("@created_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@subject", If(c.subject, ""))
        cmd1.Parameters.AddWithValue("@reminder_date", c.reminder_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@reminder_chk", reminder1.ToString)
        cmd1.Parameters.AddWithValue("@reminder_date2", c.reminder_date2.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@reminder2_chk", reminder2.ToString)
        cmd1.Parameters.AddWithValue("@reminder_date3", c.reminder_date3.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@reminder3_chk", reminder3.ToString)
        cmd1.Parameters.AddWithValue("@reminder_sms", reminder_sms.ToString)
        cmd1.Parameters.AddWithValue("@reminder_email", reminder_email.ToString)
        cmd1.Parameters.AddWithValue("@alert_cust", alert_cust.ToString)
        cmd1.Parameters.AddWithValue("@task_type_uuid", If(c.task_type_uuid, ""))
        cmd1.Parameters.AddWithValue("@invoiceuuid", If(c.invoiceuuid, ""))
        cmd1.ExecuteNonQuery()

        ' setServiceRecGrpNO is called with no arguments after the task insert and before the
        ' members are added.
        serv_hist_dll.setServiceRecGrpNO()

        Dim task_mbrs() As String
        Dim task_mbr As String

        ' Empty pieces of the member list are skipped here, and save_contactHistory_task_member
        ' also ignores an empty uuid.
        task_mbrs = c.task_member.Split(",")

        For Each task_mbr In task_mbrs
            If task_mbr <> "" Then
                save_contactHistory_task_member(c.customeruuid, task_uuid, task_mbr)
            End If
        Next

        cmd1.Connection.Close()
        Return task_uuid
    End Function

    ''' <summary>
    ''' Rewrites the editable columns of a task, resets reminded to '0', marks it offline '2', and
    ''' then syncs the member rows. The sync works the same way as the service-by sync in
    ''' update_contacthistory.
    ''' </summary>
    Public Function update_contacthistory_task(ByVal taskuuid As String, ByVal c As contacthistory_task) As String
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()

        Dim calendar As Integer = 0
        calendar = If(c.calendar, 1, 0)

        Dim reminder1 As Integer = 0
        reminder1 = If(c.reminder_chk, "1", "0")

        Dim reminder2 As Integer = 0
        reminder2 = If(c.reminder2_chk, "1", "0")

        Dim reminder3 As Integer = 0
        reminder3 = If(c.reminder3_chk, "1", "0")

        Dim reminder_email As Integer = 0
        reminder_email = If(c.reminder_email, "1", "0")

        Dim reminder_sms As Integer = 0
        reminder_sms = If(c.reminder_sms, "1", "0")

        Dim alert_cust As Integer = 0
        alert_cust = If(c.alert_cust, "1", "0")

        Dim sql As String = ""

        ' task_no and the created_* columns are not in the SET list, so an update never changes
        ' them.
        sql = "update contacthistory_task set subject = @subject, task_date = @task_date, start_date = @start_date, end_date = @end_date, calendar = @calendar, due_date = @due_date, mileage = @mileage, task_desc = @task_desc, task_location = @task_location, customeruuid = @customeruuid, task_transport = @task_transport, status = @status, priority = @priority, update_by = @update_by, update_byuuid = @update_byuuid, update_on = @update_on, reminder_date = @reminder_date, reminder_chk = @reminder_chk, reminder_date2 = @reminder_date2, reminder2_chk = @reminder2_chk, reminder_date3 = @reminder_date3, reminder3_chk = @reminder3_chk, reminded = '0', reminder_sms = @reminder_sms, reminder_email = @reminder_email, alert_cust = @alert_cust, task_type_uuid = @task_type_uuid, invoiceuuid = @invoiceuuid, offline = '2' where task_uuid = @taskuuid;"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@subject", If(c.subject, ""))
        cmd1.Parameters.AddWithValue("@task_date", c.task_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@start_date", c.start_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@end_date", c.end_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@calendar", calendar.ToString)
        cmd1.Parameters.AddWithValue("@due_date", c.due_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@mileage", c.mileage.ToString)
        cmd1.Parameters.AddWithValue("@task_desc", If(c.task_desc, ""))
        cmd1.Parameters.AddWithValue("@task_location", If(c.task_location, ""))
        cmd1.Parameters.AddWithValue("@customeruuid", If(c.customeruuid, ""))
        cmd1.Parameters.AddWithValue("@task_transport", If(c.task_transport, ""))
        cmd1.Parameters.AddWithValue("@status", If(c.status, ""))
        cmd1.Parameters.AddWithValue("@priority", If(c.priority, ""))
        cmd1.Parameters.AddWithValue("@update_by", If(WELSALIX3x.currentAdminID, ""))
        cmd1.Parameters.AddWithValue("@update_byuuid", If(WELSALIX3x.currentAdminUUID, ""))
        cmd1.Parameters.AddWithValue("@update_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@reminder_date", c.reminder_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@reminder_chk", reminder1.ToString)
        cmd1.Parameters.AddWithValue("@reminder_date2", c.reminder_date2.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@reminder2_chk", reminder2.ToString)
        cmd1.Parameters.AddWithValue("@reminder_date3", c.reminder_date3.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd1.Parameters.AddWithValue("@reminder3_chk", reminder3.ToString)
        cmd1.Parameters.AddWithValue("@reminder_sms", reminder_sms.ToString)
        cmd1.Parameters.AddWithValue("@reminder_email", reminder_email.ToString)
        cmd1.Parameters.AddWithValue("@alert_cust", alert_cust.ToString)
        cmd1.Parameters.AddWithValue("@task_type_uuid", If(c.task_type_uuid, ""))
        cmd1.Parameters.AddWithValue("@invoiceuuid", If(c.invoiceuuid, ""))
        cmd1.Parameters.AddWithValue("@taskuuid", If(taskuuid, ""))
        cmd1.ExecuteNonQuery()

        Dim task_mbrs() As String
        Dim task_mbr As String


        ' Missing members are inserted, and members no longer listed get offline '3'. For example,
        ' existing A and B with the new list "B,C" inserts C and flags A.
        task_mbrs = c.task_member.Split(",")
        Dim stored_task_member As String = ""
        Dim task_mbr_index As Integer = 0
        cmd1.Parameters.Clear()

        For Each task_mbr In task_mbrs
            ' The count check keeps an existing member from getting a duplicate row and a repeated
            ' alert.
            If get_contactHistory_task_member_count(taskuuid, task_mbr) = 0 Then
                save_contactHistory_task_member(c.customeruuid, taskuuid, task_mbr)
            End If
            If stored_task_member = "" Then
                stored_task_member = "@task_mbr" & task_mbr_index
            Else
                stored_task_member &= ",@task_mbr" & task_mbr_index
            End If
            cmd1.Parameters.AddWithValue("@task_mbr" & task_mbr_index, task_mbr)
            task_mbr_index += 1
        Next

        ' An empty list still yields @task_mbr0 bound to "", so every non-empty member of the task
        ' gets flagged.
        If stored_task_member <> "" Then
            sql = "update contacthistory_task_member set offline = '3' where taskuuid = @taskuuid and adminuuid not in (" & stored_task_member & ");"
            cmd1.CommandText = sql
            cmd1.Parameters.AddWithValue("@taskuuid", If(taskuuid, ""))
            cmd1.ExecuteNonQuery()
        End If

        cmd1.Connection.Close()
        Return c.task_uuid
    End Function

    ''' <summary>
    ''' Loads one task by uuid with its customer name, invoice number and member list. An unknown
    ''' uuid returns a structure with default values.
    ''' </summary>
    Public Function getContactHistoryTask(ByVal task_uuid As String) As contacthistory_task
        Dim dt As DataTable, sql As String = "", adp As SqlDataAdapter

        sql = "select sh.*, coalesce(comname, '') as comname, coalesce(invoiceno, '') as invoiceno, coalesce(sh.invoiceuuid, '') as invoiceuuid2 from contacthistory_task sh left join customer c on c.customeruuid = sh.customeruuid left join invoice i on i.invoiceuuid = sh.invoiceuuid where task_uuid = @task_uuid;"

        Dim ch_task As New contacthistory_task
        dt = New DataTable
        adp = modGlobals.getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@task_uuid", If(task_uuid, ""))
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            ' A NULL task_no makes the assignment throw. The catch leaves task_no as Nothing so
            ' that the rest of the record still loads.
            Try
                ch_task.task_no = dt(0)("task_no")
            Catch ex As Exception

            End Try
            ch_task.task_uuid = dt(0)("task_uuid").ToString
            ch_task.subject = dt(0)("subject").ToString
            ch_task.task_date = dt(0)("task_date")
            ch_task.start_date = dt(0)("start_date")
            ch_task.end_date = dt(0)("end_date")
            ' Only a value equal to "1" maps to True.
            ch_task.calendar = If(dt(0)("calendar") = "1", True, False)
            ch_task.due_date = dt(0)("due_date")
            ' Val reads the leading number from the value, so a non-numeric mileage yields 0
            ' instead of an error.
            ch_task.mileage = Val(dt(0)("mileage"))
            ch_task.task_desc = dt(0)("task_desc")
            ch_task.task_location = dt(0)("task_location")
            ch_task.customeruuid = dt(0)("customeruuid")
            ch_task.task_transport = dt(0)("task_transport")
            ch_task.status = dt(0)("status")
            ch_task.priority = dt(0)("priority")
            ' A NULL reminder date reads as empty text and is replaced by the current time, so the
            ' structure always holds a usable date.
            ch_task.reminder_date = If(dt(0)("reminder_date").ToString = "", Now(), dt(0)("reminder_date"))
            ch_task.reminder_chk = If(dt(0)("reminder_chk").ToString = "1", True, False)
            ch_task.reminder_date2 = If(dt(0)("reminder_date2").ToString = "", Now(), dt(0)("reminder_date2"))
            ch_task.reminder2_chk = If(dt(0)("reminder2_chk").ToString = "1", True, False)
            ch_task.reminder_date3 = If(dt(0)("reminder_date3").ToString = "", Now(), dt(0)("reminder_date3"))
            ch_task.reminder3_chk = If(dt(0)("reminder3_chk").ToString = "1", True, False)
            ch_task.reminder_email = If(dt(0)("reminder_email").ToString = "1", True, False)
            ch_task.reminder_sms = If(dt(0)("reminder_sms").ToString = "1", True, False)
            ch_task.alert_cust = If(dt(0)("alert_cust").ToString = "1", True, False)
            ch_task.task_type_uuid = dt(0)("task_type_uuid").ToString
            ' A second query collects the task's non-deleted members as a comma list.
            ch_task.task_member = get_contactHistory_task_member(dt(0)("task_uuid"))
            ' invoiceuuid2 is the task's invoiceuuid coalesced to "", so a task without an invoice
            ' gets empty text.
            ch_task.invoiceuuid = dt(0)("invoiceuuid2")
            ch_task.comname = dt(0)("comname")
            ch_task.invoiceno = dt(0)("invoiceno")
        End If


        Return ch_task
    End Function


    ''' <summary>
    ''' Fills a combo box with the company's non-deleted tasks, displayed as "[task_no] - subject"
    ''' and valued by task_uuid.
    ''' </summary>
    Public Sub populateServiceTaskCbo(ByRef ctrl As ComboBox)
        Dim dt As New DataTable, adp As SqlDataAdapter = modGlobals.getAdp("Select task_uuid, ( '[' + task_no + '] - ' + subject ) as subject  from contacthistory_task where companyid = @companyid and (offline <> '3' or offline is null);")
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "subject"
        ctrl.ValueMember = "task_uuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Marks a task and its members offline '3', but only when no non-deleted history refers to the
    ''' task. It returns 0 when such a history exists; otherwise it returns the outcome of the last
    ''' update.
    ''' </summary>
    Public Function delete_contacthistory_task(ByVal taskuuid As String) As Integer
        Dim ret_val As Integer = 0
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()
        Dim sql As String = ""
        Dim cnt As Integer = 0

        ' The reference check counts non-deleted contacthistory rows whose taskuuid is this task,
        ' and it sits outside any Try.
        sql = "select count(taskuuid) from contacthistory where taskuuid = @taskuuid and (offline <> '3' or offline is null);"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@taskuuid", If(taskuuid, ""))
        cnt = cmd1.ExecuteScalar

        ' With one or more referencing histories the task is left unchanged and 0 is returned, so
        ' callers cannot tell this case apart from a failed update.
        If cnt > 0 Then
            ret_val = 0
        Else
            sql = "update contacthistory_task set offline = '3' where task_uuid = @taskuuid;"
            cmd1.CommandText = sql
            Try
                cmd1.ExecuteNonQuery()
                ret_val = 1
            Catch ex As Exception
                ret_val = 0
            End Try
            ' The member rows are flagged with the same @taskuuid parameter. ret_val then reflects
            ' this second update only.
            sql = "update contacthistory_task_member set offline = '3' where taskuuid = @taskuuid;"
            cmd1.CommandText = sql
            Try
                cmd1.ExecuteNonQuery()
                ret_val = 1
            Catch ex As Exception
                ret_val = 0
            End Try
        End If

        delete_contacthistory_task = ret_val
        cmd1.Connection.Close()
    End Function

    ''' <summary>
    ''' Returns every non-deleted task in the table, with no company filter. Each row runs one extra
    ''' query for its member list.
    ''' </summary>
    Public Function getContactHistoryTaskBulk() As contacthistory_task()
        Dim sql As String = "", dt As DataTable, adp As SqlDataAdapter


        sql = "select * from contacthistory_task ch where (ch.offline <> '3' or ch.offline is null);"

        dt = New DataTable
        adp = modGlobals.getAdp(sql)
        adp.Fill(dt)

        Dim chs(dt.Rows.Count) As contacthistory_task
        If dt.Rows.Count > 0 Then
            For x As Integer = 0 To dt.Rows.Count - 1
                chs(x).task_uuid = dt(x)("task_uuid").ToString
                chs(x).subject = dt(x)("subject").ToString
                chs(x).task_date = dt(x)("task_date")
                chs(x).start_date = dt(x)("start_date")
                chs(x).end_date = dt(x)("end_date")
                chs(x).calendar = If(dt(x)("calendar") = "1", True, False)
                chs(x).due_date = dt(x)("due_date")
                chs(x).mileage = Val(dt(x)("mileage"))
                chs(x).task_desc = dt(x)("task_desc")
                chs(x).task_location = dt(x)("task_location")
                chs(x).customeruuid = dt(x)("customeruuid")
                chs(x).task_transport = dt(x)("task_transport")
                chs(x).status = dt(x)("status")
                chs(x).priority = dt(x)("priority")
                chs(x).reminder_date = If(dt(x)("reminder_date").ToString = "", Now(), dt(x)("reminder_date"))
                chs(x).reminder_chk = If(dt(x)("reminder_chk").ToString = "1", True, False)
                chs(x).reminder_date2 = If(dt(x)("reminder_date2").ToString = "", Now(), dt(x)("reminder_date2"))
                chs(x).reminder2_chk = If(dt(x)("reminder2_chk").ToString = "1", True, False)
                chs(x).reminder_date3 = If(dt(x)("reminder_date3").ToString = "", Now(), dt(x)("reminder_date3"))
                chs(x).reminder3_chk = If(dt(x)("reminder3_chk").ToString = "1", True, False)
                chs(x).reminder_email = If(dt(x)("reminder_email").ToString = "1", True, False)
                chs(x).reminder_sms = If(dt(x)("reminder_sms").ToString = "1", True, False)
                chs(x).alert_cust = If(dt(x)("alert_cust").ToString = "1", True, False)
                chs(x).task_type_uuid = dt(x)("task_type_uuid").ToString
                chs(x).task_member = get_contactHistory_task_member(dt(x)("task_uuid"))
                ' task_no is read with ToString here, so a NULL becomes "" instead of needing the
                ' Try used in getContactHistoryTask.
                chs(x).task_no = dt(x)("task_no").ToString
            Next
        End If

        Return chs
    End Function

    ''' <summary>
    ''' Returns the company's non-deleted currencies as "uuid,code,default_currency" triples joined
    ''' by "~~".
    ''' </summary>
    Public Function getCurrencyList() As String
        Dim dt As New DataTable, adp As SqlDataAdapter = modGlobals.getAdp("Select currencies_uuid, code, default_currency from currencies where companyid = @companyid and (offline <> '3' or offline is null);")
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)
        Dim ret_str = ""
        If dt.Rows.Count > 0 Then
            For Each dr In dt.Rows
                If ret_str = "" Then
                    ret_str = dr("currencies_uuid") & "," & dr("code") & "," & dr("default_currency")
                Else
                    ret_str &= "~~" & dr("currencies_uuid") & "," & dr("code") & "," & dr("default_currency")
                End If
            Next
        End If

        getCurrencyList = ret_str
    End Function

    ''' <summary>
    ''' Returns how many non-deleted rows of the current company have this histuuid. Callers can
    ''' treat any value above 0 as existing.
    ''' </summary>
    Public Function isContactHistoryExists(ByVal histuuid As String) As Integer
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()
        Dim sql As String = ""

        sql = "select count(histuuid) from contacthistory where companyid = @companyid and histuuid = @histuuid and (offline <> '3' or offline is null);"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd1.Parameters.AddWithValue("@histuuid", If(histuuid, ""))
        isContactHistoryExists = cmd1.ExecuteScalar

        cmd1.Connection.Close()
    End Function


    ''' <summary>
    ''' Same check as isContactHistoryExists, but for tasks keyed by task_uuid.
    ''' </summary>
    Public Function isContactHistoryTaskExists(ByVal task_uuid As String) As Integer
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()
        Dim sql As String = ""

        sql = "select count(task_uuid) from contacthistory_task where companyid = @companyid and task_uuid = @task_uuid and (offline <> '3' or offline is null);"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd1.Parameters.AddWithValue("@task_uuid", If(task_uuid, ""))
        isContactHistoryTaskExists = cmd1.ExecuteScalar

        cmd1.Connection.Close()
    End Function

    ''' <summary>
    ''' Task types with companyid 0 are listed for every company, along with the current company's
    ''' own non-deleted types.
    ''' </summary>
    Public Sub populateTaskTypeCbo(ByRef ctrl As ComboBox)
        Dim dt As New DataTable, adp As SqlDataAdapter = modGlobals.getAdp("Select task_type_uuid, task_type_name from task_type where (companyid=0 or companyid=@companyid) and (offline <> 3 or offline is null);")
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "task_type_name"
        ctrl.ValueMember = "task_type_uuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Adds one admin as a task member, stores the admin's numeric id alongside the uuid, and
    ''' raises a group alert. An empty admin uuid does nothing.
    ''' </summary>
    Public Sub save_contactHistory_task_member(ByVal customeruuid As String, ByVal taskuuid As String, ByVal adminuuid As String)
        If adminuuid = "" Then
            Exit Sub
        End If

        Dim cmd1 As SqlCommand = modGlobals.getCmd(), cust_name As String, hist_desc As String
        cmd1.Connection.Open()

        Dim memuuid As String = Guid.NewGuid.ToString, sql As String = ""
        sql = "insert into contacthistory_task_member(memuuid, companyid, adminuuid, taskuuid, adminid, offline) values (@memuuid, @companyid, @adminuuid, @taskuuid, @adminid, '1');"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@memuuid", memuuid)
        cmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd1.Parameters.AddWithValue("@adminuuid", adminuuid)
        cmd1.Parameters.AddWithValue("@taskuuid", If(taskuuid, ""))
        ' getAdminIDviaUUID supplies the numeric admin id, which is stored as text in adminid.
        cmd1.Parameters.AddWithValue("@adminid", CStr(WELSALIX3x.getAdminIDviaUUID(adminuuid)))
        cmd1.ExecuteNonQuery()

        cmd1.Connection.Close()

        cust_name = contact_dll.getComName(customeruuid)
        ' The task description must already be stored, which is why save_contacthistory_task
        ' inserts the task before adding members.
        hist_desc = getContactHist_task_desc(taskuuid)
        Dim target_admin, current_admin As String

        target_admin = contact_dll.getAdminUserName(adminuuid)
        current_admin = contact_dll.getAdminUserName(WELSALIX3x.currentAdminUUID)

        ' The alert is keyed by the task uuid. Its text has the form "(S.R.GRP) <description>  for
        ' <company> assigned to <admin> by <current admin>".
        alert_dll.insertAlert(customeruuid, taskuuid, "contacthistory_task_member", "(S.R.GRP) " & hist_desc & "  for " & cust_name & " assigned to " & target_admin & " by " & current_admin, ixlavel.clsAlert3x.alertType.contact_history_service_request_group, WELSALIX3x.currentAdminUUID, adminuuid, 0, False)
    End Sub

    ''' <summary>
    ''' Counts the non-deleted member rows for one task and admin. update_contacthistory_task
    ''' inserts a member only when this is 0.
    ''' </summary>
    Public Function get_contactHistory_task_member_count(ByVal taskuuid As String, ByVal adminuuid As String) As Integer
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()
        Dim sql As String = ""
        sql = "select count(memuuid) from contacthistory_task_member where taskuuid = @taskuuid and adminuuid = @adminuuid and (offline <> '3' or offline is null);"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@taskuuid", If(taskuuid, ""))
        cmd1.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        Dim cnt As Integer = cmd1.ExecuteScalar
        cmd1.Connection.Close()
        Return cnt
    End Function

    ''' <summary>
    ''' Joins the non-deleted member admin uuids of a task with commas, in reader order, giving ""
    ''' when there are none.
    ''' </summary>
    Public Function get_contactHistory_task_member(ByVal taskuuid As String) As String
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()
        Dim sql As String = ""
        sql = "select adminuuid from contacthistory_task_member where taskuuid = @taskuuid and (offline <> '3' or offline is null);"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@taskuuid", If(taskuuid, ""))
        Dim dr As SqlDataReader = cmd1.ExecuteReader
        get_contactHistory_task_member = ""
        Do While dr.Read
            If get_contactHistory_task_member = "" Then
                get_contactHistory_task_member = dr("adminuuid").ToString
            Else
                get_contactHistory_task_member &= "," & dr("adminuuid").ToString
            End If
        Loop
        dr.Close()
        cmd1.Connection.Close()
    End Function

    ''' <summary>
    ''' Returns every task type as "uuid,name" pairs joined by "~~", with no company or offline
    ''' filter.
    ''' </summary>
    Public Function getTaskType() As String
        Dim dt As New DataTable, adp As SqlDataAdapter = modGlobals.getAdp("Select task_type_uuid, task_type_name from task_type;")
        adp.Fill(dt)
        Dim ret_str = ""
        If dt.Rows.Count > 0 Then
            For Each dr In dt.Rows
                If ret_str = "" Then
                    ret_str = dr("task_type_uuid") & "," & dr("task_type_name")
                Else
                    ret_str &= "~~" & dr("task_type_uuid") & "," & dr("task_type_name")
                End If
            Next
        End If
        getTaskType = ret_str
    End Function

    ''' <summary>
    ''' The untyped ByRef parameter is an Object and is never assigned. An unknown uuid returns
    ''' Nothing.
    ''' </summary>
    Public Function getTaskTypeName(ByRef task_type_uuid) As String
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()

        cmd1.CommandText = "Select task_type_name from task_type where task_type_uuid = @task_type_uuid;"
        cmd1.Parameters.AddWithValue("@task_type_uuid", If(task_type_uuid, ""))
        Dim ret As String = cmd1.ExecuteScalar
        cmd1.Connection.Close()
        getTaskTypeName = ret
    End Function

    ''' <summary>
    ''' Returns a task's subject by uuid, or Nothing when no task matches.
    ''' </summary>
    Public Function getCaseSubject(ByRef task_uuid) As String
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()
        cmd1.CommandText = "Select subject from contacthistory_task where task_uuid = @task_uuid;"
        cmd1.Parameters.AddWithValue("@task_uuid", If(task_uuid, ""))
        Dim ret As String = cmd1.ExecuteScalar
        cmd1.Connection.Close()
        getCaseSubject = ret
    End Function

    ''' <summary>
    ''' Fills a combo box with the company's non-deleted contact-history clients, showing the name
    ''' and holding the uuid as the value.
    ''' </summary>
    Public Sub populateServiceTaskClientCbo(ByRef ctrl As ComboBox)
        Dim dt As New DataTable, adp As SqlDataAdapter = modGlobals.getAdp("Select contacthistory_clientuuid, contacthistory_client_name from contacthistory_client where companyid = @companyid and (offline <> '3' or offline is null);")
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "contacthistory_client_name"
        ctrl.ValueMember = "contacthistory_clientuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Fills a combo box with the company's non-deleted collectors, showing the name and holding
    ''' the uuid as the value.
    ''' </summary>
    Public Sub populateServiceTaskCollectorCbo(ByRef ctrl As ComboBox)
        Dim dt As New DataTable, adp As SqlDataAdapter = modGlobals.getAdp("Select contacthistory_collectoruuid, contacthistory_collector_name from contacthistory_collector where companyid = @companyid and (offline <> '3' or offline is null);")
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "contacthistory_collector_name"
        ctrl.ValueMember = "contacthistory_collectoruuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Looks up a status uuid by exact name across all companies and offline states. No match gives
    ''' Nothing, which VB string comparison treats as equal to "".
    ''' </summary>
    Public Function getServiceStatusuuidByName(ByVal serviceStatusName As String) As String
        Dim cmd1 As SqlCommand = modGlobals.getCmd(), sql As String = "", statusuuid = ""
        cmd1.Connection.Open()

        sql = "select statusuuid from contacthistory_status where status_name = @status_name;"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@status_name", If(serviceStatusName, ""))
        Try
            statusuuid = cmd1.ExecuteScalar
        Catch ex As Exception

        End Try


        cmd1.Connection.Close()

        getServiceStatusuuidByName = statusuuid
    End Function


    ''' <summary>
    ''' Inserts a status for the current company and returns its new uuid, or "" when the insert
    ''' throws. Nothing here checks whether the name already exists.
    ''' </summary>
    Public Function saveServiceStatus(ByVal serviceStatusName As String) As String
        Dim statusuuid As String = ""
        Dim cmd1 As SqlCommand = modGlobals.getCmd(), sql As String = ""

        cmd1.Connection.Open()


        Dim newStatusUUID As String = Guid.NewGuid.ToString

        sql = "insert into contacthistory_status(statusuuid, companyid, status_name, offline) values(@statusuuid, @companyid, @status_name, '1');"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@statusuuid", newStatusUUID)
        cmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd1.Parameters.AddWithValue("@status_name", If(serviceStatusName, ""))
        Try
            cmd1.ExecuteNonQuery()
            statusuuid = newStatusUUID
        Catch ex As Exception
            statusuuid = ""
        End Try

        cmd1.Connection.Close()

        saveServiceStatus = statusuuid
    End Function

    ''' <summary>
    ''' Looks up a collector uuid by exact name, with no company or offline filter. No match returns
    ''' Nothing.
    ''' </summary>
    Public Function getContactHistoryCollectoruuidByName(ByVal contactHistoryCollector As String) As String
        Dim collectoruuid = "", sql As String = ""
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()

        sql = "select contacthistory_collectoruuid from contacthistory_collector where contacthistory_collector_name = @collector_name;"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@collector_name", If(contactHistoryCollector, ""))
        Try
            collectoruuid = cmd1.ExecuteScalar
        Catch ex As Exception

        End Try

        cmd1.Connection.Close()

        getContactHistoryCollectoruuidByName = collectoruuid
    End Function


    ''' <summary>
    ''' Inserts a collector for the current company and returns its new uuid, or "" when the insert
    ''' fails.
    ''' </summary>
    Public Function saveContactHistoryCollector(ByVal contactHistoryCollector As String) As String
        Dim collectoruuid As String = ""
        Dim cmd1 As SqlCommand = modGlobals.getCmd(), sql As String = ""

        cmd1.Connection.Open()


        Dim newCollectorUUID As String = Guid.NewGuid.ToString

        sql = "insert into contacthistory_collector(contacthistory_collectoruuid, companyid, contacthistory_collector_name, offline) values(@collectoruuid, @companyid, @collector_name, '1');"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@collectoruuid", newCollectorUUID)
        cmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd1.Parameters.AddWithValue("@collector_name", If(contactHistoryCollector, ""))
        Try
            cmd1.ExecuteNonQuery()
            collectoruuid = newCollectorUUID
        Catch ex As Exception
            collectoruuid = ""
        End Try

        cmd1.Connection.Close()

        saveContactHistoryCollector = collectoruuid
    End Function

    ''' <summary>
    ''' Looks up a client uuid by exact name, with no company or offline filter. No match returns
    ''' Nothing.
    ''' </summary>
    Public Function getContactHistoryClientuuidByName(ByVal contactHistoryClient As String) As String
        Dim clientuuid = "", sql As String = ""
        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()

        sql = "select contacthistory_clientuuid from contacthistory_client where contacthistory_client_name = @client_name;"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@client_name", If(contactHistoryClient, ""))
        Try
            clientuuid = cmd1.ExecuteScalar
        Catch ex As Exception

        End Try

        cmd1.Connection.Close()

        getContactHistoryClientuuidByName = clientuuid
    End Function

    ''' <summary>
    ''' Inserts a client for the current company and returns its new uuid, or "" when the insert
    ''' fails.
    ''' </summary>
    Public Function saveContactHistoryClient(ByVal contactHistoryClient As String) As String
        Dim clientuuid As String = ""
        Dim cmd1 As SqlCommand = modGlobals.getCmd(), sql As String = ""

        cmd1.Connection.Open()


        Dim newClientUUID As String = Guid.NewGuid.ToString

        sql = "insert into contacthistory_client(contacthistory_clientuuid, companyid, contacthistory_client_name, offline) values(@clientuuid, @companyid, @client_name, '1');"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@clientuuid", newClientUUID)
        cmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd1.Parameters.AddWithValue("@client_name", If(contactHistoryClient, ""))
        Try
            cmd1.ExecuteNonQuery()
            clientuuid = newClientUUID
        Catch ex As Exception
            clientuuid = ""
        End Try

        cmd1.Connection.Close()

        saveContactHistoryClient = clientuuid
    End Function

    ''' <summary>
    ''' Returns the histuuid of the latest history for a customer and account number, or Nothing
    ''' when there is none.
    ''' </summary>
    Public Function getNewestContactHistoryCustomerAccount(ByVal customeruuid As String, ByVal accountNo As String) As String
        Dim histuuid As String = ""
        Dim sql As String = ""

        Dim cmd1 As SqlCommand = modGlobals.getCmd()
        cmd1.Connection.Open()

        ' Ordering by createdate descending and taking top(1) picks the entry saved last. This
        ' query does not filter on offline, so flagged rows can be returned.
        sql = "select top(1) histuuid from contacthistory where customeruuid = @customeruuid and account_no = @account_no order by createdate desc;"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd1.Parameters.AddWithValue("@account_no", If(accountNo, ""))
        Try
            histuuid = cmd1.ExecuteScalar
        Catch ex As Exception

        End Try

        cmd1.Connection.Close()

        getNewestContactHistoryCustomerAccount = histuuid
    End Function

End Class
