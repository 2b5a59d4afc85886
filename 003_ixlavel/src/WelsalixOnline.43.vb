' Keeps local admin and optometry job sheet data in step with the online service.
' ImportAdminOfflineAdd rewrites the encrypted offline admin file: one admin's record is refreshed
' from the admin table and copied under a second admin, and GetAdminContentsDES is then called.
' uploadJobSheetOpto posts each locally flagged job sheet row to the web API, one request per row.
' importJobSheetOptoMulti first calls importJobSheetOptoTemp, which downloads the server's job
' uuids into temp_table. It then uses that table to delete stale local rows and to fetch missing
' ones in batches. The ByRef tLabel of the job sheet methods is overwritten with a running count
' as progress.
Imports System.Data.SqlClient
Imports System.Net
Imports System.IO
Imports System.Text
Imports MySql.Data
Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Returns 0 whenever it finishes. Records in the admin file are joined by "~~" and fields by
    ''' ";", and field 7 is compared with the id from getAdminIDviaUUID. A record whose field 7
    ''' matches adminuuid's id is written twice: first refreshed with the database usercode and
    ''' password, then as a copy carrying dupadminuuid's credentials and id. For example, "A~~B"
    ''' with A matching becomes "A'~~Acopy~~B". Other records pass through unchanged.
    ''' </summary>
    Public Function ImportAdminOfflineAdd(ByVal adminuuid As String, ByVal dupadminuuid As String)
        Dim dt_admin As New DataTable
        Dim dt_admin_dup As New DataTable
        Dim contents As String = ""
        Dim welsalixDes = New WelsalixTripleDes
        Dim contents_mix = ""
        ' An empty result leaves contents_mix empty, which ends in the failure message and leaves
        ' the file as it was.
        Dim contents_crypt As String = welsalixDes.ReadFile(adminFileLoc, "")
        If contents_crypt <> "" Then
            Dim contents_plain() As String = Split(contents_crypt, "~~")
            dicAdminAll.Clear()
            For Each line In contents_plain
                Dim parts1() As String = Split(line, ";")
                Dim tmp_contents As String
                ' tmp_contents is the output so far plus a "~~" separator, so the first record
                ' gets no leading separator.
                If contents_mix = "" Then
                    tmp_contents = ""
                Else
                    tmp_contents = contents_mix + "~~"
                End If

                Dim val_gui As String = ""
                ' A record with fewer than 23 fields throws on parts1(22). The Catch leaves
                ' val_gui empty so the record is still processed.
                Try
                    val_gui = ";" + parts1(22)
                Catch ex As Exception

                End Try

                Dim admuuid As String = ""
                ' Both lookups run again for every record. A failed lookup leaves its id empty,
                ' which sends every record down the pass-through branch.
                Try
                    admuuid = getAdminIDviaUUID(adminuuid)
                Catch ex As Exception

                End Try
                Dim dupadmuuid As String = ""
                Try
                    dupadmuuid = getAdminIDviaUUID(dupadminuuid)
                Catch ex As Exception

                End Try

                ' A match needs both ids resolved, and the matching record needs at least 22
                ' fields for the parts1 indexes below.
                If admuuid <> "" And dupadmuuid <> "" And admuuid = parts1(7) Then
                    Dim sql_admin As SqlCommand = getCmd()
                    ' Replace doubles single quotes so the values stay inside their SQL string
                    ' literals.
                    sql_admin.CommandText = "select usercode, password, branch from admin where company_id = '" + Replace(companyid, "'", "''") + "' and adminuuid = '" + Replace(adminuuid, "'", "''") + "';"
                    Dim adp_admin As SqlDataAdapter = db_conn.getAdp(sql_admin.CommandText)
                    ' dt_admin lives outside the loop and Fill appends to it, so Rows(0) is always
                    ' the row loaded for the first match.
                    adp_admin.Fill(dt_admin)
                    ' A blank field 22 leaves only the separator, which collapses to empty.
                    If val_gui = ";" Then
                        val_gui = ""
                    End If
                    ' Fields 0 and 1 become usercode and password. Field 5 takes the admin's
                    ' branch only when it is blank. Fields 2–4 and 6–21 are copied, and usercode
                    ' is appended after val_gui.
                    contents_mix = tmp_contents + dt_admin.Rows(0)("usercode") + ";" + dt_admin.Rows(0)("password") + ";" + parts1(2) + ";" + parts1(3) + ";" + parts1(4) + ";" + If(parts1(5) = "", dt_admin.Rows(0)("branch"), parts1(5)) + ";" + parts1(6) + ";" + parts1(7) + ";" + parts1(8) + ";" + parts1(9) + ";" + parts1(10) + ";" + parts1(11) + ";" + parts1(12) + ";" + parts1(13) + ";" + parts1(14) + ";" + parts1(15) + ";" + parts1(16) + ";" + parts1(17) + ";" + parts1(18) + ";" + parts1(19) + ";" + parts1(20) + ";" + parts1(21) + ";" + val_gui + ";" + dt_admin.Rows(0)("usercode")

                    ' The separator is added so the duplicate record follows the refreshed one.
                    tmp_contents = contents_mix + "~~"

                    ' The same command is reused for the second admin, and its result goes into
                    ' dt_admin_dup so the two rows stay apart.
                    sql_admin.CommandText = "select usercode, password, branch from admin where company_id = '" + Replace(companyid, "'", "''") + "' and adminuuid = '" + Replace(dupadminuuid, "'", "''") + "';"
                    Dim adp_admin_dup As SqlDataAdapter = db_conn.getAdp(sql_admin.CommandText)
                    adp_admin_dup.Fill(dt_admin_dup)
                    ' Same layout as the refreshed record, except field 7 becomes dupadmuuid so
                    ' the copy is tied to the second admin.
                    contents_mix = tmp_contents + dt_admin_dup.Rows(0)("usercode") + ";" + dt_admin_dup.Rows(0)("password") + ";" + parts1(2) + ";" + parts1(3) + ";" + parts1(4) + ";" + If(parts1(5) = "", dt_admin_dup.Rows(0)("branch"), parts1(5)) + ";" + parts1(6) + ";" + dupadmuuid + ";" + parts1(8) + ";" + parts1(9) + ";" + parts1(10) + ";" + parts1(11) + ";" + parts1(12) + ";" + parts1(13) + ";" + parts1(14) + ";" + parts1(15) + ";" + parts1(16) + ";" + parts1(17) + ";" + parts1(18) + ";" + parts1(19) + ";" + parts1(20) + ";" + parts1(21) + ";" + val_gui + ";" + dt_admin_dup.Rows(0)("usercode")

                Else
                    contents_mix = tmp_contents + line
                End If
            Next
        End If
        If contents_mix <> "" Then
            ' The existing file is deleted before SaveToFile writes the encrypted text to the same
            ' path.
            Dim tFileInfo As New System.IO.FileInfo(adminFileLoc)
            If System.IO.File.Exists(adminFileLoc) = True Then
                tFileInfo.Delete()
            End If
            welsalixDes.SaveToFile(welsalixDes.Encrypt(contents_mix), adminFileLoc)
            GetAdminContentsDES()
        Else
            MsgBox("Get Admin Failed")
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Each jobsheet_opto row whose offline flag is 1, 2 or 3 is sent as one form POST to
    ''' set_jobsheet_opto.php. tLabel gets its starting text plus a newline and the 1-based row
    ''' count, e.g. "Uploading" then "Uploading\r\n3" on the third row. Local rows are not changed
    ''' here.
    ''' </summary>
    Public Sub uploadJobSheetOpto(ByRef tLabel As String)
        Dim command As SqlCommand

        command = getCmd()
        ' The connection stays open under the reader for the whole loop and is closed after it.
        command.Connection.Open()
        Dim rd As SqlDataReader

        Dim hostaddress As New System.Uri(varWELSALIXLink + "API/set_jobsheet_opto.php")
        command.CommandText = "select * from jobsheet_opto where offline = '1' or offline= '2' or offline = '3';"
        rd = command.ExecuteReader

        Dim retval As String = ""
        Dim i As Integer = 1
        Dim tmp_tLabel As String = tLabel
        While rd.Read
            ' tmp_tLabel keeps the caller's original text, so each new count replaces the previous
            ' one instead of piling up.
            tLabel = tmp_tLabel + vbCrLf + CStr(i)
            i = i + 1
            ' A new request is created per row because a WebRequest can be sent only once.
            Dim request1 As WebRequest = WebRequest.Create(hostaddress)
            request1.ContentType = "application/x-www-form-urlencoded"
            request1.Method = "POST"

            Dim jobdate1 As String
            Try
                Dim tmpx As New DateTime
                ' TryParse's result is ignored. On failure tmpx keeps DateTime's default value, so
                ' jobdate is sent as "0001-01-01 00:00:00", not empty.
                DateTime.TryParse(rd.Item("jobdate").ToString, tmpx)
                jobdate1 = tmpx.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                jobdate1 = ""
            End Try

            Dim asciiEnc As Encoding = Encoding.ASCII
            ' Every column is appended as name=value through ToString, so a DBNull column is sent
            ' as an empty value. The API key leads and the row's offline flag goes last.
            Dim postData As String = "key=" + apikey + "&jobuuid=" + rd.Item("jobuuid").ToString + _
           "&jobno=" + rd.Item("jobno").ToString + "&companyid=" + rd.Item("companyid").ToString + _
           "&refuuid=" + rd.Item("refuuid").ToString + "&customeruuid=" + rd.Item("customeruuid").ToString + _
           "&optometry_admin_uuid=" + rd.Item("optometry_admin_uuid").ToString + "&optician_admin_uuid=" + rd.Item("optician_admin_uuid").ToString + _
           "&jobdate=" + jobdate1 + _
           "&R_SPH=" + rd.Item("R_SPH").ToString + _
           "&R_CYL=" + rd.Item("R_CYL").ToString + _
           "&R_AX=" + rd.Item("R_AX").ToString + _
           "&R_ADD=" + rd.Item("R_ADD").ToString + _
           "&R_VA=" + rd.Item("R_VA").ToString + _
           "&L_SPH=" + rd.Item("L_SPH").ToString + _
           "&L_CYL=" + rd.Item("L_CYL").ToString + _
           "&L_AX=" + rd.Item("L_AX").ToString + _
           "&L_ADD=" + rd.Item("L_ADD").ToString + _
           "&L_VA=" + rd.Item("L_VA").ToString + _
           "&PD=" + rd.Item("PD").ToString + _
           "&R_PD=" + rd.Item("R_PD").ToString + _
           "&L_PD=" + rd.Item("L_PD").ToString + _
           "&SEG_HT=" + rd.Item("SEG_HT").ToString + _
           "&L_SEG_HT=" + rd.Item("L_SEG_HT").ToString + _
           "&OC_HT=" + rd.Item("OC_HT").ToString + _
           "&L_OC_HT=" + rd.Item("L_OC_HT").ToString + _
           "&frame=" + rd.Item("frame").ToString + _
           "&lenses=" + rd.Item("lenses").ToString + _
           "&remark=" + rd.Item("remark").ToString + _
           "&photo1=" + rd.Item("photo1").ToString + _
           "&photo_remark1=" + rd.Item("photo_remark1").ToString + _
           "&photo2=" + rd.Item("photo2").ToString + _
           "&photo_remark2=" + rd.Item("photo_remark2").ToString + _
           "&photo3=" + rd.Item("photo3").ToString + _
           "&photo_remark3=" + rd.Item("photo_remark3").ToString + _
           "&photo4=" + rd.Item("photo4").ToString + _
           "&photo_remark4=" + rd.Item("photo_remark4").ToString + _
           "&opto_print=" + rd.Item("opto_print").ToString + _
           "&photo1_print=" + rd.Item("photo1_print").ToString + _
           "&photo2_print=" + rd.Item("photo2_print").ToString + _
           "&photo3_print=" + rd.Item("photo3_print").ToString + _
           "&photo4_print=" + rd.Item("photo4_print").ToString + _
           "&photo5=" + rd.Item("photo5").ToString + _
           "&photo_remark5=" + rd.Item("photo_remark5").ToString + _
           "&photo5_print=" + rd.Item("photo5_print").ToString + _
           "&photo6=" + rd.Item("photo6").ToString + _
           "&photo_remark6=" + rd.Item("photo_remark6").ToString + _
           "&photo6_print=" + rd.Item("photo6_print").ToString + _
           "&jobprefix=" + rd.Item("jobprefix").ToString + _
           "&branchuuid=" + rd.Item("branchuuid").ToString + _
           "&R_BC=" + rd.Item("R_BC").ToString + _
           "&L_BC=" + rd.Item("L_BC").ToString + _
           "&R_DIA=" + rd.Item("R_DIA").ToString + _
           "&L_DIA=" + rd.Item("L_DIA").ToString + _
           "&lens_type=" + rd.Item("lens_type").ToString + _
           "&history=" + rd.Item("history").ToString + _
           "&photo_eye_draw_R=" + rd.Item("photo_eye_draw_R").ToString + _
           "&photo_eye_draw_remark_R=" + rd.Item("photo_eye_draw_remark_R").ToString + _
           "&photo_eye_draw_print_R=" + rd.Item("photo_eye_draw_print_R").ToString + _
           "&photo_eye_draw_L=" + rd.Item("photo_eye_draw_L").ToString + _
           "&photo_eye_draw_remark_L=" + rd.Item("photo_eye_draw_remark_L").ToString + _
           "&photo_eye_draw_print_L=" + rd.Item("photo_eye_draw_print_L").ToString + _
           "&offline=" + rd.Item("offline").ToString
            Dim postBytes As Byte() = asciiEnc.GetBytes(postData)

            Dim requestStream As Stream = Nothing


            Dim tresponse As WebResponse
            Dim treader As StreamReader
            Dim tReply As String

            ' Any failure while writing, sending or reading the reply is caught and ignored, so
            ' one failing row does not stop the rest.
            Try
                request1.ContentLength = postBytes.Length
                requestStream = request1.GetRequestStream()
                requestStream.Write(postBytes, 0, postBytes.Length)
                tresponse = request1.GetResponse()
                treader = New StreamReader(tresponse.GetResponseStream())
                tReply = string_func_cls.Strip(treader.ReadToEnd.Trim).Trim
                tresponse.Close()
            Catch ex As Exception

            End Try

            ' Closed in its own Try so it runs even after a failure above. If GetRequestStream
            ' failed, requestStream is Nothing and the Catch absorbs the error.
            Try
                requestStream.Close()
            Catch ex As Exception

            End Try
        End While
        rd.Close()
        command.Connection.Close()

    End Sub
    ''' <summary>
    ''' Posts the key and the stored hash for "importJobSheetOpto", then fills temp_table with the
    ''' server's job uuids and creation dates. It returns "" on an empty reply or after loading. It
    ''' returns the reply text for "Your account expired." or when the reply decompresses to
    ''' "Authentication failed". It returns "Last Hash Same" when the server hash equals the stored
    ''' one, leaving temp_table as it was.
    ''' </summary>
    Public Function importJobSheetOptoTemp(ByRef tLabel As String) As String
        Dim sync As SqlCommand
        sync = getCmd()
        sync.Connection.Open()

        Dim hostaddress As New System.Uri(varWELSALIXLink + "APIv2/get_jobsheet_opto_temp.php")
        Dim request1 As WebRequest = WebRequest.Create(hostaddress)
        request1.ContentType = "application/x-www-form-urlencoded"
        request1.Method = "POST"
        Dim last_hash As String
        last_hash = getLastHash("importJobSheetOpto")
        Dim asciiEnc As Encoding = Encoding.ASCII
        Dim postData As String = "key=" + apikey + "&last_hash=" + last_hash
        Dim postBytes As Byte() = asciiEnc.GetBytes(postData)

        Dim requestStream As Stream = Nothing

        request1.ContentLength = postBytes.Length
        requestStream = request1.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)
        ' Closing the request stream finishes the body before GetResponse is called.
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim myResponse As WebResponse
        myResponse = request1.GetResponse()
        Dim sr As StreamReader
        sr = New StreamReader(myResponse.GetResponseStream())
        Dim Results As String
        Results = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim

        ' The expiry check is made on the raw reply, but the authentication check is made on the
        ' decompressed text.
        Dim temptxt As String = gUnZip_php(Results)
        If Results = "" Then
            Return ""
        ElseIf Results = "Your account expired." Then
            Return Results
        ElseIf temptxt = "Authentication failed" Then
            Return Results
        End If
        Dim lt() As String
        ' The payload is hash + "(^hash^)" + records. Without the marker the whole text is taken
        ' as records and the stored hash is not updated.
        If temptxt.Contains("(^hash^)") Then
            lt = Split(temptxt, "(^hash^)")
            Dim hash As String = lt(0)
            If hash = last_hash Then
                sync.Connection.Close()
                Return "Last Hash Same"
            Else
                ' The new hash is stored before temp_table is rewritten.
                setLastHash(hash, "importJobSheetOpto")
            End If
            temptxt = lt(1)
        End If
        ' Records are joined by "(^|^)", each one as uuid + "~~" + creation date.
        Dim t_array() As String = Split(temptxt, "(^|^)")
        'added for remove other unnecessary deleted data

        sync.CommandText = "DELETE FROM temp_table;"
        ' temp_table is emptied first so it holds only this download's uuids.
        sync.ExecuteNonQuery()
        sync.CommandText = "INSERT INTO temp_table (tempuuid, datecreation) values (@tempuuid, @datecreation)"
        sync.Parameters.Clear()

        ' The parameters are declared and prepared once; only their values change for each record.
        t_my_param(sync, "@tempuuid", SqlDbType.NVarChar, 40)
        t_my_param(sync, "@datecreation", SqlDbType.DateTime, 0)
        sync.Prepare()
        Dim i As Integer = 1
        Dim tmp_tLabel As String = tLabel
        Dim temp_date As String
        For Each line In t_array
            ' Empty pieces, such as the one after a trailing separator, are skipped.
            If line = "" Then
                'do nothing
            ElseIf line = "Your account expired." Then
                ' An expiry marker inside the data stops loading; rows inserted before it stay in
                ' temp_table.
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else
                tLabel = tmp_tLabel + vbCrLf + CStr(i)
                i = i + 1
                Dim parts4() As String = Split(line, "~~")
                ' The date is parsed by CDate and passed through parseDatetime2 before binding. A
                ' record without "~~" throws on parts4(1).
                temp_date = parseDatetime2(CDate(parts4(1).ToString))
                sync.Parameters("@tempuuid").Value = parts4(0).ToString
                sync.Parameters("@datecreation").Value = temp_date
                sync.ExecuteNonQuery()
            End If
        Next
        sync.Connection.Close()
        Return ""
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub importJobSheetOptoMulti(ByRef tLabel As String)
        ' Reconciles local job sheets with the server list. After importJobSheetOptoTemp fills
        ' temp_table, local rows missing from it are deleted. Server uuids missing locally are
        ' then fetched through importJobsheetOptoviajobuuid. bt saves tLabel so the counter left
        ' by the temp import can be reset.
        Dim bt As String = tLabel
        Dim sync As SqlCommand
        Dim rd As SqlDataReader
        Dim resultImport As String = importJobSheetOptoTemp(tLabel)
        ' An unchanged hash or an expired account means there is nothing to reconcile, so
        ' jobsheet_opto is left untouched.
        If resultImport = "Your account expired." Or resultImport = "Last Hash Same" Then
            Exit Sub
        ElseIf resultImport = "Authentication failed" Then
            MsgBox(resultImport)
            Exit Sub
        End If
        tLabel = bt
        sync = getCmd()
        sync.Connection.Open()
        Dim sync_delete As SqlCommand
        ' Deletes go through a second command because sync is busy serving the open reader.
        sync_delete = getCmd()
        sync_delete.Connection.Open()
        ' Only rows with offline 0 or 3 that are absent from temp_table are deleted. Rows flagged
        ' 1 or 2 are kept even when the server does not list them.
        sync.CommandText = "select jo.jobuuid as tempuuid from jobsheet_opto jo left join temp_table tt on tt.tempuuid = jo.jobuuid where (tt.tempuuid is null and (jo.offline = '0' or jo.offline = '3'));"
        rd = sync.ExecuteReader
        While rd.Read
            sync_delete.CommandText = "delete from jobsheet_opto where jobuuid = @jobuuid;"
            sync_delete.Parameters.Clear()
            sync_delete.Parameters.AddWithValue("@jobuuid", rd.Item("tempuuid").ToString)
            sync_delete.ExecuteNonQuery()
        End While
        rd.Close()
        sync_delete.Connection.Close()
        ' Selects the server uuids that have no local row, which are the ones still to be fetched.
        sync.CommandText = "select tt.tempuuid from temp_table tt left join jobsheet_opto jo on jo.jobuuid = tt.tempuuid where jo.jobuuid is null;"
        rd = sync.ExecuteReader
        Dim i As Integer = 0
        Dim it As Integer = 0
        Dim tStr As String = ""
        Dim tmp_tLabel As String = tLabel
        While rd.Read
            ' Each uuid is wrapped in colons and joined with commas, e.g. ":u1:,:u2:".
            If tStr = "" Then
                tStr = tStr + ":" + rd.Item("tempuuid").ToString + ":"
            Else
                tStr = tStr + ",:" + rd.Item("tempuuid").ToString + ":"
            End If

            i = i + 1
            it = it + 1
            tLabel = tmp_tLabel + vbCrLf + CStr(it)
            ' i counts within the current batch and it counts the total for progress. Every 20
            ' uuids are sent as one batch and the list starts over.
            If i = 20 Then
                importJobsheetOptoviajobuuid(tStr)
                tStr = ""
                i = 0
            End If
        End While
        rd.Close()
        ' Sends the remainder. For 45 missing uuids the loop sends two batches of 20 and this call
        ' sends 5. When the count is a multiple of 20, including zero, this call gets an empty
        ' string.
        importJobsheetOptoviajobuuid(tStr)
        sync.Connection.Close()
    End Sub
End Class
