' Pulls two permission-related lookup tables from the remote web API and replaces the matching
' local SQL Server tables with their contents. Each method posts the API key as a form field to
' its own endpoint, reads the whole reply, and passes it through string_func_cls.Strip and
' gUnZip_php. It then splits the result into rows on "(^|^)" and fields on "~~". Unless the reply
' is empty or an error text, the local table is emptied and refilled row by row through one
' prepared, parameterised INSERT. Both methods take tLabel by reference and rewrite it after each
' row with the starting text and a running row count.
Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Mirrors the grouppermission table from the API. Each row must carry at least 40
    ''' "~~"-separated fields in column order: indexes 0 to 36 map to the INSERT columns, 37 and 38
    ''' are the two dates, and 39 is grpPermUUID.
    ''' </summary>
    Sub importGroupPerm(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()

        ' The connection is opened before the web call so that the DELETE and every INSERT reuse
        ' the same open connection.
        cmd.Connection.Open()
        Dim new_mysql_host As New System.Uri(varWELSALIXLink & "APIv2/get_group_permission.php")
        Dim new_req As System.Net.WebRequest = System.Net.WebRequest.Create(new_mysql_host)
        new_req.ContentType = "application/x-www-form-urlencoded"
        new_req.Method = "POST"
        ' The body is the single form field key=<apikey>, encoded as ASCII. ContentLength has to
        ' equal this byte count before GetRequestStream is called.
        Dim new_bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        new_req.ContentLength = new_bytes.Length
        Dim new_os As System.IO.Stream = new_req.GetRequestStream()
        new_os.Write(new_bytes, 0, new_bytes.Length) ' push it out there
        Try
            ' A failure while closing the request stream is only shown in a message box. Execution
            ' still goes on to GetResponse.
            new_os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Reading the response is not wrapped in Try, so a network or HTTP error raises out of the
        ' method before the table is touched.
        Dim new_resp As System.Net.WebResponse = new_req.GetResponse()
        Dim new_stIn As New System.IO.StreamReader(new_resp.GetResponseStream())

        ' Whitespace is trimmed both before and after Strip. The error checks below compare this
        ' raw text, while the rows are split from the gUnZip_php output.
        Dim response_data As String = string_func_cls.Strip(new_stIn.ReadToEnd().Trim()).Trim
        Dim response_data_unzip As String = gUnZip_php(response_data)

        ' Rows are separated by the literal "(^|^)". Split on an empty string returns one empty
        ' element, and the loop skips empty elements.
        Dim post_splt As String() = Split(response_data_unzip, "(^|^)")
        ' An empty reply or the expired-account text exits before the DELETE, so the existing
        ' local rows are kept.
        If response_data = "" Then
            Exit Sub
        ElseIf response_data = "Your account expired." Then
            Exit Sub
        ElseIf post_splt.Count > 0 AndAlso post_splt(0) = "Authentication failed" Then
            Exit Sub
        Else
            ' The whole table is cleared before any insert, and no transaction wraps the two
            ' steps. A row that fails part-way leaves only the rows already inserted.
            cmd.CommandText = "DELETE FROM grouppermission"
            cmd.ExecuteNonQuery()


            ' The column order here must match the parameter definitions below and the field
            ' indexes used in the loop.
            cmd.CommandText = "INSERT INTO grouppermission ( grouppermissionid, companyid, grouptitle, groupprivilege, allow_edit, description, gp_uuid, group_level, view_all_record, claim_mc_limit, claim_mc_limit_dependant, claim_mc_lv, claim_mc_lv_dependant, claim_npmc_limit, claim_npmc_limit_dependant, claim_npmc_lv, claim_npmc_lv_dependant, claim_op_limit, claim_op_limit_dependant, claim_op_lv, claim_op_lv_dependant, claim_dt_limit, claim_dt_limit_dependant, claim_dt_lv, claim_dt_lv_dependant, claim_sp_limit, claim_sp_limit_dependant, claim_sp_lv, claim_sp_lv_dependant, claim_mvs_limit, claim_mvs_limit_dependant, claim_mvs_lv, claim_mvs_lv_dependant, claim_mt_limit, claim_mt_limit_dependant, claim_mt_lv, claim_mt_lv_dependant, datecreated, dateupdate, grpPermUUID) VALUES (@grouppermissionid, @companyid, @grouptitle, @groupprivilege, @allow_edit, @description, @gp_uuid, @group_level, @view_all_record, @claim_mc_limit, @claim_mc_limit_dependant, @claim_mc_lv, @claim_mc_lv_dependant, @claim_npmc_limit, @claim_npmc_limit_dependant, @claim_npmc_lv, @claim_npmc_lv_dependant, @claim_op_limit, @claim_op_limit_dependant, @claim_op_lv, @claim_op_lv_dependant, @claim_dt_limit, @claim_dt_limit_dependant, @claim_dt_lv, @claim_dt_lv_dependant, @claim_sp_limit, @claim_sp_limit_dependant, @claim_sp_lv, @claim_sp_lv_dependant, @claim_mvs_limit, @claim_mvs_limit_dependant, @claim_mvs_lv, @claim_mvs_lv_dependant, @claim_mt_limit, @claim_mt_limit_dependant, @claim_mt_lv, @claim_mt_lv_dependant, @datecreated, @dateupdate, @grpPermUUID)"
            cmd.Parameters.Clear()
            Call tsql_mysql.t_my_param(cmd, "@grouppermissionid", SqlDbType.Int, 0)
            Call tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
            Call tsql_mysql.t_my_param(cmd, "@grouptitle", SqlDbType.NVarChar, 255)
            ' groupprivilege is declared as NText with size 3000. Every variable-length parameter
            ' gets an explicit size because SqlCommand.Prepare requires one for those types.
            Call tsql_mysql.t_my_param(cmd, "@groupprivilege", SqlDbType.NText, 3000)
            Call tsql_mysql.t_my_param(cmd, "@allow_edit", SqlDbType.Int, 0)
            Call tsql_mysql.t_my_param(cmd, "@description", SqlDbType.NVarChar, 255)
            Call tsql_mysql.t_my_param(cmd, "@gp_uuid", SqlDbType.NVarChar, 50)
            Call tsql_mysql.t_my_param(cmd, "@group_level", SqlDbType.Int, 0)
            Call tsql_mysql.t_my_param(cmd, "@view_all_record", SqlDbType.NVarChar, 1)
            Call tsql_mysql.t_my_param(cmd, "@claim_mc_limit", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_mc_limit_dependant", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_mc_lv", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_mc_lv_dependant", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_npmc_limit", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_npmc_limit_dependant", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_npmc_lv", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_npmc_lv_dependant", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_op_limit", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_op_limit_dependant", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_op_lv", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_op_lv_dependant", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_dt_limit", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_dt_limit_dependant", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_dt_lv", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_dt_lv_dependant", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_sp_limit", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_sp_limit_dependant", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_sp_lv", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_sp_lv_dependant", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_mvs_limit", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_mvs_limit_dependant", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_mvs_lv", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_mvs_lv_dependant", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_mt_limit", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_mt_limit_dependant", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_mt_lv", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@claim_mt_lv_dependant", SqlDbType.Float, 0)
            Call tsql_mysql.t_my_param(cmd, "@datecreated", SqlDbType.DateTime, 0)
            Call tsql_mysql.t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
            Call tsql_mysql.t_my_param(cmd, "@grpPermUUID", SqlDbType.NVarChar, 40)

            ' Preparing once lets each loop pass change only the parameter values and execute the
            ' same statement again.
            cmd.Prepare()

            ' x counts imported rows from 1. It only feeds the progress text in tLabel.
            Dim x As Integer = 1
            Dim tempLabel As String = tLabel
            Dim dt_created As String
            Dim dt_updated As String
            Dim assignedDateasDate As Date
            For Each line In post_splt
                ' Empty elements, such as one left by a trailing "(^|^)", are skipped and do not
                ' advance the counter.
                If line = "" Then
                Else
                    ' An expired-account text appearing as a row stops the import, and the rows
                    ' inserted before it stay in the table.
                    If line = "Your account expired." Then
                        Exit For
                    Else
                        ' tLabel is rebuilt from the saved starting text each time, so it never
                        ' grows. For example, with "Importing" on the third row it becomes
                        ' "Importing", CRLF, "3".
                        tLabel = tempLabel & Chr(13) & Chr(10) & x
                        x = x + 1
                        ' A row with fewer than 40 fields throws on the first out-of-range index
                        ' outside the date Try blocks. That exception leaves the loop with only
                        ' the earlier rows inserted.
                        Dim str_split As String() = Split(line, "~~")

                        'validating field datecreated & dateupdate
                        Try
                            ' On a parse failure TryParse sets the date to Date.MinValue, whose
                            ' year is 1. That falls below 1900 and gives the fixed 1900 fallback,
                            ' so no date carries over from the previous row. A missing field 37
                            ' also lands in the Catch with the same fallback.
                            Date.TryParse(str_split(37).ToString.Replace("'", ""), assignedDateasDate)
                            If assignedDateasDate.Year < 1900 Then
                                dt_created = "1900-01-01 00:00:00"
                            Else
                                dt_created = assignedDateasDate.ToString("yyyy-MM-dd HH:mm:ss")
                            End If
                        Catch ex As Exception
                            dt_created = "1900-01-01 00:00:00"
                        End Try

                        ' The update date uses the same rule on field 38. Any parsed year before
                        ' 1900, including a failed parse, becomes the 1900 fallback, and any other
                        ' value is reformatted as yyyy-MM-dd HH:mm:ss.
                        Try
                            Date.TryParse(str_split(38).ToString.Replace("'", ""), assignedDateasDate)
                            If assignedDateasDate.Year < 1900 Then
                                dt_updated = "1900-01-01 00:00:00"
                            Else
                                dt_updated = assignedDateasDate.ToString("yyyy-MM-dd HH:mm:ss")
                            End If
                        Catch ex As Exception
                            dt_updated = "1900-01-01 00:00:00"
                        End Try

                        ' Every field has its single quotes removed and is assigned as a string.
                        ' ADO.NET converts it to the declared Int, Float or NVarChar type only
                        ' when the command runs, so a non-numeric value fails at ExecuteNonQuery.
                        cmd.Parameters("@grouppermissionid").Value = str_split(0).ToString.Replace("'", "")
                        cmd.Parameters("@companyid").Value = str_split(1).ToString.Replace("'", "")
                        cmd.Parameters("@grouptitle").Value = str_split(2).ToString.Replace("'", "")
                        cmd.Parameters("@groupprivilege").Value = str_split(3).ToString.Replace("'", "")
                        cmd.Parameters("@allow_edit").Value = str_split(4).ToString.Replace("'", "")
                        cmd.Parameters("@description").Value = str_split(5).ToString.Replace("'", "")
                        cmd.Parameters("@gp_uuid").Value = str_split(6).ToString.Replace("'", "")
                        cmd.Parameters("@group_level").Value = str_split(7).ToString.Replace("'", "")
                        cmd.Parameters("@view_all_record").Value = str_split(8).ToString.Replace("'", "")
                        cmd.Parameters("@claim_mc_limit").Value = str_split(9).ToString.Replace("'", "")
                        cmd.Parameters("@claim_mc_limit_dependant").Value = str_split(10).ToString.Replace("'", "")
                        cmd.Parameters("@claim_mc_lv").Value = str_split(11).ToString.Replace("'", "")
                        cmd.Parameters("@claim_mc_lv_dependant").Value = str_split(12).ToString.Replace("'", "")
                        cmd.Parameters("@claim_npmc_limit").Value = str_split(13).ToString.Replace("'", "")
                        cmd.Parameters("@claim_npmc_limit_dependant").Value = str_split(14).ToString.Replace("'", "")
                        cmd.Parameters("@claim_npmc_lv").Value = str_split(15).ToString.Replace("'", "")
                        cmd.Parameters("@claim_npmc_lv_dependant").Value = str_split(16).ToString.Replace("'", "")
                        cmd.Parameters("@claim_op_limit").Value = str_split(17).ToString.Replace("'", "")
                        cmd.Parameters("@claim_op_limit_dependant").Value = str_split(18).ToString.Replace("'", "")
                        cmd.Parameters("@claim_op_lv").Value = str_split(19).ToString.Replace("'", "")
                        cmd.Parameters("@claim_op_lv_dependant").Value = str_split(20).ToString.Replace("'", "")
                        cmd.Parameters("@claim_dt_limit").Value = str_split(21).ToString.Replace("'", "")
                        cmd.Parameters("@claim_dt_limit_dependant").Value = str_split(22).ToString.Replace("'", "")
                        cmd.Parameters("@claim_dt_lv").Value = str_split(23).ToString.Replace("'", "")
                        cmd.Parameters("@claim_dt_lv_dependant").Value = str_split(24).ToString.Replace("'", "")
                        cmd.Parameters("@claim_sp_limit").Value = str_split(25).ToString.Replace("'", "")
                        cmd.Parameters("@claim_sp_limit_dependant").Value = str_split(26).ToString.Replace("'", "")
                        cmd.Parameters("@claim_sp_lv").Value = str_split(27).ToString.Replace("'", "")
                        cmd.Parameters("@claim_sp_lv_dependant").Value = str_split(28).ToString.Replace("'", "")
                        cmd.Parameters("@claim_mvs_limit").Value = str_split(29).ToString.Replace("'", "")
                        cmd.Parameters("@claim_mvs_limit_dependant").Value = str_split(30).ToString.Replace("'", "")
                        cmd.Parameters("@claim_mvs_lv").Value = str_split(31).ToString.Replace("'", "")
                        cmd.Parameters("@claim_mvs_lv_dependant").Value = str_split(32).ToString.Replace("'", "")
                        cmd.Parameters("@claim_mt_limit").Value = str_split(33).ToString.Replace("'", "")
                        cmd.Parameters("@claim_mt_limit_dependant").Value = str_split(34).ToString.Replace("'", "")
                        cmd.Parameters("@claim_mt_lv").Value = str_split(35).ToString.Replace("'", "")
                        cmd.Parameters("@claim_mt_lv_dependant").Value = str_split(36).ToString.Replace("'", "")
                        cmd.Parameters("@datecreated").Value = dt_created
                        cmd.Parameters("@dateupdate").Value = dt_updated
                        ' Field 39 is read last, after the two date fields at 37 and 38, so this
                        ' parameter sits out of step with its place in the column list.
                        cmd.Parameters("@grpPermUUID").Value = str_split(39).ToString.Replace("'", "")

                        ' Each row is inserted on its own as soon as its parameters are set, and
                        ' there is no batching or rollback.
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next


        End If

        ' This close is reached only after the import loop finishes normally.
        cmd.Connection.Close()


    End Sub
    ''' <summary>
    ''' Mirrors admin_menu_function from the API using the same request and reply handling as
    ''' importGroupPerm. Each row needs at least five "~~"-separated fields.
    ''' </summary>
    Sub importMenuFunction(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        Dim new_mysql_host As New System.Uri(varWELSALIXLink & "APIv2/get_admin_menu_function.php")
        Dim new_req As System.Net.WebRequest = System.Net.WebRequest.Create(new_mysql_host)
        new_req.ContentType = "application/x-www-form-urlencoded"
        new_req.Method = "POST"
        Dim new_bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        new_req.ContentLength = new_bytes.Length
        Dim new_os As System.IO.Stream = new_req.GetRequestStream()
        new_os.Write(new_bytes, 0, new_bytes.Length) ' push it out there
        Try
            new_os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim new_resp As System.Net.WebResponse = new_req.GetResponse()
        Dim new_stIn As New System.IO.StreamReader(new_resp.GetResponseStream())

        Dim response_data As String = string_func_cls.Strip(new_stIn.ReadToEnd().Trim()).Trim
        Dim response_data_unzip As String = gUnZip_php(response_data)

        ' All the error texts here are compared against the raw, undecoded reply, including the
        ' authentication message.
        If response_data = "" Then

            Exit Sub
        ElseIf response_data = "Your account expired." Or response_data = "Authentication failed" Then

            Exit Sub
        Else

        End If

        ' The DELETE runs only after the reply passed the checks above, so an error reply leaves
        ' the current rows in place.
        cmd.CommandText = "DELETE FROM admin_menu_function"
        cmd.ExecuteNonQuery()

        ' The split happens only after the DELETE, but it uses the decoded text exactly as
        ' importGroupPerm does.
        Dim post_splt As String() = Split(response_data_unzip, "(^|^)")

        ' The five columns map in order to fields 0 to 4 of each row.
        cmd.CommandText = "INSERT INTO admin_menu_function(menu_function_id, functionid, menu_id, function_name, exist_menu) values (@menu_function_id, @functionid, @menu_id, @function_name, @exist_menu)"
        cmd.Parameters.Clear()
        Call tsql_mysql.t_my_param(cmd, "@menu_function_id", SqlDbType.Int, 0)
        Call tsql_mysql.t_my_param(cmd, "@functionid", SqlDbType.BigInt, 0)
        Call tsql_mysql.t_my_param(cmd, "@menu_id", SqlDbType.Int, 0)
        Call tsql_mysql.t_my_param(cmd, "@function_name", SqlDbType.NVarChar, 50)
        Call tsql_mysql.t_my_param(cmd, "@exist_menu", SqlDbType.Int, 0)
        ' function_name is the only variable-length parameter, and it is sized 50 so that Prepare
        ' can accept it.
        cmd.Prepare()

        Dim x As Integer = 1
        Dim temp_label = tLabel
        For Each line In post_splt
            If line = "" Then
            Else
                ' An error text found as a row ends the loop, and the rows inserted before it
                ' stay.
                If line = "Your account expired." Or line = "Authentication failed" Then
                    Exit For
                Else
                    tLabel = temp_label & Chr(13) & Chr(10) & x
                    x = x + 1
                    Dim str_split As String() = Split(line, "~~")
                    ' The first four fields are passed through as they arrive, without the quote
                    ' stripping used for exist_menu.
                    cmd.Parameters("@menu_function_id").Value = str_split(0)
                    cmd.Parameters("@functionid").Value = str_split(1)
                    cmd.Parameters("@menu_id").Value = str_split(2)
                    cmd.Parameters("@function_name").Value = str_split(3)
                    ' exist_menu defaults to 0 when its quote-stripped text is empty. For example,
                    ' "" gives 0 and "'1'" gives "1", which is converted to Int on execute.
                    cmd.Parameters("@exist_menu").Value = If(str_split(4).ToString.Replace("'", "") = "", 0, str_split(4).ToString.Replace("'", ""))

                    cmd.ExecuteNonQuery()
                End If
            End If
        Next

        ' The connection is closed here once every row has been processed.
        cmd.Connection.Close()


    End Sub


End Class
