' Downloads one pet jobsheet record set from the online service and copies it into the local
' pet_jobsheet table. The single method posts the API key and a jobsheet uuid to a web endpoint
' and reads the whole reply as text. It cleans and unpacks that text with string_func_cls.Strip
' and gUnZip_php, then splits it into rows on "(^|^)" and into fields on "~~". Every row is bound
' to one prepared, parameterised INSERT command through positional field indexes. Only the
' connection returned by getCmd is touched, and it is opened first so it is ready before any rows
' are written.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Net

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Takes the uuid of the jobsheet to fetch. It returns nothing; results land only in the local
    ''' database, and problems surface as message boxes or as exceptions that propagate from the web
    ''' or SQL calls.
    ''' </summary>
    Sub importPetJobSheetViapetjobsheetuuid(ByVal pet_jobsheetuuid As String)
        Dim tmp_arr As String()
        Dim tmp_results As String
        Dim tmp_data As String
        Dim tmp_row_split As String()

        Dim i As Integer
        ' The same SqlCommand and connection are reused for every inserted row. The connection is
        ' opened before the web request, so it stays open while the download happens.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()


        Dim tmp_post_data As String
        ' The URL is built by plain concatenation, so varWELSALIXLink must end with "/".
        Dim tmp_uri As New Uri(varWELSALIXLink + "APIv2/get_pet_jobsheet_multi.php")

        ' Create a new WebRequest object to the mentioned URL.
        Dim myWebRequest As WebRequest = WebRequest.Create(tmp_uri)
        ' The body is sent as a form-encoded POST, so the server reads key and pet_jobsheetuuid as
        ' ordinary form fields.
        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"

        ' The values are concatenated as they are, so the server receives exactly the characters
        ' held in apikey and pet_jobsheetuuid.
        tmp_post_data = "key=" + apikey + "&pet_jobsheetuuid=" + pet_jobsheetuuid
        ' ASCII encoding turns any non-ASCII character into "?". The byte count, not the string
        ' length, is what ContentLength must match.
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes(tmp_post_data)
        ' ContentLength has to be set before GetRequestStream is called, because the header is
        ' fixed once the stream is opened.
        myWebRequest.ContentLength = byteArray.Length
        Dim dataStream As Stream = myWebRequest.GetRequestStream()

        dataStream.Write(byteArray, 0, byteArray.Length)
        Try

            ' Closing the request stream completes the body; GetResponse below depends on the
            ' upload having finished.
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        ' GetResponse blocks until the server answers. An HTTP error status raises a WebException
        ' that is not caught here, so the method ends before any insert.
        Dim myWebResponse As WebResponse = myWebRequest.GetResponse()
        Dim myStreamReader As New StreamReader(myWebResponse.GetResponseStream())


        ' The reply is read fully, trimmed, passed through Strip and trimmed again. tmp_results
        ' keeps this raw text, while tmp_data holds the gUnZip_php form that is later split into
        ' rows.
        tmp_results = string_func_cls.Strip(myStreamReader.ReadToEnd().Trim()).Trim()
        tmp_data = gUnZip_php(tmp_results)


        'if no result from online - stop
        If tmp_results = "" Then
            ' An empty reply means the server sent nothing to import, so the method returns
            ' without inserting.
            Return
        End If

        ' The expiry text is compared against the raw reply, before unpacking. The authentication
        ' text below is compared against the unpacked data instead, so each check only matches
        ' when the server sends its message in that form.
        If tmp_results = "Your account expired." Then
            Return
        End If
        ' A failed key is the only early exit that tells the user anything; the expired case above
        ' returns silently.
        If tmp_data = "Authentication failed" Then
            MsgBox(tmp_data)
            Return
        End If


        ' Split with a multi-character delimiter uses the whole string as one separator. For
        ' example "A~~B(^|^)C~~D(^|^)" gives "A~~B", "C~~D" and a trailing "", and the loop skips
        ' that last empty element.
        tmp_arr = Split(tmp_data, "(^|^)")


        ' The column list runs in the same order as the field indexes used below, 0 through 76.
        ' Field 4, field 73 and field 75 are the three DateTime columns.
        cmd.CommandText = "INSERT INTO pet_jobsheet (pet_jobsheet_id, pet_jobsheetuuid, pet_jobsheet_prefix, pet_jobsheet_no, pet_jobsheet_date, petuuid, companyid, refuuid, pet_body_bite_butt_leg, pet_body_over_weight, pet_body_under_weight, pet_body_normal, pet_skin_coat_dry_coat, pet_skin_coat_dandruff_flaking, pet_skin_coat_hot_spot, pet_skin_coat_red_spot, pet_skin_coat_scales_crusts, pet_skin_coat_itching, pet_skin_coat_tangle, pet_skin_coat_smelly_skin, pet_skin_coat_shedding, pet_skin_coat_yellow_skin, pet_skin_coat_normal, pet_eye_tear_stain, pet_eye_gum, pet_eye_eye_skin_redness, pet_eye_inflammation, pet_eye_redness, pet_eye_normal, pet_ear_dirty, pet_ear_ear_mite, pet_ear_infect_inflammation, pet_ear_smelly, pet_ear_skin_redness, pet_ear_wrinkle_skin, pet_ear_dandruff_flaking, pet_ear_normal, pet_paw_paw_licking_chewing, pet_paw_paw_pad_redness, pet_paw_dandruff_flaking, pet_paw_swollen_paw, pet_paw_allergy, pet_paw_normal, pet_oral_bad_breath, pet_oral_tartar, pet_oral_yellowish, pet_oral_normal, pet_overall_diarrhea, pet_overall_abnormal_stool, pet_overall_flea_tick, pet_overall_wound, pet_overall_sarcoma, pet_overall_joint_problem, pet_overall_vomit, pet_overall_normal, pet_remark, pet_side_view_draw_L, pet_side_view_draw_R, pet_back_view_draw, pet_front_view_draw, pet_bottom_view, pet_photo1, pet_photo_remark1, pet_photo2, pet_photo_remark2, pet_photo3, pet_photo_remark3, pet_photo4, pet_photo_remark4, pet_photo5, pet_photo_remark5, pet_photo6, pet_photo_remark6, created_date, created_by, updated_date, updated_by, offline) " +
                                "values (@pet_jobsheet_id, @pet_jobsheetuuid, @pet_jobsheet_prefix, @pet_jobsheet_no, @pet_jobsheet_date, @petuuid, @companyid, @refuuid, @pet_body_bite_butt_leg, @pet_body_over_weight, @pet_body_under_weight, @pet_body_normal, @pet_skin_coat_dry_coat, @pet_skin_coat_dandruff_flaking, @pet_skin_coat_hot_spot, @pet_skin_coat_red_spot, @pet_skin_coat_scales_crusts, @pet_skin_coat_itching, @pet_skin_coat_tangle, @pet_skin_coat_smelly_skin, @pet_skin_coat_shedding, @pet_skin_coat_yellow_skin, @pet_skin_coat_normal, @pet_eye_tear_stain, @pet_eye_gum, @pet_eye_eye_skin_redness, @pet_eye_inflammation, @pet_eye_redness, @pet_eye_normal, @pet_ear_dirty, @pet_ear_ear_mite, @pet_ear_infect_inflammation, @pet_ear_smelly, @pet_ear_skin_redness, @pet_ear_wrinkle_skin, @pet_ear_dandruff_flaking, @pet_ear_normal, @pet_paw_paw_licking_chewing, @pet_paw_paw_pad_redness, @pet_paw_dandruff_flaking, @pet_paw_swollen_paw, @pet_paw_allergy, @pet_paw_normal, @pet_oral_bad_breath, @pet_oral_tartar, @pet_oral_yellowish, @pet_oral_normal, @pet_overall_diarrhea, @pet_overall_abnormal_stool, @pet_overall_flea_tick, @pet_overall_wound, @pet_overall_sarcoma, @pet_overall_joint_problem, @pet_overall_vomit, @pet_overall_normal, @pet_remark, @pet_side_view_draw_L, @pet_side_view_draw_R, @pet_back_view_draw, @pet_front_view_draw, @pet_bottom_view, @pet_photo1, @pet_photo_remark1, @pet_photo2, @pet_photo_remark2, @pet_photo3, @pet_photo_remark3, @pet_photo4, @pet_photo_remark4, @pet_photo5, @pet_photo_remark5, @pet_photo6, @pet_photo_remark6, @created_date, @created_by, @updated_date, @updated_by, @offline)"

        ' Clearing first ensures the command holds only the parameters added next, whatever getCmd
        ' had attached.
        cmd.Parameters.Clear()

        ' Each later access by name, such as cmd.Parameters("@pet_jobsheet_id"), depends on
        ' t_my_param having added a parameter with exactly that name.
        t_my_param(cmd, "@pet_jobsheet_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_jobsheetuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@pet_jobsheet_prefix", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@pet_jobsheet_no", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@pet_jobsheet_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@petuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@refuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@pet_body_bite_butt_leg", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_body_over_weight", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_body_under_weight", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_body_normal", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_skin_coat_dry_coat", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_skin_coat_dandruff_flaking", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_skin_coat_hot_spot", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_skin_coat_red_spot", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_skin_coat_scales_crusts", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_skin_coat_itching", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_skin_coat_tangle", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_skin_coat_smelly_skin", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_skin_coat_shedding", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_skin_coat_yellow_skin", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_skin_coat_normal", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_eye_tear_stain", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_eye_gum", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_eye_eye_skin_redness", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_eye_inflammation", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_eye_redness", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_eye_normal", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_ear_dirty", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_ear_ear_mite", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_ear_infect_inflammation", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_ear_smelly", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_ear_skin_redness", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_ear_wrinkle_skin", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_ear_dandruff_flaking", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_ear_normal", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_paw_paw_licking_chewing", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_paw_paw_pad_redness", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_paw_dandruff_flaking", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_paw_swollen_paw", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_paw_allergy", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_paw_normal", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_oral_bad_breath", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_oral_tartar", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_oral_yellowish", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_oral_normal", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_overall_diarrhea", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_overall_abnormal_stool", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_overall_flea_tick", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_overall_wound", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_overall_sarcoma", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_overall_joint_problem", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_overall_vomit", SqlDbType.Int, 0)
        t_my_param(cmd, "@pet_overall_normal", SqlDbType.Int, 0)
        ' The text columns carry explicit sizes of 40, 255 or 4000. Prepare needs a size for every
        ' variable-length parameter and throws when one is zero.
        t_my_param(cmd, "@pet_remark", SqlDbType.NVarChar, 4000)
        t_my_param(cmd, "@pet_side_view_draw_L", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@pet_side_view_draw_R", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@pet_back_view_draw", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@pet_front_view_draw", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@pet_bottom_view", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@pet_photo1", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@pet_photo_remark1", SqlDbType.NVarChar, 4000)
        t_my_param(cmd, "@pet_photo2", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@pet_photo_remark2", SqlDbType.NVarChar, 4000)
        t_my_param(cmd, "@pet_photo3", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@pet_photo_remark3", SqlDbType.NVarChar, 4000)
        t_my_param(cmd, "@pet_photo4", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@pet_photo_remark4", SqlDbType.NVarChar, 4000)
        t_my_param(cmd, "@pet_photo5", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@pet_photo_remark5", SqlDbType.NVarChar, 4000)
        t_my_param(cmd, "@pet_photo6", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@pet_photo_remark6", SqlDbType.NVarChar, 4000)
        ' The DateTime and Int parameters keep a size of 0, which Prepare accepts for fixed-length
        ' types.
        t_my_param(cmd, "@created_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@created_by", SqlDbType.Int, 0)
        t_my_param(cmd, "@updated_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@updated_by", SqlDbType.Int, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)



        ' Preparing once lets the server reuse one plan for every row; only parameter values
        ' change inside the loop.
        cmd.Prepare()

        i = 1
        ' Each element of tmp_arr is one jobsheet row encoded as "~~"-separated fields.
        For Each Str As String In tmp_arr
            ' Empty elements come from leading, trailing or doubled row separators and carry no
            ' data.
            If Str = "" Then Continue For

            ' A row equal to the expiry text stops the import. Rows inserted before it stay in the
            ' table.
            If Str = "Your account expired." Then

                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            i += 1

            ' Each row needs at least 77 fields (indexes 0 to 76). A shorter row raises
            ' IndexOutOfRangeException at the first missing index and ends the import, and earlier
            ' rows remain inserted.
            tmp_row_split = Split(Str, "~~")

            Dim tmp_pet_jobsheet_date As String
            Dim tmp_created_date As String
            Dim tmp_updated_date As String

            ' Single quotes are stripped before CDate converts the text. Text that CDate cannot
            ' read throws InvalidCastException. parseDatetime2 returns a string, and the DateTime
            ' parameter converts that string when the command runs.
            tmp_pet_jobsheet_date = parseDatetime2(CDate(tmp_row_split(4).ToString.Replace("'", "")))

            tmp_created_date = parseDatetime2(CDate(tmp_row_split(73).ToString.Replace("'", "")))
            tmp_updated_date = parseDatetime2(CDate(tmp_row_split(75).ToString.Replace("'", "")))

            ' Val reads the leading numeric part of its text and gives 0 when there is none. For
            ' example "12" gives 12, "7x" gives 7 and "" gives 0. The id from the server is stored
            ' as is rather than generated locally.
            cmd.Parameters("@pet_jobsheet_id").Value = Val(tmp_row_split(0).ToString)
            cmd.Parameters("@pet_jobsheetuuid").Value = tmp_row_split(1).ToString
            cmd.Parameters("@pet_jobsheet_prefix").Value = tmp_row_split(2).ToString
            cmd.Parameters("@pet_jobsheet_no").Value = tmp_row_split(3).ToString
            cmd.Parameters("@pet_jobsheet_date").Value = tmp_pet_jobsheet_date
            cmd.Parameters("@petuuid").Value = tmp_row_split(5).ToString
            ' companyid is passed as the raw string; its Int parameter type makes ADO.NET convert
            ' it when the command executes, so a non-numeric value fails there rather than at this
            ' line.
            cmd.Parameters("@companyid").Value = tmp_row_split(6).ToString
            cmd.Parameters("@refuuid").Value = tmp_row_split(7).ToString
            ' The body, skin, eye, ear, paw, oral and overall fields all go through Val. A blank
            ' or non-numeric flag is therefore stored as 0 instead of causing an error.
            cmd.Parameters("@pet_body_bite_butt_leg").Value = Val(tmp_row_split(8).ToString)
            cmd.Parameters("@pet_body_over_weight").Value = Val(tmp_row_split(9).ToString)
            cmd.Parameters("@pet_body_under_weight").Value = Val(tmp_row_split(10).ToString)
            cmd.Parameters("@pet_body_normal").Value = Val(tmp_row_split(11).ToString)
            cmd.Parameters("@pet_skin_coat_dry_coat").Value = Val(tmp_row_split(12).ToString)
            cmd.Parameters("@pet_skin_coat_dandruff_flaking").Value = Val(tmp_row_split(13).ToString)
            cmd.Parameters("@pet_skin_coat_hot_spot").Value = Val(tmp_row_split(14).ToString)
            cmd.Parameters("@pet_skin_coat_red_spot").Value = Val(tmp_row_split(15).ToString)
            cmd.Parameters("@pet_skin_coat_scales_crusts").Value = Val(tmp_row_split(16).ToString)
            cmd.Parameters("@pet_skin_coat_itching").Value = Val(tmp_row_split(17).ToString)
            cmd.Parameters("@pet_skin_coat_tangle").Value = Val(tmp_row_split(18).ToString)
            cmd.Parameters("@pet_skin_coat_smelly_skin").Value = Val(tmp_row_split(19).ToString)
            cmd.Parameters("@pet_skin_coat_shedding").Value = Val(tmp_row_split(20).ToString)
            cmd.Parameters("@pet_skin_coat_yellow_skin").Value = Val(tmp_row_split(21).ToString)
            cmd.Parameters("@pet_skin_coat_normal").Value = Val(tmp_row_split(22).ToString)
            cmd.Parameters("@pet_eye_tear_stain").Value = Val(tmp_row_split(23).ToString)
            cmd.Parameters("@pet_eye_gum").Value = Val(tmp_row_split(24).ToString)
            cmd.Parameters("@pet_eye_eye_skin_redness").Value = Val(tmp_row_split(25).ToString)
            cmd.Parameters("@pet_eye_inflammation").Value = Val(tmp_row_split(26).ToString)
            cmd.Parameters("@pet_eye_redness").Value = Val(tmp_row_split(27).ToString)
            cmd.Parameters("@pet_eye_normal").Value = Val(tmp_row_split(28).ToString)
            cmd.Parameters("@pet_ear_dirty").Value = Val(tmp_row_split(29).ToString)
            cmd.Parameters("@pet_ear_ear_mite").Value = Val(tmp_row_split(30).ToString)
            cmd.Parameters("@pet_ear_infect_inflammation").Value = Val(tmp_row_split(31).ToString)
            cmd.Parameters("@pet_ear_smelly").Value = Val(tmp_row_split(32).ToString)
            cmd.Parameters("@pet_ear_skin_redness").Value = Val(tmp_row_split(33).ToString)
            cmd.Parameters("@pet_ear_wrinkle_skin").Value = Val(tmp_row_split(34).ToString)
            cmd.Parameters("@pet_ear_dandruff_flaking").Value = Val(tmp_row_split(35).ToString)
            cmd.Parameters("@pet_ear_normal").Value = Val(tmp_row_split(36).ToString)
            cmd.Parameters("@pet_paw_paw_licking_chewing").Value = Val(tmp_row_split(37).ToString)
            cmd.Parameters("@pet_paw_paw_pad_redness").Value = Val(tmp_row_split(38).ToString)
            cmd.Parameters("@pet_paw_dandruff_flaking").Value = Val(tmp_row_split(39).ToString)
            cmd.Parameters("@pet_paw_swollen_paw").Value = Val(tmp_row_split(40).ToString)
            cmd.Parameters("@pet_paw_allergy").Value = Val(tmp_row_split(41).ToString)
            cmd.Parameters("@pet_paw_normal").Value = Val(tmp_row_split(42).ToString)
            cmd.Parameters("@pet_oral_bad_breath").Value = Val(tmp_row_split(43).ToString)
            cmd.Parameters("@pet_oral_tartar").Value = Val(tmp_row_split(44).ToString)
            cmd.Parameters("@pet_oral_yellowish").Value = Val(tmp_row_split(45).ToString)
            cmd.Parameters("@pet_oral_normal").Value = Val(tmp_row_split(46).ToString)
            cmd.Parameters("@pet_overall_diarrhea").Value = Val(tmp_row_split(47).ToString)
            cmd.Parameters("@pet_overall_abnormal_stool").Value = Val(tmp_row_split(48).ToString)
            cmd.Parameters("@pet_overall_flea_tick").Value = Val(tmp_row_split(49).ToString)
            cmd.Parameters("@pet_overall_wound").Value = Val(tmp_row_split(50).ToString)
            cmd.Parameters("@pet_overall_sarcoma").Value = Val(tmp_row_split(51).ToString)
            cmd.Parameters("@pet_overall_joint_problem").Value = Val(tmp_row_split(52).ToString)
            cmd.Parameters("@pet_overall_vomit").Value = Val(tmp_row_split(53).ToString)
            cmd.Parameters("@pet_overall_normal").Value = Val(tmp_row_split(54).ToString)
            ' The remark, drawing and photo fields are copied unchanged as strings. Text longer
            ' than the parameter size may be cut to that size or rejected by the column.
            cmd.Parameters("@pet_remark").Value = tmp_row_split(55).ToString
            cmd.Parameters("@pet_side_view_draw_L").Value = tmp_row_split(56).ToString
            cmd.Parameters("@pet_side_view_draw_R").Value = tmp_row_split(57).ToString
            cmd.Parameters("@pet_back_view_draw").Value = tmp_row_split(58).ToString
            cmd.Parameters("@pet_front_view_draw").Value = tmp_row_split(59).ToString
            cmd.Parameters("@pet_bottom_view").Value = tmp_row_split(60).ToString
            cmd.Parameters("@pet_photo1").Value = tmp_row_split(61).ToString
            cmd.Parameters("@pet_photo_remark1").Value = tmp_row_split(62).ToString
            cmd.Parameters("@pet_photo2").Value = tmp_row_split(63).ToString
            cmd.Parameters("@pet_photo_remark2").Value = tmp_row_split(64).ToString
            cmd.Parameters("@pet_photo3").Value = tmp_row_split(65).ToString
            cmd.Parameters("@pet_photo_remark3").Value = tmp_row_split(66).ToString
            cmd.Parameters("@pet_photo4").Value = tmp_row_split(67).ToString
            cmd.Parameters("@pet_photo_remark4").Value = tmp_row_split(68).ToString
            cmd.Parameters("@pet_photo5").Value = tmp_row_split(69).ToString
            cmd.Parameters("@pet_photo_remark5").Value = tmp_row_split(70).ToString
            cmd.Parameters("@pet_photo6").Value = tmp_row_split(71).ToString
            cmd.Parameters("@pet_photo_remark6").Value = tmp_row_split(72).ToString
            ' Field 73 and field 75 were already converted above; field 74 and field 76 carry the
            ' user ids and go through Val.
            cmd.Parameters("@created_date").Value = tmp_created_date
            cmd.Parameters("@created_by").Value = Val(tmp_row_split(74).ToString)
            cmd.Parameters("@updated_date").Value = tmp_updated_date
            cmd.Parameters("@updated_by").Value = Val(tmp_row_split(76).ToString)
            ' Every imported row is written with offline set to 0, whatever the server sent.
            cmd.Parameters("@offline").Value = 0


            ' Each row is executed on its own with no transaction, so a failure partway leaves the
            ' earlier rows committed. Nothing here checks whether the jobsheet already exists
            ' locally, so a repeated import depends on table constraints, and a violation throws
            ' from this call.
            cmd.ExecuteNonQuery()

        Next

        ' The connection opened at the start is closed here once every row has been processed or
        ' the loop has stopped on the expiry row.
        cmd.Connection.Close()

    End Sub


End Class
