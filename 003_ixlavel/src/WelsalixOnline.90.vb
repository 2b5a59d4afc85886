' Moves data between the local SQL database and a remote HTTP API in both directions, using one
' wire format: fields joined by "~~" and records joined by "(^|^)". The upload path reads pet job
' sheets flagged with offline 1, 2 or 3, sends them in batches of 20 through uploadGZippedData,
' and reports each row to updateOfflineValue, followed by one final call. Utilities entries are
' downloaded in three stages. importUtilitiesEntryTemp loads the server's list of ids and
' timestamps into temp_table. importUtilitiesEntryMulti compares that list with utilities_entry,
' deletes stale local rows and collects the missing uuids. importUtilitiesEntryViautuuid then
' fetches and inserts those rows 20 at a time. temp_table is the state shared by these stages, so
' the temp import must run before the comparison queries, and every method reports progress by
' overwriting its ByRef tLabel argument.
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Text
Imports MySql.Data.MySqlClient
Partial Public Class WelsalixOnline


    ''' <summary>
    ''' Serializes every pending pet_jobsheet row into the upload format and posts the rows in
    ''' groups of up to 20. The caller's tLabel is replaced with the original text plus a running
    ''' row number, so it doubles as progress output.
    ''' </summary>
    Public Sub uploadDocServiceByZip(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim requestUploadUrl As New Uri(varWELSALIXLink + "APIv2/set_pet_jobsheet.php")
        ' Only rows whose offline value is 1, 2 or 3 are selected, so rows marked 0 (as well as
        ' any other value) are never re-sent.
        cmd.CommandText = "select * from pet_jobsheet where offline = '1' or offline= '2' or offline = '3';"
        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
        Dim sData As String = ""
        ' loopTime is the 1-based progress number written into tLabel; it counts rows read, not
        ' batches sent.
        Dim loopTime As Integer = 1
        ' The original label is kept here because tLabel is overwritten on every row; each update
        ' is built from this base and not appended to the previous update.
        Dim varLabelUpdate As String = tLabel
        Dim varDataTemp As String = ""
        ' Batch size: after this many records have been appended, the accumulated string is posted
        ' and the buffer is reset.
        Dim varDataTempNum As Integer = 20
        Dim varLoop As Integer = 0

        ' These two variables are handed to every updateOfflineValue call, including the closing
        ' call after the loop, so whatever those calls build up across rows stays in one place for
        ' the whole run.
        Dim varOfflineTemp As String = ""
        Dim varOfflineTempNum As Integer = 0
        While (rd.Read() = True)
            ' Given a label "Uploading", the third row sets tLabel to "Uploading" followed by CRLF
            ' and "3".
            tLabel = varLabelUpdate & vbCrLf & loopTime
            loopTime = loopTime + 1
            Dim pet_jobsheet_date As String
            Try
                ' If TryParse fails, for example because a DBNull column becomes "", created_date
                ' keeps the default DateTime and the field is sent as "0001-01-01 00:00:00", not
                ' as an empty string; the Catch is only reached when reading or formatting the
                ' column itself throws.
                Dim created_date As DateTime = Nothing
                DateTime.TryParse(rd("pet_jobsheet_date").ToString(), created_date)
                pet_jobsheet_date = created_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                pet_jobsheet_date = ""
            End Try

            ' Same conversion as for the job sheet date: whatever the local column holds is
            ' normalized to the fixed "yyyy-MM-dd HH:mm:ss" text that goes into the payload.
            Dim created_date_t As String
            Try
                Dim created_date As DateTime = Nothing
                DateTime.TryParse(rd("created_date").ToString(), created_date)
                created_date_t = created_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_date_t = ""
            End Try
            ' Same normalization for the update timestamp; an unparseable value is also sent as
            ' "0001-01-01 00:00:00".
            Dim updated_date_t As String
            Try
                Dim updated_date As DateTime = Nothing
                DateTime.TryParse(rd("updated_date").ToString(), updated_date)
                updated_date_t = updated_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updated_date_t = ""
            End Try

            ' The record separator is added only between records, so three rows A, B and C produce
            ' "A(^|^)B(^|^)C" with no leading or trailing separator.
            If varDataTemp <> "" Then
                varDataTemp = varDataTemp & "(^|^)"
            End If
            ' Each record carries the api key and then every column as name=value pairs joined by
            ' "~~", ending with the row's offline flag. Column values are inserted as their
            ' ToString text without escaping, and the three dates use the normalized strings built
            ' above.
            varDataTemp = varDataTemp & "key=" & apikey & "~~pet_jobsheet_id=" & rd("pet_jobsheet_id").ToString() & _
                                    "~~pet_jobsheetuuid=" & rd("pet_jobsheetuuid").ToString() & _
                                    "~~pet_jobsheet_prefix=" & rd("pet_jobsheet_prefix").ToString() & _
                                    "~~pet_jobsheet_no=" & rd("pet_jobsheet_no").ToString() & _
                                    "~~pet_jobsheet_date=" & pet_jobsheet_date & _
                                    "~~petuuid=" & rd("petuuid").ToString() & _
                                    "~~companyid=" & rd("companyid").ToString() & _
                                    "~~refuuid=" & rd("refuuid").ToString() & _
                                    "~~pet_body_bite_butt_leg=" & rd("pet_body_bite_butt_leg").ToString() & _
                                    "~~pet_body_over_weight=" & rd("pet_body_over_weight").ToString() & _
                                    "~~pet_body_under_weight=" & rd("pet_body_under_weight").ToString() & _
                                    "~~pet_body_normal=" & rd("pet_body_normal").ToString() & _
                                    "~~pet_skin_coat_dry_coat=" & rd("pet_skin_coat_dry_coat").ToString() & _
                                    "~~pet_skin_coat_dandruff_flaking=" & rd("pet_skin_coat_dandruff_flaking").ToString() & _
                                    "~~pet_skin_coat_hot_spot=" & rd("pet_skin_coat_hot_spot").ToString() & _
                                    "~~pet_skin_coat_red_spot=" & rd("pet_skin_coat_red_spot").ToString() & _
                                    "~~pet_skin_coat_scales_crusts=" & rd("pet_skin_coat_scales_crusts").ToString() & _
                                    "~~pet_skin_coat_itching=" & rd("pet_skin_coat_itching").ToString() & _
                                    "~~pet_skin_coat_tangle=" & rd("pet_skin_coat_tangle").ToString() & _
                                    "~~pet_skin_coat_smelly_skin=" & rd("pet_skin_coat_smelly_skin").ToString() & _
                                    "~~pet_skin_coat_shedding=" & rd("pet_skin_coat_shedding").ToString() & _
                                    "~~pet_skin_coat_yellow_skin=" & rd("pet_skin_coat_yellow_skin").ToString() & _
                                    "~~pet_skin_coat_normal=" & rd("pet_skin_coat_normal").ToString() & _
                                    "~~pet_eye_tear_stain=" & rd("pet_eye_tear_stain").ToString() & _
                                    "~~pet_eye_gum=" & rd("pet_eye_gum").ToString() & _
                                    "~~pet_eye_eye_skin_redness=" & rd("pet_eye_eye_skin_redness").ToString() & _
                                    "~~pet_eye_inflammation=" & rd("pet_eye_inflammation").ToString() & _
                                    "~~pet_eye_redness=" & rd("pet_eye_redness").ToString() & _
                                    "~~pet_eye_normal=" & rd("pet_eye_normal").ToString() & _
                                    "~~pet_ear_dirty=" & rd("pet_ear_dirty").ToString() & _
                                    "~~pet_ear_ear_mite=" & rd("pet_ear_ear_mite").ToString() & _
                                    "~~pet_ear_infect_inflammation=" & rd("pet_ear_infect_inflammation").ToString() & _
                                    "~~pet_ear_smelly=" & rd("pet_ear_smelly").ToString() & _
                                    "~~pet_ear_skin_redness=" & rd("pet_ear_skin_redness").ToString() & _
                                    "~~pet_ear_wrinkle_skin=" & rd("pet_ear_wrinkle_skin").ToString() & _
                                    "~~pet_ear_dandruff_flaking=" & rd("pet_ear_dandruff_flaking").ToString() & _
                                    "~~pet_ear_normal=" & rd("pet_ear_normal").ToString() & _
                                    "~~pet_paw_paw_licking_chewing=" & rd("pet_paw_paw_licking_chewing").ToString() & _
                                    "~~pet_paw_paw_pad_redness=" & rd("pet_paw_paw_pad_redness").ToString() & _
                                    "~~pet_paw_dandruff_flaking=" & rd("pet_paw_dandruff_flaking").ToString() & _
                                    "~~pet_paw_swollen_paw=" & rd("pet_paw_swollen_paw").ToString() & _
                                    "~~pet_paw_allergy=" & rd("pet_paw_allergy").ToString() & _
                                    "~~pet_paw_normal=" & rd("pet_paw_normal").ToString() & _
                                    "~~pet_oral_bad_breath=" & rd("pet_oral_bad_breath").ToString() & _
                                    "~~pet_oral_tartar=" & rd("pet_oral_tartar").ToString() & _
                                    "~~pet_oral_yellowish=" & rd("pet_oral_yellowish").ToString() & _
                                    "~~pet_oral_normal=" & rd("pet_oral_normal").ToString() & _
                                    "~~pet_overall_diarrhea=" & rd("pet_overall_diarrhea").ToString() & _
                                    "~~pet_overall_abnormal_stool=" & rd("pet_overall_abnormal_stool").ToString() & _
                                    "~~pet_overall_flea_tick=" & rd("pet_overall_flea_tick").ToString() & _
                                    "~~pet_overall_wound=" & rd("pet_overall_wound").ToString() & _
                                    "~~pet_overall_sarcoma=" & rd("pet_overall_sarcoma").ToString() & _
                                    "~~pet_overall_joint_problem=" & rd("pet_overall_joint_problem").ToString() & _
                                    "~~pet_overall_vomit=" & rd("pet_overall_vomit").ToString() & _
                                    "~~pet_overall_normal=" & rd("pet_overall_normal").ToString() & _
                                    "~~pet_remark=" & rd("pet_remark").ToString() & _
                                    "~~pet_side_view_draw_L=" & rd("pet_side_view_draw_L").ToString() & _
                                    "~~pet_side_view_draw_R=" & rd("pet_side_view_draw_R").ToString() & _
                                    "~~pet_back_view_draw=" & rd("pet_back_view_draw").ToString() & _
                                    "~~pet_front_view_draw=" & rd("pet_front_view_draw").ToString() & _
                                    "~~pet_bottom_view=" & rd("pet_bottom_view").ToString() & _
                                    "~~pet_photo1=" & rd("pet_photo1").ToString() & _
                                    "~~pet_photo_remark1=" & rd("pet_photo_remark1").ToString() & _
                                    "~~pet_photo2=" & rd("pet_photo2").ToString() & _
                                    "~~pet_photo_remark2=" & rd("pet_photo_remark2").ToString() & _
                                    "~~pet_photo3=" & rd("pet_photo3").ToString() & _
                                    "~~pet_photo_remark3=" & rd("pet_photo_remark3").ToString() & _
                                    "~~pet_photo4=" & rd("pet_photo4").ToString() & _
                                    "~~pet_photo_remark4=" & rd("pet_photo_remark4").ToString() & _
                                    "~~pet_photo5=" & rd("pet_photo5").ToString() & _
                                    "~~pet_photo_remark5=" & rd("pet_photo_remark5").ToString() & _
                                    "~~pet_photo6=" & rd("pet_photo6").ToString() & _
                                    "~~pet_photo_remark6=" & rd("pet_photo_remark6").ToString() & _
                                    "~~created_date=" & created_date_t & _
                                    "~~created_by=" & rd("created_by").ToString() & _
                                    "~~updated_date=" & updated_date_t & _
                                    "~~updated_by=" & rd("updated_by").ToString() & _
                                    "~~offline=" & rd("offline").ToString()
            ' varLoop counts records in the current unsent batch and restarts at 0 after each
            ' upload.
            varLoop = varLoop + 1

            ' With 45 pending rows, uploads happen after rows 20 and 40; the remaining 5 records
            ' are sent by the flush after the loop.
            If varLoop = varDataTempNum Then
                uploadGZippedData(requestUploadUrl, varDataTemp)
                varDataTemp = ""
                varLoop = 0
            End If

            ' Called once per row after the row has joined the batch, passing the table name, the
            ' key column and this row's uuid; False marks it as a per-row call.
            updateOfflineValue(varOfflineTemp, varOfflineTempNum, "pet_jobsheet", "pet_jobsheetuuid", rd("pet_jobsheetuuid").ToString(), False)

        End While
        ' The reader is closed before the leftover batch is sent and before the final
        ' updateOfflineValue call, which frees the command's connection for those steps.
        rd.Close()
        ' Sends the last partial batch. When the row count is an exact multiple of 20, or there
        ' are no pending rows, the buffer is empty and nothing more is posted.
        If varDataTemp <> "" Then
            uploadGZippedData(requestUploadUrl, varDataTemp)
        End If

        ' The closing call passes an empty uuid and True, after every row has been read, and uses
        ' the same accumulator variables as the per-row calls.
        updateOfflineValue(varOfflineTemp, varOfflineTempNum, "pet_jobsheet", "pet_jobsheetuuid", "", True)

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Downloads the server's list of utilities entry ids and timestamps into temp_table. It
    ''' returns "" after a normal import or an empty response, and it returns the raw response text
    ''' when the account has expired or authentication fails.
    ''' </summary>
    Public Function importUtilitiesEntryTemp(ByRef tLabel As String) As String
        Dim loopTime As Integer
        Dim postStream As Stream
        Dim byteData As Byte()
        Dim request As Net.WebRequest
        Dim response As Net.WebResponse
        Dim unzipData, responseData As String
        Dim arrData As String()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim reader As StreamReader
        Dim varLabelUpdate As String
        Dim requestUrl As New Uri(varWELSALIXLink + "APIv2/get_utilities_entry_temp.php")
        request = Net.WebRequest.Create(requestUrl)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The request body carries only the api key as a form field, so the server returns its
        ' full list and not a filtered subset.
        byteData = Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = byteData.Length
        postStream = request.GetRequestStream()
        postStream.Write(byteData, 0, byteData.Length)
        ' A failure while closing the request stream is only shown in a message box; execution
        ' still continues to GetResponse.
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream())
        ' The response is trimmed, passed through string_func_cls.Strip and trimmed again, then
        ' decoded by gUnZip_php. The status checks that follow test the raw text for the empty and
        ' expired cases, but test the decoded text for the authentication message.
        responseData = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        unzipData = gUnZip_php(responseData)
        If responseData = "" Then
            Return ""
        End If
        If responseData = "Your account expired." Then
            Return responseData
        End If
        If unzipData = "Authentication failed" Then
            Return responseData
        End If
        arrData = Split(unzipData, "(^|^)")
        ' temp_table is emptied before every import so that it mirrors only the latest server
        ' list; a response with no usable records leaves it empty.
        cmd.CommandText = "DELETE FROM temp_table;"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "INSERT INTO temp_table (tempid, tempuuid, datecreation, dateupdate, datedelete) values (@tempid, @tempuuid, @datecreation, @dateupdate, @datedelete)"
        cmd.Parameters.Clear()
        ' Parameters are declared once with types and sizes and the command is prepared, so each
        ' record below only assigns values and executes.
        tsql_mysql.t_my_param(cmd, "@tempid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(cmd, "@tempuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
        cmd.Prepare()
        loopTime = 1
        varLabelUpdate = tLabel
        Dim datecreation, datedelete, dateupdate As String
        Dim arrField As String()
        For Each sLine As String In arrData
            ' Empty segments, such as one produced by a trailing separator, are skipped and do not
            ' advance the progress count.
            If sLine = "" Then
                Continue For
            End If
            ' An expiry message inside the data stops the import; rows inserted before that point
            ' stay in temp_table.
            If sLine = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = varLabelUpdate & vbCrLf & loopTime
            loopTime = loopTime + 1
            ' Expected field order: 0 id, 1 uuid, 2 creation date, 3 update date, 4 delete date. A
            ' line with fewer than five fields makes the indexing below throw.
            arrField = Split(sLine, "~~")
            ' Each date goes through CDate and then parseDatetime2, and the resulting string is
            ' assigned to the DateTime parameter. Text that CDate cannot read raises an exception.
            datecreation = parseDatetime2(CDate(arrField(2).ToString()))
            dateupdate = parseDatetime2(CDate(arrField(3).ToString()))
            datedelete = parseDatetime2(CDate(arrField(4).ToString()))
            ' Val reads leading digits and yields 0 for non-numeric text; for example, "12abc"
            ' becomes 12 and "" becomes 0.
            cmd.Parameters("@tempid").Value = Val(arrField(0).ToString())
            cmd.Parameters("@tempuuid").Value = arrField(1).ToString()
            cmd.Parameters("@datecreation").Value = datecreation
            cmd.Parameters("@dateupdate").Value = dateupdate
            cmd.Parameters("@datedelete").Value = datedelete
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
        Return ""
    End Function

    ''' <summary>
    ''' Synchronizes the local utilities_entry table with the server. It refreshes temp_table,
    ''' deletes local rows that are outdated or removed, then fetches every uuid still missing
    ''' locally in groups of 20.
    ''' </summary>
    Public Sub importUtilitiesEntryMulti(ByRef tLabel As String)
        Dim varLabelUpdate As String = tLabel
        Dim utuuidMulti As String
        ' The temp import must finish first, because both queries below read temp_table. Its
        ' string result is the only signal used to abort the sync.
        Dim result As String = importUtilitiesEntryTemp(tLabel)
        If result = "Your account expired." Then
            Return
        End If
        If result = "Authentication failed" Then
            MsgBox(result)
            Return
        End If
        ' The temp import overwrote tLabel with its own counter, so the base label is restored
        ' before this method's own counting starts.
        tLabel = varLabelUpdate
        Dim varLoop, loopTime As Integer
        Dim cmdDelete As SqlClient.SqlCommand
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Deletes use a second command on its own connection because the first connection stays
        ' occupied by the open reader while the rows are being read.
        cmdDelete = getCmd()
        cmdDelete.Connection.Open()
        ' The first half of the union selects server uuids that exist locally and either carry a
        ' delete date after year 2000, or carry an update date after 2000 that is newer than the
        ' local updateon. The second half selects local rows marked offline '0' that the server
        ' list no longer contains. Years of 2000 or earlier are treated as unset dates.
        cmd.CommandText = "select tt.tempuuid as tempuuid from temp_table tt left join utilities_entry ue on ue.utuuid = tt.tempuuid where (ue.utuuid is not null and datepart(year, tt.datedelete) > 2000) or (datepart(year, tt.dateupdate) > 2000 and tt.dateupdate > ue.updateon) union select ue.utuuid as tempuuid from utilities_entry ue left join temp_table tt on tt.tempuuid = ue.utuuid where (tt.tempuuid is null and ue.offline = '0');"
        ' The query text is passed through tsql_mysql.t_my_select before it is executed.
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
        While rd.Read()
            ' One parameterized delete runs per selected uuid; a uuid that appears in both halves
            ' of the union is removed only once, because UNION drops duplicates.
            cmdDelete.CommandText = "delete from utilities_entry where utuuid = @utuuid;"
            cmdDelete.Parameters.Clear()
            cmdDelete.Parameters.AddWithValue("@utuuid", rd("tempuuid").ToString())
            cmdDelete.ExecuteNonQuery()
        End While
        rd.Close()
        cmdDelete.Connection.Close()
        ' Runs after the deletions, so every uuid still in temp_table that was just removed counts
        ' as missing here, together with uuids that were never present locally.
        cmd.CommandText = "select tt.tempuuid from temp_table tt left join utilities_entry ue on ue.utuuid = tt.tempuuid where ue.utuuid is null;"
        rd = cmd.ExecuteReader()
        varLoop = 0
        loopTime = 0
        utuuidMulti = ""
        Dim varLabelTemp As String = tLabel
        While rd.Read()
            ' Builds a list of colon-wrapped uuids separated by commas; for example, uuids a and b
            ' give ":a:,:b:".
            If utuuidMulti = "" Then
                utuuidMulti = utuuidMulti & ":" & rd("tempuuid").ToString() & ":"
            Else
                utuuidMulti = utuuidMulti & ",:" & rd("tempuuid").ToString() & ":"
            End If
            varLoop = varLoop + 1
            loopTime = loopTime + 1
            tLabel = varLabelTemp & vbCrLf & loopTime
            ' Once 20 uuids have been collected they are fetched and inserted immediately, and the
            ' list starts over.
            If varLoop = 20 Then
                importUtilitiesEntryViautuuid(utuuidMulti)
                utuuidMulti = ""
                varLoop = 0
            End If
        End While
        rd.Close()
        ' This call runs unconditionally after the loop, so with zero missing rows, or an exact
        ' multiple of 20, it posts an empty utuuid_multi.
        importUtilitiesEntryViautuuid(utuuidMulti)
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Fetches full utilities entry rows for the given colon-wrapped uuid list and inserts each one
    ''' into utilities_entry, marked as offline 0.
    ''' </summary>
    Public Sub importUtilitiesEntryViautuuid(ByVal utuuid_multi As String)
        Dim loopTime As Integer
        Dim postStream As Stream
        Dim byteData As Byte()
        Dim request As Net.WebRequest
        Dim response As Net.WebResponse
        Dim unzipData, responseData As String
        Dim arrData As String()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim reader As StreamReader
        Dim requestUrl As New Uri(varWELSALIXLink + "APIv2/get_utilities_entry_multi.php")
        request = Net.WebRequest.Create(requestUrl)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The uuid list is appended to the form body as-is, ASCII-encoded and without URL
        ' encoding, after the api key.
        byteData = Encoding.ASCII.GetBytes("key=" & apikey & "&utuuid_multi=" & utuuid_multi)
        request.ContentLength = byteData.Length
        postStream = request.GetRequestStream()
        postStream.Write(byteData, 0, byteData.Length)
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream())
        responseData = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        unzipData = gUnZip_php(responseData)
        ' An empty or expired response ends the method silently; only an authentication failure in
        ' the decoded text is shown to the user.
        If responseData = "" Then
            Return
        End If
        If responseData = "Your account expired." Then
            Return
        End If
        If unzipData = "Authentication failed" Then
            MsgBox(unzipData)
            Return
        End If
        arrData = Split(unzipData, "(^|^)")
        ' Plain insert of 29 columns: rows are expected to be absent locally because
        ' importUtilitiesEntryMulti requests only uuids with no local row.
        cmd.CommandText = "INSERT INTO utilities_entry (utid, utuuid, companyid, branchuuid, glaccuuid, GLacc, utiltype, refno, refuuid, reftype, refdate, uttype_uuid, description, totalamount, paymentStatus, paymentRemark, paymentGLacc, paymentglaccuuid, tax_rate, tax_type, insertby, inserton, updateby, updateon, parent_utuuid, parent_utno, datedelete, imagepath, offline ) values (@utid, @utuuid, @companyid, @branchuuid, @glaccuuid, @GLacc, @utiltype, @refno, @refuuid, @reftype, @refdate, @uttype_uuid, @description, @totalamount, @paymentStatus, @paymentRemark, @paymentGLacc, @paymentglaccuuid, @tax_rate, @tax_type, @insertby, @inserton, @updateby, @updateon, @parent_utuuid, @parent_utno, @datedelete, @imagepath, @offline)"
        cmd.Parameters.Clear()
        ' Parameter types and sizes are set once and the command is prepared, then reused for
        ' every record.
        tsql_mysql.t_my_param(cmd, "@utid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@utuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@branchuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@glaccuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@GLacc", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@utiltype", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmd, "@refno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@refuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@reftype", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@refdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@uttype_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@description", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@totalamount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@paymentStatus", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@paymentRemark", SqlDbType.NVarChar, 250)
        tsql_mysql.t_my_param(cmd, "@paymentGLacc", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(cmd, "@paymentglaccuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@tax_rate", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@tax_type", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@inserton", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@updateon", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@parent_utuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@parent_utno", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@imagepath", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.NVarChar, 40)
        cmd.Prepare()
        loopTime = 1
        Dim datedelete, inserton, refdate As String
        Dim arrField As String()
        Dim updateon As String
        For Each sLine As String In arrData
            If sLine = "" Then
                Continue For
            End If
            ' As in the temp import, an expiry message inside the data stops processing, and rows
            ' inserted before it are kept.
            If sLine = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            loopTime = loopTime + 1
            ' A record must have at least 28 "~~"-separated fields, indexes 0 to 27, in the same
            ' order as the column list; fewer fields make the indexing below throw.
            arrField = Split(sLine, "~~")
            ' Fields 10, 21, 23 and 26 are dates. Single quotes are removed before CDate reads
            ' them, and the result is normalized by parseDatetime2.
            refdate = parseDatetime2(CDate(arrField(10).ToString().Replace("'", "")))
            inserton = parseDatetime2(CDate(arrField(21).ToString().Replace("'", "")))
            updateon = parseDatetime2(CDate(arrField(23).ToString().Replace("'", "")))
            datedelete = parseDatetime2(CDate(arrField(26).ToString().Replace("'", "")))
            ' Numeric fields go through Val, so malformed numbers become 0 or their leading
            ' digits, not an error.
            cmd.Parameters("@utid").Value = Val(arrField(0).ToString())
            cmd.Parameters("@utuuid").Value = arrField(1).ToString()
            cmd.Parameters("@companyid").Value = Val(arrField(2).ToString())
            cmd.Parameters("@branchuuid").Value = arrField(3).ToString()
            cmd.Parameters("@glaccuuid").Value = arrField(4).ToString()
            cmd.Parameters("@GLacc").Value = arrField(5).ToString()
            cmd.Parameters("@utiltype").Value = arrField(6).ToString()
            cmd.Parameters("@refno").Value = arrField(7).ToString()
            cmd.Parameters("@refuuid").Value = arrField(8).ToString()
            cmd.Parameters("@reftype").Value = arrField(9).ToString()
            cmd.Parameters("@refdate").Value = refdate
            cmd.Parameters("@uttype_uuid").Value = arrField(11).ToString()
            cmd.Parameters("@description").Value = arrField(12).ToString()
            cmd.Parameters("@totalamount").Value = Val(arrField(13).ToString())
            cmd.Parameters("@paymentStatus").Value = arrField(14).ToString()
            cmd.Parameters("@paymentRemark").Value = arrField(15).ToString()
            cmd.Parameters("@paymentGLacc").Value = arrField(16).ToString()
            cmd.Parameters("@paymentglaccuuid").Value = arrField(17).ToString()
            cmd.Parameters("@tax_rate").Value = Val(arrField(18).ToString())
            cmd.Parameters("@tax_type").Value = arrField(19).ToString()
            cmd.Parameters("@insertby").Value = Val(arrField(20).ToString())
            cmd.Parameters("@inserton").Value = inserton
            cmd.Parameters("@updateby").Value = Val(arrField(22).ToString())
            cmd.Parameters("@updateon").Value = updateon
            cmd.Parameters("@parent_utuuid").Value = arrField(24).ToString()
            cmd.Parameters("@parent_utno").Value = arrField(25).ToString()
            cmd.Parameters("@datedelete").Value = datedelete
            cmd.Parameters("@imagepath").Value = arrField(27).ToString()
            ' Imported rows are stored as offline 0, which is the value importUtilitiesEntryMulti
            ' relies on when it deletes local rows that no longer appear in the server list.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub
End Class
