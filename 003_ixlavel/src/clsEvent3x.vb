' Reads and writes calendar events and reservations in the events table, along with the related
' doc_event and events_attendance rows, and the admin list for the current branch. Every method
' opens a fresh command from the shared dbComm and builds its SQL text by concatenation. Text
' values pass through qualifySQL first, and the company id comes from the WelsalixOnline instance,
' which scopes most queries. Callers fill a calendarEvent and call save or update, and getEv reads
' one back. The offline column marks the row's state: 1 after insert, 2 after update or
' completion, and 3 after delete.
Imports System.Data.SqlClient

''' <summary>
''' Event and reservation data access. Every query is scoped to the current company from welsalix3x.
''' </summary>
Public Class clsEvent3x

    ''' <summary>
    ''' Supplies a new SqlCommand for each method through getCmd, and a data adapter through getAdp;
    ''' each method opens and closes the command's connection itself.
    ''' </summary>
    Dim db As dbComm
    ''' <summary>
    ''' Supplies companyid, currentAdminID and currentBranchUUID, which are read at query time, so
    ''' changing them on the shared object changes later queries.
    ''' </summary>
    Private welsalix3x As WelsalixOnline
    ''' <summary>
    ''' Plain data carrier that save and update write and getEv fills. Reminders are kept as offsets
    ''' before from_date, not as absolute times.
    ''' </summary>
    Public Class calendarEvent
        Public eventuuid As String
        Public event_catuuid As String
        Public customeruuid As String
        Public comname As String
        Public user_id As Integer
        Public from_date As Date
        Public to_date As Date
        Public subject As String
        Public events_heading As String
        Public events_body As String
        ''' <summary>
        ''' save and update always write 3 to max_owner whatever this holds; getEv reads back the
        ''' stored value and falls back to 0 if it cannot be converted.
        ''' </summary>
        Public max_owner As Integer
        ''' <summary>
        ''' getEv joins this to pos_layout.pos_layout_id to fill reserve_table_name.
        ''' </summary>
        Public reserve_table_no As Integer
        Public reserve_table_name As String
        Public reserve_desc As String
        Public reserve_status As String
        ''' <summary>
        ''' For each of the three reminders, _enable is stored as its own column, while day/hour/min
        ''' form a TimeSpan subtracted from from_date to give the stored reminder time.
        ''' </summary>
        Public reminder1_enable As Integer
        Public reminder1_day As Integer
        Public reminder1_hour As Integer
        Public reminder1_min As Integer
        Public reminder2_enable As Integer
        Public reminder2_day As Integer
        Public reminder2_hour As Integer
        Public reminder2_min As Integer
        Public reminder3_enable As Integer
        Public reminder3_day As Integer
        Public reminder3_hour As Integer
        Public reminder3_min As Integer
        ''' <summary>
        ''' Stored in the reminder_email and reminder_sms columns.
        ''' </summary>
        Public emailalert As Integer
        Public smsalert As Integer
        Public color As String

    End Class

    ''' <summary>
    ''' Inserts a new event row and returns its newly generated uuid. Any eventuuid the caller set
    ''' is overwritten, and the caller's object is changed to carry the new one.
    ''' </summary>
    Public Function save(ev As calendarEvent) As String
        Dim cmd1 As SqlCommand = db.getCmd
        cmd1.Connection.Open()

        ev.eventuuid = Guid.NewGuid.ToString
        ' from_date and to_date get only the day, while events_time and events_time_to get the
        ' full timestamp; all four come from the same two Date values.
        Dim datestring As String = ev.from_date.ToString("yyyy-MM-dd")
        Dim datestring_to As String = ev.to_date.ToString("yyyy-MM-dd")
        Dim startstring As String = ev.from_date.ToString("yyyy-MM-dd HH:mm:ss")
        Dim endstring As String = ev.to_date.ToString("yyyy-MM-dd HH:mm:ss")

        ' Converts the offset into an absolute reminder time. For example, from_date at 14:00 with
        ' 0 days, 2 hours and 30 minutes gives 11:30 the same day. All-zero offsets give the event
        ' start itself.
        Dim diff As TimeSpan = New TimeSpan(ev.reminder1_day, ev.reminder1_hour, ev.reminder1_min, 0)
        Dim dt1 As Date = ev.from_date.Subtract(diff)
        Dim remind1string As String = dt1.ToString("yyyy-MM-dd HH:mm:ss")

        diff = New TimeSpan(ev.reminder2_day, ev.reminder2_hour, ev.reminder2_min, 0)
        Dim dt2 As Date = ev.from_date.Subtract(diff)
        Dim remind2string As String = dt2.ToString("yyyy-MM-dd HH:mm:ss")

        diff = New TimeSpan(ev.reminder3_day, ev.reminder3_hour, ev.reminder3_min, 0)
        Dim dt3 As Date = ev.from_date.Subtract(diff)
        Dim remind3string As String = dt3.ToString("yyyy-MM-dd HH:mm:ss")


        ' New rows get offline 1, and both the created and updated fields get the current local
        ' time and currentAdminID. The column order in the INSERT must match the values list one
        ' for one.
        cmd1.CommandText = "INSERT INTO events(company_id,events_uuid,event_catuuid,customeruuid,user_id,from_date,to_date,events_time,events_time_to,subject,events_body,max_owner,reserve_table_no,reserve_desc,reserve_status,events_reminder_date,e_reminder_chk,e_reminder2,e_reminder_chk2,e_reminder3,e_reminder_chk3,reminder_sms,reminder_email,color, events_heading, offline, created_date, created_by, updated_date, updated_by) values (" _
                            & welsalix3x.companyid _
                            & ",'" & ev.eventuuid _
                            & "','" & qualifySQL(ev.event_catuuid) _
                            & "','" & qualifySQL(ev.customeruuid) _
                            & "','" & ev.user_id _
                            & "','" & datestring _
                            & "','" & datestring_to _
                            & "','" & startstring _
                            & "','" & endstring _
                            & "','" & qualifySQL(ev.subject) _
                            & "','" & qualifySQL(ev.events_body) _
                            & "','3" _
                            & "','" & ev.reserve_table_no _
                            & "','" & qualifySQL(ev.reserve_desc) _
                            & "','" & qualifySQL(ev.reserve_status) _
                            & "','" & remind1string _
                            & "','" & ev.reminder1_enable _
                            & "','" & remind2string _
                            & "','" & ev.reminder2_enable _
                            & "','" & remind3string _
                            & "','" & ev.reminder3_enable _
                            & "','" & ev.smsalert _
                            & "','" & ev.emailalert _
                            & "', '" & qualifySQL(ev.color) _
                            & "', '" & qualifySQL(ev.events_heading) _
                            & "', '1', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & welsalix3x.currentAdminID & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & welsalix3x.currentAdminID & "'" _
                            & ")"
        ' Any SQL error propagates to the caller, and the connection is then left open because
        ' there is no Try around this.
        cmd1.ExecuteNonQuery()
        cmd1.Connection.Close()

        Return ev.eventuuid
    End Function

    ''' <summary>
    ''' Rewrites every editable column of the row matched by events_uuid and the current company,
    ''' and sets offline to 2. The created fields are left untouched. The uuid is returned even if
    ''' no row matched.
    ''' </summary>
    Public Function update(ev As calendarEvent) As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()

        Dim datestring As String = ev.from_date.ToString("yyyy-MM-dd")
        Dim datestring_to As String = ev.to_date.ToString("yyyy-MM-dd")
        Dim startstring As String = ev.from_date.ToString("yyyy-MM-dd HH:mm:ss")
        Dim endstring As String = ev.to_date.ToString("yyyy-MM-dd HH:mm:ss")

        ' The same offset-to-time conversion as in save, so the reminder times follow a changed
        ' from_date.
        Dim diff As TimeSpan = New TimeSpan(ev.reminder1_day, ev.reminder1_hour, ev.reminder1_min, 0)
        Dim dt1 As Date = ev.from_date.Subtract(diff)
        Dim remind1string As String = dt1.ToString("yyyy-MM-dd HH:mm:ss")

        diff = New TimeSpan(ev.reminder2_day, ev.reminder2_hour, ev.reminder2_min, 0)
        Dim dt2 As Date = ev.from_date.Subtract(diff)
        Dim remind2string As String = dt2.ToString("yyyy-MM-dd HH:mm:ss")

        diff = New TimeSpan(ev.reminder3_day, ev.reminder3_hour, ev.reminder3_min, 0)
        Dim dt3 As Date = ev.from_date.Subtract(diff)
        Dim remind3string As String = dt3.ToString("yyyy-MM-dd HH:mm:ss")

        cmd.CommandText = "UPDATE events set event_catuuid='" & qualifySQL(ev.event_catuuid) _
                & "',customeruuid='" & qualifySQL(ev.customeruuid) _
                & "',user_id='" & ev.user_id _
                & "',from_date='" & datestring _
                & "',to_date='" & datestring_to _
                & "',events_time='" & startstring _
                & "',events_time_to='" & endstring _
                & "' ,subject='" & qualifySQL(ev.subject) _
                & "', events_body='" & qualifySQL(ev.events_body) _
                & "', max_owner=3" _
                & ",reserve_table_no = '" & ev.reserve_table_no _
                & "', reserve_desc = '" & qualifySQL(ev.reserve_desc) _
                & "', reserve_status = '" & qualifySQL(ev.reserve_status) _
                & "', events_reminder_date = '" & remind1string _
                & "', e_reminder_chk = '" & ev.reminder1_enable _
                & "', e_reminder2 = '" & remind2string _
                & "', e_reminder_chk2 = '" & ev.reminder2_enable _
                & "', e_reminder3 = '" & remind3string _
                & "', e_reminder_chk3 = '" & ev.reminder3_enable _
                & "', reminder_sms = '" & ev.smsalert _
                & "', reminder_email = '" & ev.emailalert _
                & "', color='" & qualifySQL(ev.color) _
                & "', events_heading = '" & qualifySQL(ev.events_heading) _
                & "', offline = '2', updated_date = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") _
                & "', updated_by = '" & welsalix3x.currentAdminID _
                & "' where events_uuid='" & qualifySQL(ev.eventuuid) & "' and company_id=" & welsalix3x.companyid
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return ev.eventuuid
    End Function

    ''' <summary>
    ''' Returns the body text of one event in the current company. Errors, including a null body
    ''' that cannot convert to String, are swallowed and leave the empty string. A missing row gives
    ''' Nothing, which VB compares equal to "".
    ''' </summary>
    Public Function getEventBody(eventuuid As String) As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "select events_body from events where events.company_id=" & welsalix3x.companyid & " and events_uuid='" & qualifySQL(eventuuid) & "'"
        Dim r As String = ""
        Try
            r = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        Return r
    End Function

    ''' <summary>
    ''' Loads one event of the current company into a new calendarEvent, including soft-deleted rows
    ''' (offline 3). If no row matches, the object keeps its defaults: Nothing strings, zeros and
    ''' Date.MinValue. If several rows match, the last row read wins.
    ''' </summary>
    Public Function getEv(eventuuid As String) As calendarEvent
        Dim ret As New calendarEvent
        Dim cmd1 As SqlCommand = db.getCmd
        cmd1.Connection.Open()

        Dim str1 As String = "SELECT events_uuid, e.events_heading, e.reserve_status, e.events_body, e.user_id, " _
            & "CONVERT(NVARCHAR(50), e.events_time, 106) AS events_time, " _
            & "CONVERT(NVARCHAR(50), e.events_time_to, 106) AS events_time_to, " _
            & "e.appointment_assign_by, e.reserve_table_no " _
            & "from events e where company_id=" & welsalix3x.companyid & " and (e.offline !=3 or e.offline is null) order by e.events_time desc;"

        ' The coalesce calls turn null reminder times into the 1900 date so the later comparisons
        ' have a value. The left joins keep the event even without a table layout or customer, and
        ' comname defaults to ''.
        cmd1.CommandText = "Select ev.company_id, ev.events_uuid, ev.event_catuuid, ev.customeruuid, ev.user_id, ev.from_date, ev.to_date, ev.events_time,ev.events_time_to, ev.subject, ev.events_heading, ev.events_body, ev.max_owner, ev.reserve_table_no, ev.reserve_desc, ev.reserve_status, " _
            & "coalesce(ev.events_reminder_date, '1900-01-01 00:00:00') as events_reminder_date,ev.e_reminder_chk, coalesce(ev.e_reminder2, '1900-01-01 00:00:00') as e_reminder2, ev.e_reminder_chk2, coalesce(ev.e_reminder3, '1900-01-01 00:00:00') as e_reminder3, ev.e_reminder_chk3, ev.reminder_sms, ev.reminder_email, ev.offline,pl.pos_layout_name, ev.color, coalesce(c.comname, '') as comname " _
            & "From events ev " _
            & "Left Join pos_layout pl On pl.pos_layout_id = ev.reserve_table_no " _
            & "Left Join customer c On c.customeruuid = ev.customeruuid " _
        & "where ev.company_id=" & welsalix3x.companyid & " and ev.events_uuid='" & qualifySQL(eventuuid) & "'"
        Dim dr1 As SqlDataReader = cmd1.ExecuteReader
        While dr1.Read
            ret.customeruuid = dr1.Item("customeruuid")
            ret.comname = dr1.Item("comname")
            ret.event_catuuid = dr1.Item("event_catuuid").ToString
            ret.events_body = dr1.Item("events_body").ToString
            ret.eventuuid = dr1.Item("events_uuid")
            ret.events_heading = dr1.Item("events_heading")
            ret.reserve_table_no = dr1.Item("reserve_table_no")
            ret.reserve_desc = dr1.Item("reserve_desc").ToString
            ret.reserve_status = dr1.Item("reserve_status").ToString
            ret.reserve_table_name = dr1.Item("pos_layout_name").ToString
            ret.color = dr1.Item("color").ToString

            Try
                ' events_time is read as a full timestamp here. TryParse leaves from_date at
                ' Date.MinValue when parsing fails, so the Try only guards the item access.
                Date.TryParse(dr1.Item("events_time").ToString, ret.from_date)
            Catch ex As Exception

            End Try

            Try
                Date.TryParse(dr1.Item("events_time_to").ToString, ret.to_date)
            Catch ex As Exception

            End Try

            Try
                ' The string from ToString is converted implicitly. A non-numeric value raises an
                ' exception, which is caught here and stored as 0.
                ret.max_owner = dr1.Item("max_owner").ToString
            Catch ex As Exception
                ret.max_owner = 0
            End Try

            ret.subject = dr1.Item("subject").ToString
            ' Unlike the other reminders, reminder1_enable relies on implicit conversion rather
            ' than Val.
            ret.reminder1_enable = dr1.Item("e_reminder_chk").ToString

            ' The offset is filled only when the stored reminder compares before the event time.
            ' Otherwise reminder1_day/hour/min stay 0. The offset is from_date minus the reminder
            ' time, split into Days, Hours and Minutes, so a reminder 1 day 2 hours 30 minutes
            ' before the start gives 1, 2 and 30.
            If dr1.Item("events_reminder_date") < dr1.Item("events_time") Then
                Try
                    Dim dt As New Date
                    Date.TryParse(dr1.Item("events_reminder_date").ToString, dt)
                    Dim diff As TimeSpan = ret.from_date.Subtract(dt)
                    ret.reminder1_day = diff.Days
                    ret.reminder1_hour = diff.Hours
                    ret.reminder1_min = diff.Minutes
                Catch ex As Exception
                    ret.reminder1_day = 0
                    ret.reminder1_hour = 0
                    ret.reminder1_min = 0
                End Try
            End If

            ' Same reconstruction as reminder 1, using e_reminder2.
            If dr1.Item("e_reminder2") < dr1.Item("events_time") Then
                Try
                    Dim dt As New Date
                    Date.TryParse(dr1.Item("e_reminder2").ToString, dt)
                    Dim diff As TimeSpan = ret.from_date.Subtract(dt)
                    ret.reminder2_day = diff.Days
                    ret.reminder2_hour = diff.Hours
                    ret.reminder2_min = diff.Minutes
                Catch ex As Exception
                    ret.reminder2_day = 0
                    ret.reminder2_hour = 0
                    ret.reminder2_min = 0
                End Try
            End If

            ' Same reconstruction as reminder 1, using e_reminder3.
            If dr1.Item("e_reminder3") < dr1.Item("events_time") Then
                Try
                    Dim dt As New Date
                    Date.TryParse(dr1.Item("e_reminder3").ToString, dt)
                    Dim diff As TimeSpan = ret.from_date.Subtract(dt)
                    ret.reminder3_day = diff.Days
                    ret.reminder3_hour = diff.Hours
                    ret.reminder3_min = diff.Minutes
                Catch ex As Exception
                    ret.reminder3_day = 0
                    ret.reminder3_hour = 0
                    ret.reminder3_min = 0
                End Try
            End If

            ' Val turns an empty or non-numeric string, such as a null column, into 0 instead of
            ' throwing.
            ret.reminder2_enable = Val(dr1.Item("e_reminder_chk2").ToString)
            ret.reminder3_enable = Val(dr1.Item("e_reminder_chk3").ToString)
            ret.smsalert = Val(dr1.Item("reminder_sms").ToString)
            ret.emailalert = Val(dr1.Item("reminder_email").ToString)

            ret.user_id = Val(dr1.Item("user_id").ToString)

        End While
        dr1.Close()

        cmd1.Connection.Close()
        Return ret
    End Function

    ''' <summary>
    ''' Soft delete: only the offline column is set to 3, and the row stays in place. getEv can
    ''' still load it.
    ''' </summary>
    Public Sub delete(ev As calendarEvent)

        Dim cmd1 As SqlCommand = db.getCmd
        cmd1.Connection.Open()

        cmd1.CommandText = "update events set offline =3 where company_id=" & welsalix3x.companyid & " and events_uuid='" & qualifySQL(ev.eventuuid) & "'"
        cmd1.ExecuteNonQuery()
        cmd1.Connection.Close()

    End Sub

    ''' <summary>
    ''' An empty uuid short-circuits to False without touching the database. When no row matches,
    ''' ExecuteScalar gives Nothing, which VB treats as equal to "", so the result is False.
    ''' </summary>
    Public Function isExists(eventuuid As String) As Boolean
        If eventuuid = "" Then
            Return False
        End If

        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()

        cmd.CommandText = "select COALESCE(events_uuid,'') from events where company_id=" & welsalix3x.companyid & " and events_uuid='" & qualifySQL(eventuuid) & "'"
        Dim r As String = cmd.ExecuteScalar
        cmd.Connection.Close()
        If r <> "" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Links an event to a reference uuid through doc_event, reusing an existing link for the same
    ''' company, event and reference, or inserting one with offline 1. Returns the link's uuid
    ''' either way.
    ''' </summary>
    Public Function saveDoc_event(posuuid As String, events_uuid As String, Optional isComplete As Double = 2) As String
        Dim cmd1 As SqlCommand = db.getCmd
        cmd1.Connection.Open()

        Dim strDocEventUuid As String = Guid.NewGuid.ToString

        cmd1.CommandText = "select COALESCE(doc_event_uuid,'') from doc_event where companyid=" & welsalix3x.companyid & " and event_uuid='" & qualifySQL(events_uuid) & "' and refuuid='" & qualifySQL(posuuid) & "'"
        Dim r As String = ""
        r = cmd1.ExecuteScalar
        ' A missing row gives Nothing from ExecuteScalar, which passes this test the same as an
        ' empty string.
        If r = "" Then
            cmd1.CommandText = "INSERT INTO doc_event(doc_event_uuid,companyid,event_uuid,refuuid,offline) values ('" & strDocEventUuid & "','" & welsalix3x.companyid & "','" & qualifySQL(events_uuid) & "','" & qualifySQL(posuuid) & "',1)"
            cmd1.ExecuteNonQuery()
        Else
            ' The uuid generated above is discarded in favour of the existing link, so repeated
            ' calls return the same value.
            strDocEventUuid = r
        End If

        ' With the default value 2, the event is also marked done and offline 2. Any other value
        ' only creates or reuses the link. This update matches on events_uuid alone.
        If isComplete = 2 Then
            cmd1.CommandText = "update events set reserve_status = 'done', offline = '2' where events_uuid = '" & qualifySQL(events_uuid) & "';"
            cmd1.ExecuteNonQuery()
        End If

        cmd1.Connection.Close()

        Return strDocEventUuid
    End Function

    ''' <summary>
    ''' Every method depends on both arguments, so neither may be Nothing.
    ''' </summary>
    Public Sub New(db_ As dbComm, welsalix3x_ As WelsalixOnline)
        db = db_
        welsalix3x = welsalix3x_
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; for example,
    ''' O'Neil becomes O''Neil. Nothing is returned unchanged and concatenates as empty text.
    ''' </summary>
    Function qualifySQL(data As String) As String
        If data Is Nothing Then
            Return data
        Else
            If data.Contains("'") = True Then
                data = data.Replace("'", "''")
            End If
            Return data
        End If
    End Function

    ''' <summary>
    ''' Returns the active admins of the current company and branch, sorted by usercode, with one
    ''' extra row of empty usercode and admin_id 0 appended after the sorted rows. The user_id
    ''' argument is not used in the query.
    ''' </summary>
    Public Function getAdminDataTable(Optional user_id As Integer = 0) As DataTable
        Dim dt As New DataTable
        Dim str1 As String = "Select a.usercode, a.admin_id " _
            & "From admin a where a.company_id=" & welsalix3x.companyid & " and active = 'ACTIVE' and branch = '" & welsalix3x.currentBranchUUID & "' order by a.usercode"
        Dim adp As SqlDataAdapter = db.getAdp(str1)
        adp.Fill(dt)

        ' Values are given in the query's column order: usercode, then admin_id.
        Dim newrow() As String = {"", 0}
        dt.Rows.Add(newrow)
        Return dt
    End Function

    ''' <summary>
    ''' Returns the customer's comname only if an events_attendance row links that customer to the
    ''' event, and otherwise "". Neither query filters by company. The connection is closed on both
    ''' return paths.
    ''' </summary>
    Public Function getCustomerName(customeruuid As String, events_uuid As String) As String
        Dim cmd1 As SqlCommand = db.getCmd
        cmd1.Connection.Open()

        Dim str1 As String
        Dim dt As String
        str1 = "select customeruuid from events_attendance where customeruuid = '" & qualifySQL(customeruuid) & "' and events_uuid = '" & qualifySQL(events_uuid) & "'"
        cmd1.CommandText = str1
        dt = ""
        dt = cmd1.ExecuteScalar
        ' A missing attendance row gives Nothing, which VB treats as "", so the function skips to
        ' returning "".
        If dt <> "" Then
            str1 = "select comname from customer where customeruuid = '" & qualifySQL(customeruuid) & "'"
            cmd1.CommandText = str1
            Dim comname As String
            comname = ""
            comname = cmd1.ExecuteScalar
            cmd1.Connection.Close()
            Return comname
        End If
        cmd1.Connection.Close()
        Return ""

    End Function

    ''' <summary>
    ''' Stamps the attendance row for this customer and event with the database server's current
    ''' time. If no such row exists, nothing changes and no error is raised.
    ''' </summary>
    Public Sub customerAttend(customeruuid As String, events_uuid As String)
        Dim cmd1 As SqlCommand = db.getCmd
        cmd1.Connection.Open()

        Dim str1 As String
        str1 = "Update events_attendance set attenddate = getdate() where customeruuid = '" & qualifySQL(customeruuid) & "' and events_uuid = '" & qualifySQL(events_uuid) & "'"
        cmd1.CommandText = str1
        cmd1.ExecuteNonQuery()
        cmd1.Connection.Close()
    End Sub


End Class
