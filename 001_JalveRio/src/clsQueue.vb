' Issues queue ticket numbers and reads them back from the SQL Server tables qnumber (per-category
' counters and settings) and qnumber_hist (one row per issued ticket); it also mirrors that data
' to a remote web API and queues SMS messages. insertQ_receiptuuid advances a category counter and
' records the ticket. getQcall, loadQhist and cal_average_serve_time read the history back.
' onlineRequestDeltaTime and updateOnlineReqTime read and stamp one timestamp in qsett, so callers
' can measure the time since the last online request. pushToCloud, upload_qnumber and
' delete_qnumber post form-encoded bodies to PHP endpoints under varWELSALIXLink, and both sendSMS
' overloads record a campaign and then send it on a background thread.
Imports System.Text
Imports ixlavel

Public Class clsQueue

    ' --------------------------------------------------------------
    ' ---------- QUEUE SPECIFIC PROPERTIES -------------
    Public qno_hist_id As Integer
    Public qnoid As Integer
    Public qno As Integer
    Public qno_format As String
    Public prefix As String
    Public customeruuid As String
    Public description As String
    Public create_date As Date
    Public served_date As Date
    Public next_serve_no As String
    Public transuuid As String
    Public serve_by_adminid As Integer
    Public serve_by_counter As Integer
    Public served_by As String
    ''' <summary>
    ''' Integer flags: getQcall selects rows with serving = 1, and cal_average_serve_time selects
    ''' rows with serve_done = 1.
    ''' </summary>
    Public serve_done As Integer
    Public serving As Integer
    ' ---------- END OF QUEUE SPECIFIC PROPERTIES -------------

    Function insertQ_receiptuuid(ByVal receiptuuid As String, ByVal receiptno As String, ByVal qnoid As Integer) As String

        ' Issues the next number for category qnoid: it reads the counter row, works out the base
        ' value, increments it, writes it back to qnumber and adds a qnumber_hist row carrying
        ' receiptno as the formatted number and receiptuuid as transuuid. It returns the new raw
        ' number as text. One command and connection serve every statement, so the reader has to
        ' be closed before the UPDATE and INSERT run on it.
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()

        Dim layout As String
        Dim reset_everyday As String

        Dim prefix As String

        ' The COALESCE defaults keep the casts below off DBNull: blank prefix and layout, format
        ' '0000', zero counters and a reset flag of 0.
        Dim sql As String = "SELECT qnoid, sort_order,  COALESCE(prefix,'') as prefix, startno,  COALESCE(format,'0000') as format,  COALESCE(layout,'') as layout, companyid, btntext, COALESCE(currentno,0) as currentno, currentno_format, COALESCE(servingno,0) as servingno, servingno_format, serving_datetime, COALESCE(font_size,20) as font_size, coalesce(reset_everyday, 0) as reset_everyday FROM qnumber where qnoid = " & qnoid
        cmd.CommandText = sql
        Dim drq As SqlClient.SqlDataReader = cmd.ExecuteReader
        drq.Read()

        prefix = drq("prefix")

        Dim currentno As Integer = drq("currentno")
        Dim format As String = drq("format")
        Dim servingno As Integer = drq("servingno")
        layout = drq("layout")
        Dim cstartno As String = drq("startno")
        reset_everyday = drq("reset_everyday").ToString
        drq.Close()

        ' A zero counter means nothing has been issued yet, so the base is set one below startno
        ' and the increment yields startno itself; startno 100 gives base 99 and ticket 100. A
        ' startno of 0 keeps the base at 0, so the first ticket is 1.
        If currentno = 0 Then
            If Val(cstartno) = 0 Then
                currentno = Val(cstartno)
            Else
                currentno = Val(cstartno) - 1
            End If
        End If

        ' With daily reset on, the counter restarts when qnumber_hist has no row inside the
        ' current business-day window. The window query does not filter by qnoid, so a ticket of
        ' any category inside the window keeps the counter running.
        If reset_everyday = "1" Then
            Dim whereClause As String = ""
            Dim sdate As String = ""
            Dim edate As String = ""
            Dim sd_today As Date = Date.Today

            ' With a forced day start, the window ends at the next day-start time and begins
            ' varDayStartDuration hours earlier. The hour is first put into 24-hour form: 3 PM
            ' becomes 15, and 12 PM stays 12.
            If WELSALIXAdmin3x.varForceDayStart = True Then
                Dim StartAdj As String = WELSALIXAdmin3x.varDayStartHour.ToString("00")
                Dim StartMin As String = WELSALIXAdmin3x.varDayStartMin.ToString("00")
                If WELSALIXAdmin3x.varDayStartAMPM = "PM" And StartAdj <> "12" Then
                    StartAdj = Val(StartAdj) + 12
                End If
                ' Once the current time is past today's start time, the window end moves to
                ' tomorrow. Example: start 08:00, duration 24, now 10:30 on the 5th gives 08:00 on
                ' the 5th to 08:00 on the 6th; at 07:00 the window would be 08:00 on the 4th to
                ' 08:00 on the 5th.
                If Date.Now.Hour > StartAdj Or (Date.Now.Hour = StartAdj And Date.Now.Minute > StartMin) Then
                    Dim newTime As New TimeSpan(24, 0, 0)
                    sd_today = sd_today.Add(newTime)
                End If

                Dim newTime2 As New TimeSpan(StartAdj, StartMin, 0)
                Dim tmj As Date
                tmj = sd_today.Add(newTime2)
                Dim newTime3 As New TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)

                sd_today = tmj.Subtract(newTime3)
                sdate = sd_today.ToString("yyyy-MM-dd HH:mm:00")
                edate = tmj.ToString("yyyy-MM-dd HH:mm:00")

            Else
                ' Without a forced start, the window is the whole calendar day, to the second.
                sdate = sd_today.ToString("yyyy-MM-dd") & " 00:00:00"
                edate = sd_today.ToString("yyyy-MM-dd") & " 23:59:59"
            End If

            whereClause = " where create_date >= '" & sdate & "' and create_date <= '" & edate & "' "

            Dim sql4 As String = "select top(1) qno from qnumber_hist " & whereClause
            sql4 = t_my_select(sql4)
            Dim cmd4 As SqlClient.SqlDataAdapter = DB.getlzadp()
            cmd4.SelectCommand.CommandText = sql4
            Dim dt4 As New DataTable
            cmd4.Fill(dt4)

            ' An empty window resets the base to one below startno, so the increment lands on
            ' startno; here a startno of 0 gives ticket 0, unlike the first-ticket case above.
            If dt4.Rows.Count = 0 Then
                currentno = Val(cstartno) - 1
            End If
        End If

        currentno = currentno + 1
        ' Single quotes are doubled so the text can sit inside SQL string literals; a Nothing
        ' receiptno becomes an empty string.
        Dim receiptno1 As String = If(receiptno, "").Replace("'", "''")

        ' The counter row stores both the new raw number and the caller-supplied formatted text,
        ' so the next call continues from this value.
        Dim sql1 As String = "UPDATE qnumber set currentno = '" & currentno & "', currentno_format = '" & receiptno1 & "' where qnoid = " & qnoid
        cmd.CommandText = sql1
        cmd.ExecuteNonQuery()

        Dim sql2 As String = "insert into qnumber_hist (qnoid, qno, qno_format, prefix, transuuid, companyid) values ('" & qnoid & "','" & currentno & "','" & receiptno1 & "','" & prefix.Replace("'", "''") & "','" & If(receiptuuid, "").Replace("'", "''") & "','" & WELSALIX3x.companyid & "')"
        cmd.CommandText = sql2
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
        Return currentno.ToString
    End Function

    ''' <summary>
    ''' Looks up history rows marked serving at the given counter. The loop overwrites the same
    ''' object on every row, so the result holds the last row read; with no match it is a fresh
    ''' clsQueue with empty fields.
    ''' </summary>
    Public Function getQcall(ByVal counterno As String) As clsQueue
        Dim sql As String = "SELECT h.qno_hist_id, h.qnoid, h.qno, h.qno_format, h.prefix, h.customeruuid, q.description, convert(nvarchar(50), h.create_date, 100) as create_date, h.served_date, h.next_serve_no, h.transuuid, h.serve_by_adminid, h.serve_by_counter, h.companyid, h.served_by, h.serve_done, h.serving FROM qnumber_hist h left join qnumber q on q.qnoid = h.qnoid where serving = 1 and serve_by_counter ='" & If(counterno, "").Replace("'", "''") & "' order by create_date"
        sql = t_my_select(sql)

        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()
        cmd.CommandText = sql
        Dim dr = cmd.ExecuteReader
        Dim q As New clsQueue
        Dim qnono As Integer
        Dim currentuno As String
        Dim qno_hist_id As String

        While dr.Read
            qnono = dr("qno")
            currentuno = dr("qno_format")
            qno_hist_id = dr("qno_hist_id").ToString
            q.qno_format = currentuno
            q.qno_hist_id = qno_hist_id

        End While
        dr.Close()
        cmd.Connection.Close()

        Return q
    End Function

    ''' <summary>
    ''' Flattens a row into 'column|value' pairs joined by ';' in the table's column order; columns
    ''' qno and prefix holding 5 and A give 'qno|5;prefix|A'. A table with no columns returns an
    ''' empty string.
    ''' </summary>
    Public Function rowtoString(ByVal dt As DataTable, ByVal rw As DataRow)
        Dim col As DataColumn
        Dim cval As String = ""
        For Each col In dt.Columns
            If cval = "" Then
                cval = col.ColumnName.ToString & "|" & rw(col.ColumnName.ToString)
            Else
                cval = cval & ";" & col.ColumnName.ToString & "|" & rw(col.ColumnName.ToString)
            End If
        Next
        Return cval

    End Function

    ''' <summary>
    ''' whereQ is inserted as written between the join and ORDER BY, so it must be empty or begin
    ''' with 'where'. description comes from the matching qnumber category and is null when none
    ''' matches, because of the left join.
    ''' </summary>
    Public Function loadQhist(ByVal whereQ As String) As DataTable
        Dim sql As String = "SELECT h.qno_hist_id, h.qnoid, h.qno, h.qno_format, h.prefix, h.customeruuid, q.description, convert(nvarchar(50), h.create_date, 100) as create_date, h.served_date, h.next_serve_no, h.transuuid, h.serve_by_adminid, h.serve_by_counter, h.companyid, h.served_by, h.serve_done, h.serving FROM qnumber_hist h left join qnumber q on q.qnoid = h.qnoid " & whereQ & " order by create_date"
        sql = t_my_select(sql)
        Dim dttable As New DataTable
        Dim cmd As SqlClient.SqlDataAdapter = DB.getlzadp()
        cmd.SelectCommand.CommandText = sql
        cmd.Fill(dttable)
        Return dttable
    End Function

    ''' <summary>
    ''' Posts one ticket to insert_que_record when the queue_online module reads 1. It returns the
    ''' server reply after String_func.Strip and trimming, or an empty string when the module is
    ''' off. Only desc is URL-encoded; the other values enter the body as they are, the estimate is
    ''' sent as yyyy-MM-dd HH:mm:ss, and serve_time is sent blank.
    ''' </summary>
    Public Function pushToCloud(ByVal qnoHistuuid As String, ByVal currentNoFormat As String, ByVal qnoid As Integer, ByVal phoneNo As String, ByVal desc As String, ByVal qnouuid As String, ByVal estimsted As Date) As String
        If SN3x.getModule("queue_online") = 1 Then
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(WELSALIXAdmin3x.varWELSALIXLink & "API/insert_que_record.php")
            ' Set the ContentType property of the WebRequest.
            request.ContentType = "application/x-www-form-urlencoded"
            ' Set the Method property of the request to POST
            request.Method = "POST"

            Dim postData As String = "key=" & WELSALIXAdmin3x.varAPIKey & "&branchid=" & WELSALIXAdmin3x.getBranchID & "&que_category_id=" & qnoid & "&que_description=" & System.Web.HttpUtility.UrlEncode(desc) & "&que_serving=0" & "&que_detail_uuid=" & qnoHistuuid & "&que_number=" & currentNoFormat & "&que_est_time=" & estimsted.ToString("yyyy-MM-dd HH:mm:ss") & "&serve_time=" & "&phone=" & phoneNo & "&que_category_uuid=" & qnouuid
            ' The body is ASCII-encoded, and ContentLength is set from the byte count before the
            ' request stream is obtained, because the request rejects a length set after that
            ' point.
            Dim byteArray() As Byte = Encoding.ASCII.GetBytes(postData)
            Dim dataStream As IO.Stream = Nothing
            request.ContentLength = byteArray.Length
            dataStream = request.GetRequestStream()
            dataStream.Write(byteArray, 0, byteArray.Length)
            Dim response As System.Net.WebResponse = request.GetResponse()
            ' Get the stream containing content returned by the server.
            Dim reader As New IO.StreamReader(response.GetResponseStream())
            Dim str As New String_func()
            Dim data As String = str.Strip(reader.ReadToEnd().Trim).Trim
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Return data
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Averages served_delta_time over one category's served rows (matched by qnouuid) whose
    ''' served_date lies strictly between the two bounds. The values are copied into an ArrayList
    ''' and converted to an Integer array for Statistic.Mean. If that conversion or the mean throws,
    ''' for example when the column is not stored as Int32, the result is 0, and a negative mean is
    ''' clamped to 0.
    ''' </summary>
    Public Function cal_average_serve_time(ByVal date_fr As Date, ByVal date_to As Date, ByVal qnouuid As String) As Double
        Dim qlist As New ArrayList
        Dim sfr As String = date_fr.ToString("yyyy-MM-dd HH:mm:ss")
        Dim sto As String = date_to.ToString("yyyy-MM-dd HH:mm:ss")

        Dim sql As String = "select * from qnumber_hist where qnouuid='" & If(qnouuid, "").Replace("'", "''") & "' and serve_done=1 and served_date>'" & sfr & "' and served_date<'" & sto & "' and served_delta_time is not null"
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd()
        cmd.Connection.Open()
        cmd.CommandText = sql
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
        Dim dt_queue As New DataTable
        dt_queue.Load(dr)
        cmd.Connection.Close()

        Dim i As Integer
        Dim drq As DataRow

        For i = 0 To dt_queue.Rows.Count - 1
            drq = dt_queue.Rows(i)
            qlist.Add(drq("served_delta_time"))
        Next

        Dim stats As Statistic = New Statistic()
        Dim mean As Double = 0
        If qlist IsNot Nothing Then
            Dim tse As Integer = 0
            Try
                ' ToArray with the Integer type throws unless every element is an Int32, which
                ' sends control to the Catch.
                Dim arr As Integer() = CType(qlist.ToArray(tse.GetType), Integer())
                mean = stats.Mean(arr)
            Catch ex As Exception
                mean = 0
            End Try
        End If

        If mean < 0 Then mean = 0

        Return mean
    End Function

    ''' <summary>
    ''' Returns the minutes since prev_online_req in qsett. It returns -1 when there is no row, when
    ''' the value is null (coalesced to 2000-1-1), or when its year is 2020 or earlier; with no row,
    ''' dt_req_time keeps year 1. DateDiff counts minute boundaries crossed, so 10:00:59 to 10:01:00
    ''' counts as 1.
    ''' </summary>
    Public Function onlineRequestDeltaTime() As Integer
        Dim dt_req_time As Date
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()

        Dim sql As String = "select coalesce(prev_online_req, '2000-1-1') as prev_online_req from qsett"
        cmd.CommandText = sql
        Dim drq As SqlClient.SqlDataReader = cmd.ExecuteReader
        If drq.Read Then
            dt_req_time = drq("prev_online_req")
            drq.Close()
        End If

        Dim current_time As Date = Now
        Dim deltaMin As Integer = -1
        If dt_req_time.Year > 2020 Then
            deltaMin = DateDiff(DateInterval.Minute, dt_req_time, current_time)
        End If

        cmd.Connection.Close()
        Return deltaMin
    End Function

    ''' <summary>
    ''' Stamps prev_online_req in every qsett row with the database server's getdate().
    ''' onlineRequestDeltaTime later measures that stamp against the local clock.
    ''' </summary>
    Public Function updateOnlineReqTime()
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()

        Dim sql As String = "update qsett set prev_online_req=getdate()"
        sql = t_my_select(sql)
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Counts all rows in qnumber_hist_online and returns 0 if the reader yields no row.
    ''' </summary>
    Public Function onlineQueueCount()
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()

        Dim sql As String = "select count(*) as online_cnt from qnumber_hist_online"
        sql = t_my_select(sql)
        cmd.CommandText = sql
        Dim drq As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim qcount As Integer = 0
        If drq.Read Then
            qcount = drq("online_cnt")
        End If

        cmd.Connection.Close()
        Return qcount
    End Function

    ''' <summary>
    ''' Queues one SMS: it builds an Isms helper from the shared settings, records a campaign and
    ''' one detail row for the number, then starts a background send and returns True without
    ''' waiting. It returns Nothing when the SMS username is blank or phoneno is empty or Nothing.
    ''' </summary>
    Public Function sendSMS(ByVal phoneno As String, ByVal sms_msg As String)
        If WELSALIXAdmin3x.variSMSusername = "" Or WELSALIXAdmin3x.variSMSusername = "" Then
        Else
            Dim zis As New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)
            Dim sms_type As String = "1"
            Dim dt As String = DateAndTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
            Dim msg_content As String = sms_msg

            Dim sms_sender As String = "isms.com.my"
            Dim sender_id As String = ""
            Dim sch_password As String = ""
            Dim enable_schedule As Boolean = False
            Dim sch_datetime As Date = DateAndTime.Now
            Dim group_id As Integer = 1
            Dim group_name As String = ""
            Dim phone_no_str As String = ""
            Dim phone_no As String = phoneno
            If phone_no = "" Then
                Return Nothing
            Else
                ' Numbers that start with 0 or + get '+6' put in front, and other numbers pass
                ' unchanged; 0123456789 becomes +60123456789.
                If Not phone_no.StartsWith("0") And Not phone_no.StartsWith("+") Then
                Else
                    phone_no = "+6" & phone_no
                End If
            End If

            ' Builds the comma-joined list form that the batch overload also builds; here it
            ' always holds a single number.
            If phone_no_str = "" Then
                phone_no_str = phone_no
            Else
                phone_no_str = phone_no_str & "," & phone_no
            End If
            Dim campaignid As String = zis.insertCampaign(dt, phone_no_str, msg_content, sms_type, sms_sender, sender_id, sch_password, enable_schedule, sch_datetime, group_id, group_name)

            Dim pno_arr As Array = zis.phone_no_to_arr(phone_no_str)
            For Each ph As String In pno_arr
                Dim msg As String = msg_content
                Dim msg_param As String = ""
                Dim is_unicode As Boolean = False
                Dim msg_dt As Date = DateAndTime.Now
                zis.insertCampaignDtl(campaignid, ph, msg, "", sms_type, 0, "", msg_param, is_unicode, msg_dt)
            Next

            ' Sending runs on its own thread so the caller does not block on the network; the
            ' lambda captures zis and campaignid, which stay alive until the send finishes.
            Dim sms_thread As New Threading.Thread(Sub()
                                                       zis.sendProcessedSMS(campaignid, "", 1)
                                                   End Sub)
            sms_thread.Start()
            Return True
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Batch form: each item of rw_arr must be a DataRow with a phone column. Rows with a blank
    ''' phone are skipped, and the rest are joined with commas into one campaign. The same fixed
    ''' message text is stored for every number.
    ''' </summary>
    Public Function sendSMS(ByVal rw_arr As ArrayList)
        If WELSALIXAdmin3x.variSMSusername = "" Or WELSALIXAdmin3x.variSMSusername = "" Then
        Else
            Dim zis As New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)

            Dim sms_type As String = "1"
            Dim phone_no_str As String = ""
            Dim dt As String = DateAndTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
            Dim msg_content As String = "Your number YYYY will be called soon, now is serving XXXX, estimated serve time ZZZ"
            Dim sms_sender As String = "isms.com.my"
            Dim sender_id As String = ""
            Dim sch_password As String = ""
            Dim enable_schedule As Boolean = False
            Dim sch_datetime As Date = DateAndTime.Now
            Dim group_id As Integer = 1
            Dim group_name As String = ""

            Dim dr As DataRow
            Dim phone_no As String
            For i As Integer = 0 To rw_arr.Count - 1
                dr = rw_arr(i)
                phone_no = dr("phone").ToString
                If phone_no = "" Then
                    ' The jump to the label just before Next works as Continue For, so a blank
                    ' phone adds nothing to the list.
                    GoTo nextx
                Else
                    If Not phone_no.StartsWith("0") And Not phone_no.StartsWith("+") Then
                    Else
                        phone_no = "+6" & phone_no
                    End If
                End If

                If phone_no_str = "" Then
                    phone_no_str = phone_no
                Else
                    phone_no_str = phone_no_str & "," & phone_no
                End If
nextx:
            Next
            Dim campaignid As String = zis.insertCampaign(dt, phone_no_str, msg_content, sms_type, sms_sender, sender_id, sch_password, enable_schedule, sch_datetime, group_id, group_name)

            Dim pno_arr As Array = zis.phone_no_to_arr(phone_no_str)
            For Each ph As String In pno_arr
                Dim msg As String = msg_content
                Dim msg_param As String = ""
                Dim is_unicode As Boolean = False
                Dim msg_dt As Date = DateAndTime.Now
                zis.insertCampaignDtl(campaignid, ph, msg, "", sms_type, 0, "", msg_param, is_unicode, msg_dt)
            Next

            Dim sms_thread As New Threading.Thread(Sub()
                                                       zis.sendProcessedSMS(campaignid, "", 1)
                                                   End Sub)
            sms_thread.Start()
            Return True
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Pushes each qnumber row to the set_qnumber endpoint, one POST per row. The reader holds the
    ''' connection for the whole loop, and only web requests run inside it.
    ''' </summary>
    Public Function upload_qnumber()
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()
        Dim sql As String = "Update qnumber set currentno = startno"
        cmd.CommandText = sql

        Dim bmouri As New Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/set_qnumber.php")

        cmd.CommandText = "select * from qnumber"
        Dim dr = cmd.ExecuteReader
        Dim mbrcount As Integer
        mbrcount = 1
        While dr.Read
            mbrcount = mbrcount + 1
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(bmouri)
            ' Set the ContentType property of the WebRequest.
            request.ContentType = "application/x-www-form-urlencoded"
            ' Set the Method property of the request to POST
            request.Method = "POST"

            Dim cdt As String
            Try
                Dim dtime As Date
                ' TryParse leaves dtime at its default when parsing fails, so an unparsable
                ' datecreation gives 0001-01-01 00:00:00 instead of reaching the Catch.
                Date.TryParse(dr("datecreation").ToString, dtime)
                cdt = dtime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                cdt = ""
            End Try

            Dim show_qno As Integer = 0
            ' The hide column is sent as 1 when it reads true and as 0 otherwise.
            If dr("hide").ToString.ToLower = "true" Then
                show_qno = 1
            End If

            ' Column values are concatenated without URL encoding; a null column becomes an empty
            ' value through ToString.
            Dim postData As String = "key=" & WELSALIXAdmin3x.varAPIKey & "&qnoid=" & dr("qnoid").ToString & "&qnouuid=" & dr("qnouuid").ToString & "&description=" & dr("description").ToString & "&sort_order=" & dr("sort_order").ToString & "&prefix=" & dr("prefix").ToString & "&startno=" & dr("startno").ToString & "&format=" & dr("format").ToString & "&layout=" & dr("layout").ToString & "&companyid=" & dr("companyid").ToString & "&btntext=" & dr("btntext").ToString & "&currentno=" & dr("currentno").ToString & "&currentno_format=" & dr("currentno_format").ToString & "&servingno=" & dr("servingno").ToString & "&servingno_format=" & dr("servingno_format").ToString & "&serving_datetime=" & dr("serving_datetime").ToString & "&font_size=" & dr("font_size").ToString & "&reset_everyday=" & dr("reset_everyday").ToString & "&send_number=" & dr("send_number").ToString & "&collect_phone=" & dr("collect_phone").ToString & "&send_sms=" & dr("send_sms").ToString & "&estimate_serve_time=" & dr("estimate_serve_time").ToString & "&print_copy=" & dr("print_copy").ToString & "&hide=" & show_qno.ToString
            Dim byteArray() As Byte = Encoding.ASCII.GetBytes(postData)
            Dim dataStream As IO.Stream = Nothing
            Try
                request.ContentLength = byteArray.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)
                Dim response As System.Net.WebResponse = request.GetResponse()
                ' Get the stream containing content returned by the server.
                Dim reader As New IO.StreamReader(response.GetResponseStream())
                Dim str As New String_func()
                Dim data As String = str.Strip(reader.ReadToEnd().Trim).Trim

            Catch ex As Exception
                ' Any failure while sending or reading the reply skips to closing the stream and
                ' moving on to the next row; the reply text is not used.
                GoTo NextSt
            End Try
NextSt:
            Try
                ' dataStream stays Nothing when the request stream was never obtained; the
                ' exception from Close is then shown to the user with MsgBox.
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        dr.Close()
        cmd.Connection.Close()
    End Function

    Public Function delete_qnumber()
        ' Sends a single POST to set_qnumber with qnouuid set to the literal 'delete'. Request
        ' failures are swallowed and the reply is discarded.
        Dim bmouri As New Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/set_qnumber.php")

        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(bmouri)
        ' Set the ContentType property of the WebRequest.
        request.ContentType = "application/x-www-form-urlencoded"
        ' Set the Method property of the request to POST
        request.Method = "POST"

        Dim postData As String = "key=" & WELSALIXAdmin3x.varAPIKey & "&qnouuid=" & "delete"
        Dim byteArray() As Byte = Encoding.ASCII.GetBytes(postData)
        Dim dataStream As IO.Stream = Nothing
        Try
            request.ContentLength = byteArray.Length
            dataStream = request.GetRequestStream()
            dataStream.Write(byteArray, 0, byteArray.Length)
            Dim response As System.Net.WebResponse = request.GetResponse()
            ' Get the stream containing content returned by the server.
            Dim reader As New IO.StreamReader(response.GetResponseStream())
            Dim str As New String_func()
            Dim data As String = str.Strip(reader.ReadToEnd().Trim).Trim

        Catch ex As Exception

        End Try

        Try
            ' As in upload_qnumber, a stream that was never opened makes Close throw, and the
            ' message box reports it.
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function
End Class
