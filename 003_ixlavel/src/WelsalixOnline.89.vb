' Downloads the pet job sheets for one job sheet identifier from the online service and inserts
' each one as a row of the local pet_jobsheet table. The method posts the API key and the
' identifier as a form, then reads the reply and passes it through Strip and gUnZip_php. It stops
' early on an empty reply, an expired account or failed authentication. The unpacked text holds
' records joined by "(^|^)", and each record holds fields joined by "~~" that are read by fixed
' position. One prepared insert command is built before the loop, only its parameter values change
' per record, and it runs on a database connection opened at the start and closed after the loop.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Text
Imports DevExpress.XtraEditors

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' pet_jobsheetuuid is sent to the server as given and decides which job sheets come back. Rows
    ''' are inserted without looking for existing ones, so importing the same identifier twice
    ''' inserts its rows again unless the table itself refuses them.
    ''' </summary>
    Public Sub importDocServiceByViapetdocservicebyuuid(ByVal pet_jobsheetuuid As String)
        Dim cmd As SqlCommand, sr As StreamReader, data As String
        Dim objStream As Stream
        Dim tem As String

        ' The connection is opened before the web request and serves every insert in the loop; it
        ' is closed once, after the loop.
        cmd = getCmd()
        cmd.Connection.Open()


        ' The path is joined as plain text, so varWELSALIXLink must end with "/".
        Dim myUri As New Uri(varWELSALIXLink & "APIv2/get_pet_jobsheet_multi.php")
        ' WebRequest.Create chooses the request type from the URI scheme. ContentLength must be
        ' set before GetRequestStream is called, because the headers are fixed once the body
        ' starts being written.
        Dim myHttpWebRequest As WebRequest = WebRequest.Create(myUri)


        ' Set the Method property to 'POST' to post data to the URI.
        myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
        myHttpWebRequest.Method = "POST"
        ' The form body joins two fields with "&": key K and identifier U give
        ' "key=K&pet_jobsheetuuid=U". The server reads them as form fields because of the content
        ' type set above.
        Dim s As String = "key=" & apikey
        s &= "&pet_jobsheetuuid=" & pet_jobsheetuuid
        ' Create a byte array of the data to be sent.
        Dim byteArray() As Byte = System.Text.Encoding.ASCII.GetBytes(s)

        ' Set the ContentLength property of the WebRequest.
        myHttpWebRequest.ContentLength = byteArray.Length

        ' Get the request stream.
        objStream = myHttpWebRequest.GetRequestStream()

        ' Write the data to the request stream.
        objStream.Write(byteArray, 0, byteArray.Length)

        ' Close the Stream object.
        Try
            ' Closing the request stream ends the body. A failure here is only shown to the user,
            ' and the method still goes on to ask for the response.
            objStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Get the response.
        Dim myHttpWebResponse As WebResponse = myHttpWebRequest.GetResponse()

        sr = New StreamReader(myHttpWebResponse.GetResponseStream())
        ' The whole reply is read into memory, trimmed, passed through Strip and trimmed again, so
        ' the comparisons below see no surrounding whitespace.
        data = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim

        ' gUnZip_php runs before the checks below, so it is called even on an empty or expiry
        ' reply. Only the authentication check and the record parsing use its result; the empty
        ' and expiry checks look at data.
        tem = gUnZip_php(data)

        ' An empty reply or the expiry text ends the import silently, with no rows written and no
        ' message. The user sees an expiry message only when that text arrives as a record inside
        ' the unpacked text.
        If data = "" Then Exit Sub
        If data = "Your account expired." Then Exit Sub

        ' This is the only early exit that tells the user, and the unpacked reply itself is the
        ' message shown.
        If tem = "Authentication failed" Then
            MsgBox(tem)
            Exit Sub
        End If

        Dim tempData() As String
        Dim tempDetail() As String
        Dim datestring As String, createddatestring As String, updateddatestring As String
        Dim i As Integer

        ' Example: "A~~B(^|^)C~~D(^|^)" splits into "A~~B", "C~~D" and a trailing empty string,
        ' which the loop skips.
        tempData = Split(tem, "(^|^)")

        ' The column order here matches the field positions read below. Record field n feeds the
        ' nth column counting from zero, up to updated_by at field 76. offline, the last column,
        ' is not taken from the record.
        cmd.CommandText = "INSERT INTO pet_jobsheet (pet_jobsheet_id, pet_jobsheetuuid, pet_jobsheet_prefix, pet_jobsheet_no, pet_jobsheet_date, petuuid, companyid, refuuid, pet_body_bite_butt_leg, pet_body_over_weight, pet_body_under_weight, pet_body_normal, pet_skin_coat_dry_coat, pet_skin_coat_dandruff_flaking, pet_skin_coat_hot_spot, pet_skin_coat_red_spot, pet_skin_coat_scales_crusts, pet_skin_coat_itching, pet_skin_coat_tangle, pet_skin_coat_smelly_skin, pet_skin_coat_shedding, pet_skin_coat_yellow_skin, pet_skin_coat_normal, pet_eye_tear_stain, pet_eye_gum, pet_eye_eye_skin_redness, pet_eye_inflammation, pet_eye_redness, pet_eye_normal, pet_ear_dirty, pet_ear_ear_mite, pet_ear_infect_inflammation, pet_ear_smelly, pet_ear_skin_redness, pet_ear_wrinkle_skin, pet_ear_dandruff_flaking, pet_ear_normal, pet_paw_paw_licking_chewing, pet_paw_paw_pad_redness, pet_paw_dandruff_flaking, pet_paw_swollen_paw, pet_paw_allergy, pet_paw_normal, pet_oral_bad_breath, pet_oral_tartar, pet_oral_yellowish, pet_oral_normal, pet_overall_diarrhea, pet_overall_abnormal_stool, pet_overall_flea_tick, pet_overall_wound, pet_overall_sarcoma, pet_overall_joint_problem, pet_overall_vomit, pet_overall_normal, pet_remark, pet_side_view_draw_L, pet_side_view_draw_R, pet_back_view_draw, pet_front_view_draw, pet_bottom_view, pet_photo1, pet_photo_remark1, pet_photo2, pet_photo_remark2, pet_photo3, pet_photo_remark3, pet_photo4, pet_photo_remark4, pet_photo5, pet_photo_remark5, pet_photo6, pet_photo_remark6, created_date, created_by, updated_date, updated_by, offline) values (@pet_jobsheet_id, @pet_jobsheetuuid, @pet_jobsheet_prefix, @pet_jobsheet_no, @pet_jobsheet_date, @petuuid, @companyid, @refuuid, @pet_body_bite_butt_leg, @pet_body_over_weight, @pet_body_under_weight, @pet_body_normal, @pet_skin_coat_dry_coat, @pet_skin_coat_dandruff_flaking, @pet_skin_coat_hot_spot, @pet_skin_coat_red_spot, @pet_skin_coat_scales_crusts, @pet_skin_coat_itching, @pet_skin_coat_tangle, @pet_skin_coat_smelly_skin, @pet_skin_coat_shedding, @pet_skin_coat_yellow_skin, @pet_skin_coat_normal, @pet_eye_tear_stain, @pet_eye_gum, @pet_eye_eye_skin_redness, @pet_eye_inflammation, @pet_eye_redness, @pet_eye_normal, @pet_ear_dirty, @pet_ear_ear_mite, @pet_ear_infect_inflammation, @pet_ear_smelly, @pet_ear_skin_redness, @pet_ear_wrinkle_skin, @pet_ear_dandruff_flaking, @pet_ear_normal, @pet_paw_paw_licking_chewing, @pet_paw_paw_pad_redness, @pet_paw_dandruff_flaking, @pet_paw_swollen_paw, @pet_paw_allergy, @pet_paw_normal, @pet_oral_bad_breath, @pet_oral_tartar, @pet_oral_yellowish, @pet_oral_normal, @pet_overall_diarrhea, @pet_overall_abnormal_stool, @pet_overall_flea_tick, @pet_overall_wound, @pet_overall_sarcoma, @pet_overall_joint_problem, @pet_overall_vomit, @pet_overall_normal, @pet_remark, @pet_side_view_draw_L, @pet_side_view_draw_R, @pet_back_view_draw, @pet_front_view_draw, @pet_bottom_view, @pet_photo1, @pet_photo_remark1, @pet_photo2, @pet_photo_remark2, @pet_photo3, @pet_photo_remark3, @pet_photo4, @pet_photo_remark4, @pet_photo5, @pet_photo_remark5, @pet_photo6, @pet_photo_remark6, @created_date, @created_by, @updated_date, @updated_by, @offline)"
        ' Parameters are cleared and added once, before the loop, so the same prepared statement
        ' runs for every record and only the values change.
        cmd.Parameters.Clear()

        ' t_my_param receives each name with its SQL Server type and a size. Strings get explicit
        ' lengths of 40, 255 or 4000, and fixed-size types get 0, because preparing the command
        ' needs a size for variable-length types.
        tsql_mysql.t_my_param(cmd, "@pet_jobsheet_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_jobsheetuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@pet_jobsheet_prefix", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@pet_jobsheet_no", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@pet_jobsheet_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@petuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@refuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@pet_body_bite_butt_leg", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_body_over_weight", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_body_under_weight", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_body_normal", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_skin_coat_dry_coat", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_skin_coat_dandruff_flaking", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_skin_coat_hot_spot", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_skin_coat_red_spot", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_skin_coat_scales_crusts", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_skin_coat_itching", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_skin_coat_tangle", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_skin_coat_smelly_skin", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_skin_coat_shedding", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_skin_coat_yellow_skin", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_skin_coat_normal", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_eye_tear_stain", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_eye_gum", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_eye_eye_skin_redness", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_eye_inflammation", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_eye_redness", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_eye_normal", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_ear_dirty", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_ear_ear_mite", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_ear_infect_inflammation", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_ear_smelly", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_ear_skin_redness", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_ear_wrinkle_skin", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_ear_dandruff_flaking", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_ear_normal", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_paw_paw_licking_chewing", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_paw_paw_pad_redness", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_paw_dandruff_flaking", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_paw_swollen_paw", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_paw_allergy", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_paw_normal", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_oral_bad_breath", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_oral_tartar", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_oral_yellowish", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_oral_normal", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_overall_diarrhea", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_overall_abnormal_stool", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_overall_flea_tick", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_overall_wound", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_overall_sarcoma", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_overall_joint_problem", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_overall_vomit", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pet_overall_normal", SqlDbType.Int, 0)
        ' The remark and the photo remarks below allow up to 4000 characters, while the drawing
        ' and photo fields allow 255.
        tsql_mysql.t_my_param(cmd, "@pet_remark", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(cmd, "@pet_side_view_draw_L", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@pet_side_view_draw_R", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@pet_back_view_draw", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@pet_front_view_draw", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@pet_bottom_view", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@pet_photo1", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@pet_photo_remark1", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(cmd, "@pet_photo2", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@pet_photo_remark2", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(cmd, "@pet_photo3", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@pet_photo_remark3", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(cmd, "@pet_photo4", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@pet_photo_remark4", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(cmd, "@pet_photo5", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@pet_photo_remark5", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(cmd, "@pet_photo6", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@pet_photo_remark6", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(cmd, "@created_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@created_by", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@updated_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@updated_by", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        ' Prepare is called once, after every parameter is defined and before any value is set;
        ' the loop then reuses the prepared statement.
        cmd.Prepare()


        i = 1
        ' Records are handled in the order the server sent them, and each becomes one insert. An
        ' exception from any record ends the method, and the rows written before it stay, because
        ' no transaction wraps the loop.
        For Each mydata As String In tempData
            ' Skips the empty pieces that Split yields for adjacent or trailing separators.
            If mydata = "" Then
                Continue For
            End If
            ' An expiry notice among the records shows a message and stops the loop, and the rows
            ' inserted before it remain.
            If mydata = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            i += 1

            ' Each record must split into at least 77 fields, at indexes 0 to 76. A shorter record
            ' raises IndexOutOfRangeException when a missing index is read, and fields beyond 76
            ' are ignored.
            tempDetail = Split(mydata, "~~")

            ' Fields 4, 73 and 75 hold the job sheet, created and updated dates. Single quotes are
            ' removed, and CDate parses the rest using the current culture, throwing if it is not
            ' a date. parseDatetime2 then turns each date back into the string given to the
            ' DateTime parameters.
            datestring = parseDatetime2(CDate(tempDetail(4).ToString.Replace("'", "")))
            createddatestring = parseDatetime2(CDate(tempDetail(73).ToString.Replace("'", "")))
            updateddatestring = parseDatetime2(CDate(tempDetail(75).ToString.Replace("'", "")))

            ' Val reads the leading number of a field and gives 0 when there is none: "12" becomes
            ' 12, "" becomes 0 and "7x" becomes 7. A blank flag is therefore stored as 0 instead
            ' of failing.
            cmd.Parameters("@pet_jobsheet_id").Value = Val(tempDetail(0).ToString)
            cmd.Parameters("@pet_jobsheetuuid").Value = tempDetail(1).ToString
            cmd.Parameters("@pet_jobsheet_prefix").Value = tempDetail(2).ToString
            cmd.Parameters("@pet_jobsheet_no").Value = tempDetail(3).ToString
            cmd.Parameters("@pet_jobsheet_date").Value = datestring
            cmd.Parameters("@petuuid").Value = tempDetail(5).ToString
            ' companyid is passed as the raw field text rather than through Val, so converting it
            ' to the Int column happens at execution. Text that is not a number makes the insert
            ' fail rather than becoming 0.
            cmd.Parameters("@companyid").Value = tempDetail(6).ToString
            cmd.Parameters("@refuuid").Value = tempDetail(7).ToString
            ' Fields 8 to 54 are the check flags, from body through overall, each stored through
            ' Val in the same column order as the insert.
            cmd.Parameters("@pet_body_bite_butt_leg").Value = Val(tempDetail(8).ToString)
            cmd.Parameters("@pet_body_over_weight").Value = Val(tempDetail(9).ToString)
            cmd.Parameters("@pet_body_under_weight").Value = Val(tempDetail(10).ToString)
            cmd.Parameters("@pet_body_normal").Value = Val(tempDetail(11).ToString)
            cmd.Parameters("@pet_skin_coat_dry_coat").Value = Val(tempDetail(12).ToString)
            cmd.Parameters("@pet_skin_coat_dandruff_flaking").Value = Val(tempDetail(13).ToString)
            cmd.Parameters("@pet_skin_coat_hot_spot").Value = Val(tempDetail(14).ToString)
            cmd.Parameters("@pet_skin_coat_red_spot").Value = Val(tempDetail(15).ToString)
            cmd.Parameters("@pet_skin_coat_scales_crusts").Value = Val(tempDetail(16).ToString)
            cmd.Parameters("@pet_skin_coat_itching").Value = Val(tempDetail(17).ToString)
            cmd.Parameters("@pet_skin_coat_tangle").Value = Val(tempDetail(18).ToString)
            cmd.Parameters("@pet_skin_coat_smelly_skin").Value = Val(tempDetail(19).ToString)
            cmd.Parameters("@pet_skin_coat_shedding").Value = Val(tempDetail(20).ToString)
            cmd.Parameters("@pet_skin_coat_yellow_skin").Value = Val(tempDetail(21).ToString)
            cmd.Parameters("@pet_skin_coat_normal").Value = Val(tempDetail(22).ToString)
            cmd.Parameters("@pet_eye_tear_stain").Value = Val(tempDetail(23).ToString)
            cmd.Parameters("@pet_eye_gum").Value = Val(tempDetail(24).ToString)
            cmd.Parameters("@pet_eye_eye_skin_redness").Value = Val(tempDetail(25).ToString)
            cmd.Parameters("@pet_eye_inflammation").Value = Val(tempDetail(26).ToString)
            cmd.Parameters("@pet_eye_redness").Value = Val(tempDetail(27).ToString)
            cmd.Parameters("@pet_eye_normal").Value = Val(tempDetail(28).ToString)
            cmd.Parameters("@pet_ear_dirty").Value = Val(tempDetail(29).ToString)
            cmd.Parameters("@pet_ear_ear_mite").Value = Val(tempDetail(30).ToString)
            cmd.Parameters("@pet_ear_infect_inflammation").Value = Val(tempDetail(31).ToString)
            cmd.Parameters("@pet_ear_smelly").Value = Val(tempDetail(32).ToString)
            cmd.Parameters("@pet_ear_skin_redness").Value = Val(tempDetail(33).ToString)
            cmd.Parameters("@pet_ear_wrinkle_skin").Value = Val(tempDetail(34).ToString)
            cmd.Parameters("@pet_ear_dandruff_flaking").Value = Val(tempDetail(35).ToString)
            cmd.Parameters("@pet_ear_normal").Value = Val(tempDetail(36).ToString)
            cmd.Parameters("@pet_paw_paw_licking_chewing").Value = Val(tempDetail(37).ToString)
            cmd.Parameters("@pet_paw_paw_pad_redness").Value = Val(tempDetail(38).ToString)
            cmd.Parameters("@pet_paw_dandruff_flaking").Value = Val(tempDetail(39).ToString)
            cmd.Parameters("@pet_paw_swollen_paw").Value = Val(tempDetail(40).ToString)
            cmd.Parameters("@pet_paw_allergy").Value = Val(tempDetail(41).ToString)
            cmd.Parameters("@pet_paw_normal").Value = Val(tempDetail(42).ToString)
            cmd.Parameters("@pet_oral_bad_breath").Value = Val(tempDetail(43).ToString)
            cmd.Parameters("@pet_oral_tartar").Value = Val(tempDetail(44).ToString)
            cmd.Parameters("@pet_oral_yellowish").Value = Val(tempDetail(45).ToString)
            cmd.Parameters("@pet_oral_normal").Value = Val(tempDetail(46).ToString)
            cmd.Parameters("@pet_overall_diarrhea").Value = Val(tempDetail(47).ToString)
            cmd.Parameters("@pet_overall_abnormal_stool").Value = Val(tempDetail(48).ToString)
            cmd.Parameters("@pet_overall_flea_tick").Value = Val(tempDetail(49).ToString)
            cmd.Parameters("@pet_overall_wound").Value = Val(tempDetail(50).ToString)
            cmd.Parameters("@pet_overall_sarcoma").Value = Val(tempDetail(51).ToString)
            cmd.Parameters("@pet_overall_joint_problem").Value = Val(tempDetail(52).ToString)
            cmd.Parameters("@pet_overall_vomit").Value = Val(tempDetail(53).ToString)
            cmd.Parameters("@pet_overall_normal").Value = Val(tempDetail(54).ToString)
            ' Fields 55 to 72 are text copied unchanged: the remark, five drawing values and six
            ' photo and photo remark pairs.
            cmd.Parameters("@pet_remark").Value = tempDetail(55).ToString
            cmd.Parameters("@pet_side_view_draw_L").Value = tempDetail(56).ToString
            cmd.Parameters("@pet_side_view_draw_R").Value = tempDetail(57).ToString
            cmd.Parameters("@pet_back_view_draw").Value = tempDetail(58).ToString
            cmd.Parameters("@pet_front_view_draw").Value = tempDetail(59).ToString
            cmd.Parameters("@pet_bottom_view").Value = tempDetail(60).ToString
            cmd.Parameters("@pet_photo1").Value = tempDetail(61).ToString
            cmd.Parameters("@pet_photo_remark1").Value = tempDetail(62).ToString
            cmd.Parameters("@pet_photo2").Value = tempDetail(63).ToString
            cmd.Parameters("@pet_photo_remark2").Value = tempDetail(64).ToString
            cmd.Parameters("@pet_photo3").Value = tempDetail(65).ToString
            cmd.Parameters("@pet_photo_remark3").Value = tempDetail(66).ToString
            cmd.Parameters("@pet_photo4").Value = tempDetail(67).ToString
            cmd.Parameters("@pet_photo_remark4").Value = tempDetail(68).ToString
            cmd.Parameters("@pet_photo5").Value = tempDetail(69).ToString
            cmd.Parameters("@pet_photo_remark5").Value = tempDetail(70).ToString
            cmd.Parameters("@pet_photo6").Value = tempDetail(71).ToString
            cmd.Parameters("@pet_photo_remark6").Value = tempDetail(72).ToString
            ' created_by and updated_by come from fields 74 and 76, each directly after its own
            ' date field at 73 and 75.
            cmd.Parameters("@created_date").Value = createddatestring
            cmd.Parameters("@created_by").Value = Val(tempDetail(74).ToString)
            cmd.Parameters("@updated_date").Value = updateddatestring
            cmd.Parameters("@updated_by").Value = Val(tempDetail(76).ToString)
            ' offline is always written as 0 for rows that come from the server, whatever the
            ' record holds.
            cmd.Parameters("@offline").Value = 0


            ' ExecuteNonQuery runs the prepared insert with this record's values. The values stay
            ' in the parameters until the next record overwrites every one of them.
            cmd.ExecuteNonQuery()
        Next

        ' Reached only when the loop ends normally or stops at an expiry notice.
        cmd.Connection.Close()
    End Sub

End Class
