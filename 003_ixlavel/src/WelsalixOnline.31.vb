' Keeps a local SQL Server database in step with a remote web API in two directions. importEvents
' posts the API key to get_events.php and splits the reply into records on "(^|^)" and fields on
' "~~". It then empties the local events table and inserts each record with offline set to "0".
' uploadDocPIM reads doc_pim rows whose offline value is 1, 2 or 3 and posts each row as a form to
' set_doc_pim.php. Both methods open the connection of the command from getCmd first and close it
' on their normal exit paths, and both report progress through the ByRef tLabel.
Imports System.Net
Imports System.Text
Imports System.IO
Imports System.Data.SqlClient
Imports ixlavel.cloud

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Rebuilds the local events table from the server's copy. For each record it handles, tLabel
    ''' is rewritten as the caller's starting text, a line break and the 1-based record number. For
    ''' example, a starting text of "Events" becomes "Events" &amp; vbCrLf &amp; "3" on the third
    ''' record. The caller's variable therefore ends up holding the number of the last record
    ''' reached.
    ''' </summary>
    Public Sub importEvents(ByRef tLabel As String)
        Dim sqlCmd As SqlCommand = getCmd()
        ' The connection is opened before the web call and stays open through the download.
        ' Because of this, each early exit below has to close it itself.
        sqlCmd.Connection.Open()
        ' varWELSALIXLink is joined directly to "API/...", so it must end with a slash.
        Dim uri As New Uri(varWELSALIXLink & "API/get_events.php")
        ' The request is a form-encoded POST whose only field is the API key, sent as ASCII bytes.
        Dim request As WebRequest = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        ' ContentLength is set to the exact byte count before the request stream is obtained,
        ' because HttpWebRequest does not allow it to change once the stream has been requested.
        request.ContentLength = byteArray.Length
        Dim dataStream As Stream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        ' Closing the request stream finishes the body. A failure at this point only shows a
        ' message box, and execution still goes on to GetResponse.
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Exceptions from GetResponse or the read below are not caught in this method, so they
        ' reach the caller.
        Dim response As WebResponse = request.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream())
        ' The whole body is trimmed, passed through string_func_cls.Strip, and trimmed again. The
        ' two comparisons below test this processed text.
        Dim str As String = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
        ' VB's Split treats "(^|^)" as a literal multi-character delimiter, not as a pattern. For
        ' example, "a~~b(^|^)c~~d" gives the two records "a~~b" and "c~~d", and a trailing
        ' delimiter adds an empty last element.
        Dim s() As String = Split(str, "(^|^)")
        ' Both exits happen before the DELETE. An empty reply, or a reply that is exactly the
        ' expiry message, leaves the existing events rows untouched.
        If str = "" Then
            sqlCmd.Connection.Close()
            Exit Sub
        ElseIf str = "Your account expired." Then
            sqlCmd.Connection.Close()
            Exit Sub
        End If

        ' Every row is removed before any insert. The delete and the inserts are separate commands
        ' on one connection, so if an insert throws partway through, the table holds only the
        ' records inserted before it.
        sqlCmd.CommandText = "DELETE FROM events;"
        sqlCmd.ExecuteNonQuery()
        Dim cnt As Integer = 1
        Dim xLabel As String = tLabel
        ' Empty pieces, such as the one produced by a trailing delimiter, are skipped without
        ' advancing the counter. If a piece equals the expiry message, the loop stops, and the
        ' rows already inserted are kept.
        For Each x As String In s
            If x = "" Then
                Continue For
            ElseIf x = "Your account expired." Then
                Exit For
            End If
            ' The counter is written before the record is parsed, so a record that throws has
            ' already been counted.
            tLabel = xLabel & vbCrLf & cnt
            cnt = cnt + 1
            ' Fields are read by position from 0 to 91. The date blocks below catch an
            ' out-of-range index and fall back to the sentinel. The later temp(n) reads in the
            ' parameter list are not wrapped, so a record with fewer than 92 fields throws there.
            Dim temp() As String = Split(x, "~~")
            '0 events_id
            '1 events_uuid
            '2 event_catuuid
            '3 group_event
            '4 company_id
            '5 user_id 
            '6 customerid
            '7 customeruuid
            '8 cpid
            '9 subject
            '10 subject_id
            '11 related_to_type
            '12 related_to_id
            '13 related_to_name
            '14 branch_id
            '15 department_id
            '16 section_id
            '17 employee_type_id
            '18 leave_approval_type_id
            '19 event_type_id
            '20 events_heading
            '21 event_day
            '22 event_date_desc
            '23 event_description
            '24 additional_info
            '25 event_video_link
            '26 additional_description
            '27 event_http_link
            '28 event_location
            '29 event_category_id
            '30 event_entrance_fee
            '31 event_organizer
            '32 isreplacement
            '33 isholiday
            '34 isappointment
            '35 isevent
            '36 numeric_date
            '37 leave_no_of_day
            '38 events_date

            Dim mydt As DateTime
            ' mydt is shared by all the date blocks and all the records. It cannot carry a stale
            ' value forward, because DateTime.TryParse sets it to DateTime.MinValue (year 1)
            ' whenever parsing fails.
            Dim events_date, from_date, to_date, date_apply, events_time, events_time_to, event_resume_date, events_reminder_date, e_reminder2, e_reminder3, created_date, updated_date As String
            Try
                ' Single quotes are removed before parsing, and parsing uses the current culture.
                ' If the text is empty or unparsable, TryParse returns MinValue, year 1 fails the
                ' 1900 check, and the result is "1900-01-01 00:00:00". Any parsed value earlier
                ' than year 1900 maps to the same sentinel.
                DateTime.TryParse(temp(38).ToString.Replace("'", ""), mydt)
                If mydt.Year < 1900 Then
                    events_date = "1900-01-01 00:00:00"
                Else
                    ' Valid dates are rewritten in a fixed 24-hour yyyy-MM-dd HH:mm:ss form. As a
                    ' result, the insert never depends on the server's own date format.
                    events_date = mydt.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                events_date = "1900-01-01 00:00:00"
            End Try

            '39 from_date
            Try
                DateTime.TryParse(temp(39).ToString.Replace("'", ""), mydt)
                If mydt.Year < 1900 Then
                    from_date = "1900-01-01 00:00:00"
                Else
                    from_date = mydt.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                from_date = "1900-01-01 00:00:00"
            End Try
            '40 to_date
            Try
                DateTime.TryParse(temp(40).ToString.Replace("'", ""), mydt)
                If mydt.Year < 1900 Then
                    to_date = "1900-01-01 00:00:00"
                Else
                    to_date = mydt.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                to_date = "1900-01-01 00:00:00"
            End Try

            '41 date_apply
            Try
                DateTime.TryParse(temp(41).ToString.Replace("'", ""), mydt)
                If mydt.Year < 1900 Then
                    date_apply = "1900-01-01 00:00:00"
                Else
                    date_apply = mydt.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                date_apply = "1900-01-01 00:00:00"
            End Try

            '42 events_time
            Try
                ' events_time goes through the same full date-time parse. A time-only value such
                ' as "14:30" parses with the current date attached, so the stored value carries
                ' the date of the import.
                DateTime.TryParse(temp(42).ToString.Replace("'", ""), mydt)
                If mydt.Year < 1900 Then
                    events_time = "1900-01-01 00:00:00"
                Else
                    events_time = mydt.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                events_time = "1900-01-01 00:00:00"
            End Try

            '43 events_time_to
            Try
                DateTime.TryParse(temp(43).ToString.Replace("'", ""), mydt)
                If mydt.Year < 1900 Then
                    events_time_to = "1900-01-01 00:00:00"
                Else
                    events_time_to = mydt.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                events_time_to = "1900-01-01 00:00:00"
            End Try


            '44 event_resume_date
            Try
                ' event_resume_date is the only field formatted as a date without a time. Its
                ' sentinel is therefore "1900-01-01", with no time part.
                DateTime.TryParse(temp(44).ToString.Replace("'", ""), mydt)
                If mydt.Year < 1900 Then
                    event_resume_date = "1900-01-01"
                Else
                    event_resume_date = mydt.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                event_resume_date = "1900-01-01"
            End Try

            'events_venue 45

            'events_venue_remarks 46
            'events_reminder_date 47

            Try
                ' Fields 45 and 46 are not dates and are passed straight through in the parameter
                ' list. Parsing continues at 47.
                DateTime.TryParse(temp(47).ToString.Replace("'", ""), mydt)
                If mydt.Year < 1900 Then
                    events_reminder_date = "1900-01-01 00:00:00"
                Else
                    events_reminder_date = mydt.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                events_reminder_date = "1900-01-01 00:00:00"
            End Try

            '48 reminder_sms
            '49 reminder_email
            '50 events_body
            '51 events_icon
            '52 events_publish
            '53 events_status
            '54 created_date
            '55 leave_type_id
            '56 relief_person
            '57 emergency_contact
            '58 reason_reject
            '59 appointment_assign_by
            '60 appointment_customer
            '61 appointment_close_reason
            '62 event_image
            '63 event_eb
            '64 event_ep
            '65 event_fp
            '66 event_vm
            '67 event_pf
            '68 created_by
            '69 updated_date
            '70 updated_by
            '71 branchuuid
            '72 employee_type_uuid
            '73 crm_mycall_detail_id
            '74 cost_event
            '75 max_attend
            '76 max_owner
            '77 needApproved
            '78 event_confirm
            '79 show_join
            '80 show_create
            '81 show_apply
            '82 source
            '83 reserve_table_no
            '84 reserve_desc
            '85 reserve_status
            '86 e_reminder_chk
            '87 e_reminder2
            Try
                ' Fields 86 and 88 are the checkbox values next to these reminders. They are
                ' defaulted in the parameter list rather than parsed here.
                DateTime.TryParse(temp(87).ToString.Replace("'", ""), mydt)
                If mydt.Year < 1900 Then
                    e_reminder2 = "1900-01-01 00:00:00"
                Else
                    e_reminder2 = mydt.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                e_reminder2 = "1900-01-01 00:00:00"
            End Try
            '88 e_reminder_chk2
            '89 e_reminder3

            Try
                DateTime.TryParse(temp(89).ToString.Replace("'", ""), mydt)
                If mydt.Year < 1900 Then
                    e_reminder3 = "1900-01-01 00:00:00"
                Else
                    e_reminder3 = mydt.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                e_reminder3 = "1900-01-01 00:00:00"
            End Try

            '90 e_reminder_chk3
            '91 color

            '54 created_date
            Try
                ' created_date and updated_date are parsed after the reminders, out of index
                ' order. Each block reads only its own field, so the order of the blocks does not
                ' affect the results.
                DateTime.TryParse(temp(54).ToString.Replace("'", ""), mydt)
                If mydt.Year < 1900 Then
                    created_date = "1900-01-01 00:00:00"
                Else
                    created_date = mydt.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                created_date = "1900-01-01 00:00:00"
            End Try

            '69 updated_date
            Try
                ' This uses the same rule as the other date fields: an unparsable value or a year
                ' below 1900 becomes the 1900 sentinel.
                DateTime.TryParse(temp(69).ToString.Replace("'", ""), mydt)

                If mydt.Year < 1900 Then
                    updated_date = "1900-01-01 00:00:00"
                Else
                    updated_date = mydt.ToString("yyyy-MM-dd HH:mm:ss")
                End If


            Catch ex As Exception
                updated_date = "1900-01-01 00:00:00"
            End Try


            Try
                ' leave_type_id arrives as a zero date-time string in some records. Only an exact
                ' match of that text is replaced. The Integer 0 is stored in the String array as
                ' "0", which the parameter list then binds.
                If temp(55).ToString = "0001-01-01 00:00:00" Then temp(55) = 0
            Catch ex As Exception
                temp(55) = 0
            End Try
            ' The same zero-date substitution is applied to updated_by at field 70.
            Try
                If temp(70).ToString = "0001-01-01 00:00:00" Then temp(70) = 0
            Catch ex As Exception
                temp(70) = 0
            End Try
            ' The command text is reassigned on every pass because the same SqlCommand is reused.
            ' The columns are listed four per line in field-index order, 0 to 91, followed by
            ' offline.
            sqlCmd.CommandText = "INSERT INTO events(events_id, events_uuid, event_catuuid, group_event," & _
                "company_id, user_id, customerid, customeruuid," & _
                "cpid, subject, subject_id, related_to_type," & _
                "related_to_id, related_to_name, branch_id, department_id," & _
                "section_id, employee_type_id, leave_approval_type_id, event_type_id," & _
                "events_heading, event_day, event_date_desc, event_description," & _
                "additional_info, event_video_link, additional_description, event_http_link," & _
                "event_location, event_category_id, event_entrance_fee, event_organizer," & _
                "isreplacement, isholiday, isappointment, isevent," & _
                "numeric_date, leave_no_of_day, events_date, from_date," & _
                "to_date, date_apply, events_time, events_time_to," & _
                "event_resume_date, events_venue, events_venue_remark, events_reminder_date," & _
                "reminder_sms, reminder_email, events_body, events_icon," & _
                "events_publish, events_status, created_date, leave_type_id," & _
                "relief_person, emergency_contact, reason_reject, appointment_assign_by," & _
                "appointment_customer, appointment_close_reason, event_image, event_eb," & _
                "event_ep, event_fp, event_vm, event_pf," & _
                "created_by, updated_date, updated_by, branchuuid," & _
                "employee_type_uuid, crm_mycall_detail_id, cost_event, max_attend," & _
                "max_owner, needApproved, event_confirm, show_join," & _
                "show_create, show_apply, source, reserve_table_no," & _
                "reserve_desc, reserve_status, e_reminder_chk, e_reminder2," & _
                "e_reminder_chk2, e_reminder3, e_reminder_chk3, color, offline) " & _
                "values " & _
                 "(@events_id, @events_uuid, @event_catuuid, @group_event," & _
                "@company_id, @user_id, @customerid, @customeruuid," & _
                "@cpid, @subject, @subject_id, @related_to_type," & _
                "@related_to_id, @related_to_name, @branch_id, @department_id," & _
                "@section_id, @employee_type_id, @leave_approval_type_id, @event_type_id," & _
                "@events_heading, @event_day, @event_date_desc, @event_description," & _
                "@additional_info, @event_video_link, @additional_description, @event_http_link," & _
                "@event_location, @event_category_id, @event_entrance_fee, @event_organizer," & _
                "@isreplacement, @isholiday, @isappointment, @isevent," & _
                "@numeric_date, @leave_no_of_day, @events_date, @from_date," & _
                "@to_date, @date_apply, @events_time, @events_time_to," & _
                "@event_resume_date, @events_venue, @events_venue_remark, @events_reminder_date," & _
                "@reminder_sms, @reminder_email, @events_body, @events_icon," & _
                "@events_publish, @events_status, @created_date, @leave_type_id," & _
                "@relief_person, @emergency_contact, @reason_reject, @appointment_assign_by," & _
                "@appointment_customer, @appointment_close_reason, @event_image, @event_eb," & _
                "@event_ep, @event_fp, @event_vm, @event_pf," & _
                "@created_by, @updated_date, @updated_by, @branchuuid," & _
                "@employee_type_uuid, @crm_mycall_detail_id, @cost_event, @max_attend," & _
                "@max_owner, @needApproved, @event_confirm, @show_join," & _
                "@show_create, @show_apply, @source, @reserve_table_no," & _
                "@reserve_desc, @reserve_status, @e_reminder_chk, @e_reminder2," & _
                "@e_reminder_chk2, @e_reminder3, @e_reminder_chk3, @color, @offline);"
            ' Clearing is required on the reused command. Without it, the parameters from earlier
            ' records would accumulate alongside the new ones.
            sqlCmd.Parameters.Clear()
            ' Every value is bound as a string with its single quotes removed. SQL Server converts
            ' each string to its column's type at insert time, so a non-numeric value in a numeric
            ' column makes this record's insert fail.
            sqlCmd.Parameters.AddWithValue("@events_id", temp(0).ToString.Replace("'", ""))      '0
            sqlCmd.Parameters.AddWithValue("@events_uuid", temp(1).ToString.Replace("'", ""))      '1
            sqlCmd.Parameters.AddWithValue("@event_catuuid", temp(2).ToString.Replace("'", ""))      '2
            sqlCmd.Parameters.AddWithValue("@group_event", temp(3).ToString.Replace("'", ""))      '3
            sqlCmd.Parameters.AddWithValue("@company_id", temp(4).ToString.Replace("'", ""))        '4
            sqlCmd.Parameters.AddWithValue("@user_id", temp(5).ToString.Replace("'", ""))      '5
            sqlCmd.Parameters.AddWithValue("@customerid", temp(6).ToString.Replace("'", ""))      '6
            sqlCmd.Parameters.AddWithValue("@customeruuid", temp(7).ToString.Replace("'", ""))  '7
            sqlCmd.Parameters.AddWithValue("@cpid", temp(8).ToString.Replace("'", ""))        '8
            sqlCmd.Parameters.AddWithValue("@subject", temp(9).ToString.Replace("'", ""))      '9
            sqlCmd.Parameters.AddWithValue("@subject_id", temp(10).ToString.Replace("'", "")) '10
            sqlCmd.Parameters.AddWithValue("@related_to_type", temp(11).ToString.Replace("'", "")) '11
            sqlCmd.Parameters.AddWithValue("@related_to_id", temp(12).ToString.Replace("'", "")) '12
            sqlCmd.Parameters.AddWithValue("@related_to_name", temp(13).ToString.Replace("'", "")) '13
            sqlCmd.Parameters.AddWithValue("@branch_id", temp(14).ToString.Replace("'", "")) '14
            sqlCmd.Parameters.AddWithValue("@department_id", temp(15).ToString.Replace("'", "")) '15
            sqlCmd.Parameters.AddWithValue("@section_id", temp(16).ToString.Replace("'", "")) '16
            sqlCmd.Parameters.AddWithValue("@employee_type_id", temp(17).ToString.Replace("'", "")) '17
            sqlCmd.Parameters.AddWithValue("@leave_approval_type_id", temp(18).ToString.Replace("'", "")) '18
            sqlCmd.Parameters.AddWithValue("@event_type_id", temp(19).ToString.Replace("'", "")) '19
            sqlCmd.Parameters.AddWithValue("@events_heading", temp(20).ToString.Replace("'", "")) '20
            sqlCmd.Parameters.AddWithValue("@event_day", temp(21).ToString.Replace("'", "")) '21
            sqlCmd.Parameters.AddWithValue("@event_date_desc", temp(22).ToString.Replace("'", "")) '22
            sqlCmd.Parameters.AddWithValue("@event_description", temp(23).ToString.Replace("'", "")) '23
            sqlCmd.Parameters.AddWithValue("@additional_info", temp(24).ToString.Replace("'", "")) '24
            sqlCmd.Parameters.AddWithValue("@event_video_link", temp(25).ToString.Replace("'", "")) '25
            sqlCmd.Parameters.AddWithValue("@additional_description", temp(26).ToString.Replace("'", "")) '26
            sqlCmd.Parameters.AddWithValue("@event_http_link", temp(27).ToString.Replace("'", "")) '27
            sqlCmd.Parameters.AddWithValue("@event_location", temp(28).ToString.Replace("'", "")) '28
            sqlCmd.Parameters.AddWithValue("@event_category_id", temp(29).ToString.Replace("'", "")) '29
            sqlCmd.Parameters.AddWithValue("@event_entrance_fee", temp(30).ToString.Replace("'", "")) '30
            sqlCmd.Parameters.AddWithValue("@event_organizer", temp(31).ToString.Replace("'", "")) '31
            sqlCmd.Parameters.AddWithValue("@isreplacement", temp(32).ToString.Replace("'", "")) '32
            sqlCmd.Parameters.AddWithValue("@isholiday", temp(33).ToString.Replace("'", "")) '33
            sqlCmd.Parameters.AddWithValue("@isappointment", temp(34).ToString.Replace("'", "")) '34
            sqlCmd.Parameters.AddWithValue("@isevent", temp(35).ToString.Replace("'", "")) '35
            sqlCmd.Parameters.AddWithValue("@numeric_date", temp(36).ToString.Replace("'", "")) '36
            sqlCmd.Parameters.AddWithValue("@leave_no_of_day", temp(37).ToString.Replace("'", "")) '37
            ' Fields 38 to 44, 47, 54, 69, 87 and 89 are bound from the normalized date strings
            ' built above, not from the raw fields.
            sqlCmd.Parameters.AddWithValue("@events_date", events_date) '38
            sqlCmd.Parameters.AddWithValue("@from_date", from_date) '39
            sqlCmd.Parameters.AddWithValue("@to_date", to_date) '40
            sqlCmd.Parameters.AddWithValue("@date_apply", date_apply) '41
            sqlCmd.Parameters.AddWithValue("@events_time", events_time) '42
            sqlCmd.Parameters.AddWithValue("@events_time_to", events_time_to) '43
            sqlCmd.Parameters.AddWithValue("@event_resume_date", event_resume_date) '44
            sqlCmd.Parameters.AddWithValue("@events_venue", temp(45).ToString.Replace("'", "")) '45
            sqlCmd.Parameters.AddWithValue("@events_venue_remark", temp(46).ToString.Replace("'", "")) '46
            sqlCmd.Parameters.AddWithValue("@events_reminder_date", events_reminder_date) '47
            sqlCmd.Parameters.AddWithValue("@reminder_sms", temp(48).ToString.Replace("'", "")) '48
            sqlCmd.Parameters.AddWithValue("@reminder_email", temp(49).ToString.Replace("'", "")) '49
            sqlCmd.Parameters.AddWithValue("@events_body", temp(50).ToString.Replace("'", "")) '50
            sqlCmd.Parameters.AddWithValue("@events_icon", temp(51).ToString.Replace("'", "")) '51
            ' IIf evaluates both branches but returns "0" when the field is empty after quote
            ' removal. This substitution applies to fields 52, 55, 59, 68, 70, 73, 83, 86 and 88.
            ' The other text fields keep an empty string.
            sqlCmd.Parameters.AddWithValue("@events_publish", IIf(temp(52).ToString.Replace("'", "") = "", "0", temp(52).ToString.Replace("'", ""))) '52
            sqlCmd.Parameters.AddWithValue("@events_status", temp(53).ToString.Replace("'", "")) '53
            sqlCmd.Parameters.AddWithValue("@created_date", created_date) '54
            sqlCmd.Parameters.AddWithValue("@leave_type_id", IIf(temp(55).ToString.Replace("'", "") = "", "0", temp(55).ToString.Replace("'", ""))) '55
            sqlCmd.Parameters.AddWithValue("@relief_person", temp(56).ToString.Replace("'", "")) '56
            sqlCmd.Parameters.AddWithValue("@emergency_contact", temp(57).ToString.Replace("'", "")) '57
            sqlCmd.Parameters.AddWithValue("@reason_reject", temp(58).ToString.Replace("'", "")) '58
            sqlCmd.Parameters.AddWithValue("@appointment_assign_by", IIf(temp(59).ToString.Replace("'", "") = "", "0", temp(59).ToString.Replace("'", ""))) '59
            sqlCmd.Parameters.AddWithValue("@appointment_customer", temp(60).ToString.Replace("'", "")) '60
            sqlCmd.Parameters.AddWithValue("@appointment_close_reason", temp(61).ToString.Replace("'", "")) '61
            sqlCmd.Parameters.AddWithValue("@event_image", temp(62).ToString.Replace("'", "")) '62
            sqlCmd.Parameters.AddWithValue("@event_eb", temp(63).ToString.Replace("'", "")) '63
            sqlCmd.Parameters.AddWithValue("@event_ep", temp(64).ToString.Replace("'", "")) '64
            sqlCmd.Parameters.AddWithValue("@event_fp", temp(65).ToString.Replace("'", "")) '65
            sqlCmd.Parameters.AddWithValue("@event_vm", temp(66).ToString.Replace("'", "")) '66
            sqlCmd.Parameters.AddWithValue("@event_pf", temp(67).ToString.Replace("'", "")) '67
            sqlCmd.Parameters.AddWithValue("@created_by", IIf(temp(68).ToString.Replace("'", "") = "", "0", temp(68).ToString.Replace("'", ""))) '68
            sqlCmd.Parameters.AddWithValue("@updated_date", updated_date) '69
            sqlCmd.Parameters.AddWithValue("@updated_by", IIf(temp(70).ToString.Replace("'", "") = "", "0", temp(70).ToString.Replace("'", ""))) '70
            sqlCmd.Parameters.AddWithValue("@branchuuid", temp(71).ToString.Replace("'", "")) '71
            sqlCmd.Parameters.AddWithValue("@employee_type_uuid", temp(72).ToString.Replace("'", "")) '72
            sqlCmd.Parameters.AddWithValue("@crm_mycall_detail_id", IIf(temp(73).ToString.Replace("'", "") = "", "0", temp(73).ToString.Replace("'", ""))) '73
            sqlCmd.Parameters.AddWithValue("@cost_event", temp(74).ToString.Replace("'", "")) '74
            sqlCmd.Parameters.AddWithValue("@max_attend", temp(75).ToString.Replace("'", "")) '75
            sqlCmd.Parameters.AddWithValue("@max_owner", temp(76).ToString.Replace("'", "")) '76
            sqlCmd.Parameters.AddWithValue("@needApproved", temp(77).ToString.Replace("'", "")) '77
            sqlCmd.Parameters.AddWithValue("@event_confirm", temp(78).ToString.Replace("'", "")) '78
            sqlCmd.Parameters.AddWithValue("@show_join", temp(79).ToString.Replace("'", "")) '79
            sqlCmd.Parameters.AddWithValue("@show_create", temp(80).ToString.Replace("'", "")) '80
            sqlCmd.Parameters.AddWithValue("@show_apply", temp(81).ToString.Replace("'", "")) '81
            sqlCmd.Parameters.AddWithValue("@source", temp(82).ToString.Replace("'", "")) '82
            sqlCmd.Parameters.AddWithValue("@reserve_table_no", IIf(temp(83).ToString.Replace("'", "") = "", "0", temp(83).ToString.Replace("'", ""))) '83
            sqlCmd.Parameters.AddWithValue("@reserve_desc", temp(84).ToString.Replace("'", "")) '84
            sqlCmd.Parameters.AddWithValue("@reserve_status", temp(85).ToString.Replace("'", "")) '85
            sqlCmd.Parameters.AddWithValue("@e_reminder_chk", IIf(temp(86).ToString.Replace("'", "") = "", "0", temp(86).ToString.Replace("'", ""))) '86
            sqlCmd.Parameters.AddWithValue("@e_reminder2", e_reminder2) '87
            sqlCmd.Parameters.AddWithValue("@e_reminder_chk2", IIf(temp(88).ToString.Replace("'", "") = "", "0", temp(88).ToString.Replace("'", ""))) '88
            sqlCmd.Parameters.AddWithValue("@e_reminder3", e_reminder3) '89
            ' Field 90 is bound as it stands, without the empty-to-"0" default used for the other
            ' two checkbox values.
            sqlCmd.Parameters.AddWithValue("@e_reminder_chk3", temp(90).ToString.Replace("'", "")) '90
            sqlCmd.Parameters.AddWithValue("@color", temp(91).ToString.Replace("'", "")) '91
            ' Every imported row gets offline "0". This value is outside the 1, 2 and 3 that
            ' uploadDocPIM selects for upload from doc_pim.
            sqlCmd.Parameters.AddWithValue("@offline", "0")
            sqlCmd.ExecuteNonQuery()
        Next

        ' Records that were skipped, or that ended the loop on the expiry message, still reach
        ' this close.
        sqlCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends each flagged doc_pim row to the server, one POST per row. tLabel follows the same
    ''' starting-text, line-break and counter pattern as importEvents. Rows are only read here, and
    ''' their offline values are left as they were.
    ''' </summary>
    Public Sub uploadDocPIM(ByRef tLabel As String)
        Dim sqlCmd As SqlCommand = getCmd()
        sqlCmd.Connection.Open()

        Dim sqlRdr As SqlDataReader

        ' The same base link is joined to the upload endpoint. The Uri is built once and reused
        ' for each row's request.
        Dim uri As New Uri(varWELSALIXLink & "API/set_doc_pim.php")
        ' Rows whose offline value is '1', '2' or '3' are selected. These are compared as text.
        sqlCmd.CommandText = "select * from doc_pim where offline = '1' or offline= '2' or offline = '3';"
        ' The reader keeps the connection busy until it is closed. Only web calls run inside the
        ' loop, so no second command needs this connection while the reader is open.
        sqlRdr = sqlCmd.ExecuteReader()
        Dim cust_uuid = ""
        Dim cnt As Integer = 1
        Dim xLabel As String = tLabel
        While sqlRdr.Read
            ' The counter is updated before the post, so rows whose upload fails are still
            ' counted.
            tLabel = xLabel & vbCrLf & cnt
            cnt = cnt + 1


            Dim str As String
            ' A WebRequest can be sent only once, so a new one is created for each row.
            Dim request As WebRequest = WebRequest.Create(uri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' The form body carries the API key, followed by the row's values under fixed field
            ' names. The age-group column name contains a hyphen and is read by name like the
            ' other columns. The row's own offline value is sent as well.
            Dim byteArray As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & _
                                                              "&pimuuid=" & sqlRdr("pimuuid").ToString & _
                                                              "&companyid=" & sqlRdr("companyid").ToString & _
                                                              "&custuuid=" & sqlRdr("custuuid").ToString & _
                                                              "&doc_uuid=" & sqlRdr("doc_uuid").ToString & _
                                                              "&race=" & sqlRdr("race").ToString & _
                                                              "&sex=" & sqlRdr("sex").ToString & _
                                                              "&age-group=" & sqlRdr("age-group").ToString & _
                                                              "&education=" & sqlRdr("education").ToString & _
                                                              "&transport=" & sqlRdr("transport").ToString & _
                                                              "&offline=" & sqlRdr("offline").ToString)

            ' dataStream is declared outside the first Try so that the second Try can close it.
            Dim dataStream As Stream = Nothing
            ' Every exception from sending or receiving is swallowed. A row whose upload fails is
            ' skipped with no message, and the loop moves on to the next row.
            Try
                request.ContentLength = byteArray.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)
                Dim response As WebResponse = request.GetResponse()
                Dim reader As New StreamReader(response.GetResponseStream())
                ' The reply is processed the same way as in importEvents: trimmed, passed through
                ' string_func_cls.Strip, and trimmed again.
                str = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
            Catch ex As Exception
            End Try

            ' Closing in a separate Try means the close is attempted even after a failed send. If
            ' GetRequestStream never succeeded, dataStream is still Nothing, and the resulting
            ' exception is swallowed here.
            Try
                dataStream.Close()
            Catch ex As Exception
            End Try

        End While
        ' The reader is closed before the connection it holds.
        sqlRdr.Close()
        sqlCmd.Connection.Close()
    End Sub
End Class
