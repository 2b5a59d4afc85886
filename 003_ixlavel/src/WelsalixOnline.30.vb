' Pushes locally flagged event rows up to the online service. uploadEvents reads every events row
' whose offline column is '1', '2' or '3'. For each row it POSTs the row's columns, together with
' apikey, as a form-encoded body to the set_events.php endpoint under varWELSALIXLink, after
' formatting date columns as fixed text. Progress goes back to the caller by rewriting the ByRef
' label string with a running row number. Failures while posting are swallowed per row, so one
' failed post does not stop the remaining rows, and the connection from getCmd stays open for the
' whole read loop.
Imports System.Data.SqlClient
Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Every HTTP post happens inside the read loop over one open data reader, so the database
    ''' connection is held for the whole upload and the method returns only after the last row has
    ''' been tried.
    ''' </summary>
    Sub uploadEvents(ByRef tLabel As String)
        Dim cmd As SqlCommand = Me.getCmd
        cmd.Connection.Open()
        Dim objWebResp As System.Net.WebResponse
        Dim objSR As System.IO.StreamReader
        ' The endpoint is built once by appending the relative path to varWELSALIXLink, so that
        ' value must be an absolute URI (the Uri constructor throws otherwise), and without a
        ' trailing slash the path would be glued onto its last segment.
        Dim postURL As New System.Uri(varWELSALIXLink & "API/set_events.php")

        ' Selects rows whose offline flag is 1, 2 or 3; the flag value itself is posted with each
        ' row, so the server receives which of the three a row carried.
        cmd.CommandText = "select * from events where offline = '1' or offline= '2' or offline = '3';"

        Dim reader As SqlDataReader = cmd.ExecuteReader
        Dim responseContent As String = ""
        ' Row counter starts at 1 so the first uploaded row is shown as 1, not 0.
        Dim c As Integer = 1
        ' The caller's label is kept here so each row can rebuild the text from it instead of
        ' appending to the previous row's text.
        Dim oriLabel As String = tLabel
        While reader.Read
            ' For example, with an original label of "Uploading", the third row sets tLabel to
            ' "Uploading", a line break, then "3"; after the loop the caller sees the number of
            ' the last row read.
            tLabel = oriLabel & vbCrLf & c
            c = c + 1

            Dim reqs As System.Net.WebRequest
            Dim bArr As Byte()
            Dim reqStream As System.IO.Stream
            Dim temp_d As DateTime
            ' Create a new WebRequest object to the mentioned URL.
            reqs = System.Net.WebRequest.Create(postURL)

            reqs.ContentType = "application/x-www-form-urlencoded"
            ' Set the Method property of the request to POST.
            reqs.Method = "POST"
            Dim events_date As String
            Try
                ' When the column is DBNull (ToString gives an empty string) or not parseable,
                ' TryParse sets temp_d to DateTime.MinValue, so the field is sent as 0001-01-01
                ' 00:00:00; the Catch supplies an empty string only if reading the column or
                ' formatting throws, such as for a missing column name.
                DateTime.TryParse(reader("events_date").ToString, temp_d)
                events_date = temp_d.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                events_date = ""
            End Try

            Dim from_date As String
            Try
                DateTime.TryParse(reader("from_date").ToString, temp_d)
                from_date = temp_d.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                from_date = ""
            End Try
            Dim to_date As String
            Try
                DateTime.TryParse(reader("to_date").ToString, temp_d)
                to_date = temp_d.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                to_date = ""
            End Try
            Dim date_apply As String
            Try
                DateTime.TryParse(reader("date_apply").ToString, temp_d)
                ' date_apply is sent as a date only, yyyy-MM-dd, unlike the date-time fields
                ' around it.
                date_apply = temp_d.ToString("yyyy-MM-dd")
            Catch ex As Exception
                date_apply = ""
            End Try
            Dim events_time As String
            Try
                DateTime.TryParse(reader("events_time").ToString, temp_d)
                events_time = temp_d.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                events_time = ""
            End Try
            Dim events_time_to As String
            Try
                DateTime.TryParse(reader("events_time_to").ToString, temp_d)
                events_time_to = temp_d.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                events_time_to = ""
            End Try
            Dim event_resume_date As String
            Try
                DateTime.TryParse(reader("event_resume_date").ToString, temp_d)
                ' event_resume_date is also sent date-only, so any time part in the column is
                ' dropped.
                event_resume_date = temp_d.ToString("yyyy-MM-dd")
            Catch ex As Exception
                event_resume_date = ""
            End Try
            Dim events_reminder_date As String
            Try
                ' Same pattern as the fields above: temp_d is shared, but each TryParse overwrites
                ' it, so no value carries over from an earlier column.
                DateTime.TryParse(reader("events_reminder_date").ToString, temp_d)
                events_reminder_date = temp_d.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                events_reminder_date = ""
            End Try
            Dim created_date As String
            Try
                DateTime.TryParse(reader("created_date").ToString, temp_d)
                created_date = temp_d.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_date = ""
            End Try
            Dim updated_date As String
            Try
                DateTime.TryParse(reader("updated_date").ToString, temp_d)
                updated_date = temp_d.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updated_date = ""
            End Try
            Dim e_reminder2 As String
            Try
                DateTime.TryParse(reader("e_reminder2").ToString, temp_d)
                e_reminder2 = temp_d.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                e_reminder2 = ""
            End Try
            Dim e_reminder3 As String
            Try
                DateTime.TryParse(reader("e_reminder3").ToString, temp_d)
                e_reminder3 = temp_d.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                e_reminder3 = ""
            End Try
            ' ASCII encoding turns any character outside the ASCII range into '?', so non-English
            ' text in the columns reaches the server altered.
            Dim encod As System.Text.Encoding = System.Text.Encoding.ASCII

            ' The body starts with the API key and then lists the row's columns as name=value
            ' pairs; column values are inserted as their ToString text without URL encoding,
            ' DBNull values become empty strings, and the date fields use the strings formatted
            ' above.
            bArr = encod.GetBytes("key=" & apikey & "&company_id=" & reader("company_id").ToString & "&events_uuid=" & _
                                 reader("events_uuid").ToString & "&event_catuuid=" & _
                                 reader("event_catuuid").ToString & "&group_event=" & reader("group_event").ToString & "&user_id=" & reader("user_id").ToString & "&customerid=" & reader("customerid").ToString & "&customeruuid=" & _
                                 reader("customeruuid").ToString & "&cpid=" & reader("cpid").ToString & "&subject=" & reader("subject").ToString & "&subject_id=" & _
                                 reader("subject_id").ToString & "&related_to_type=" & reader("related_to_type").ToString & "&related_to_id=" & _
                                 reader("related_to_id").ToString & "&related_to_name=" & reader("related_to_name").ToString & "&branch_id=" & _
                                 reader("branch_id").ToString & "&department_id=" & reader("department_id").ToString & "&section_id=" & _
                                 reader("section_id").ToString & "&employee_type_id=" & reader("employee_type_id").ToString & "&leave_approval_type_id=" & _
                                 reader("leave_approval_type_id").ToString & "&event_type_id=" & reader("event_type_id").ToString & "&events_heading=" & reader("events_heading").ToString & "&event_day=" & reader("event_day").ToString & "&event_date_desc=" & reader("event_date_desc").ToString & _
                                 "&event_description=" & reader("event_description").ToString & "&additional_info=" & reader("additional_info").ToString & _
                                 "&event_video_link=" & reader("event_video_link").ToString & "&additional_description=" & reader("additional_description").ToString & _
                                 "&event_http_link=" & reader("event_http_link").ToString & "&event_location=" & reader("event_location").ToString & _
                                 "&event_category_id=" & reader("event_category_id").ToString & "&event_entrance_fee=" & reader("event_entrance_fee").ToString & _
                                 "&event_organizer=" & reader("event_organizer").ToString & "&isreplacement=" & reader("isreplacement").ToString & _
                                 "&isholiday=" & reader("isholiday").ToString & "&isappointment=" & reader("isappointment").ToString & _
                                 "&isevent=" & reader("isevent").ToString & "&numeric_date=" & reader("numeric_date").ToString & _
                                 "&leave_no_of_day=" & reader("leave_no_of_day").ToString & "&events_date=" & events_date & _
                                 "&from_date=" & from_date & "&to_date=" & to_date & _
                                 "&date_apply=" & date_apply & "&events_time=" & events_time & _
                                 "&events_time_to=" & events_time_to & "&event_resume_date=" & event_resume_date & "&events_venue=" & _
                                 reader("events_venue").ToString & "&events_venue_remark=" & reader("events_venue_remark").ToString & _
                                 "&events_reminder_date=" & events_reminder_date & "&reminder_sms=" & reader("reminder_sms").ToString & _
                                 "&reminder_email=" & reader("reminder_email").ToString & "&events_body=" & reader("events_body").ToString & _
                                 "&events_icon=" & reader("events_icon").ToString & "&events_publish=" & reader("events_publish").ToString & _
                                 "&events_status=" & reader("events_status").ToString & "&created_date=" & created_date & _
                                 "&leave_type_id=" & reader("leave_type_id").ToString & "&relief_person=" & reader("relief_person").ToString & "&emergency_contact=" & reader("emergency_contact").ToString & "&reason_reject=" & reader("reason_reject").ToString & "&appointment_assign_by=" & reader("appointment_assign_by").ToString & "&appointment_customer=" & reader("appointment_customer").ToString & _
                                "&appointment_close_reason=" & reader("appointment_close_reason").ToString & "&event_image=" & reader("event_image").ToString & _
                                "&event_eb=" & reader("event_eb").ToString & "&event_ep=" & reader("event_ep").ToString & "&event_fp=" & _
                                 reader("event_fp").ToString & "&event_vm=" & reader("event_vm").ToString & "&event_pf=" & reader("event_pf").ToString & _
                                  "&created_by=" & reader("created_by").ToString & "&updated_date=" & updated_date & _
                                  "&updated_by=" & reader("updated_by").ToString & _
                      "&branchuuid=" & reader("branchuuid").ToString & "&employee_type_uuid=" & reader("employee_type_uuid").ToString & "&crm_mycall_detail_id=" & reader("crm_mycall_detail_id").ToString & _
                "&cost_event=" & reader("cost_event").ToString & "&max_attend=" & reader("max_attend").ToString & "&max_owner=" & reader("max_owner").ToString & "&needApproved=" & _
                reader("needApproved").ToString & "&event_confirm=" & reader("event_confirm").ToString & "&show_join=" & reader("show_join").ToString & "&show_create=" & _
                reader("show_create").ToString & "&show_apply=" & reader("show_apply").ToString & "&source=" & reader("source").ToString & "&reserve_table_no=" & _
                reader("reserve_table_no").ToString & "&reserve_desc=" & reader("reserve_desc").ToString & "&reserve_status=" & reader("reserve_status").ToString & "&e_reminder_chk=" & _
                reader("e_reminder_chk").ToString & "&e_reminder2=" & e_reminder2 & _
                "&e_reminder_chk2=" & reader("e_reminder_chk2").ToString & _
                "&e_reminder3=" & e_reminder3 & "&e_reminder_chk3=" & reader("e_reminder_chk3").ToString & _
                    "&color=" & reader("color").ToString & _
                 "&offline=" & reader("offline").ToString)
            ' Cleared each row so that, if GetRequestStream fails, the Close below does not act on
            ' the previous row's stream.
            reqStream = Nothing
            Try

                ' ContentLength must equal the number of bytes written next, or the request fails
                ' when the stream is closed or the response is requested.
                reqs.ContentLength = bArr.Length

                'Get Request Data Stream
                reqStream = reqs.GetRequestStream()

                'Write the Data in Byte Array
                'To the Request Stream
                reqStream.Write(bArr, 0, bArr.Length)

                'Get Response From the Server Side.
                objWebResp = reqs.GetResponse()

                ' Reading the response completes the round trip for this row; any failure from
                ' here back to setting ContentLength lands in the empty Catch and the loop moves
                ' on to the next row.
                objSR = New System.IO.StreamReader(objWebResp.GetResponseStream)
                Dim objMessage As String

                ' The reply is trimmed, passed through string_func_cls.Strip, then trimmed again.
                objMessage = string_func_cls.Strip(objSR.ReadToEnd.Trim).Trim

            Catch ex As Exception

            End Try

            ' If the request stream was never obtained, reqStream is Nothing and Close raises an
            ' exception, which is swallowed here so the loop continues.
            Try
                reqStream.Close()
            Catch ex As Exception
            End Try
        End While
        ' The reader is closed before its connection, ending the result set that has held the
        ' connection since ExecuteReader.
        reader.Close()
        cmd.Connection.Close()
    End Sub

End Class
