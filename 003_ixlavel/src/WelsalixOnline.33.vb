' Keeps the local employee type and workday pattern tables in step with a remote web API. The
' import methods POST the API key, strip the response, pass it through gUnZip_php, split it into
' records on "(^|^)" and fields on "~~", then empty the local table and refill it through one
' prepared parameterised insert. The upload methods read rows whose offline column is 1, 2 or 3
' and POST each row as a form-encoded body, one request per row. Each method opens its own
' connection from getCmd and closes it at the end. The caller's tLabel is rewritten with a running
' record count so it can show progress.
Imports System.Data.SqlClient
Imports System.Web
Imports System.IO
Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Replaces every local employee_type row with the records returned by the API. Nothing is
    ''' deleted if the response is empty or is the expiry message.
    ''' </summary>
    Public Sub importEmployeeType(ByRef tLabel As String)
        Dim cmd As System.Data.SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim orgData As String
        Dim data As String
        Dim dSplits(-1) As String
        Dim dSplits2 As String
        ' The endpoint is built by plain string concatenation, so varWELSALIXLink must already end
        ' with the path separator.
        Dim getData As Uri = New Uri(varWELSALIXLink + "APIv2/get_employee_type.php")
        Dim PostData As String
        Dim objStream As Stream
        Dim objWebReq As System.Net.WebRequest
        Dim objWebResp As System.Net.WebResponse
        Dim objSR As StreamReader

        objWebReq = System.Net.WebRequest.Create(getData)
        objWebReq.ContentType = "application/x-www-form-urlencoded"
        objWebReq.Method = "POST"
        ' The key is sent as is, without URL encoding, so it must not contain & or = to arrive as
        ' one form field.
        PostData = "key=" + apikey
        Dim encoding As New System.Text.ASCIIEncoding
        Dim postByteArray() As Byte = encoding.GetBytes(PostData)
        objWebReq.ContentLength = postByteArray.Length
        ' The body must be written and its stream closed before GetResponse is called, because
        ' closing the stream completes the request body.
        objStream = objWebReq.GetRequestStream()
        objStream.Write(postByteArray, 0, postByteArray.Length) ' Send the data
        Try
            objStream.Close() ' Close the stream object
        Catch ex As Exception
            ' A failure while closing is only shown to the user, and the method still goes on to
            ' read the response.
            MsgBox(ex.Message)
        End Try
        ' An HTTP error status or a network failure throws here and leaves the method before any
        ' table is touched.
        objWebResp = objWebReq.GetResponse()
        objSR = New StreamReader(objWebResp.GetResponseStream())
        ' The response is trimmed, passed through Strip and trimmed again. The blank and expiry
        ' checks below test this text, not the unzipped text.
        orgData = string_func_cls.Strip((objSR.ReadToEnd()).Trim()).Trim()
        dSplits2 = gUnZip_php(orgData)
        ' Each "(^|^)" separates one employee type record. A trailing separator produces a final
        ' empty string, which the loop skips.
        dSplits = Split(dSplits2, "(^|^)")
        ' Both early exits run after gUnZip_php has already been called on the raw text. They
        ' close the connection themselves because they bypass the close at the end.
        If orgData = "" Then
            cmd.Connection.Close()
            Exit Sub
        End If
        If orgData = "Your account expired." Then
            cmd.Connection.Close()
            Exit Sub
        End If
        ' The old rows are removed before any insert, and no transaction wraps the two steps. If
        ' an insert throws partway through, the table keeps only the records inserted before the
        ' failure.
        cmd.CommandText = "DELETE FROM employee_type;"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "INSERT INTO employee_type(employee_type_id, companyid, employee_type_uuid, " & _
        "employee_type,probation_period, workdays, workpattern_id, default_income_type," & _
        "default_tax_deduct_type, [status], contract_period_by_month, claim_mc_limit," & _
        "claim_mc_limit_dependant, claim_mc_lv, claim_mc_lv_dependant, claim_npmc_limit," & _
        "claim_npmc_limit_dependant, claim_npmc_lv, claim_npmc_lv_dependant, claim_op_limit," & _
        "claim_op_limit_dependant, claim_op_lv, claim_op_lv_dependant, claim_dt_limit," & _
        "claim_dt_limit_dependant, claim_dt_lv, claim_dt_lv_dependant, claim_sp_limit," & _
        "claim_sp_limit_dependant, claim_sp_lv, claim_sp_lv_dependant, claim_mvs_limit," & _
        "claim_mvs_limit_dependant, claim_mvs_lv, claim_mvs_lv_dependant, claim_ot_limit," & _
        "claim_ot_limit_dependant, claim_ot_lv, claim_ot_lv_dependant, created_by," & _
        "created_on, updated_by, updated_on, temp, emp_work_pttrn_uuid, offline) values (@employee_type_id, @companyid, @employee_type_uuid, @employee_type," & _
        "@probation_period, @workdays, @workpattern_id, @default_income_type," & _
        "@default_tax_deduct_type, @status, @contract_period_by_month, @claim_mc_limit," & _
        "@claim_mc_limit_dependant, @claim_mc_lv, @claim_mc_lv_dependant, @claim_npmc_limit," & _
        "@claim_npmc_limit_dependant, @claim_npmc_lv, @claim_npmc_lv_dependant, @claim_op_limit," & _
        "@claim_op_limit_dependant, @claim_op_lv, @claim_op_lv_dependant, @claim_dt_limit," & _
        "@claim_dt_limit_dependant, @claim_dt_lv, @claim_dt_lv_dependant, @claim_sp_limit," & _
        "@claim_sp_limit_dependant, @claim_sp_lv, @claim_sp_lv_dependant, @claim_mvs_limit," & _
        "@claim_mvs_limit_dependant, @claim_mvs_lv, @claim_mvs_lv_dependant, @claim_ot_limit," & _
        "@claim_ot_limit_dependant, @claim_ot_lv, @claim_ot_lv_dependant, @created_by," & _
        "@created_on, @updated_by, @updated_on, @temp, @emp_work_pttrn_uuid, @offline)"
        ' The insert text is passed through tsql_mysql.t_my_insert, and the command uses whatever
        ' text it returns. The workday pattern import below skips this step.
        cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
        cmd.Parameters.Clear()
        ' Each parameter is registered once with its type and size. A size of 0 is given for
        ' fixed-size types. The NVarChar sizes are needed because Prepare requires a size on
        ' variable-length parameters.
        tsql_mysql.t_my_param(cmd, "@employee_type_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@employee_type_uuid", SqlDbType.NVarChar, 100)

        tsql_mysql.t_my_param(cmd, "@employee_type", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@probation_period", SqlDbType.Int, 0)

        tsql_mysql.t_my_param(cmd, "@workdays", SqlDbType.NVarChar, 30)
        tsql_mysql.t_my_param(cmd, "@workpattern_id", SqlDbType.Int, 0)

        tsql_mysql.t_my_param(cmd, "@default_income_type", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@default_tax_deduct_type", SqlDbType.NVarChar, 255)

        tsql_mysql.t_my_param(cmd, "@status", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@contract_period_by_month", SqlDbType.Int, 0)

        tsql_mysql.t_my_param(cmd, "@claim_mc_limit", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_mc_limit_dependant", SqlDbType.Float, 0)

        tsql_mysql.t_my_param(cmd, "@claim_mc_lv", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_mc_lv_dependant", SqlDbType.Float, 0)

        tsql_mysql.t_my_param(cmd, "@claim_npmc_limit", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_npmc_limit_dependant", SqlDbType.Float, 0)

        tsql_mysql.t_my_param(cmd, "@claim_npmc_lv", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_npmc_lv_dependant", SqlDbType.Float, 0)

        tsql_mysql.t_my_param(cmd, "@claim_op_limit", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_op_limit_dependant", SqlDbType.Float, 0)

        tsql_mysql.t_my_param(cmd, "@claim_op_lv", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_op_lv_dependant", SqlDbType.Float, 0)

        tsql_mysql.t_my_param(cmd, "@claim_dt_limit", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_dt_limit_dependant", SqlDbType.Float, 0)

        tsql_mysql.t_my_param(cmd, "@claim_dt_lv", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_dt_lv_dependant", SqlDbType.Float, 0)

        tsql_mysql.t_my_param(cmd, "@claim_sp_limit", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_sp_limit_dependant", SqlDbType.Float, 0)

        tsql_mysql.t_my_param(cmd, "@claim_sp_lv", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_sp_lv_dependant", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_mvs_limit", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_mvs_limit_dependant", SqlDbType.Float, 0)

        tsql_mysql.t_my_param(cmd, "@claim_mvs_lv", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_mvs_lv_dependant", SqlDbType.Float, 0)

        tsql_mysql.t_my_param(cmd, "@claim_ot_limit", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_ot_limit_dependant", SqlDbType.Float, 0)

        tsql_mysql.t_my_param(cmd, "@claim_ot_lv", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@claim_ot_lv_dependant", SqlDbType.Float, 0)


        tsql_mysql.t_my_param(cmd, "@created_by", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@created_on", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@updated_by", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@updated_on", SqlDbType.DateTime, 0)

        tsql_mysql.t_my_param(cmd, "@temp", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@emp_work_pttrn_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        ' The statement is prepared once. Inside the loop only the parameter values change before
        ' each ExecuteNonQuery.
        cmd.Prepare()
        ' The counter counts only non-empty records, because empty ones jump to CONTINUE_LOOP
        ' before it is incremented.
        Dim counter As Integer = 1
        Dim oLabel As String = tLabel
        For Each data In dSplits
            If data = "" Then
                GoTo CONTINUE_LOOP
            End If
            ' An expiry message found inside the data stops the import. Records already inserted
            ' stay in place.
            If data = "Your account expired." Then
                Exit For
            End If
            ' With an original label of "Importing", the third record sets tLabel to "Importing",
            ' a newline, then "3". The ByRef parameter lets the caller see each update.
            tLabel = oLabel & vbNewLine & counter
            counter = counter + 1
            ' A record needs at least 45 fields, indexes 0 to 44. Only the two date reads are
            ' inside Try, so a shorter record throws at the first missing index outside them.
            Dim sSplits() As String = Split(data, "~~")
            Dim datedatabase As String
            Dim datedatabase2 As String
            Dim tmpdate As Date
            Try
                ' Single quotes are removed before parsing. If TryParse fails, it sets tmpdate to
                ' Date.MinValue, whose year 1 is below 1900, so unparsable text falls back to the
                ' 1900 default string. Because a failed parse resets tmpdate, the updated_on parse
                ' below cannot inherit this value.
                Date.TryParse(sSplits(40).ToString.Replace("'", ""), tmpdate)
                If tmpdate.Year < 1900 Then
                    datedatabase = "1900-01-01 00:00:00"
                Else
                    datedatabase = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If

            Catch ex As Exception
                datedatabase = "1900-01-01 00:00:00"
            End Try
            Try
                Date.TryParse(sSplits(42).ToString.Replace("'", ""), tmpdate)
                If tmpdate.Year < 1900 Then
                    datedatabase2 = "1900-01-01 00:00:00"
                Else
                    datedatabase2 = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If

            Catch ex As Exception
                datedatabase2 = "1900-01-01 00:00:00"
            End Try

            ' The first three fields are assigned as raw strings. The provider converts them to
            ' the parameter type only when the command executes, so a non-numeric id fails there,
            ' not here.
            cmd.Parameters("@employee_type_id").Value = sSplits(0).ToString
            cmd.Parameters("@companyid").Value = sSplits(1).ToString
            cmd.Parameters("@employee_type_uuid").Value = sSplits(2).ToString

            cmd.Parameters("@employee_type").Value = sSplits(3).ToString
            ' Val reads only the leading number, so "30 days" becomes 30 and an empty field
            ' becomes 0 instead of raising an error.
            cmd.Parameters("@probation_period").Value = Val(sSplits(4).ToString)

            cmd.Parameters("@workdays").Value = sSplits(5).ToString
            cmd.Parameters("@workpattern_id").Value = Val(sSplits(6).ToString)

            cmd.Parameters("@default_income_type").Value = sSplits(7).ToString
            cmd.Parameters("@default_tax_deduct_type").Value = sSplits(8).ToString

            cmd.Parameters("@status").Value = sSplits(9).ToString
            cmd.Parameters("@contract_period_by_month").Value = Val(sSplits(10).ToString)

            cmd.Parameters("@claim_mc_limit").Value = Val(sSplits(11).ToString)
            cmd.Parameters("@claim_mc_limit_dependant").Value = Val(sSplits(12).ToString)

            cmd.Parameters("@claim_mc_lv").Value = Val(sSplits(13).ToString)
            cmd.Parameters("@claim_mc_lv_dependant").Value = Val(sSplits(14).ToString)

            cmd.Parameters("@claim_npmc_limit").Value = Val(sSplits(15).ToString)
            cmd.Parameters("@claim_npmc_limit_dependant").Value = Val(sSplits(16).ToString)

            cmd.Parameters("@claim_npmc_lv").Value = Val(sSplits(17).ToString)
            cmd.Parameters("@claim_npmc_lv_dependant").Value = Val(sSplits(18).ToString)

            cmd.Parameters("@claim_op_limit").Value = Val(sSplits(19).ToString)
            cmd.Parameters("@claim_op_limit_dependant").Value = Val(sSplits(20).ToString)

            cmd.Parameters("@claim_op_lv").Value = Val(sSplits(21).ToString)
            cmd.Parameters("@claim_op_lv_dependant").Value = Val(sSplits(22).ToString)

            cmd.Parameters("@claim_dt_limit").Value = Val(sSplits(23).ToString)
            cmd.Parameters("@claim_dt_limit_dependant").Value = Val(sSplits(24).ToString)

            cmd.Parameters("@claim_dt_lv").Value = Val(sSplits(25).ToString)
            cmd.Parameters("@claim_dt_lv_dependant").Value = Val(sSplits(26).ToString)

            cmd.Parameters("@claim_sp_limit").Value = Val(sSplits(27).ToString)
            cmd.Parameters("@claim_sp_limit_dependant").Value = Val(sSplits(28).ToString)

            cmd.Parameters("@claim_sp_lv").Value = Val(sSplits(29).ToString)
            cmd.Parameters("@claim_sp_lv_dependant").Value = Val(sSplits(30).ToString)

            cmd.Parameters("@claim_mvs_limit").Value = Val(sSplits(31).ToString)
            cmd.Parameters("@claim_mvs_limit_dependant").Value = Val(sSplits(32).ToString)

            cmd.Parameters("@claim_mvs_lv").Value = Val(sSplits(33).ToString)
            cmd.Parameters("@claim_mvs_lv_dependant").Value = Val(sSplits(34).ToString)

            cmd.Parameters("@claim_ot_limit").Value = Val(sSplits(35).ToString)
            cmd.Parameters("@claim_ot_limit_dependant").Value = Val(sSplits(36).ToString)

            cmd.Parameters("@claim_ot_lv").Value = Val(sSplits(37).ToString)
            cmd.Parameters("@claim_ot_lv_dependant").Value = Val(sSplits(38).ToString)

            ' Fields 40 and 42 are not read directly here. They were already turned into the
            ' formatted datedatabase and datedatabase2 strings.
            cmd.Parameters("@created_by").Value = Val(sSplits(39).ToString)
            cmd.Parameters("@created_on").Value = datedatabase
            cmd.Parameters("@updated_by").Value = Val(sSplits(41).ToString)
            cmd.Parameters("@updated_on").Value = datedatabase2

            cmd.Parameters("@temp").Value = sSplits(43).ToString
            cmd.Parameters("@emp_work_pttrn_uuid").Value = sSplits(44).ToString
            ' Imported rows are stored with offline 0. That value is outside the 1 to 3 filter the
            ' upload methods in this class use, so freshly imported rows are not sent back.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()

CONTINUE_LOOP:
        Next
        ' Reached only when every insert succeeded, because nothing here catches an insert
        ' failure.
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends each locally flagged employee_workday_pattern row to the API, one POST per row.
    ''' </summary>
    Public Sub uploadEmployeeWorkdayPattern(ByRef tLabel As String)
        Dim cmd As System.Data.SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dr As System.Data.SqlClient.SqlDataReader
        Dim orgData As String
        Dim returnData As String = ""
        Dim getData As Uri = New Uri(varWELSALIXLink + "APIv2/set_employee_workday_pattern.php")

        ' Offline values 1, 2 and 3 mark rows that still need sending. Nothing in this method
        ' changes the flag, so the same rows are selected again on the next run.
        cmd.CommandText = "select * from employee_workday_pattern where offline = '1' or offline= '2' or offline = '3';"
        ' The open reader occupies the connection for the whole loop, so no other command can run
        ' on it until dr.Close.
        dr = cmd.ExecuteReader
        returnData = ""
        Dim counter As Integer = 1
        Dim oLabel As String = tLabel
        While dr.Read
            tLabel = oLabel & vbNewLine & counter
            counter = counter + 1

            Dim objStream As Stream
            Dim objWebReq As System.Net.WebRequest
            Dim objWebResp As System.Net.WebResponse
            Dim objSR As StreamReader
            Dim datedatabase As DateTime
            Dim datedatabase2 As String
            ' A WebRequest can send only one request, so a new one is created for every row.
            objWebReq = System.Net.WebRequest.Create(getData)
            objWebReq.ContentType = "application/x-www-form-urlencoded"
            objWebReq.Method = "POST"
            Try
                ' A DBNull or unparsable dateadded makes TryParse set the value to
                ' DateTime.MinValue. That is formatted rather than caught, so the empty-string
                ' fallback is used only if formatting itself throws.
                DateTime.TryParse(dr("dateadded").ToString, datedatabase)
                datedatabase2 = datedatabase.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedatabase2 = ""
            End Try

            Dim encoding As New System.Text.ASCIIEncoding
            ' Column values are joined without URL encoding and encoded as ASCII. Each value must
            ' therefore be free of & and =, and any non-ASCII character reaches the server as "?".
            Dim postByteArray() As Byte = encoding.GetBytes("key=" & apikey &
                                                            "&company_id=" & dr("company_id").ToString &
                                                            "&employee_workday_pattern_id=" & dr("employee_workday_pattern_id").ToString &
                                                            "&title=" & dr("title").ToString &
                                                            "&emp_work_pttrn_uuid=" & dr("emp_work_pttrn_uuid").ToString &
                                                            "&dateadded=" & datedatabase2 &
                                                            "&recurrence_type=" & dr("recurrence_type").ToString &
                                                            "&offline=" & dr("offline").ToString)
            ' Starting from Nothing means a failed GetRequestStream leaves Close below acting on
            ' Nothing, which throws and is caught there.
            objStream = Nothing
            ' Any failure in sending or reading is swallowed and the loop moves on to the next
            ' row. The reply in orgData is not checked afterward.
            Try
                objWebReq.ContentLength = postByteArray.Length
                objStream = objWebReq.GetRequestStream()
                objStream.Write(postByteArray, 0, postByteArray.Length) ' Send the data
                objWebResp = objWebReq.GetResponse()
                objSR = New StreamReader(objWebResp.GetResponseStream())
                orgData = string_func_cls.Strip((objSR.ReadToEnd()).Trim()).Trim()
            Catch ex As Exception

            End Try
            Try
                objStream.Close() ' Close the stream object
            Catch ex As Exception
            End Try
        End While
        ' The reader must be closed before the connection, because it holds the connection open.
        dr.Close()
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Replaces every local employee_workday_pattern row with the API's records, using the same
    ''' fetch, unzip and split steps as the employee type import.
    ''' </summary>
    Public Sub importEmployeeWorkdayPattern(ByRef tLabel As String)
        Dim cmd As System.Data.SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim orgData As String
        Dim data As String
        Dim dSplits(-1) As String
        Dim dSplits2 As String
        Dim getData As Uri = New Uri(varWELSALIXLink + "APIv2/get_employee_workday_pattern.php")
        Dim PostData As String
        Dim objStream As Stream
        Dim objWebReq As System.Net.WebRequest
        Dim objWebResp As System.Net.WebResponse
        Dim objSR As StreamReader

        objWebReq = System.Net.WebRequest.Create(getData)
        objWebReq.ContentType = "application/x-www-form-urlencoded"
        objWebReq.Method = "POST"
        PostData = "key=" + apikey
        Dim encoding As New System.Text.ASCIIEncoding
        Dim postByteArray() As Byte = encoding.GetBytes(PostData)
        objWebReq.ContentLength = postByteArray.Length
        objStream = objWebReq.GetRequestStream()
        objStream.Write(postByteArray, 0, postByteArray.Length) ' Send the data
        Try
            objStream.Close() ' Close the stream object
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        objWebResp = objWebReq.GetResponse()
        objSR = New StreamReader(objWebResp.GetResponseStream())
        orgData = string_func_cls.Strip((objSR.ReadToEnd()).Trim()).Trim()
        ' As in the employee type import, the blank and expiry checks below test the stripped raw
        ' text after gUnZip_php has already run.
        dSplits2 = gUnZip_php(orgData)
        dSplits = Split(dSplits2, "(^|^)")
        If orgData = "" Then
            cmd.Connection.Close()
            Exit Sub
        End If
        If orgData = "Your account expired." Then
            cmd.Connection.Close()
            Exit Sub
        End If
        ' All local patterns are deleted before the inserts, with no transaction, so a failing
        ' record leaves only the records that came before it.
        cmd.CommandText = "DELETE FROM employee_workday_pattern;"
        cmd.ExecuteNonQuery()
        ' This insert has no offline column and is not passed through t_my_insert, so the stored
        ' offline value is whatever the table supplies.
        cmd.CommandText = "INSERT INTO employee_workday_pattern (employee_workday_pattern_id, title, emp_work_pttrn_uuid, company_id, dateadded, recurrence_type) values (@employee_workday_pattern_id, @title, @emp_work_pttrn_uuid, @company_id, @dateadded, @recurrence_type);"
        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@employee_workday_pattern_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@title", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@emp_work_pttrn_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@company_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@dateadded", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@recurrence_type", SqlDbType.NVarChar, 50)
        ' Prepared once, as above. All parameters have sizes set, as Prepare requires for
        ' NVarChar.
        cmd.Prepare()
        Dim counter As Integer = 1
        Dim oLabel As String = tLabel
        For Each data In dSplits
            If data = "" Then
                GoTo CONTINUE_LOOP
            End If
            If data = "Your account expired." Then
                Exit For
            End If
            tLabel = oLabel & vbNewLine & counter
            counter = counter + 1
            ' A record needs six fields: id, title, uuid, company id, date added and recurrence
            ' type, at indexes 0 to 5.
            Dim sSplits() As String = Split(data, "~~")
            Dim datedatabase As String
            Dim tmpdate As Date
            Try
                ' Field 4 is the date. A failed parse sets tmpdate to year 1 and so stores the
                ' 1900 default, and a missing field is caught with the same result.
                Date.TryParse(sSplits(4).ToString.Replace("'", ""), tmpdate)
                If tmpdate.Year < 1900 Then
                    datedatabase = "1900-01-01 00:00:00"
                Else
                    datedatabase = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If

            Catch ex As Exception
                datedatabase = "1900-01-01 00:00:00"
            End Try
            ' Unlike the employee type import, the id goes through Val, so non-numeric text
            ' becomes 0 instead of failing at execute.
            cmd.Parameters("@employee_workday_pattern_id").Value = Val(sSplits(0).ToString)
            cmd.Parameters("@title").Value = sSplits(1).ToString
            cmd.Parameters("@emp_work_pttrn_uuid").Value = sSplits(2).ToString
            cmd.Parameters("@company_id").Value = Val(sSplits(3).ToString)
            cmd.Parameters("@dateadded").Value = datedatabase
            ' Index 5 is read outside any Try, so a record with fewer than six fields throws here.
            cmd.Parameters("@recurrence_type").Value = sSplits(5).ToString
            cmd.ExecuteNonQuery()
CONTINUE_LOOP:
        Next
        ' Like the import above, this close runs only if no insert threw.
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends each locally flagged employee_workdays_pattern_time row to the API, one POST per row,
    ''' with the same swallow-and-continue handling as the pattern upload.
    ''' </summary>
    Public Sub uploadEmployeeWorkdayPatternTime(ByRef tLabel As String)
        Dim cmd As System.Data.SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dr As System.Data.SqlClient.SqlDataReader
        Dim orgData As String
        Dim returnData As String = ""
        Dim getData As Uri = New Uri(varWELSALIXLink + "APIv2/set_employee_workday_pattern_time.php")

        ' Reads from employee_workdays_pattern_time, whose name differs from the workday_pattern
        ' table and the endpoint by the plural "workdays".
        cmd.CommandText = "select * from employee_workdays_pattern_time where offline = '1' or offline= '2' or offline = '3';"
        dr = cmd.ExecuteReader
        returnData = ""
        Dim counter As Integer = 1
        Dim oLabel As String = tLabel
        While dr.Read
            tLabel = oLabel & vbNewLine & counter
            counter = counter + 1

            Dim objStream As Stream
            Dim objWebReq As System.Net.WebRequest
            Dim objWebResp As System.Net.WebResponse
            Dim objSR As StreamReader
            ' One DateTime variable is reused for three parses. Each failed TryParse resets it to
            ' MinValue, so no earlier value carries over.
            Dim datedatabase As DateTime
            Dim datedatabase2 As String
            Dim datedatabase3 As String
            Dim datedatabase4 As String
            objWebReq = System.Net.WebRequest.Create(getData)
            objWebReq.ContentType = "application/x-www-form-urlencoded"
            objWebReq.Method = "POST"
            Try
                DateTime.TryParse(dr("dateadded").ToString, datedatabase)
                datedatabase2 = datedatabase.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedatabase2 = ""
            End Try
            Try
                ' Only the time of day is kept. A value read as 08:30 becomes "08:30:00", and an
                ' unparsable or null time becomes "00:00:00".
                DateTime.TryParse(dr("start_time").ToString, datedatabase)
                datedatabase3 = datedatabase.ToString("HH:mm:ss")
            Catch ex As Exception
                datedatabase3 = ""
            End Try
            Try
                DateTime.TryParse(dr("end_time").ToString, datedatabase)
                datedatabase4 = datedatabase.ToString("HH:mm:ss")
            Catch ex As Exception
                datedatabase4 = ""
            End Try

            Dim encoding As New System.Text.ASCIIEncoding
            ' The workday field appears twice in the body, both times with the same column value.
            ' Like the other upload, values are not URL-encoded and are sent as ASCII.
            Dim postByteArray() As Byte = encoding.GetBytes("key=" & apikey &
                                                            "&company_id=" & dr("company_id").ToString &
                                                            "&employee_workdays_pattern_time_id=" & dr("employee_workdays_pattern_time_id").ToString &
                                                            "&employee_workday_pattern_id=" & dr("employee_workday_pattern_id").ToString &
                                                            "&emp_work_pttrn_time_uuid=" & dr("emp_work_pttrn_time_uuid").ToString &
                                                            "&emp_work_pttrn_uuid=" & dr("emp_work_pttrn_uuid").ToString &
                                                            "&workday=" & dr("workday").ToString &
                                                            "&start_time=" & datedatabase3 &
                                                            "&end_time=" & datedatabase4 &
                                                            "&type_time=" & dr("type_time").ToString &
                                                            "&workday=" & dr("workday").ToString &
                                                            "&dateadded=" & datedatabase2 &
                                                            "&login_enable=" & dr("login_enable").ToString &
                                                            "&attn_group=" & dr("attn_group").ToString &
                                                            "&duration=" & dr("duration").ToString &
                                                            "&attn_type_uuid=" & dr("attn_type_uuid").ToString &
                                                            "&row_no=" & dr("row_no").ToString &
                                                            "&offline=" & dr("offline").ToString)
            ' Nothing here lets Close below fail harmlessly inside its Try when no request stream
            ' was obtained.
            objStream = Nothing
            ' Errors from the request or the response are discarded. The row's offline flag stays
            ' as it was, so the row is sent again on the next run.
            Try
                objWebReq.ContentLength = postByteArray.Length
                objStream = objWebReq.GetRequestStream()
                objStream.Write(postByteArray, 0, postByteArray.Length) ' Send the data
                objWebResp = objWebReq.GetResponse()
                objSR = New StreamReader(objWebResp.GetResponseStream())
                orgData = string_func_cls.Strip((objSR.ReadToEnd()).Trim()).Trim()
            Catch ex As Exception

            End Try
            Try
                objStream.Close() ' Close the stream object
            Catch ex As Exception
            End Try
        End While
        ' The reader is closed before its connection, after every selected row has been attempted.
        dr.Close()
        cmd.Connection.Close()

    End Sub

End Class
