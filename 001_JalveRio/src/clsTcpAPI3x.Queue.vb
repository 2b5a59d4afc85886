Imports System.Data.SqlClient

Partial Public Class clsTcpAPI3x

    ''' <summary>
    ''' Queue requests of apiMsg, on the queue tables of the local lz database. Fields come joined
    ''' with "(^v^)"; list replies hold one record per number, "(^v^)" between records and "~~"
    ''' between fields, in the order getDataTable reads them. Returns Nothing for a command that is
    ''' not a queue request.
    ''' </summary>
    Private Function queueMsg(ByVal command As String, ByVal body As String) As String
        Dim p() As String = Split(body, "(^v^)")
        Dim fld = Function(i As Integer) As String
                      Return If(i < p.Length, Trim(p(i)), "")
                  End Function
        Select Case command
            Case proto.getQueueHist.ToString
                Return queueList(" where h.serve_done = 0 and h.serving = 0 ", True)
            Case proto.getQueueServing.ToString
                Return queueList(" where h.serve_done = 0 and h.serving = 1 ", False)
            Case proto.getQueueServeDone.ToString
                Return queueList(" where h.serve_done = 1 ", False)
            Case proto.getQueueStatus.ToString
                Return queueRows("select qstatusid, qstatus, coalesce(qstatuscolor, '') as qstatuscolor from qstatus order by qstatusid")
            Case proto.getQueueType.ToString
                Return queueRows("select qnoid, coalesce(description, '') as description, coalesce(prefix, '') as prefix from qnumber order by sort_order")
            Case proto.getQueueNext.ToString
                ' counter, queue type, the number the counter was serving: that one is done and the
                ' oldest waiting number of the type is called.
                queueExec("update qnumber_hist set serving = 0, serve_done = 1, served_done_date = getdate() where qno_hist_id = @id", "@id", Val(fld(2)))
                Dim nextId As Object = queueScalar("select min(qno_hist_id) from qnumber_hist where qnoid = @qnoid and serving = 0 and serve_done = 0", "@qnoid", Val(fld(1)))
                If nextId Is Nothing OrElse IsDBNull(nextId) Then Return ""
                Return queueCall(fld(0), nextId.ToString, fld(2))
            Case proto.getQueueSelect.ToString
                ' counter, queue type, the number being served, the number chosen.
                If fld(2) <> "" Then queueExec("update qnumber_hist set serving = 0, serve_done = 1, served_done_date = getdate() where qno_hist_id = @id", "@id", Val(fld(2)))
                Return queueCall(fld(0), fld(3), fld(2))
            Case proto.setQueueCall.ToString
                Return queueCall(fld(0), fld(1), "")
            Case proto.setQueueCustomCall.ToString
                ' counter, number as shown, number being served.
                Dim id As Object = queueScalar("select max(qno_hist_id) from qnumber_hist where qno_format = @f and serve_done = 0", "@f", fld(1))
                If id Is Nothing OrElse IsDBNull(id) Then Return ""
                Return queueCall(fld(0), id.ToString, fld(2))
            Case proto.setQueueServed.ToString
                queueExec("update qnumber_hist set serving = 0, serve_done = 1, served_done_date = getdate() where qno_hist_id = @id", "@id", Val(fld(2)))
                Return "1"
            Case proto.setQueueDiscard.ToString
                queueExec("insert into qnumber_hist_discarded (qno_hist_uuid, qnoid, qno, qno_format, prefix, customeruuid, create_date, phone, cust_name, status_change_date) " &
                          "select qno_hist_uuid, qnoid, qno, qno_format, prefix, customeruuid, create_date, phone, cust_name, getdate() from qnumber_hist where qno_hist_id = @id", "@id", Val(fld(2)))
                queueExec("delete from qnumber_hist where qno_hist_id = @id", "@id", Val(fld(2)))
                Return "1"
            Case proto.setQueueEmpty.ToString
                ' counter and queue type: the counter stops showing a number.
                queueExec("update qnumber_hist set serving = 0 where serving = 1 and serve_by_counter = @counter", "@counter", Val(fld(0)))
                Return "1"
            Case proto.setQueueAllServed.ToString
                queueExec("update qnumber_hist set serving = 0, serve_done = 1, served_done_date = getdate() where serve_done = 0 and (@qnoid = 0 or qnoid = @qnoid)", "@qnoid", Val(fld(1)))
                Return "1"
            Case proto.setQueueRestartNumbering.ToString
                queueExec("update qnumber set currentno = coalesce(startno, 1) - 1, currentno_format = '', servingno = 0, servingno_format = '' where qnoid = @qnoid", "@qnoid", Val(fld(1)))
                Return "1"
            Case proto.setQueueSMS.ToString
                ' uuid, phone, message.
                Dim q As New clsQueue
                Return If(q.sendSMS(fld(1), fld(2)), "").ToString
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Puts a number on a counter and replies "qno~~qno_format~~qno_hist_id~~qno_hist_uuid~~
    ''' previous qno_hist_uuid~~qnouuid". Its queue type shows it as the number being served.
    ''' </summary>
    Private Function queueCall(ByVal counterno As String, ByVal histId As String, ByVal prevHistId As String) As String
        Dim cmd As SqlCommand = DB.getlzcmd
        cmd.Parameters.AddWithValue("@id", CInt(Val(histId)))
        cmd.Parameters.AddWithValue("@counter", CInt(Val(counterno)))
        cmd.Parameters.AddWithValue("@prev", CInt(Val(prevHistId)))
        cmd.Connection.Open()
        cmd.CommandText = "update qnumber_hist set serving = 1, display = 0, served_date = getdate(), serve_by_counter = @counter where qno_hist_id = @id"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "update qnumber set servingno = (select qno from qnumber_hist where qno_hist_id = @id), servingno_format = (select qno_format from qnumber_hist where qno_hist_id = @id), " &
            "serving_datetime = getdate() where qnoid = (select qnoid from qnumber_hist where qno_hist_id = @id)"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "select h.qno, coalesce(h.qno_format, '') as qno_format, h.qno_hist_id, coalesce(h.qno_hist_uuid, '') as qno_hist_uuid, " &
            "coalesce((select qno_hist_uuid from qnumber_hist where qno_hist_id = @prev), '') as prev_uuid, coalesce(h.qnouuid, '') as qnouuid from qnumber_hist h where h.qno_hist_id = @id"
        Dim r As SqlDataReader = cmd.ExecuteReader
        Dim reply As String = ""
        If r.Read Then
            reply = r("qno").ToString & "~~" & r("qno_format").ToString & "~~" & r("qno_hist_id").ToString & "~~" & r("qno_hist_uuid").ToString & "~~" & r("prev_uuid").ToString & "~~" & r("qnouuid").ToString
        End If
        r.Close()
        cmd.Connection.Close()
        Return reply
    End Function

    ''' <summary>
    ''' Numbers of the queue history: the full waiting record (20 fields) or the short served one.
    ''' </summary>
    Private Function queueList(ByVal whereQ As String, ByVal fullRecord As Boolean) As String
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = DB.getlzadp()
        adp.SelectCommand.CommandText = "select h.*, coalesce(q.description, '') as qdesc, coalesce(s.qstatuscolor, '') as qstatuscolor from qnumber_hist h " &
            "left join qnumber q on q.qnoid = h.qnoid left join qstatus s on s.qstatusid = h.statusid" & whereQ & "order by h.create_date"
        adp.Fill(dt)
        Dim records As New List(Of String)
        Dim d = Function(v As Object) As String
                    Return If(IsDBNull(v), "", CDate(v).ToString("MMM d yyyy h:mmtt", Globalization.CultureInfo.InvariantCulture))
                End Function
        For Each r As DataRow In dt.Rows
            Dim rec As String = r("qno_format").ToString & "~~" & r("qdesc").ToString & "~~" & d(r("create_date")) & "~~" & r("qno_hist_id").ToString & "~~" &
                r("transuuid").ToString & "~~" & r("status").ToString & "~~" & r("qstatuscolor").ToString & "~~" & r("qnoid").ToString & "~~"
            If fullRecord Then
                rec &= r("serve_by_counter").ToString & "~~" & r("qno").ToString & "~~" & r("phone").ToString & "~~" & r("cust_name").ToString & "~~" &
                    r("cust_email").ToString & "~~" & d(r("appointment_date")) & "~~" & r("remark").ToString & "~~" & r("qnouuid").ToString & "~~" &
                    r("qno_hist_uuid").ToString & "~~" & d(r("online_create_date")) & "~~" & r("source").ToString & "~~" & d(r("possible_serve_date"))
            Else
                rec &= r("qno").ToString
            End If
            records.Add(rec)
        Next
        Return String.Join("(^v^)", records)
    End Function

    Private Function queueRows(ByVal sql As String) As String
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = DB.getlzadp()
        adp.SelectCommand.CommandText = sql
        adp.Fill(dt)
        Dim records As New List(Of String)
        For Each r As DataRow In dt.Rows
            records.Add(String.Join("~~", r.ItemArray.Select(Function(v) v.ToString)))
        Next
        Return String.Join("(^v^)", records)
    End Function

    Private Sub queueExec(ByVal sql As String, ByVal paramName As String, ByVal value As Object)
        Dim cmd As SqlCommand = DB.getlzcmd
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue(paramName, value)
        cmd.Connection.Open()
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    Private Function queueScalar(ByVal sql As String, ByVal paramName As String, ByVal value As Object) As Object
        Dim cmd As SqlCommand = DB.getlzcmd
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue(paramName, value)
        cmd.Connection.Open()
        Dim result As Object = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return result
    End Function

End Class
