''' <summary>
''' Handles one remote-control request, given as a query-string-style text, and returns a short
''' reply. apiMsg splits the text into key/value pairs, checks username and pwd through
''' WELSALIX3x.validateUser, then branches on the proto value. For clickbutton it loads the qnumber
''' buttons in sort_order, picks one by position or caption and fires frmQnum.btn_virtual_Click,
''' replying "0". For customnumber it reads the qsett settings, finds the button by caption, records
''' the caller's queue number in qnumber_hist and can print a ticket from the button's layout file,
''' replying "HTTP/1.1 200 OK". A parse or login failure returns an empty string.
''' </summary>
Public Class clsAPI

    Private version As String
    ''' <summary>
    ''' Members are compared through ToString with the proto value, so the request must spell them
    ''' exactly, with the same case.
    ''' </summary>
    Private Enum proto
        clickbutton
        customnumber
        print_no
    End Enum

    Sub New()
        version = "1"
    End Sub

    'Remote Control API for Customer Number

    Function apiMsg(ByVal msg As String) As String
        Dim param() As String
        Dim data() As String

        Dim proto As String = ""
        Dim result As String = ""

        Dim dict As New Generic.Dictionary(Of String, String)
        Try
            ' "proto=clickbutton&button_text=c1&username=u&pwd=p" gives four entries. An item with
            ' no "=" makes data(1) throw and a repeated key makes Add throw; both are caught, and
            ' an empty string is returned. Text after a second "=" in one item is dropped, and no
            ' URL decoding is done.
            param = Split(msg, "&")
            For Each item In param
                data = Split(item, "=")
                dict.Add(data(0), data(1))
            Next

            ' A missing username or pwd key throws KeyNotFoundException, which is also caught and
            ' returns an empty string.
            If WELSALIX3x.validateUser(dict("username").ToString, dict("pwd").ToString, WELSALIX3x.locname) = False Then
                Return ""
            End If


        Catch ex As Exception
            Return ""
        End Try


        ' This lookup sits outside the Try, so a request without a proto key throws to the caller.
        proto = dict("proto")
        Select Case proto
            Case clsAPI.proto.clickbutton.ToString
                'proto=clickbutton&button_text=c1
                ' handle button (virtual click)
                Dim sql As String

                ' Rows are ordered by sort_order so that a row index matches the on-screen button
                ' position that button_no refers to.
                sql = "SELECT qnoid, sort_order, " & _
                    " COALESCE(prefix,'') as prefix, startno, " & _
                    " COALESCE(format,'0000') as format, " & _
                    " COALESCE(layout,'') as layout, companyid, btntext, " & _
                    " COALESCE(currentno,0) as currentno, currentno_format, COALESCE(servingno,0) as servingno, servingno_format, serving_datetime, " & _
                    " COALESCE(font_size,20) as font_size " & _
                    "FROM qnumber order by sort_order"
                Dim tbl As DataTable = New DataTable
                With DB.getlzcmd
                    .Connection.Open()
                    .CommandText = sql
                    Dim dR As SqlClient.SqlDataReader
                    dR = .ExecuteReader
                    tbl.Load(dR)
                    dR.Close()

                    Dim btn_no As Integer = -1
                    Dim btn_text As String = ""
                    Dim qid As Integer
                    If dict.ContainsKey("button_no") Then
                        ' button_no is 1-based: button_no=3 gives index 2, the third row.
                        ' Non-numeric text gives Val 0 and so -1, which falls through to the
                        ' button_text check.
                        btn_no = Val(dict("button_no").ToString) - 1
                    End If
                    If dict.ContainsKey("button_text") Then
                        btn_text = dict("button_text").ToString
                    End If

                    ' A valid button_no takes precedence; button_text is used only when no
                    ' position was given.
                    If btn_no >= 0 Then
                        If Not tbl.Rows(btn_no) Is Nothing Then
                            qid = Val(tbl.Rows(btn_no)("qnoid").ToString)
                            frmQnum.btn_virtual_Click(qid, True)
                        End If
                    ElseIf btn_text <> "" Then
                        ' The first row whose btntext matches exactly, case included, is clicked,
                        ' and the loop stops there.
                        For Each dRow As DataRow In tbl.Rows
                            If dRow("btntext").ToString = btn_text Then
                                qid = Val(dRow("qnoid").ToString)
                                frmQnum.btn_virtual_Click(qid, True)
                                Exit For
                            End If
                        Next
                    End If


                    ' "0" is returned whether or not any button matched.
                    result = "0"
                End With

            Case clsAPI.proto.customnumber.ToString
                ' proto=customnumber&button_text=c1&queue_no=001&phone=123123123
                Dim qser_ip As String
                Dim pc_ip As Boolean
                Dim sPort As Integer

                Dim sql As String
                With DB.getlzcmd
                    ' Check IP Host 
                    .Connection.Open()
                    ' Only the first qsett row is read. If there is none, pc_ip, qser_ip and sPort
                    ' keep their defaults (False, Nothing, 0), which are then passed on to the
                    ' report.
                    sql = "SELECT qnosettid, background, maxwindow, COALESCE(refreshrate,4000) as refreshrate, COALESCE(counterno,1) as counterno, selected_qnoid, COALESCE(qnoip,'') as qnoip, COALESCE(qnoport,18100) as qnoport, COALESCE(ipclient,0) as ipclient, qbmo_online " & _
                        "FROM qsett"
                    .CommandText = sql
                    Dim dR As SqlClient.SqlDataReader
                    Dim blnqpad_online As Boolean
                    dR = .ExecuteReader
                    If dR.Read Then
                        pc_ip = If(dR("ipclient") = 0, False, True)
                        qser_ip = dR("qnoip").ToString
                        sPort = dR("qnoport")

                        If Val(dR("qbmo_online").ToString) = 1 Then
                            blnqpad_online = True
                        Else
                            blnqpad_online = False
                        End If

                    End If
                    dR.Close()

                    '' Get the button_no
                    Dim qid As Integer = -1
                    Dim btn_text As String
                    sql = "SELECT qnoid, sort_order, " & _
                        " COALESCE(prefix,'') as prefix, startno, " & _
                        " COALESCE(format,'0000') as format, " & _
                        " COALESCE(layout,'') as layout, companyid, btntext, " & _
                        " COALESCE(currentno,0) as currentno, currentno_format, COALESCE(servingno,0) as servingno, servingno_format, serving_datetime, " & _
                        " COALESCE(font_size,20) as font_size " & _
                        "FROM qnumber order by sort_order"
                    Dim tbl As DataTable = New DataTable
                    .CommandText = sql
                    dR = .ExecuteReader
                    tbl.Load(dR)
                    dR.Close()

                    ' Both button_text and queue_no are required; without either the function
                    ' exits and returns Nothing rather than a reply text.
                    If dict.ContainsKey("button_text") Then
                        If dict.ContainsKey("queue_no") Then

                            btn_text = dict("button_text").ToString
                            For Each dRow As DataRow In tbl.Rows
                                If dRow("btntext").ToString = btn_text Then
                                    qid = Val(dRow("qnoid").ToString)
                                    Exit For
                                End If
                            Next
                        Else
                            Exit Function
                        End If
                    Else
                        Exit Function
                    End If

                    .Connection.Close()
                    If qid > 0 Then


                        ' The matched button's full settings are read again, including the phone,
                        ' SMS, serve-time and copy-count columns.
                        sql = "SELECT qnoid, sort_order, " & _
                        " COALESCE(prefix,'') as prefix, startno, " & _
                        " COALESCE(format,'0000') as format, " & _
                        " COALESCE(layout,'') as layout, companyid, btntext," & _
                        " COALESCE(currentno,0) as currentno, currentno_format, COALESCE(servingno,0) as servingno, servingno_format, serving_datetime," & _
                        " COALESCE(font_size,20) as font_size," & _
                        " coalesce(collect_phone, 0) as collect_phone, coalesce(send_sms, 0) as send_sms," & _
                        " coalesce(qnouuid, '') as qnouuid," & _
                        " coalesce(estimate_serve_time, 0) as estimate_serve_time," & _
                        " coalesce(print_copy, 1) as print_copy " & _
                        "FROM qnumber where qnoid = " & qid
                        With DB.getlzcmd
                            .Connection.Open()
                            .CommandText = sql

                            dR = .ExecuteReader
                            ' If the button row has gone between the two reads, the function
                            ' returns Nothing.
                            If Not dR.Read Then
                                dR.Close()
                                .Connection.Close()
                                Exit Function
                            End If
                            Dim prefix As String = dR("prefix")
                            Dim qno_format As String = dR("format")
                            Dim servingno As Integer = dR("servingno")
                            Dim rptfile As String = dR("layout")
                            Dim collect_ph As Integer = dR("collect_phone")
                            Dim send_sms As Integer = dR("send_sms")
                            Dim btntext As String = dR("btntext")
                            Dim qnouuid As String = dR("qnouuid")
                            Dim estimate_serve_time As String = dR("estimate_serve_time")
                            Dim print_copy As Integer = dR("print_copy")

                            Dim sPhone As String = ""
                            Dim sCustname As String = ""
                            Dim sRemark As String = ""

                            If dict.ContainsKey("phone") Then
                                sPhone = dict("phone").ToString
                            End If
                            If dict.ContainsKey("customer_name") Then
                                sCustname = dict("customer_name").ToString
                            End If
                            If dict.ContainsKey("remark") Then
                                sRemark = dict("remark").ToString
                            End If
                            ' The queue number is stored twice: Val gives the numeric @qno and the
                            ' raw text is @qno_format. For example, "001" is inserted as qno "1"
                            ' and qno_format "001".
                            Dim queue_no As Integer = Val(dict("queue_no").ToString)

                            Dim qno As String = dict("queue_no").ToString


                            dR.Close()

                            Dim qnoHistUUID As String
                            Dim gCreate_Date As String

                            Dim histGuid As Guid
                            histGuid = Guid.NewGuid
                            qnoHistUUID = histGuid.ToString
                            gCreate_Date = Now().ToString("yyyy-mm-dd HH:MM:ss")

                            Dim sqlHist As String = ""
                            ' When the caller gives create_date, that text is inserted as is.
                            ' Otherwise the insert leaves out the column, so the database decides
                            ' its value.
                            If dict.ContainsKey("create_date") Then
                                gCreate_Date = dict("create_date").ToString

                                sqlHist = "insert into qnumber_hist (qnoid, qno, qno_format, prefix, companyid, qno_hist_uuid, qnouuid, phone, cust_name, remark, create_date) values (" + _
                                    "@qnoid, @qno, @qno_format, @prefix, @companyid, @qno_hist_uuid, @qnouuid, @phone, @cust_name, @remark, @create_date)"
                                .Parameters.AddWithValue("@create_date", gCreate_Date)
                            Else
                                sqlHist = "insert into qnumber_hist (qnoid, qno, qno_format, prefix, companyid, qno_hist_uuid, qnouuid, phone, cust_name, remark) values (" + _
                                    "@qnoid, @qno, @qno_format, @prefix, @companyid, @qno_hist_uuid, @qnouuid, @phone, @cust_name, @remark)"
                            End If
                            .CommandText = sqlHist
                            ' All values are bound as parameters, with qid and queue_no converted
                            ' to text first.
                            .Parameters.AddWithValue("@qnoid", qid.ToString)
                            .Parameters.AddWithValue("@qno", queue_no.ToString)
                            .Parameters.AddWithValue("@qno_format", qno)
                            .Parameters.AddWithValue("@prefix", prefix)
                            ' If() falls back to an empty string when WELSALIX3x.companyid is
                            ' Nothing.
                            .Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                            .Parameters.AddWithValue("@qno_hist_uuid", qnoHistUUID)
                            .Parameters.AddWithValue("@qnouuid", qnouuid)
                            .Parameters.AddWithValue("@phone", sPhone)
                            .Parameters.AddWithValue("@cust_name", sCustname)
                            .Parameters.AddWithValue("@remark", sRemark)
                            .ExecuteNonQuery()
                            .Connection.Close()

                            'Hot fix for post ip
                            Dim ipprint As String = ""

                            ' A ticket is printed only when print is exactly "1"; any other value
                            ' only records the history row.
                            If dict.ContainsKey("print") Then
                                If dict("print").ToString = "1" Then

                                    Dim ld As New clsReportDB

                                    ' rptfile comes from the layout column, which COALESCE turns
                                    ' into an empty string when it is null.
                                    Dim report As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(rptfile, True)

                                    ' The connection details are passed as one string, with pc_ip,
                                    ' qser_ip, sPort, qid and ipprint joined by "(^v^)". With an
                                    ' empty qnoip, the default port and qid 7, this gives
                                    ' "False(^v^)(^v^)18100(^v^)7(^v^)".
                                    ld.setReportDataSource(report, pc_ip.ToString + "(^v^)" + qser_ip + "(^v^)" + sPort.ToString + "(^v^)" + qid.ToString + "(^v^)" + ipprint, "", Nothing, "")


                                    Dim printTool As DevExpress.XtraReports.UI.ReportPrintTool = New DevExpress.XtraReports.UI.ReportPrintTool(report)
                                    ' print_copy defaults to 1 through COALESCE; a value of 0 or
                                    ' less prints nothing.
                                    For i As Integer = 1 To print_copy
                                        printTool.Print()
                                    Next
                                End If

                            End If
                        End With

                    End If

                    ' This reply is returned whenever the branch gets here, including when no
                    ' button matched the caption.
                    result = "HTTP/1.1 200 OK"
                End With

        End Select

        ' Any proto other than the two handled values reaches this line with result still empty.
        Return result

    End Function

End Class
