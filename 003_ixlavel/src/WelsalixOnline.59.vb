' Brings contact history and call history from a remote web API into a local SQL Server database.
' importContactHistory compares local contacthistory rows with contacthistory_temp by histuuid and
' updated_on, and passes the ids that need refreshing to importContactHistoryViaHistuuid in
' batches. That method posts the ids with the API key, decompresses the reply, deletes the
' matching local rows and inserts one row for each returned record. importcrm_call_history_temp
' empties crm_call_history_temp and refills it from a second endpoint. Each method gets its
' command from getCmd and opens and closes that command's connection itself, and the two callers
' report progress through their ByRef tLabel argument.
Imports System.ComponentModel
Imports System.Data
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.IO
Imports System.Media
Imports System.Text
Imports Microsoft.Win32
Imports System.Net

Partial Public Class WelsalixOnline



    ''' <summary>
    ''' Finds contact history records that are newer online or missing locally and imports them in
    ''' batches; the caller's tLabel variable is overwritten on each row with its original text, a
    ''' newline and the running row count.
    ''' </summary>
    Public Sub importContactHistory(ByRef tLabel As String)
        Dim live_con_cmd As SqlCommand = getCmd()
        live_con_cmd.Connection.Open()
        ' The first half of the union returns every local row with its temp match, if any. The
        ' second half adds temp rows with no local match, and for those rows hhistuuid is ''
        ' because h.histuuid is null. histuuid comes from h in the first half and from t in the
        ' second, so it holds the id for both kinds of row. UNION also drops duplicate result
        ' rows.
        live_con_cmd.CommandText = "SELECT coalesce(h.histuuid, '') as histuuid, coalesce(h.histuuid, '') as hhistuuid, " & _
                        "COALESCE(h.updated_on, '') AS updated_on, " & _
                        "COALESCE(t.updated_on, '') AS updated_on_online " & _
                        "FROM contacthistory h " & _
                        "left JOIN contacthistory_temp t ON h.histuuid = t.histuuid " & _
                        "union " & _
                        "Select coalesce(t.histuuid, '') as histuuid, coalesce(h.histuuid, '') as hhistuuid, " & _
                        "COALESCE(h.updated_on, '') AS updated_on, " & _
                        "COALESCE(t.updated_on, '') AS updated_on_online " & _
                        "FROM contacthistory h " & _
                        "right JOIN contacthistory_temp t ON h.histuuid = t.histuuid where h.histuuid is null;"
        Dim dr1 As SqlDataReader = live_con_cmd.ExecuteReader
        Dim CommaCounter As Integer
        Dim RowCounter As Integer
        Dim HistuuidList As String
        CommaCounter = 0
        RowCounter = 0
        HistuuidList = ""


        ' Keeps the label text as it was on entry, so each progress update replaces the last count
        ' instead of appending to it.
        Dim tLabelString As String
        tLabelString = tLabel
        Do While dr1.Read
            Dim db_updated_on As DateTime
            ' Both timestamps go through parseDateTime with the same fixed 1949 value, so rows
            ' with an empty date on either side are still compared on equal terms.
            db_updated_on = parseDateTime(CStr(dr1("updated_on")), "1949-01-01 00:00:01")
            Dim online_updated_on As DateTime
            online_updated_on = parseDateTime(CStr(dr1("updated_on_online")), "1949-01-01 00:00:01")
            ' A row is queued when the online copy was updated later than the local one, or when
            ' it exists only in the temp table (hhistuuid is empty). Local-only rows whose dates
            ' do not favour the online side are skipped.
            If online_updated_on > db_updated_on Or dr1("hhistuuid").ToString = "" Then
                ' The list is built as colon-wrapped ids joined by commas. For example, ids A then
                ' B give ":A:,:B:", which is the format importContactHistoryViaHistuuid splits and
                ' strips.
                If HistuuidList = "" Then
                    HistuuidList = ":" & dr1("histuuid") & ":"
                Else
                    HistuuidList = HistuuidList & ",:" & dr1("histuuid") & ":"
                End If
            End If

            ' CommaCounter counts every row read, not only the queued ones. A batch is therefore
            ' sent every 20 rows read, and it may hold fewer than 20 ids or none; an empty list
            ' makes the callee return at once.
            CommaCounter = CommaCounter + 1
            RowCounter = RowCounter + 1
            tLabel = tLabelString & vbNewLine & RowCounter
            ' Sending in chunks of 20 rows keeps each POST body and each DELETE ... IN list
            ' bounded.
            If CommaCounter = 20 Then
                importContactHistoryViaHistuuid(HistuuidList)
                HistuuidList = ""
                CommaCounter = 0
            End If

        Loop
        ' The reader is closed before the final send, which covers the rows after the last full
        ' chunk. For example, 45 rows send at row 20, at row 40, and then here for the last 5.
        dr1.Close()

        importContactHistoryViaHistuuid(HistuuidList)
        live_con_cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Takes a list like ":A:,:B:", fetches those records from the API, deletes the matching local
    ''' rows and inserts the returned records. An empty list does nothing.
    ''' </summary>
    Public Sub importContactHistoryViaHistuuid(ByVal histuuid_multi As String)

        If histuuid_multi = "" Then
            Exit Sub
        End If
        Dim live_con_cmd As SqlCommand = getCmd()
        ' The connection is opened before the web call, so it stays open, unused, while the
        ' request runs.
        live_con_cmd.Connection.Open()
        'Send web request to PHP page
        Dim RequestURL As Uri = New Uri(varWELSALIXLink & "APIv2/get_contacthistory_histuuid_multi.php")
        Dim WRequest As WebRequest = WebRequest.Create(RequestURL)
        WRequest.ContentType = "application/x-www-form-urlencoded"
        WRequest.Method = "POST"

        ' The body is form-encoded as ASCII. The id list goes in unescaped, with its colons and
        ' commas, so the endpoint receives it exactly as built by the caller.
        Dim byteData() As Byte = Encoding.ASCII.GetBytes("key=" & apikey & "&histuuid_multi=" & histuuid_multi)
        WRequest.ContentLength = byteData.Length
        Dim postStream As Stream = WRequest.GetRequestStream()
        postStream.Write(byteData, 0, byteData.Length)

        ' Only closing the request stream is guarded. A failure there is shown in a message box,
        ' and the code still goes on to GetResponse.
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        'Get Response
        Dim WResp As WebResponse = WRequest.GetResponse()
        Dim reader As New IO.StreamReader(WResp.GetResponseStream())

        ' The raw reply is stripped and trimmed, then decompressed by gUnZip_php. The result is
        ' split into records on the literal string "(^|^)", and each record is later split into
        ' fields on "~~".
        Dim sline As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        Dim varUNZip As String
        varUNZip = gUnZip_php(sline)
        Dim Split_str As String()
        Split_str = Split(varUNZip, "(^|^)")
        ' These checks test the raw reply, not the decompressed text. An empty reply or the expiry
        ' message ends the method before the DELETE runs, so local rows are left as they were.
        If sline = "" Then
            Exit Sub
        ElseIf sline = "Your account expired." Then
            Exit Sub
        End If

        ' Each id gets its own parameter. For example, ":A:,:B:" gives the list "@h0, @h1" with
        ' values A and B, after the colons are removed.
        Dim uuidParts As String() = Split(histuuid_multi, ",")
        Dim inList As String = ""
        live_con_cmd.Parameters.Clear()
        For i As Integer = 0 To uuidParts.Length - 1
            If i > 0 Then inList = inList & ", "
            inList = inList & "@h" & i
            live_con_cmd.Parameters.AddWithValue("@h" & i, Replace(uuidParts(i), ":", ""))
        Next

        ' Matching local rows are deleted before the insert loop. Any requested id that the reply
        ' does not return is therefore removed locally and not inserted again.
        live_con_cmd.CommandText = "DELETE FROM contacthistory where histuuid IN (" & inList & ");"
        live_con_cmd.ExecuteNonQuery()


        live_con_cmd.CommandText = "INSERT INTO contacthistory " & _
               "(contact_hist_id, histuuid, groupuuid, taskuuid, [order], customeruuid, " & _
               "companyid, itemuuid, description, upload_path, reminder_date, remind_by_email, " & _
               "remind_by_sms, remind_cust, remind_admin, remind_calendar_display, " & _
               "calendar_display, appointment, transit, location, statusid, statusuuid, " & _
               "cheque_currency, cheque_currency_uuid, cheque_currency_rate," & _
                "cheque_amount, cheque_detail, cheque_other, " & _
               "header_notify, history_date, service_by, updated_on, updated_by, " & _
               "updated_byuuid, createdate,created_by, created_byuuid, promise_pay_date, " & _
               "next_call_date, clientuuid, collectoruuid, account_no, outstanding_amt, " & _
               "principle_amt, ptp_amt, cp_date, cp_amt, " & _
               "last_pay_date, last_pay_amt, service_no, client_ref, aging, card_no, " & _
               "x_30_days, x_60_days, x_90_days, [current], " & _
               "time_in, time_out, petuuid, offline) " & _
                "values (@contact_hist_id, @histuuid, @groupuuid, @taskuuid, @order, @customeruuid, " & _
               "@companyid, @itemuuid, @description, @upload_path, @reminder_date, @remind_by_email, " & _
               "@remind_by_sms, @remind_cust, @remind_admin, @remind_calendar_display, " & _
               "@calendar_display, @appointment, @transit, @location, @statusid, @statusuuid, " & _
               "@cheque_currency, @cheque_currency_uuid, @cheque_currency_rate, " & _
               "@cheque_amount, @cheque_detail, @cheque_other, @header_notify, @history_date, @service_by, @updated_on, @updated_by, " & _
               "@updated_byuuid, @createdate, @created_by, @created_byuuid, @promise_pay_date, " & _
               "@next_call_date, @clientuuid, @collectoruuid, @account_no, @outstanding_amt, " & _
               "@principle_amt, @ptp_amt, @cp_date, @cp_amt, " & _
               "@last_pay_date, @last_pay_amt, @service_no, @client_ref, @aging, @card_no, " & _
               "@x_30_days, @x_60_days, @x_90_days, @current, " & _
               "@time_in, @time_out, @petuuid, @offline)"
        ' The INSERT text is passed through t_my_insert, and the command runs whatever text that
        ' function returns.
        live_con_cmd.CommandText = t_my_insert(live_con_cmd.CommandText)

        ' The @h parameters from the DELETE are cleared so that only the INSERT's parameters stay
        ' on the command.
        live_con_cmd.Parameters.Clear()

        ' The trailing numbers give the field index in each "~~"-split record that feeds the
        ' parameter. The insert is prepared once, and only the parameter values change for each
        ' record.
        t_my_param(live_con_cmd, "@contact_hist_id", SqlDbType.BigInt, 0)                           '0
        t_my_param(live_con_cmd, "@histuuid", SqlDbType.NVarChar, 40)                 '1
        t_my_param(live_con_cmd, "@groupuuid", SqlDbType.NVarChar, 40)                '2
        t_my_param(live_con_cmd, "@taskuuid", SqlDbType.NVarChar, 40)                 '3
        t_my_param(live_con_cmd, "@order", SqlDbType.Int, 0)                            '4
        t_my_param(live_con_cmd, "@customeruuid", SqlDbType.NVarChar, 40)             '5
        t_my_param(live_con_cmd, "@companyid", SqlDbType.BigInt, 0)                            '6
        t_my_param(live_con_cmd, "@itemuuid", SqlDbType.NVarChar, 40)                 '7
        t_my_param(live_con_cmd, "@description", SqlDbType.NText, 3000)                         '8
        t_my_param(live_con_cmd, "@upload_path", SqlDbType.NText, 3000)                           '9
        t_my_param(live_con_cmd, "@reminder_date", SqlDbType.DateTime, 0)                            '10
        t_my_param(live_con_cmd, "@remind_by_email", SqlDbType.NVarChar, 40)                     '11
        t_my_param(live_con_cmd, "@remind_by_sms", SqlDbType.NVarChar, 40)              '12
        t_my_param(live_con_cmd, "@remind_cust", SqlDbType.NVarChar, 40)                '13
        t_my_param(live_con_cmd, "@remind_admin", SqlDbType.NVarChar, 40)                '14
        t_my_param(live_con_cmd, "@remind_calendar_display", SqlDbType.NVarChar, 40)                '15
        t_my_param(live_con_cmd, "@calendar_display", SqlDbType.NVarChar, 40)                '16
        t_my_param(live_con_cmd, "@appointment", SqlDbType.NVarChar, 40)              '17
        t_my_param(live_con_cmd, "@transit", SqlDbType.NVarChar, 40)                      '18
        t_my_param(live_con_cmd, "@location", SqlDbType.NText, 3000)                    '19
        t_my_param(live_con_cmd, "@statusid", SqlDbType.BigInt, 0)                            '20
        t_my_param(live_con_cmd, "@statusuuid", SqlDbType.NVarChar, 40)                        '21
        t_my_param(live_con_cmd, "@cheque_currency", SqlDbType.BigInt, 0)                      '22
        t_my_param(live_con_cmd, "@cheque_currency_uuid", SqlDbType.NVarChar, 40)           '23
        t_my_param(live_con_cmd, "@cheque_currency_rate", SqlDbType.BigInt, 0)              '24
        t_my_param(live_con_cmd, "@cheque_amount", SqlDbType.Float, 0)                        '25
        t_my_param(live_con_cmd, "@cheque_detail", SqlDbType.NVarChar, 255)                       '26
        t_my_param(live_con_cmd, "@cheque_other", SqlDbType.NText, 3000)                     '27
        t_my_param(live_con_cmd, "@header_notify", SqlDbType.Int, 0)                        '28
        t_my_param(live_con_cmd, "@history_date", SqlDbType.DateTime, 0)                               '29
        t_my_param(live_con_cmd, "@service_by", SqlDbType.Int, 0)                             '30
        t_my_param(live_con_cmd, "@updated_on", SqlDbType.DateTime, 0)                               '31
        t_my_param(live_con_cmd, "@updated_by", SqlDbType.Int, 0)                             '32
        t_my_param(live_con_cmd, "@updated_byuuid", SqlDbType.NVarChar, 40)                        '33
        t_my_param(live_con_cmd, "@createdate", SqlDbType.DateTime, 0)                               '34
        t_my_param(live_con_cmd, "@created_by", SqlDbType.Int, 0)                             '35
        t_my_param(live_con_cmd, "@created_byuuid", SqlDbType.NVarChar, 40)                '36
        t_my_param(live_con_cmd, "@promise_pay_date", SqlDbType.DateTime, 0)                         '37
        t_my_param(live_con_cmd, "@next_call_date", SqlDbType.DateTime, 0)                          '38
        t_my_param(live_con_cmd, "@clientuuid", SqlDbType.NVarChar, 40)               '39
        t_my_param(live_con_cmd, "@collectoruuid", SqlDbType.NVarChar, 40)          '40
        t_my_param(live_con_cmd, "@account_no", SqlDbType.NVarChar, 100)                      '41
        t_my_param(live_con_cmd, "@outstanding_amt", SqlDbType.Float, 0)                        '42
        t_my_param(live_con_cmd, "@principle_amt", SqlDbType.Float, 0)                                 '43
        t_my_param(live_con_cmd, "@ptp_amt", SqlDbType.Float, 0)                             '44
        t_my_param(live_con_cmd, "@cp_date", SqlDbType.DateTime, 0)                                  '45
        t_my_param(live_con_cmd, "@cp_amt", SqlDbType.Float, 0)                          '46
        t_my_param(live_con_cmd, "@last_pay_date", SqlDbType.DateTime, 0)      '47
        t_my_param(live_con_cmd, "@last_pay_amt", SqlDbType.Float, 0)                       '48
        t_my_param(live_con_cmd, "@service_no", SqlDbType.NVarChar, 100)                   '49
        t_my_param(live_con_cmd, "@client_ref", SqlDbType.NVarChar, 100)                   '50
        t_my_param(live_con_cmd, "@aging", SqlDbType.NVarChar, 100)               '51
        t_my_param(live_con_cmd, "@card_no", SqlDbType.NVarChar, 100)            '52
        t_my_param(live_con_cmd, "@x_30_days", SqlDbType.Float, 0)                          '53
        t_my_param(live_con_cmd, "@x_60_days", SqlDbType.Float, 0)                '54
        t_my_param(live_con_cmd, "@x_90_days", SqlDbType.Float, 0)                   '55
        t_my_param(live_con_cmd, "@current", SqlDbType.Float, 0)                              '56
        t_my_param(live_con_cmd, "@time_in", SqlDbType.DateTime, 0)                              '57
        t_my_param(live_con_cmd, "@time_out", SqlDbType.DateTime, 0)                              '58
        t_my_param(live_con_cmd, "@petuuid", SqlDbType.NVarChar, 40)                   '59
        t_my_param(live_con_cmd, "@offline", SqlDbType.Int, 0)                      '60
        live_con_cmd.Prepare()

        ' Date fields are held as yyyy-MM-dd HH:mm:ss strings or the 1900-01-01 00:00:00 floor,
        ' and are then assigned to the DateTime parameters.
        Dim reminder_Date As String
        Dim history_Date As String
        Dim updated_on As String
        Dim createdate As String
        Dim promise_pay_Date As String
        Dim next_call_Date As String
        Dim cp_date As String
        Dim last_pay_date As String
        Dim time_in As String
        Dim time_out As String

        Dim dateTemp As DateTime
        ' Empty pieces, such as the one left after a trailing separator, are skipped. An expiry
        ' message found inside the decompressed data stops the loop, and rows inserted before it
        ' stay in place.
        For Each row As String In Split_str 'Split row by row
            If row = "" Then
                Continue For
            ElseIf row = "Your account expired." Then
                Exit For
            End If
            Dim col() As String
            ' Each record needs at least 60 fields (indexes 0 to 59). A short record is caught
            ' only inside the date Try blocks; the direct col accesses further down would throw
            ' for it.
            col = Split(row, "~~")

            Try
                ' Quotes are removed before parsing. If TryParse fails, it leaves dateTemp at year
                ' 1, which falls below 1900 and takes the floor value. The reused dateTemp
                ' therefore never carries a date over from the previous field, and the Catch runs
                ' only when the column index is missing.
                DateTime.TryParse(col(10).ToString.Replace("'", ""), dateTemp)
                If dateTemp.Year < 1900 Then
                    reminder_Date = "1900-01-01 00:00:00"
                Else
                    reminder_Date = dateTemp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                reminder_Date = "1900-01-01 00:00:00"
            End Try

            Try
                ' Field 29 goes through the same parse and 1900 floor and becomes history_date.
                DateTime.TryParse(col(29).ToString.Replace("'", ""), dateTemp)
                If dateTemp.Year < 1900 Then
                    history_Date = "1900-01-01 00:00:00"
                Else
                    history_Date = dateTemp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                history_Date = "1900-01-01 00:00:00"
            End Try

            Try
                ' Field 31 becomes updated_on, which is the value later compared against the temp
                ' table's timestamp.
                DateTime.TryParse(col(31).ToString.Replace("'", ""), dateTemp)
                If dateTemp.Year < 1900 Then
                    updated_on = "1900-01-01 00:00:00"
                Else
                    updated_on = dateTemp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                updated_on = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(col(34).ToString.Replace("'", ""), dateTemp)
                If dateTemp.Year < 1900 Then
                    createdate = "1900-01-01 00:00:00"
                Else
                    createdate = dateTemp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                createdate = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(col(37).ToString.Replace("'", ""), dateTemp)
                If dateTemp.Year < 1900 Then
                    promise_pay_Date = "1900-01-01 00:00:00"
                Else
                    promise_pay_Date = dateTemp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                promise_pay_Date = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(col(38).ToString.Replace("'", ""), dateTemp)
                If dateTemp.Year < 1900 Then
                    next_call_Date = "1900-01-01 00:00:00"
                Else
                    next_call_Date = dateTemp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                next_call_Date = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(col(45).ToString.Replace("'", ""), dateTemp)
                If dateTemp.Year < 1900 Then
                    cp_date = "1900-01-01 00:00:00"
                Else
                    cp_date = dateTemp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                cp_date = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(col(47).ToString.Replace("'", ""), dateTemp)
                If dateTemp.Year < 1900 Then
                    last_pay_date = "1900-01-01 00:00:00"
                Else
                    last_pay_date = dateTemp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                last_pay_date = "1900-01-01 00:00:00"
            End Try

            Try
                ' Fields 57 and 58 hold time_in and time_out, and they use the same 1900 floor as
                ' the other dates.
                DateTime.TryParse(col(57).ToString.Replace("'", ""), dateTemp)
                If dateTemp.Year < 1900 Then
                    time_in = "1900-01-01 00:00:00"
                Else
                    time_in = dateTemp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                time_in = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(col(58).ToString.Replace("'", ""), dateTemp)
                If dateTemp.Year < 1900 Then
                    time_out = "1900-01-01 00:00:00"
                Else
                    time_out = dateTemp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                time_out = "1900-01-01 00:00:00"
            End Try

            ' Val reads the leading numeric part of the text and returns 0 when there is none. For
            ' example, "12abc" gives 12 and "" gives 0, so a malformed number is stored as 0 and
            ' does not raise an error.
            live_con_cmd.Parameters("@contact_hist_id").Value = Val(col(0).ToString)
            live_con_cmd.Parameters("@histuuid").Value = col(1).ToString
            live_con_cmd.Parameters("@groupuuid").Value = col(2).ToString
            live_con_cmd.Parameters("@taskuuid").Value = col(3).ToString
            live_con_cmd.Parameters("@order").Value = Val(col(4).ToString)
            live_con_cmd.Parameters("@customeruuid").Value = col(5).ToString
            live_con_cmd.Parameters("@companyid").Value = Val(col(6).ToString)
            live_con_cmd.Parameters("@itemuuid").Value = col(7).ToString
            live_con_cmd.Parameters("@description").Value = col(8).ToString
            live_con_cmd.Parameters("@upload_path").Value = col(9).ToString
            ' Field 10 is not used directly; its normalized value reminder_Date is sent in its
            ' place, and the same applies to the other date fields.
            live_con_cmd.Parameters("@reminder_date").Value = reminder_Date
            live_con_cmd.Parameters("@remind_by_email").Value = col(11).ToString
            live_con_cmd.Parameters("@remind_by_sms").Value = col(12).ToString
            live_con_cmd.Parameters("@remind_cust").Value = col(13).ToString
            live_con_cmd.Parameters("@remind_admin").Value = col(14).ToString
            live_con_cmd.Parameters("@remind_calendar_display").Value = col(15).ToString
            live_con_cmd.Parameters("@calendar_display").Value = col(16).ToString
            live_con_cmd.Parameters("@appointment").Value = col(17).ToString
            live_con_cmd.Parameters("@transit").Value = col(18).ToString
            live_con_cmd.Parameters("@location").Value = col(19).ToString
            live_con_cmd.Parameters("@statusid").Value = Val(col(20).ToString)
            live_con_cmd.Parameters("@statusuuid").Value = col(21).ToString
            live_con_cmd.Parameters("@cheque_currency").Value = Val(col(22).ToString)
            live_con_cmd.Parameters("@cheque_currency_uuid").Value = col(23).ToString
            live_con_cmd.Parameters("@cheque_currency_rate").Value = Val(col(24).ToString)
            live_con_cmd.Parameters("@cheque_amount").Value = Val(col(25).ToString)
            live_con_cmd.Parameters("@cheque_detail").Value = col(26).ToString
            live_con_cmd.Parameters("@cheque_other").Value = col(27).ToString
            live_con_cmd.Parameters("@header_notify").Value = Val(col(28).ToString)
            live_con_cmd.Parameters("@history_date").Value = history_Date
            live_con_cmd.Parameters("@service_by").Value = Val(col(30).ToString)
            live_con_cmd.Parameters("@updated_on").Value = updated_on
            live_con_cmd.Parameters("@updated_by").Value = Val(col(32).ToString)
            live_con_cmd.Parameters("@updated_byuuid").Value = col(33).ToString
            live_con_cmd.Parameters("@createdate").Value = createdate
            live_con_cmd.Parameters("@created_by").Value = Val(col(35).ToString)
            live_con_cmd.Parameters("@created_byuuid").Value = col(36).ToString
            live_con_cmd.Parameters("@promise_pay_date").Value = promise_pay_Date
            live_con_cmd.Parameters("@next_call_date").Value = next_call_Date
            live_con_cmd.Parameters("@clientuuid").Value = col(39).ToString
            live_con_cmd.Parameters("@collectoruuid").Value = col(40).ToString
            live_con_cmd.Parameters("@account_no").Value = col(41).ToString
            live_con_cmd.Parameters("@outstanding_amt").Value = Val(col(42).ToString)
            live_con_cmd.Parameters("@principle_amt").Value = Val(col(43).ToString)
            live_con_cmd.Parameters("@ptp_amt").Value = Val(col(44).ToString)
            live_con_cmd.Parameters("@cp_date").Value = cp_date
            live_con_cmd.Parameters("@cp_amt").Value = Val(col(46).ToString)
            live_con_cmd.Parameters("@last_pay_date").Value = last_pay_date
            live_con_cmd.Parameters("@last_pay_amt").Value = Val(col(48).ToString)
            live_con_cmd.Parameters("@service_no").Value = col(49).ToString
            live_con_cmd.Parameters("@client_ref").Value = col(50).ToString
            live_con_cmd.Parameters("@aging").Value = col(51).ToString
            live_con_cmd.Parameters("@card_no").Value = col(52).ToString
            live_con_cmd.Parameters("@x_30_days").Value = Val(col(53).ToString)
            live_con_cmd.Parameters("@x_60_days").Value = Val(col(54).ToString)
            live_con_cmd.Parameters("@x_90_days").Value = Val(col(55).ToString)
            live_con_cmd.Parameters("@current").Value = Val(col(56).ToString)
            live_con_cmd.Parameters("@time_in").Value = time_in
            live_con_cmd.Parameters("@time_out").Value = time_out
            live_con_cmd.Parameters("@petuuid").Value = col(59).ToString
            ' Every imported row is stored with offline set to 0 whatever the reply contains,
            ' since field 60 is never read.
            live_con_cmd.Parameters("@offline").Value = 0

            ' Each record runs as its own statement with no transaction. If one insert fails, the
            ' records before it stay inserted, and rows deleted for the later ids stay missing.
            live_con_cmd.ExecuteNonQuery()
        Next
        live_con_cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Replaces the whole crm_call_history_temp table with the list from the API, and writes a
    ''' progress count into the caller's tLabel.
    ''' </summary>
    Public Sub importcrm_call_history_temp(ByRef tLabel As String)

        Dim live_con_cmd As SqlCommand = getCmd()
        live_con_cmd.Connection.Open()
        'Send web request to PHP page
        Dim RequestURL As Uri = New Uri(varWELSALIXLink & "APIv2/get_crm_call_history_temp.php")
        Dim WRequest As WebRequest = WebRequest.Create(RequestURL)
        WRequest.ContentType = "application/x-www-form-urlencoded"
        WRequest.Method = "POST"

        ' Only the API key is posted, so the endpoint returns its full list and not a filtered
        ' batch.
        Dim byteData() As Byte = Encoding.ASCII.GetBytes("key=" & apikey)
        WRequest.ContentLength = byteData.Length
        Dim postStream As Stream = WRequest.GetRequestStream()
        postStream.Write(byteData, 0, byteData.Length)

        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        'Get Response
        Dim WResp As WebResponse = WRequest.GetResponse()
        Dim reader As New IO.StreamReader(WResp.GetResponseStream())

        ' The reply is handled in the same way as in importContactHistoryViaHistuuid: it is
        ' stripped, decompressed, split on "(^|^)", and left unused if empty or expired.
        Dim sline As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        Dim varUNZip As String
        varUNZip = gUnZip_php(sline)
        Dim Split_str As String()
        Split_str = Split(varUNZip, "(^|^)")
        If sline = "" Then
            Exit Sub
        ElseIf sline = "Your account expired." Then
            Exit Sub
        End If

        ' The table is emptied only after the reply has passed the checks. A failed or expired
        ' call therefore keeps the previous contents, while a valid reply with no records leaves
        ' the table empty.
        live_con_cmd.CommandText = "DELETE FROM crm_call_history_temp;"
        live_con_cmd.ExecuteNonQuery()

        live_con_cmd.CommandText = "INSERT INTO crm_call_history_temp " & _
           "(call_id, call_uuid, updated_on) " & _
           "values (@call_id, @call_uuid, @updated_on)"
        live_con_cmd.Parameters.Clear()

        t_my_param(live_con_cmd, "@call_id", SqlDbType.BigInt, 0)                           '0
        t_my_param(live_con_cmd, "@call_uuid", SqlDbType.NVarChar, 40)                 '1
        t_my_param(live_con_cmd, "@updated_on", SqlDbType.DateTime, 0)                               '2
        ' The three-column insert is prepared once and run for each record, with only the values
        ' changing.
        live_con_cmd.Prepare()
        Dim countLinePer100 As Integer
        countLinePer100 = 1
        Dim labelstr As String
        labelstr = tLabel
        Dim dateTemp As DateTime
        For Each row As String In Split_str 'Split row by row
            If row = "" Then
                Continue For
            ElseIf row = "Your account expired." Then
                Exit For
            End If
            ' The count is shown before it is incremented, so the label gives the 1-based number
            ' of the row being handled, updated on every row.
            tLabel = labelstr & vbNewLine & countLinePer100
            countLinePer100 = countLinePer100 + 1
            Dim col() As String
            ' Each record must have at least 3 fields. A shorter record makes the direct col(0) or
            ' col(1) access below throw.
            col = Split(row, "~~")
            Dim updated_on As String
            Try
                ' Field 2 is parsed after its quotes are removed. An empty or unparsable value
                ' gives year 1 and is stored as 1900-01-01 00:00:00.
                DateTime.TryParse(col(2).ToString.Replace("'", ""), dateTemp)
                If dateTemp.Year < 1900 Then
                    updated_on = "1900-01-01 00:00:00"
                Else
                    updated_on = dateTemp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                updated_on = "1900-01-01 00:00:00"
            End Try

            ' Val turns a missing or non-numeric call_id into 0, so bad ids are stored as 0 and do
            ' not raise an error.
            live_con_cmd.Parameters("@call_id").Value = Val(col(0).ToString)
            live_con_cmd.Parameters("@call_uuid").Value = col(1).ToString
            live_con_cmd.Parameters("@updated_on").Value = updated_on

            live_con_cmd.ExecuteNonQuery()
        Next
        ' Inserts run one by one with no transaction, so the table keeps whatever was inserted
        ' before any failure.
        live_con_cmd.Connection.Close()
    End Sub

End Class
