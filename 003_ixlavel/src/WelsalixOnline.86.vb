' Keeps a local database and the online service in step over HTTP POST. Locally flagged pet job
' sheet and stock value rows go up in batches of up to 20 records through uploadGZippedData, and
' updateOfflineValue is called for every row sent. Downloads fill temp_table with the server's
' list of ids and uuids. importStockValueMulti then compares temp_table with stock_value, deletes
' local rows the server no longer lists, and fetches the missing ones 20 uuids at a time. Each
' method opens its own command from getCmd and reports progress through the ByRef tLabel string.
Imports System
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports System.Net
Imports System.IO.Compression
Imports System.Environment
Imports System.Net.Mail
Imports System.Security
Imports System.Security.Cryptography
Imports System.Data.SqlServerCe
Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Sends every pet_jobsheet row with offline 1, 2 or 3 to set_pet_jobsheet.php. The rows are
    ''' streamed from a data reader and packed into batches of up to 20. tLabel is rewritten on each
    ''' row so the caller can show how far the upload has got.
    ''' </summary>
    Public Sub uploadPetJobSheet(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dt As SqlClient.SqlDataReader
        Dim uri As New Uri(varWELSALIXLink & "APIv2/set_pet_jobsheet.php")
        ' Values 1, 2 and 3 select the rows waiting to go up. Rows written by the import methods
        ' get offline 0, so they are never sent back.
        cmd.CommandText = "select * from pet_jobsheet where offline = '1' or offline= '2' or offline = '3';"
        dt = cmd.ExecuteReader()
        Dim postData_t As String = ""
        Dim count As Integer = 1
        Dim slabel As String = tLabel
        Dim postData As String = ""
        Dim limit As Integer = 20
        Dim counter As Integer = 0
        Dim formerOffline As String = ""
        Dim formerStart As Integer = 0
        While dt.Read = True
            ' slabel keeps the caller's original text, so the label never grows. With tLabel
            ' "Uploading", the third row shows "Uploading", a newline, then "3".
            tLabel = slabel & vbNewLine & count
            count = count + 1
            Dim created_date, pet_jobsheet_date, updated_date As String
            Dim dtx As Date
            ' Date.TryParse does not throw on bad or blank text. It sets dtx to DateTime.MinValue,
            ' so such a date is sent as "0001-01-01 00:00:00" rather than as an empty string.
            Try
                Date.TryParse(dt.Item("pet_jobsheet_date").ToString, dtx)
                pet_jobsheet_date = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                pet_jobsheet_date = ""
            End Try
            Try
                Date.TryParse(dt.Item("created_date").ToString, dtx)
                created_date = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_date = ""
            End Try
            Try
                Date.TryParse(dt.Item("updated_date").ToString, dtx)
                updated_date = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updated_date = ""
            End Try
            ' Records in a batch are joined by "(^|^)". The separator goes before every record
            ' except the first, so a batch never starts or ends with it.
            If postData <> "" Then
                postData = postData & "(^|^)"
            End If
            ' Each record repeats key=apikey and holds name=value pairs separated by "~~". Dates
            ' use the formatted strings from above, and every other column is sent as its ToString
            ' text.
            postData = postData & "key=" & apikey & "~~pet_jobsheet_id=" & dt.Item("pet_jobsheet_id").ToString & "~~pet_jobsheetuuid=" & dt.Item("pet_jobsheetuuid").ToString & "~~pet_jobsheet_prefix=" & dt.Item("pet_jobsheet_prefix").ToString & "~~pet_jobsheet_no=" & dt.Item("pet_jobsheet_no").ToString & "~~pet_jobsheet_date=" & pet_jobsheet_date & "~~petuuid=" & dt.Item("petuuid").ToString & "~~companyid=" & dt.Item("companyid").ToString & "~~refuuid=" & dt.Item("refuuid").ToString & "~~pet_body_bite_butt_leg=" & dt.Item("pet_body_bite_butt_leg").ToString & "~~pet_body_over_weight=" & dt.Item("pet_body_over_weight").ToString & "~~pet_body_under_weight=" & dt.Item("pet_body_under_weight").ToString & "~~pet_body_normal=" & dt.Item("pet_body_normal").ToString & "~~pet_skin_coat_dry_coat=" & dt.Item("pet_skin_coat_dry_coat").ToString & "~~pet_skin_coat_dandruff_flaking=" & dt.Item("pet_skin_coat_dandruff_flaking").ToString & "~~pet_skin_coat_hot_spot=" & dt.Item("pet_skin_coat_hot_spot").ToString & "~~pet_skin_coat_red_spot=" & dt.Item("pet_skin_coat_red_spot").ToString & "~~pet_skin_coat_scales_crusts=" & dt.Item("pet_skin_coat_scales_crusts").ToString & "~~pet_skin_coat_itching=" & dt.Item("pet_skin_coat_itching").ToString & "~~pet_skin_coat_tangle=" & dt.Item("pet_skin_coat_tangle").ToString & "~~pet_skin_coat_smelly_skin=" & dt.Item("pet_skin_coat_smelly_skin").ToString & "~~pet_skin_coat_shedding=" & dt.Item("pet_skin_coat_shedding").ToString & "~~pet_skin_coat_yellow_skin=" & dt.Item("pet_skin_coat_yellow_skin").ToString & "~~pet_skin_coat_normal=" & dt.Item("pet_skin_coat_normal").ToString & "~~pet_eye_tear_stain=" & dt.Item("pet_eye_tear_stain").ToString & "~~pet_eye_gum=" & dt.Item("pet_eye_gum").ToString & "~~pet_eye_eye_skin_redness=" & dt.Item("pet_eye_eye_skin_redness").ToString & "~~pet_eye_inflammation=" & dt.Item("pet_eye_inflammation").ToString & "~~pet_eye_redness=" & dt.Item("pet_eye_redness").ToString & "~~pet_eye_normal=" & dt.Item("pet_eye_normal").ToString & "~~pet_ear_dirty=" & dt.Item("pet_ear_dirty").ToString & "~~pet_ear_ear_mite=" & dt.Item("pet_ear_ear_mite").ToString & "~~pet_ear_infect_inflammation=" & dt.Item("pet_ear_infect_inflammation").ToString & "~~pet_ear_smelly=" & dt.Item("pet_ear_smelly").ToString & "~~pet_ear_skin_redness=" & dt.Item("pet_ear_skin_redness").ToString & "~~pet_ear_wrinkle_skin=" & dt.Item("pet_ear_wrinkle_skin").ToString & "~~pet_ear_dandruff_flaking=" & dt.Item("pet_ear_dandruff_flaking").ToString & "~~pet_ear_normal=" & dt.Item("pet_ear_normal").ToString & "~~pet_paw_paw_licking_chewing=" & dt.Item("pet_paw_paw_licking_chewing").ToString & "~~pet_paw_paw_pad_redness=" & dt.Item("pet_paw_paw_pad_redness").ToString & "~~pet_paw_dandruff_flaking=" & dt.Item("pet_paw_dandruff_flaking").ToString & "~~pet_paw_swollen_paw=" & dt.Item("pet_paw_swollen_paw").ToString & "~~pet_paw_allergy=" & dt.Item("pet_paw_allergy").ToString & "~~pet_paw_normal=" & dt.Item("pet_paw_normal").ToString & "~~pet_oral_bad_breath=" & dt.Item("pet_oral_bad_breath").ToString & "~~pet_oral_tartar=" & dt.Item("pet_oral_tartar").ToString & "~~pet_oral_yellowish=" & dt.Item("pet_oral_yellowish").ToString & "~~pet_oral_normal=" & dt.Item("pet_oral_normal").ToString & "~~pet_overall_diarrhea=" & dt.Item("pet_overall_diarrhea").ToString & "~~pet_overall_abnormal_stool=" & dt.Item("pet_overall_abnormal_stool").ToString & "~~pet_overall_flea_tick=" & dt.Item("pet_overall_flea_tick").ToString & "~~pet_overall_wound=" & dt.Item("pet_overall_wound").ToString & "~~pet_overall_sarcoma=" & dt.Item("pet_overall_sarcoma").ToString & "~~pet_overall_joint_problem=" & dt.Item("pet_overall_joint_problem").ToString & "~~pet_overall_vomit=" & dt.Item("pet_overall_vomit").ToString & "~~pet_overall_normal=" & dt.Item("pet_overall_normal").ToString & "~~pet_remark=" & dt.Item("pet_remark").ToString & "~~pet_side_view_draw_L=" & dt.Item("pet_side_view_draw_L").ToString & "~~pet_side_view_draw_R=" & dt.Item("pet_side_view_draw_R").ToString & "~~pet_back_view_draw=" & dt.Item("pet_back_view_draw").ToString & "~~pet_front_view_draw=" & dt.Item("pet_front_view_draw").ToString & "~~pet_bottom_view=" & dt.Item("pet_bottom_view").ToString & "~~pet_photo1=" & dt.Item("pet_photo1").ToString & "~~pet_photo_remark1=" & dt.Item("pet_photo_remark1").ToString & "~~pet_photo2=" & dt.Item("pet_photo2").ToString & "~~pet_photo_remark2=" & dt.Item("pet_photo_remark2").ToString & "~~pet_photo3=" & dt.Item("pet_photo3").ToString & "~~pet_photo_remark3=" & dt.Item("pet_photo_remark3").ToString & "~~pet_photo4=" & dt.Item("pet_photo4").ToString & "~~pet_photo_remark4=" & dt.Item("pet_photo_remark4").ToString & "~~pet_photo5=" & dt.Item("pet_photo5").ToString & "~~pet_photo_remark5=" & dt.Item("pet_photo_remark5").ToString & "~~pet_photo6=" & dt.Item("pet_photo6").ToString & "~~pet_photo_remark6=" & dt.Item("pet_photo_remark6").ToString & "~~created_date=" & created_date & "~~created_by=" & dt.Item("created_by").ToString & "~~updated_date=" & updated_date & "~~updated_by=" & dt.Item("updated_by").ToString & "~~offline=" & dt.Item("offline").ToString
            counter = counter + 1
            ' A full batch is uploaded as soon as it holds 20 records. With 45 rows, uploads
            ' happen after rows 20 and 40, and the last 5 are sent after the loop.
            If counter = limit Then
                uploadGZippedData(uri, postData)
                postData = ""
                counter = 0
            End If
            ' This runs for every row, after any batch upload. The same formerOffline and
            ' formerStart variables are passed on each call, including the closing call after the
            ' loop.
            updateOfflineValue(formerOffline, formerStart, "pet_jobsheet", "pet_jobsheetuuid", dt.Item("pet_jobsheetuuid").ToString, False)
        End While
        ' The reader is closed before the remaining batch is sent, and before the closing
        ' updateOfflineValue call.
        dt.Close()

        If postData <> "" Then
            uploadGZippedData(uri, postData)
        End If
        ' The closing call passes an empty uuid and True. It comes after the last upload, so it
        ' follows every row the loop handled.
        updateOfflineValue(formerOffline, formerStart, "pet_jobsheet", "pet_jobsheetuuid", "", True)

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts the api key to get_stock_value_temp.php and reloads temp_table from the reply. It
    ''' returns "" on success or on an empty reply, the expiry text, or "Authentication failed".
    ''' importStockValueMulti checks this return value before it reconciles stock_value.
    ''' </summary>
    Public Function importStockValueTemp(ByRef tLabel As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_stock_value_temp.php")
        Dim request As WebRequest = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postData As String = "key=" & apikey
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes(postData)
        request.ContentLength = byteArray.Length
        Dim dataStream As Stream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
        ' The raw reply is trimmed, passed through Strip, and trimmed again. The expiry check
        ' compares this text as received, while the authentication check uses the unzipped text.
        Dim strfeedback As String = string_func_cls.Strip(reader.ReadToEnd().Trim).Trim
        Dim tgz As String = gUnZip_php(strfeedback)
        If strfeedback = "" Then
            Return ""
        End If
        If strfeedback = "Your account expired." Then
            Return strfeedback
        End If
        If tgz = "Authentication failed" Then
            Return tgz
        End If

        ' temp_table is emptied only after both checks pass. It then holds exactly the id/uuid
        ' pairs in this reply.
        Dim stArr() As String = Split(tgz, "(^|^)")
        cmd.CommandText = "DELETE FROM temp_table;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO temp_table (tempid, tempuuid) values (@tempid, @tempuuid)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@tempid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@tempuuid", SqlDbType.NVarChar, 40)
        ' The insert is prepared once and run for each record, with only the parameter values
        ' changing.
        cmd.Prepare()

        Dim count As Integer = 1
        Dim slabel As String = tLabel
        For Each st In stArr
            If st = "" Then
                Continue For
            End If
            ' An expiry marker inside the payload stops the loop. Records read before it stay in
            ' temp_table.
            If st = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = slabel & vbNewLine & count
            count = count + 1
            Dim st_arr2() As String = Split(st, "~~")

            ' Every record that is not blank needs at least two "~~" fields. Field 0 goes through
            ' Val, which reads leading digits only, so "12abc" gives 12 and "" gives 0.
            cmd.Parameters("@tempid").Value = Val(st_arr2(0).ToString)
            cmd.Parameters("@tempuuid").Value = st_arr2(1).ToString
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
        Return ""
    End Function

    ''' <summary>
    ''' Syncs stock_value with the server's uuid list. It first refreshes temp_table, then deletes
    ''' local rows the server no longer lists, then downloads rows the server has but the local
    ''' table lacks.
    ''' </summary>
    Public Sub importStockValueMulti(ByRef tLabel As String)
        Dim slabel As String = tLabel
        Dim rString As String = importStockValueTemp(tLabel)
        If rString = "Your account expired." Then
            Exit Sub
        End If
        If rString = "Authentication failed" Then
            MsgBox(rString)
            Exit Sub
        End If
        ' tLabel goes back to the caller's text so the later counts do not build on the temp
        ' import's progress.
        tLabel = slabel
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' A second command with its own connection runs the deletes, because cmd's connection is
        ' busy with the open reader.
        Dim cmd1 As SqlClient.SqlCommand = getCmd()
        cmd1.Connection.Open()
        ' Only rows with offline 0 or 3 are removed when the server lacks them. Rows flagged 1 or
        ' 2 stay, even if their uuid is missing from temp_table.
        cmd.CommandText = "select sv.stock_uuid as tempuuid from stock_value sv left join temp_table tt on tt.tempuuid = sv.stock_uuid where (tt.tempuuid is null and (sv.offline = '0' or sv.offline = '3'));"
        Dim dt As SqlClient.SqlDataReader = cmd.ExecuteReader()
        While dt.Read
            cmd1.CommandText = "delete from stock_value where stock_uuid = @stock_uuid;"
            cmd1.Parameters.Clear()
            cmd1.Parameters.AddWithValue("@stock_uuid", dt.Item("tempuuid").ToString)
            cmd1.ExecuteNonQuery()
        End While
        dt.Close()
        cmd1.Connection.Close()

        ' This finds uuids in temp_table with no matching stock_value row.
        cmd.CommandText = "select tt.tempuuid from temp_table tt left join stock_value sv on sv.stock_uuid = tt.tempuuid where sv.stock_uuid is null;"
        dt = cmd.ExecuteReader
        Dim counter As Integer = 0
        Dim count As Integer = 0
        Dim postData As String = ""
        Dim slabel1 As String = tLabel
        While dt.Read = True
            ' Each uuid is wrapped in colons, and the uuids are comma-separated. Two uuids a and b
            ' give ":a:,:b:". Every 20 uuids are sent as one request.
            If postData = "" Then
                postData = postData & ":" & dt.Item("tempuuid").ToString & ":"
            Else
                postData = postData & ",:" & dt.Item("tempuuid").ToString & ":"
            End If
            counter = counter + 1
            count = count + 1
            tLabel = slabel1 & vbNewLine & count
            If counter = 20 Then
                importStockValueViastockuuid(postData)
                postData = ""
                counter = 0
            End If
        End While
        dt.Close()
        ' This call sends whatever uuids are left after the loop. It runs even when the loop ended
        ' on a full batch, in which case postData is "".
        importStockValueViastockuuid(postData)

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Fetches the stock_value rows for a colon-wrapped, comma-separated uuid list from
    ''' get_stock_value_multi.php and inserts them locally.
    ''' </summary>
    Public Sub importStockValueViastockuuid(ByVal stock_uuid As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_stock_value_multi.php")
        Dim request As WebRequest = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The uuid list is added to the form body as it is. The body is encoded as ASCII.
        Dim postData As String = "key=" & apikey & "&stock_uuid=" & stock_uuid
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes(postData)
        request.ContentLength = byteArray.Length
        Dim dataStream As Stream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
        Dim strfeedback As String = string_func_cls.Strip(reader.ReadToEnd().Trim).Trim
        Dim tgz As String = gUnZip_php(strfeedback)
        If strfeedback = "" Then
            Exit Sub
        End If
        If strfeedback = "Your account expired." Then
            Exit Sub
        End If
        If tgz = "Authentication failed" Then
            MsgBox(tgz)
            Exit Sub
        End If

        Dim stArr() As String = Split(tgz, "(^|^)")
        cmd.CommandText = "INSERT INTO stock_value (stock_id, stock_uuid, companyid, fiscal_uuid, open_stock_uuid, close_stock_uuid, balance_stock_uuid, fiscal_year, fiscal_month, fiscal_date, stock_value, offline) values (@stock_id, @stock_uuid, @companyid, @fiscal_uuid, @open_stock_uuid, @close_stock_uuid, @balance_stock_uuid, @fiscal_year, @fiscal_month, @fiscal_date, @stock_value, @offline)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@stock_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@stock_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@fiscal_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@open_stock_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@close_stock_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@balance_stock_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@fiscal_year", SqlDbType.Int, 0)
        t_my_param(cmd, "@fiscal_month", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@fiscal_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@stock_value", SqlDbType.Float, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()
        Dim count As Integer = 1
        ' Each record must have at least 11 "~~" fields, indexed 0 to 10, in the same order as the
        ' insert's columns.
        For Each st In stArr
            If st = "" Then
                Continue For
            End If
            If st = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            count = count + 1
            Dim st_arr2() As String = Split(st, "~~")
            ' Single quotes are removed from field 9 before CDate reads it. Text that CDate cannot
            ' read throws, which ends the import part-way through.
            Dim fiscal_date As String = parseDatetime2(CDate(st_arr2(9).ToString.Replace("'", "")))
            cmd.Parameters("@stock_id").Value = Val(st_arr2(0).ToString)
            cmd.Parameters("@stock_uuid").Value = st_arr2(1).ToString
            cmd.Parameters("@companyid").Value = Val(st_arr2(2).ToString)
            cmd.Parameters("@fiscal_uuid").Value = st_arr2(3).ToString
            cmd.Parameters("@open_stock_uuid").Value = st_arr2(4).ToString
            cmd.Parameters("@close_stock_uuid").Value = st_arr2(5).ToString
            cmd.Parameters("@balance_stock_uuid").Value = st_arr2(6).ToString
            cmd.Parameters("@fiscal_year").Value = Val(st_arr2(7).ToString)
            cmd.Parameters("@fiscal_month").Value = st_arr2(8).ToString
            cmd.Parameters("@fiscal_date").Value = fiscal_date
            cmd.Parameters("@stock_value").Value = Val(st_arr2(10).ToString)
            ' Downloaded rows are stored with offline 0. uploadStockValue and the delete step in
            ' importStockValueMulti use this value to tell them apart from local changes.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Uploads stock_value rows flagged offline 1, 2 or 3 to set_stock_value.php. It uses the same
    ''' batching of 20 records, progress label and updateOfflineValue calls as uploadPetJobSheet.
    ''' </summary>
    Public Sub uploadStockValue(ByRef tLabel As String)

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "APIv2/set_stock_value.php")
        cmd.CommandText = "select * from stock_value where offline = '1' or offline= '2' or offline = '3';"
        Dim dt As SqlClient.SqlDataReader = cmd.ExecuteReader()
        Dim postData_t As String = ""
        Dim count As Integer = 1
        Dim slabel As String = tLabel
        Dim postData As String = ""
        Dim limit As Integer = 20
        Dim counter As Integer = 0
        Dim formerOffline As String = ""
        Dim formerStart As Integer = 0

        While dt.Read = True
            tLabel = slabel & vbNewLine & count
            count = count + 1

            Dim dtx As Date
            Dim fiscal_date As String
            Try
                ' As above, an unparseable fiscal_date becomes DateTime.MinValue and is sent as
                ' "0001-01-01 00:00:00".
                Date.TryParse(dt.Item("fiscal_date").ToString, dtx)
                fiscal_date = dtx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                fiscal_date = ""
            End Try

            If postData <> "" Then
                postData = postData & "(^|^)"
            End If
            ' The record layout matches the stock_value columns read by
            ' importStockValueViastockuuid, with the field name written before each value.
            postData = postData & "key=" & apikey & "~~stock_id=" & dt.Item("stock_id").ToString & "~~stock_uuid=" & dt.Item("stock_uuid").ToString & "~~companyid=" & dt.Item("companyid").ToString & "~~fiscal_uuid=" & dt.Item("fiscal_uuid").ToString & "~~open_stock_uuid=" & dt.Item("open_stock_uuid").ToString & "~~close_stock_uuid=" & dt.Item("close_stock_uuid").ToString & "~~balance_stock_uuid=" & dt.Item("balance_stock_uuid").ToString & "~~fiscal_year=" & dt.Item("fiscal_year").ToString & "~~fiscal_month=" & dt.Item("fiscal_month").ToString & "~~fiscal_date=" & fiscal_date & "~~stock_value=" & dt.Item("stock_value").ToString & "~~offline=" & dt.Item("offline").ToString

            counter = counter + 1
            If counter = limit Then
                uploadGZippedData(uri, postData)
                postData = ""
                counter = 0
            End If

            updateOfflineValue(formerOffline, formerStart, "stock_value", "stock_uuid", dt.Item("stock_uuid").ToString, False)
        End While
        dt.Close()

        If postData <> "" Then
            uploadGZippedData(uri, postData)
        End If
        updateOfflineValue(formerOffline, formerStart, "stock_value", "stock_uuid", "", True)

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Reloads temp_table with the id/uuid pairs from get_customer_group_matrix_payment_temp.php,
    ''' using the same checks and record format as importStockValueTemp. When the unzipped reply is
    ''' "Authentication failed", it returns the raw reply text rather than the unzipped text.
    ''' </summary>
    Public Function importCustomerGroupMatrixPaymentTemp(ByRef tLabel As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_customer_group_matrix_payment_temp.php")
        Dim request As WebRequest = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postData As String = "key=" & apikey
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes(postData)
        request.ContentLength = byteArray.Length
        Dim dataStream As Stream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
        Dim strfeedback As String = string_func_cls.Strip(reader.ReadToEnd().Trim).Trim
        Dim tgz As String = gUnZip_php(strfeedback)
        If strfeedback = "" Then
            Return ""
        End If
        If strfeedback = "Your account expired." Then
            Return strfeedback
        End If
        If tgz = "Authentication failed" Then
            Return strfeedback
        End If

        Dim stArr() As String = Split(tgz, "(^|^)")
        ' Both temp imports use the same temp_table. Each one deletes the other's rows, so a
        ' comparison against temp_table must finish before another temp import runs.
        cmd.CommandText = "DELETE FROM temp_table;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO temp_table (tempid, tempuuid) values (@tempid, @tempuuid)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@tempid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@tempuuid", SqlDbType.NVarChar, 40)
        cmd.Prepare()

        Dim count As Integer = 1
        Dim slabel As String = tLabel
        For Each st In stArr
            If st = "" Then
                Continue For
            End If
            If st = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = slabel & vbNewLine & count
            count = count + 1
            Dim st_arr2() As String = Split(st, "~~")

            cmd.Parameters("@tempid").Value = Val(st_arr2(0).ToString)
            cmd.Parameters("@tempuuid").Value = st_arr2(1).ToString
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
        Return ""
    End Function

End Class
