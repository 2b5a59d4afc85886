' Synchronises contacts in both directions between the local customer table and the online service
' at varWELSALIXLink. First it copies the service's list of uuids, each with create, update and
' delete dates, into customer_uuid. It then joins that list against customer to decide which
' contacts get_contact_from_online pulls down, either as new rows or as updates. Next it pushes up
' every local customer flagged offline 1 or 2, asking the service whether the uuid exists to
' choose between the update and the create endpoint, and uploads the photo file when one is
' present. The caller's tLabel is rewritten with a running row counter as progress, and the
' offline flags are reset only when the whole push loop ends without an exception.
Imports MySql.Data.MySqlClient
Imports System.Drawing.Imaging
Imports System.IO
Partial Public Class WelsalixOnline

    ''' <summary>
    ''' tLabel is passed ByRef so the caller sees the progress text; its starting value is saved in
    ''' q, and each processed row rewrites it as that text, a line break and the row number. The
    ''' pull runs before the push, and the pull skips rows whose offline flag is not 0, so those
    ''' rows keep their flag until the push loop sends them and finally clears it.
    ''' </summary>
    Public Sub syncContact(ByRef tLabel As String)
        Dim dataStream As System.IO.Stream
        Dim byteData() As Byte
        Dim uRequest As System.Net.WebRequest
        Dim uResponse As System.Net.WebResponse
        Dim gZipResult, result As String
        Dim uri As Uri

        Dim uuidList() As String
        ' Record separator in the unzipped uuid list; ndd below separates the four fields inside
        ' one record.
        Const nd As String = "(^|^)"
        Const ndd As String = "~~"

        Dim q As String
        ' sqlc_n carries the connection used for the delete, the count, both readers and the final
        ' flag reset, and it stays open across most of the method.
        Dim sqlc_n As SqlClient.SqlCommand = getCmd()
        Dim sqlc As SqlClient.SqlCommand
        Dim drser As SqlClient.SqlDataReader
        Dim varOnlineID As String
        Dim dtDelete As DateTime
        Dim x As Integer
        Dim dtrOnline, dtrLocal As DateTime
        Dim vbreak As String
        Dim dr As SqlClient.SqlDataReader
        Dim v As String
        Dim dtr_create, dtr_update As DateTime
        Dim isu, a1, b1, c1, d1, vdelete As String

        sqlc_n.Connection.Open()

        ' Posts the API key and currentAdminID as a form body and reads back the whole uuid list
        ' in one reply.
        uri = New Uri(varWELSALIXLink + "APIv2/get_contacts_uuid.php")
        uRequest = System.Net.WebRequest.Create(uri)
        uRequest.ContentType = "application/x-www-form-urlencoded"
        uRequest.Method = "POST"
        byteData = System.Text.Encoding.ASCII.GetBytes("key=" + apikey + "&currentAdminID=" + currentAdminID)
        uRequest.ContentLength = byteData.Length
        dataStream = uRequest.GetRequestStream()
        dataStream.Write(byteData, 0, byteData.Length)
        ' A failure to close the request stream is ignored, and the response is still requested.
        Try
            dataStream.Close()
        Catch ex As Exception

        End Try

        ' GetResponse blocks until the reply arrives; a network or HTTP error here is not caught,
        ' so it leaves the method before any local table is touched.
        uResponse = uRequest.GetResponse()
        Dim reader As New StreamReader(uResponse.GetResponseStream())
        ' The reply is trimmed, passed through string_func_cls.Strip and trimmed again, then
        ' unpacked by gUnZip_php; the early-exit checks below test this packed text, not the
        ' unzipped one.
        result = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim

        gZipResult = gUnZip_php(result)

        uuidList = Split(gZipResult, nd)

        ' An empty reply or the expiry message ends the sync before customer_uuid is cleared, so
        ' the previous uuid snapshot stays in place and nothing is pushed.
        If result = "" Then
            Exit Sub
        End If

        If result = "Your account expired." Then
            Exit Sub
        End If

        ' customer_uuid is rebuilt from scratch on every run, so afterwards it holds only the
        ' records in this reply.
        sqlc_n.CommandText = "DELETE FROM customer_uuid"
        sqlc_n.ExecuteNonQuery()

        ' Inserts go through a second command with its own connection, opened here and closed
        ' after the loop; the parameters are declared once and only their values change for each
        ' record.
        sqlc = getCmd()
        sqlc.Connection.Open()

        sqlc.CommandText = "INSERT INTO customer_uuid (customeruuid,  datedelete, datecreate, dateupdate) " _
                        & "values ( @customeruuid,  @datedelete, @datecreate, @dateupdate)"
        sqlc.Parameters.Clear()
        t_my_param(sqlc, "@customeruuid", SqlDbType.NVarChar, 40)

        t_my_param(sqlc, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(sqlc, "@datecreate", SqlDbType.DateTime, 0)
        t_my_param(sqlc, "@dateupdate", SqlDbType.DateTime, 0)

        ' Empty entries, such as the one after a trailing separator, are skipped. An entry equal
        ' to the expiry message stops the loop but keeps the rows already inserted.
        For Each xum As String In uuidList
            Dim datedelete, dateupdate, datecreate As String
            Dim aComc() As String

            If xum = "" Then
                Continue For
            End If

            If xum = "Your account expired." Then
                Exit For
            End If

            ' Each record needs at least four ~~ fields, in the order uuid, create, update,
            ' delete. A shorter record makes the indexing below raise an exception that nothing in
            ' this method catches. Example: abc~~2023-05-01 10:00:00~~2023-05-02 09:00:00~~ yields
            ' an empty delete field, which is handed to parseDateTime together with the 1900-01-01
            ' fallback text.
            aComc = Split(xum, ndd)


            ' Single quotes are removed from every field before it is parsed or stored.
            datecreate = parseDateTime(aComc(1).ToString.Replace("'", ""), "1900-01-01 00:00:00")
            dateupdate = parseDateTime(aComc(2).ToString.Replace("'", ""), "1900-01-01 00:00:00")

            datedelete = parseDateTime(aComc(3).ToString.Replace("'", ""), "1900-01-01 00:00:00")

            ' The uuid column was declared as NVarChar of length 40, and each value is bound as a
            ' parameter rather than written into the SQL text.
            sqlc.Parameters("@customeruuid").Value = aComc(0).ToString.Replace("'", "")
            sqlc.Parameters("@datecreate").Value = datecreate
            sqlc.Parameters("@dateupdate").Value = dateupdate
            sqlc.Parameters("@datedelete").Value = datedelete

            sqlc.ExecuteNonQuery()

        Next

        sqlc.Connection.Close()

        ' If the count fails, n_contact stays 0, which sends the method down the empty-table
        ' branch below instead of the per-row pull.
        sqlc_n.CommandText = "Select count(*) from customer"
        Dim n_contact As Integer = 0
        Try
            n_contact = sqlc_n.ExecuteScalar
        Catch ex As Exception

        End Try

        ' q keeps the caller's label text, so each progress update rebuilds the label from it
        ' rather than appending to it.
        q = tLabel
        If n_contact > 0 Then
            ' The left join keeps every online uuid. When no local row exists, c_uuid becomes ''
            ' and offline falls back to '0', so missing contacts always enter the offline = 0
            ' branch.
            sqlc_n.CommandText = "Select u.customeruuid, COALESCE(c.customeruuid,'') as c_uuid, u.datecreate, u.dateupdate as u_dateupdate, c.dateupdate as c_dateupdate,u.datedelete, c.dateupdate,COALESCE(c.offline,'0') as offline " _
                               & "from customer_uuid u left join customer c on u.customeruuid = c.customeruuid"
            drser = sqlc_n.ExecuteReader
            x = 1
            While drser.Read

                ' Example: with a label of Syncing, the third row sets tLabel to Syncing, a line
                ' break and 3.
                tLabel = q & vbCrLf & x
                x = x + 1

                ' Local rows with offline 1 or 2 are left out of the pull; the push loop further
                ' down selects exactly those rows.
                If drser("offline") = 0 Then

                    varOnlineID = drser("customeruuid")
                    ' The fallback passed here is in 1949, which is below the 2011 cutoff, so an
                    ' unparsable date never counts as a delete or update made online.
                    dtDelete = parseDateTime(drser("datedelete").ToString, "1949-01-01 00:00:01")
                    ' A delete date after 2011 only allows fetching a contact that is missing
                    ' locally; an existing local copy is left untouched. Otherwise a missing
                    ' contact is fetched with False, and an existing one is fetched with True only
                    ' when the online update time is after 2011 and newer than the local one.
                    ' Example: online 2023-05-02 09:00 against local 2023-05-01 10:00 fetches with
                    ' True, while equal times fetch nothing.
                    If dtDelete.Year > 2011 Then
                        If drser("c_uuid") = "" Then
                            get_contact_from_online(varOnlineID, False, tLabel)
                        End If
                    Else
                        If drser("c_uuid") = "" Then
                            get_contact_from_online(varOnlineID, False, tLabel)
                        Else
                            dtrLocal = parseDateTime(drser("c_dateupdate").ToString, "1949-01-01 00:00:01")
                            dtrOnline = parseDateTime(drser("u_dateupdate").ToString, "1949-01-01 00:00:01")
                            If dtrOnline.Year > 2011 AndAlso dtrOnline > dtrLocal Then
                                get_contact_from_online(varOnlineID, True, tLabel)
                            End If

                        End If
                    End If

                End If

            End While
            ' The reader must be closed before sqlc_n runs another command on the same connection.
            drser.Close()

        End If

        ' With no local contacts at all, a single call with an empty uuid replaces the per-row
        ' pulls, and tLabel is reset to its original text before and after that call.
        If n_contact = 0 Then
            tLabel = q
            get_contact_from_online("", False, tLabel)

            tLabel = q
        End If

        Try

            ' Opens the connection only when it is closed, because opening a connection that is
            ' already open throws.
            If sqlc_n.Connection.State = ConnectionState.Closed Then
                sqlc_n.Connection.Open()
            End If
            ' Selects every local contact with pending changes, flag 1 or 2; both values go
            ' through the same exists check below.
            sqlc_n.CommandText = "Select * from customer where offline = '1' or offline = '2';"
            dr = sqlc_n.ExecuteReader
            Dim tx As Integer
            ' tx restarts at 1, so progress numbering for the push is separate from the pull's
            ' count in x.
            tx = 1
            While dr.Read


                tLabel = q & vbCrLf & tx
                tx = tx + 1

                ' Asks the service whether this uuid exists; the reply is later read as a number
                ' to pick the endpoint.
                uri = New Uri(varWELSALIXLink + "API/isContactExists.php")
                uRequest = System.Net.WebRequest.Create(uri)
                uRequest.ContentType = "application/x-www-form-urlencoded"
                uRequest.Method = "POST"
                byteData = System.Text.Encoding.ASCII.GetBytes("key=" + apikey + "&cuuid=" + dr("customeruuid").ToString)
                uRequest.ContentLength = byteData.Length
                dataStream = uRequest.GetRequestStream()
                dataStream.Write(byteData, 0, byteData.Length)
                Try
                    dataStream.Close()
                Catch ex As Exception

                End Try
                uResponse = uRequest.GetResponse()


                reader = New StreamReader(uResponse.GetResponseStream())

                result = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim

                ' Date.TryParse sets its output to DateTime.MinValue on failure, so an empty or
                ' bad value never carries over from the previous column or row.
                ' member_date_elected and gst_verified_on are formatted with no floor, so an empty
                ' value goes out with year 0001.
                Try
                    Date.TryParse(dr("member_date_elected").ToString(), dtr_create)
                    a1 = dtr_create.ToString("yyyy-MM-dd HH:mm:ss")
                Catch ex As Exception
                    a1 = ""
                End Try
                Try
                    Date.TryParse(dr("gst_verified_on").ToString(), dtr_create)
                    b1 = dtr_create.ToString("yyyy-MM-dd HH:mm:ss")
                Catch ex As Exception
                    b1 = ""
                End Try
                Try
                    ' dob keeps only the date part, with the time forced to midnight.
                    Date.TryParse(dr("dob").ToString(), dtr_create)
                    d1 = dtr_create.ToString("yyyy-MM-dd 00:00:00")
                Catch ex As Exception
                    d1 = "1900-01-01 00:00:00"
                End Try
                ' The remaining dates are floored: any year below 1900, including the MinValue
                ' from a failed parse, becomes 1900-01-01 00:00:00. Example: an empty
                ' next_call_date parses to year 1 and is sent as 1900-01-01 00:00:00, while
                ' 2024-03-15 14:30 is sent as 2024-03-15 14:30:00.
                Try
                    Date.TryParse(dr("datecreation").ToString(), dtr_create)
                    If dtr_create.Year < 1900 Then
                        isu = "1900-01-01 00:00:00"
                    Else
                        isu = dtr_create.ToString("yyyy-MM-dd HH:mm:ss")
                    End If

                Catch ex As Exception
                    isu = "1900-01-01 00:00:00"
                End Try
                Try
                    Date.TryParse(dr("dateupdate").ToString(), dtr_update)
                    If dtr_update.Year < 1900 Then
                        c1 = "1900-01-01 00:00:00"
                    Else
                        c1 = dtr_update.ToString("yyyy-MM-dd HH:mm:ss")
                    End If

                Catch ex As Exception
                    c1 = "1900-01-01 00:00:00"
                End Try

                Try
                    Date.TryParse(dr("promise_pay_date").ToString(), dtr_update)
                    If dtr_update.Year < 1900 Then
                        vbreak = "1900-01-01 00:00:00"
                    Else
                        vbreak = dtr_update.ToString("yyyy-MM-dd HH:mm:ss")
                    End If

                Catch ex As Exception
                    vbreak = "1900-01-01 00:00:00"
                End Try

                Try
                    Date.TryParse(dr("next_call_date").ToString(), dtr_update)
                    If dtr_update.Year < 1900 Then
                        v = "1900-01-01 00:00:00"
                    Else
                        v = dtr_update.ToString("yyyy-MM-dd HH:mm:ss")
                    End If

                Catch ex As Exception
                    v = "1900-01-01 00:00:00"
                End Try

                Try
                    Date.TryParse(dr("datedelete").ToString(), dtr_update)
                    If dtr_update.Year < 1900 Then
                        vdelete = "1900-01-01 00:00:00"
                    Else
                        vdelete = dtr_update.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    vdelete = "1900-01-01 00:00:00"
                End Try

                ' Val reads only the leading number of the reply, so a reply that does not start
                ' with digits counts as 0 and the contact is created instead of updated.
                If Val(result) > 0 Then
                    uri = New Uri(varWELSALIXLink + "API/update_contact_unicode.php")
                    uRequest = System.Net.WebRequest.Create(uri)
                    uRequest.ContentType = "application/x-www-form-urlencoded"
                    uRequest.Method = "POST"
                    ' Only comname is cleaned by replaceSpecialChar and sent as Base64 of its
                    ' UTF-8 bytes. Base64 text is plain ASCII, so the name keeps its characters
                    ' through the ASCII encoding of the body, while every other field is appended
                    ' as its raw text.
                    Dim csname As String = dr("comname").ToString
                    csname = replaceSpecialChar(csname)
                    Dim baname As String = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(csname))

                    ' The update payload names the uuid cuuid, sends updateby and omits
                    ' datecreation; the create payload below uses customeruuid and insertby, and
                    ' it includes datecreation.
                    byteData = System.Text.ASCIIEncoding.ASCII.GetBytes("key=" + apikey + "&cuuid=" & dr("customeruuid").ToString & "&ic=" & dr("ic").ToString _
                                                                        & "&comname=" & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(csname)) _
                                                                        & "&add1=" & dr("add1").ToString & "&postcode=" & dr("postcode").ToString _
                                                                        & "&city=" & dr("city").ToString & "&state=" & dr("state").ToString _
                                                                        & "&email=" & dr("email").ToString _
                                                                        & "&office_no=" & dr("office_no").ToString _
                                                                        & "&office_no2=" & dr("office_no2").ToString _
                                                                        & "&office_no3=" & dr("office_no3").ToString _
                                                                        & "&fax_no=" & dr("fax_no").ToString _
                                                                        & "&remark=" & dr("remark").ToString _
                                                                        & "&membership_category_uuid=" & dr("membership_category_uuid").ToString _
                                                                        & "&member_status=" & dr("member_status").ToString _
                                                                        & "&member_date_elected=" & a1 _
                                                                        & "&custom_member_no=" & dr("custom_member_no").ToString _
                                                                        & "&credit_balance=" & dr("credit_balance").ToString _
                                                                        & "&job_position=" & dr("job_position").ToString _
                                                                        & "&job_company=" & dr("job_company").ToString _
                                                                        & "&job_field=" & dr("job_field").ToString _
                                                                        & "&updateby=" & dr("updateby").ToString _
                                                                        & "&credit_limit=" & dr("credit_limit").ToString _
                                                                        & "&customerbrn=" & dr("customerbrn").ToString _
                                                                        & "&sex=" & dr("sex").ToString _
                                                                        & "&country=" & dr("country").ToString _
                                                                        & "&gst_verified_on=" & b1 _
                                                                        & "&gstno=" & dr("gstno").ToString _
                                                                        & "&glaccuuid=" & dr("glaccuuid").ToString _
                                                                        & "&bank_name=" & dr("bank_name").ToString _
                                                                        & "&bank_acc_no=" & dr("bank_acc_no").ToString _
                                                                         & "&bank_branch=" & dr("bank_branch").ToString _
                                                                         & "&bank_acc_holder_name=" & dr("bank_acc_holder_name").ToString _
                                                                         & "&bank_acc2_holder_name=" & dr("bank_acc2_holder_name").ToString _
                                                                         & "&bank_acc_no2=" & dr("bank_acc_no2").ToString _
                                                                         & "&bank_name2=" & dr("bank_name2").ToString _
                                                                         & "&bank_acc_no2=" & dr("bank_acc_no2").ToString _
                                                                         & "&bank_branch2=" & dr("bank_branch2").ToString _
                                                                         & "&dateupdate=" & c1 _
                                                                         & "&dob=" & d1 _
                                                                         & "&term=" & dr("term").ToString _
                                                                         & "&salutation=" & dr("salutation").ToString _
                                                                          & "&outstanding_amt=" & dr("outstanding_amt").ToString _
                                                                         & "&promise_pay_date=" & vbreak _
                                                                         & "&next_call_date=" & v _
                                                                         & "&photo=" & dr("photo").ToString _
                                                                         & "&race=" & dr("race").ToString _
                                                                         & "&nationality=" & dr("nationality").ToString _
                                                                         & "&credit_balance_company=" & dr("credit_balance_company").ToString _
                                                                         & "&credit_balance_reset_frequency=" & dr("credit_balance_reset_frequency").ToString _
                                                                         & "&credit_balance_reset_value=" & dr("credit_balance_reset_value").ToString _
                                                                         & "&disable_collect_redeem=" & dr("disable_collect_redeem").ToString _
                                                                         & "&contact_person=" & dr("contact_person").ToString _
                                                                         & "&datedelete=" & vdelete _
                                                                         & "&status=" & dr("status").ToString _
                                                                         & "&branchuuid=" & dr("branchuuid").ToString _
                                                                         & "&recommenderuuid=" & dr("recommenderuuid").ToString _
                                                                         & "&sponsoruuid=" & dr("sponsoruuid").ToString _
                                                                         & "&ibo=" & dr("ibo").ToString)
                    uRequest.ContentLength = byteData.Length
                    dataStream = uRequest.GetRequestStream()
                    dataStream.Write(byteData, 0, byteData.Length)
                    ' The reply replaces result and is not examined further. A failed HTTP call
                    ' throws instead, which ends the whole push loop.
                    uResponse = uRequest.GetResponse()

                    reader = New StreamReader(uResponse.GetResponseStream())

                    result = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim
                    Try
                        dataStream.Close()
                    Catch ex As Exception

                    End Try
                Else
                    ' Creates the contact online when the exists check returned 0 or text that
                    ' does not start with a number.
                    uri = New Uri(varWELSALIXLink + "API/set_contact_unicode.php")
                    uRequest = System.Net.WebRequest.Create(uri)
                    uRequest.ContentType = "application/x-www-form-urlencoded"
                    uRequest.Method = "POST"
                    Dim csname As String = dr("comname").ToString
                    csname = replaceSpecialChar(csname)
                    Dim baname As String = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(csname))
                    byteData = System.Text.ASCIIEncoding.ASCII.GetBytes("key=" + apikey + "&customeruuid=" & dr("customeruuid").ToString _
                                                                        & "&comname=" & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(csname)) _
                                                                        & "&ic=" & dr("ic").ToString _
                                                                         & "&add1=" & dr("add1").ToString _
                                                                         & "&city=" & dr("city").ToString _
                                                                         & "&email=" & dr("email").ToString _
                                                                         & "&postcode=" & dr("postcode").ToString _
                                                                         & "&state=" & dr("state").ToString _
                                                                         & "&office_no=" & dr("office_no").ToString _
                                                                         & "&office_no2=" & dr("office_no2").ToString _
                                                                         & "&office_no3=" & dr("office_no3").ToString _
                                                                         & "&fax_no=" & dr("fax_no").ToString _
                                                                         & "&remark=" & dr("remark").ToString _
                                                                         & "&custom_member_no=" & dr("custom_member_no").ToString _
                                                                         & "&membership_category_uuid=" & dr("membership_category_uuid").ToString _
                                                                         & "&member_status=" & dr("member_status").ToString _
                                                                         & "&member_date_elected=" & a1 _
                                                                         & "&credit_balance=" & dr("credit_balance").ToString _
                                                                         & "&job_position=" & dr("job_position").ToString _
                                                                         & "&job_company=" & dr("job_company").ToString _
                                                                         & "&job_field=" & dr("job_field").ToString _
                                                                         & "&insertby=" & dr("insertby").ToString _
                                                                         & "&credit_limit=" & dr("credit_limit").ToString _
                                                                         & "&customerbrn=" & dr("customerbrn").ToString _
                                                                         & "&sex=" & dr("sex").ToString _
                                                                         & "&country=" & dr("country").ToString _
                                                                         & "&gst_verified_on=" & b1 _
                                                                         & "&gstno=" & dr("gstno").ToString _
                                                                         & "&glaccuuid=" & dr("glaccuuid").ToString _
                                                                         & "&bank_name=" & dr("bank_name").ToString _
                                                                         & "&bank_acc_no=" & dr("bank_acc_no").ToString _
                                                                         & "&bank_branch=" & dr("bank_branch").ToString _
                                                                         & "&bank_acc_holder_name=" & dr("bank_acc_holder_name").ToString _
                                                                         & "&bank_acc2_holder_name=" & dr("bank_acc2_holder_name").ToString _
                                                                         & "&bank_acc_no2=" & dr("bank_acc_no2").ToString _
                                                                         & "&bank_name2=" & dr("bank_name2").ToString _
                                                                         & "&bank_acc_no2=" & dr("bank_acc_no2").ToString _
                                                                         & "&bank_branch2=" & dr("bank_branch2").ToString _
                                                                         & "&dateupdate=" & c1 _
                                                                         & "&dob=" & d1 _
                                                                         & "&datecreation=" & isu _
                                                                         & "&term=" & dr("term").ToString _
                                                                         & "&salutation=" & dr("salutation").ToString _
                                                                         & "&outstanding_amt=" & dr("outstanding_amt").ToString _
                                                                         & "&promise_pay_date=" & vbreak _
                                                                         & "&next_call_date=" & v _
                                                                         & "&photo=" & dr("photo").ToString _
                                                                         & "&race=" & dr("race").ToString _
                                                                         & "&nationality=" & dr("nationality").ToString _
                                                                         & "&credit_balance_company=" & dr("credit_balance_company").ToString _
                                                                         & "&credit_balance_reset_frequency=" & dr("credit_balance_reset_frequency").ToString _
                                                                         & "&credit_balance_reset_value=" & dr("credit_balance_reset_value").ToString _
                                                                         & "&disable_collect_redeem=" & dr("disable_collect_redeem").ToString _
                                                                         & "&contact_person=" & dr("contact_person").ToString _
                                                                         & "&datedelete=" & vdelete _
                                                                         & "&status=" & dr("status").ToString _
                                                                         & "&branchuuid=" & dr("branchuuid").ToString _
                                                                         & "&recommenderuuid=" & dr("recommenderuuid").ToString _
                                                                         & "&sponsoruuid=" & dr("sponsoruuid").ToString _
                                                                         & "&ibo=" & dr("ibo").ToString)
                    uRequest.ContentLength = byteData.Length
                    dataStream = uRequest.GetRequestStream()
                    dataStream.Write(byteData, 0, byteData.Length)
                    uResponse = uRequest.GetResponse()
                    ' The reply is read through its own reader here, but it is handled the same
                    ' way as in the update branch.
                    Dim reader2 As StreamReader = New StreamReader(uResponse.GetResponseStream())
                    result = string_func_cls.Strip(reader2.ReadToEnd().Trim()).Trim
                    Try
                        dataStream.Close()
                    Catch ex As Exception

                    End Try

                End If

                ' Uploads the contact's photo when a file of that name exists under
                ' generalImgPath\customer. With an empty photo value the path names the folder
                ' itself, which File.Exists reports as false, so nothing is sent. The photo name
                ' is also passed as the categoryuuid query value.
                If File.Exists(generalImgPath & "\customer\" & dr("photo").ToString()) Then
                    SubmitFile(varWELSALIXLink & "API/upload_file_contact.php?categoryuuid=" & dr("photo").ToString() & "&key=" & apikey, generalImgPath & "\customer\" & dr("photo").ToString())

                End If

            End While
            ' Reached only when every pending row was sent without an exception. The reader is
            ' closed first because the same connection then runs one statement that clears the
            ' offline flag on all customers, not just the selected ones.
            dr.Close()
            sqlc_n.CommandText = "UPDATE customer set offline=0"
            sqlc_n.ExecuteNonQuery()
            sqlc_n.Connection.Close()
        Catch ex As Exception
            Trace.Write("Contact sync failed. " & ex.Message)
            sqlc_n.Connection.Close()
        End Try

    End Sub

End Class
