' Synchronises local SQL Server tables with a remote web API reached through varBMOLink, sending
' apikey with every request. Upload methods read rows whose offline flag is 1, 2 or 3 and post
' them in one of two ways: in batches of up to 20 records through uploadGZippedData, or as one
' form-encoded POST per row. Import methods post only the key and pass the reply through
' string_func_cls.Strip and gUnZip_php. They then delete the whole local table and insert every
' returned record with offline set to 0, which keeps imported rows out of later uploads. Each
' method gets its command from getCmd and writes a running row count into the caller's tLabel.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Text.Encoding
Imports System.Drawing.Imaging

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Sends every local time-slot row whose offline flag is 1, 2 or 3 to
    ''' set_inventorylocation_timeslot, grouping rows into batches rather than one request per row.
    ''' The local rows are only read; their offline flag is not changed here.
    ''' </summary>
    Public Sub uploadInventoryLocationTimeSlot(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        Dim reader As SqlDataReader

        ' The connection must be open before ExecuteReader, and it stays open with the reader
        ' until the loop has consumed every row.
        cmd.Connection.Open()

        Dim url As New Uri(varBMOLink & "APIv2/set_inventorylocation_timeslot.php")

        ' offline is compared as text '1', '2' and '3'. Rows flagged 0, such as those written by
        ' the import methods, are not selected, so imported data is not sent back.
        cmd.CommandText = "select * from inventorylocation_timeslot where offline = '1' or offline= '2' or offline = '3';"
        reader = cmd.ExecuteReader
        Dim q As String = ""
        Dim i As Integer = 1
        Dim tLabel_org As String = tLabel
        Dim post_content As String = ""
        Dim post_content_max As Integer = 20
        Dim post_content_current As Integer = 0

        While reader.Read()
            ' tLabel is passed ByRef, so the caller's variable ends up holding the original label,
            ' a line break and the last row number, e.g. the label plus CrLf plus "3" after three
            ' rows.
            tLabel = tLabel_org & vbCrLf & i
            i += 1

            Dim timeslot_from As String
            Try
                Dim v_tsd As Date
                ' If the column is NULL or not a date, TryParse returns False and leaves v_tsd at
                ' Date.MinValue. The field is then sent as "0001-01-01 00:00:00" rather than as an
                ' empty value.
                Date.TryParse(reader("timeslot_from").ToString, v_tsd)
                timeslot_from = v_tsd.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                timeslot_from = ""
            End Try
            Dim timeslot_to As String
            Try
                Dim v_tsd As Date
                Date.TryParse(reader("timeslot_to").ToString, v_tsd)
                timeslot_to = v_tsd.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                timeslot_to = ""
            End Try



            ' Within one batch, records are separated by "(^|^)" and fields by "~~", each field
            ' written as name=value. These are the same separators the import methods split server
            ' replies on.
            If post_content <> "" Then post_content += "(^|^)"
            ' apikey is repeated inside every record, not once per batch. NULL columns go through
            ' DBNull.ToString and are sent as an empty value after the name.
            post_content += "key=" & apikey & _
            "~~timeslotid=" & reader("timeslotid").ToString & _
                    "~~timeslotuuid=" & reader("timeslotuuid").ToString & _
            "~~companyid=" & reader("companyid").ToString & _
            "~~locuuid=" & reader("locuuid").ToString & _
            "~~timeslot_desc=" & reader("timeslot_desc").ToString & _
            "~~timeslot_from=" & timeslot_from & _
            "~~timeslot_to=" & timeslot_to & _
            "~~offline=" & reader("offline").ToString

            post_content_current += 1

            ' A batch is sent once it holds post_content_max (20) records, and then a fresh one is
            ' started. With 45 rows this sends 20 and 20 inside the loop, then the remaining 5
            ' after it.
            If post_content_current = post_content_max Then
                uploadGZippedData(url, post_content)
                post_content = ""
                post_content_current = 0
            End If
        End While

        ' The reader and connection are closed before the last partial batch is sent, so that
        ' final upload runs without the database connection.
        reader.Close()
        cmd.Connection.Close()

        ' This is skipped when the row count was a multiple of 20, including zero rows, because
        ' the last full batch was already sent inside the loop.
        If post_content <> "" Then
            uploadGZippedData(url, post_content)
        End If

    End Sub
    ''' <summary>
    ''' Downloads the whole time-slot list from get_inventorylocation_timeslot and replaces the
    ''' local inventorylocation_timeslot table with it.
    ''' </summary>
    Public Sub importInventoryLocationTimeSlot(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim url As New Uri(varBMOLink & "APIv2/get_inventorylocation_timeslot.php")
        Dim request As WebRequest = WebRequest.Create(url)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The request body is only "key=" plus the API key, ASCII-encoded, so ContentLength is the
        ' key's length plus four.
        Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = byteArray.Length
        Dim dataStream As Stream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim datastream2 As StreamReader = New StreamReader(response.GetResponseStream())
        ' The reply is trimmed, passed through string_func_cls.Strip and trimmed again. It is then
        ' handed to gUnZip_php and split into records on "(^|^)".
        Dim post_result As String = string_func_cls.Strip(datastream2.ReadToEnd().Trim()).Trim

        Dim post_result_string As String = gUnZip_php(post_result)
        Dim post_result_array() As String = Split(post_result_string, "(^|^)")

        ' Both checks compare the raw reply, not the unzipped text. Either one returns before the
        ' DELETE, so an empty or expired-account reply leaves the current local rows untouched.
        If post_result = "" Then
            Exit Sub
        End If

        If post_result = "Your account expired." Then
            Exit Sub
        End If

        ' Every existing time slot is removed before the inserts, so after a complete run the
        ' table holds exactly the records from the reply.
        cmd.CommandText = "DELETE FROM inventorylocation_timeslot;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO inventorylocation_timeslot " & _
            "(companyid, timeslotid, timeslotuuid, locuuid, timeslot_desc, timeslot_from, timeslot_to, offline) values " & _
            "(@companyid, @timeslotid, @timeslotuuid, @locuuid, @timeslot_desc, @timeslot_from, @timeslot_to, @offline)"
        ' Clear drops any parameters already on the command from getCmd. The parameters are then
        ' defined once with fixed types and sizes, and the command is prepared; only their Values
        ' change per record.
        cmd.Parameters.Clear()

        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@timeslotid", SqlDbType.Int, 0)
        t_my_param(cmd, "@timeslotuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@locuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@timeslot_desc", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@timeslot_from", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@timeslot_to", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)


        cmd.Prepare()

        Dim i As Integer = 1
        Dim tLabel_org As String = tLabel


        ' Blank records, such as one produced by a trailing separator, are skipped. An
        ' expired-account record ends the loop, and rows already inserted stay in the table.
        For Each get_result_perline In post_result_array
            If get_result_perline = "" Then
                Continue For
            End If

            If get_result_perline = "Your account expired." Then
                Exit For
            End If

            tLabel = tLabel_org & vbCrLf & i
            i += 1

            ' Fields are read by position: 0 companyid, 1 timeslotid, 2 timeslotuuid, 3 locuuid, 4
            ' timeslot_desc, 5 timeslot_from, 6 timeslot_to. A record with fewer than seven fields
            ' raises on the index.
            Dim get_result_array() As String = Split(get_result_perline, "~~")
            ' Single quotes are removed before CDate. CDate raises on text it can't read as a
            ' date, which ends the import after the DELETE with only the earlier records inserted.
            Dim timeslot_from As String = parseDatetime2(CDate(get_result_array(5).ToString.Replace("'", "")))
            Dim timeslot_to As String = parseDatetime2(CDate(get_result_array(6).ToString.Replace("'", "")))

            ' The id values are assigned as strings and converted to the Int parameter type when
            ' the command executes.
            cmd.Parameters("@companyid").Value = get_result_array(0).ToString
            cmd.Parameters("@timeslotid").Value = get_result_array(1).ToString
            cmd.Parameters("@timeslotuuid").Value = get_result_array(2).ToString
            cmd.Parameters("@locuuid").Value = get_result_array(3).ToString
            cmd.Parameters("@timeslot_desc").Value = get_result_array(4).ToString
            cmd.Parameters("@timeslot_from").Value = timeslot_from
            cmd.Parameters("@timeslot_to").Value = timeslot_to


            ' Imported rows are marked offline 0, so the upload methods, which select flags 1 to
            ' 3, do not send them back.
            cmd.Parameters("@offline").Value = 0

            cmd.ExecuteNonQuery()
        Next


        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Uploads inventorylocation rows flagged offline 1, 2 or 3 to set_inventorylocation. It uses
    ''' the same batching of 20 records and the same "~~" and "(^|^)" separators as the time-slot
    ''' upload.
    ''' </summary>
    Public Sub uploadInventoryLocation(ByRef tLabel As String)

        Dim cmd As SqlCommand = getCmd()
        Dim reader As SqlDataReader

        cmd.Connection.Open()

        Dim url As New Uri(varBMOLink & "APIv2/set_inventorylocation.php")

        ' Only rows waiting to be sent are selected; rows with offline 0 or any other value are
        ' left out.
        cmd.CommandText = "select * from inventorylocation where offline = '1' or offline= '2' or offline = '3';"
        reader = cmd.ExecuteReader
        Dim q As String = ""
        Dim i As Integer = 1
        Dim tLabel_org As String = tLabel
        Dim post_content As String = ""
        Dim post_content_max As Integer = 20
        Dim post_content_current As Integer = 0
        While reader.Read()
            tLabel = tLabel_org & vbCrLf & i
            i += 1

            ' Each of the three date columns is reformatted to "yyyy-MM-dd HH:mm:ss". A NULL or
            ' unreadable value comes out as "0001-01-01 00:00:00".
            Dim datecreation As String
            Try
                Dim dc_date As Date
                Date.TryParse(reader("datecreation").ToString, dc_date)
                datecreation = dc_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try
            Dim datedelete As String
            Try
                Dim dt_date As Date
                Date.TryParse(reader("datedelete").ToString, dt_date)
                datedelete = dt_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = ""
            End Try
            Dim dateupdate As String
            Try
                Dim d_date As Date
                Date.TryParse(reader("dateupdate").ToString, d_date)
                dateupdate = d_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = ""
            End Try

            If post_content <> "" Then post_content += "(^|^)"
            ' The order of name=value pairs here is the order the server receives within each
            ' record. NULL columns are sent as an empty value.
            post_content += "key=" & apikey & _
            "~~companyid=" & reader("companyid").ToString & _
            "~~locid=" & reader("locid").ToString & _
                    "~~locuuid=" & reader("locuuid").ToString & _
            "~~locname=" & reader("locname").ToString & _
            "~~pettycashgluuid=" & reader("pettycashgluuid").ToString & _
            "~~ccgluuid=" & reader("ccgluuid").ToString & _
            "~~orgluuid=" & reader("orgluuid").ToString & _
            "~~locadd=" & reader("locadd").ToString & _
            "~~locadd2=" & reader("locadd2").ToString & _
            "~~city=" & reader("city").ToString & _
            "~~state=" & reader("state").ToString & _
            "~~postcode=" & reader("postcode").ToString & _
            "~~country=" & reader("country").ToString & _
            "~~webadd=" & reader("webadd").ToString & _
            "~~branchid=" & reader("branchid").ToString & _
            "~~datecreation=" & datecreation & _
            "~~datedelete=" & datedelete & _
            "~~dateupdate=" & dateupdate & _
            "~~insertby=" & reader("insertby").ToString & _
            "~~updateby=" & reader("updateby").ToString & _
            "~~csgluuid=" & reader("csgluuid").ToString & _
            "~~branchuuid=" & reader("branchuuid").ToString & _
            "~~offline=" & reader("offline").ToString

            post_content_current += 1

            ' Full batches are sent as soon as they reach 20 records, which keeps each upload to
            ' at most 20 records.
            If post_content_current = post_content_max Then
                uploadGZippedData(url, post_content)
                post_content = ""
                post_content_current = 0
            End If
        End While

        reader.Close()
        cmd.Connection.Close()

        ' Sends the remaining records when the total was not a multiple of 20.
        If post_content <> "" Then
            uploadGZippedData(url, post_content)
        End If

    End Sub


    ''' <summary>
    ''' Uploads pet_doc rows flagged offline 1, 2 or 3 to API/set_pet_doc, one form-encoded POST per
    ''' row instead of in batches.
    ''' </summary>
    Public Sub uploadpet_doc(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        Dim reader As SqlDataReader

        cmd.Connection.Open()

        Dim url As New Uri(varBMOLink & "API/set_pet_doc.php")

        cmd.CommandText = "select * from pet_doc where offline = '1' or offline= '2' or offline = '3';"
        reader = cmd.ExecuteReader
        Dim q As String = ""
        Dim i As Integer = 1
        Dim tLabel_org As String = tLabel
        While reader.Read()
            tLabel = tLabel_org & vbCrLf & i
            i += 1

            ' A new WebRequest is created for each row, because one request object can only be
            ' sent once.
            Dim request As WebRequest = WebRequest.Create(url)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            ' Both dates use the same formatting as the batched uploads; a NULL or unreadable
            ' value becomes "0001-01-01 00:00:00".
            Dim ccreated_date As String
            Try
                Dim dc_date As Date
                Date.TryParse(reader("created_date").ToString, dc_date)
                ccreated_date = dc_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                ccreated_date = ""
            End Try
            Dim cnext_serv_date As String
            Try
                Dim dc_date As Date
                Date.TryParse(reader("next_serv_date").ToString, dc_date)
                cnext_serv_date = dc_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                cnext_serv_date = ""
            End Try

            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            ' Fields are joined as name=value pairs with "&" and ASCII-encoded. The ContentLength
            ' set below is taken from the length of this byte array.
            Dim bPostData As Byte() = encoding.GetBytes( _
                                                 "key=" & apikey & _
                                                 "&pet_doc_id=" & reader("pet_doc_id").ToString & _
                                                 "&pet_docuuid=" & reader("pet_docuuid").ToString & _
                                                 "&petuuid=" & reader("petuuid").ToString & _
                                                 "&companyid=" & reader("companyid").ToString & _
                                                 "&refuuid=" & reader("refuuid").ToString & _
                                                 "&refuuid1=" & reader("refuuid1").ToString & _
                                                 "&created_date=" & ccreated_date & _
                                                 "&next_serv_date=" & cnext_serv_date & _
                                                 "&next_serv_remark=" & reader("next_serv_remark").ToString & _
                                                 "&offline=" & reader("offline").ToString)

            Dim requestStream As Stream = Nothing

            ' Any failure while sending or reading the reply is caught and dropped, so the loop
            ' carries on with the next row. The reply text is read but not used.
            Try
                request.ContentLength = bPostData.Length
                requestStream = request.GetRequestStream()
                requestStream.Write(bPostData, 0, bPostData.Length)

                Dim response As WebResponse = request.GetResponse()
                Dim datastream2 As StreamReader = New StreamReader(response.GetResponseStream())
                Dim post_result As String = string_func_cls.Strip(datastream2.ReadToEnd().Trim()).Trim

            Catch ex As Exception

            End Try
            ' requestStream is closed outside the first Try. If GetRequestStream had failed, it is
            ' still Nothing, and the resulting exception is shown in a message box.
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try


        End While

        reader.Close()
        cmd.Connection.Close()

    End Sub


    ''' <summary>
    ''' Uploads pet rows flagged offline 1, 2 or 3 to API/set_pet, one form-encoded POST per row,
    ''' including the ten photo columns and the date of birth.
    ''' </summary>
    Public Sub uploadpet(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        Dim reader As SqlDataReader

        cmd.Connection.Open()

        Dim url As New Uri(varBMOLink & "API/set_pet.php")

        cmd.CommandText = "select * from pet where offline = '1' or offline= '2' or offline = '3';"
        reader = cmd.ExecuteReader
        Dim q As String = ""
        Dim i As Integer = 1
        Dim tLabel_org As String = tLabel
        While reader.Read()
            tLabel = tLabel_org & vbCrLf & i
            i += 1

            ' Each row gets its own POST request, built the same way as in uploadpet_doc.
            Dim request As WebRequest = WebRequest.Create(url)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            ' create_date and dob are formatted as "yyyy-MM-dd HH:mm:ss"; NULL gives "0001-01-01
            ' 00:00:00".
            Dim ccreate_date As String
            Try
                Dim dc_date As Date
                Date.TryParse(reader("create_date").ToString, dc_date)
                ccreate_date = dc_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                ccreate_date = ""
            End Try
            Dim cdob As String
            Try
                Dim dc_date As Date
                Date.TryParse(reader("dob").ToString, dc_date)
                cdob = dc_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                cdob = ""
            End Try


            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            Dim bPostData As Byte() = encoding.GetBytes( _
                                                 "key=" & apikey & _
                                                 "&petid=" & reader("petid").ToString & _
                                                 "&companyid=" & reader("companyid").ToString & _
                                                 "&petuuid=" & reader("petuuid").ToString & _
                                                 "&customeruuid=" & reader("customeruuid").ToString & _
                                                 "&name=" & reader("name").ToString & _
                                                 "&breed=" & reader("breed").ToString & _
                                                 "&type=" & reader("type").ToString & _
                                                 "&color=" & reader("color").ToString & _
                                                 "&remark=" & reader("remark").ToString & _
                                                 "&gender=" & reader("gender").ToString & _
                                                 "&create_date=" & ccreate_date & _
                                                 "&photo1=" & reader("photo1").ToString & _
                                                 "&photo2=" & reader("photo2").ToString & _
                                                 "&photo3=" & reader("photo3").ToString & _
                                                 "&photo4=" & reader("photo4").ToString & _
                                                 "&photo5=" & reader("photo5").ToString & _
                                                 "&photo6=" & reader("photo6").ToString & _
                                                 "&photo7=" & reader("photo7").ToString & _
                                                 "&photo8=" & reader("photo8").ToString & _
                                                 "&photo9=" & reader("photo9").ToString & _
                                                 "&photo10=" & reader("photo10").ToString & _
                                                 "&dob=" & cdob & _
                                                 "&offline=" & reader("offline").ToString)

            Dim requestStream As Stream = Nothing

            Try
                request.ContentLength = bPostData.Length
                requestStream = request.GetRequestStream()
                requestStream.Write(bPostData, 0, bPostData.Length)

                Dim response As WebResponse = request.GetResponse()
                Dim datastream2 As StreamReader = New StreamReader(response.GetResponseStream())
                Dim post_result As String = string_func_cls.Strip(datastream2.ReadToEnd().Trim()).Trim

                ' The server's reply for each row is shown in a message box, so the loop waits for
                ' the user once per uploaded pet.
                MsgBox(post_result)

            Catch ex As Exception

            End Try
            ' As in uploadpet_doc, a request stream that was never opened makes this Close raise,
            ' and the message is shown.
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While

        reader.Close()
        cmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' Downloads the full pet list from APIv2/get_pet and replaces the local pet table. The reply
    ''' is handled the same way as in the time-slot import.
    ''' </summary>
    Public Sub importpet(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim url As New Uri(varBMOLink & "APIv2/get_pet.php")

        Dim request As WebRequest = WebRequest.Create(url)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = byteArray.Length
        Dim dataStream As Stream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim datastream2 As StreamReader = New StreamReader(response.GetResponseStream())
        Dim post_result As String = string_func_cls.Strip(datastream2.ReadToEnd().Trim()).Trim

        Dim post_result_string As String = gUnZip_php(post_result)
        Dim post_result_array() As String = Split(post_result_string, "(^|^)")

        ' These checks run on the raw reply and return before the DELETE, so existing local pets
        ' are kept when the reply is empty or reports an expired account.
        If post_result = "" Then
            Exit Sub
        End If

        If post_result = "Your account expired." Then
            Exit Sub
        End If

        ' All local pets are deleted first, so afterwards the table holds only what the reply
        ' carries.
        cmd.CommandText = "DELETE FROM pet;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO pet(petid, companyid, petuuid, customeruuid, name, breed, type, gender, color, remark, create_date, photo1, photo2, photo3, photo4, photo5, photo6, photo7, photo8, photo9, photo10, dob, offline) values (@petid, @companyid, @petuuid, @customeruuid, @name, @breed, @type, @gender, @color, @remark, @create_date, @photo1, @photo2, @photo3, @photo4, @photo5, @photo6, @photo7, @photo8, @photo9, @photo10, @dob,@offline)"
        cmd.Parameters.Clear()

        ' The parameter types and sizes set here apply to every insert on the prepared command.
        ' remark is the only NText parameter, and each photo is NVarChar(255).
        t_my_param(cmd, "@petid", SqlDbType.Int, 0)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@petuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@name", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@breed", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@type", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@gender", SqlDbType.NVarChar, 1)
        t_my_param(cmd, "@color", SqlDbType.NVarChar, 80)
        t_my_param(cmd, "@remark", SqlDbType.NText, 3000)
        t_my_param(cmd, "@create_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@photo1", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo2", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo3", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo4", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo5", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo6", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo7", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo8", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo9", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo10", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@dob", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        cmd.Prepare()

        Dim i As Integer = 1
        Dim tLabel_org As String = tLabel


        ' Blank records are skipped, and an expired-account record stops the loop with the earlier
        ' inserts kept.
        For Each get_result_perline In post_result_array
            If get_result_perline = "" Then
                Continue For
            End If

            If get_result_perline = "Your account expired." Then
                Exit For
            End If

            tLabel = tLabel_org & vbCrLf & i
            i += 1

            ' Fields by position: 0 petid, 1 companyid, 2 petuuid, 3 customeruuid, 4 name, 5
            ' breed, 6 type, 7 gender, 8 color, 9 remark, 10 create_date, 11 to 20 photo1 to
            ' photo10, 21 dob.
            Dim get_result_array() As String = Split(get_result_perline, "~~")

            ' Unlike the time-slot import, these dates never stop the loop. Unreadable text leaves
            ' Date.MinValue (year 1), which fails the Year < 1900 test and becomes "1900-01-01
            ' 00:00:00". That floor keeps values inside the SQL Server datetime range, which
            ' starts in 1753.
            Dim create_date As String
            Try
                Dim dcreate_date As Date
                Date.TryParse(get_result_array(10).ToString.Replace("'", ""), dcreate_date)
                If dcreate_date.Year < 1900 Then
                    create_date = "1900-01-01 00:00:00"
                Else
                    create_date = dcreate_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                create_date = "1900-01-01 00:00:00"
            End Try
            ' A record too short to have index 21 raises inside this Try, so dob falls back to
            ' "1900-01-01 00:00:00".
            Dim dob As String
            Try
                Dim ddob As Date
                Date.TryParse(get_result_array(21).ToString.Replace("'", ""), ddob)
                If ddob.Year < 1900 Then
                    dob = "1900-01-01 00:00:00"
                Else
                    dob = ddob.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                dob = "1900-01-01 00:00:00"
            End Try
            ' Val reads the leading number of the text, so "12" gives 12, "12abc" gives 12 and ""
            ' gives 0, rather than raising as CInt would.
            cmd.Parameters("@petid").Value = Val(get_result_array(0).ToString)
            cmd.Parameters("@companyid").Value = Val(get_result_array(1).ToString)
            cmd.Parameters("@petuuid").Value = get_result_array(2).ToString
            cmd.Parameters("@customeruuid").Value = get_result_array(3).ToString
            cmd.Parameters("@name").Value = get_result_array(4).ToString
            cmd.Parameters("@breed").Value = get_result_array(5).ToString
            cmd.Parameters("@type").Value = get_result_array(6).ToString
            cmd.Parameters("@gender").Value = get_result_array(7).ToString
            cmd.Parameters("@color").Value = get_result_array(8).ToString
            cmd.Parameters("@remark").Value = get_result_array(9).ToString
            cmd.Parameters("@create_date").Value = create_date
            ' The photo fields at indexes 11 to 20 are read outside any Try, so a record with
            ' fewer than 21 fields raises here and ends the import.
            cmd.Parameters("@photo1").Value = get_result_array(11).ToString
            cmd.Parameters("@photo2").Value = get_result_array(12).ToString
            cmd.Parameters("@photo3").Value = get_result_array(13).ToString
            cmd.Parameters("@photo4").Value = get_result_array(14).ToString
            cmd.Parameters("@photo5").Value = get_result_array(15).ToString
            cmd.Parameters("@photo6").Value = get_result_array(16).ToString
            cmd.Parameters("@photo7").Value = get_result_array(17).ToString
            cmd.Parameters("@photo8").Value = get_result_array(18).ToString
            cmd.Parameters("@photo9").Value = get_result_array(19).ToString
            cmd.Parameters("@photo10").Value = get_result_array(20).ToString
            cmd.Parameters("@dob").Value = dob
            ' offline 0 keeps imported pets out of uploadpet, which selects only flags 1 to 3.
            cmd.Parameters("@offline").Value = 0

            ' Each record is inserted on its own through the prepared command; no transaction
            ' groups the DELETE and the inserts.
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()


    End Sub

End Class
