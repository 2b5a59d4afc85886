' Synchronises reference tables between the local database and a remote web API, in both
' directions. The import methods POST the API key to a get endpoint, split the text reply into
' records and fields, then empty the matching local table and insert each record with offline set
' to 0. The upload methods read local rows whose offline flag is 1, 2 or 3 and POST each one as a
' form body to a set endpoint. Every method gets its command from getCmd, opens the connection
' itself, and reports progress by rewriting the ByRef tLabel with a running record count.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Security.Cryptography
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Replaces the local doc_pim table with the server's copy. The reply is expected as records
    ''' separated by "(^|^)", each holding ten fields separated by "~~" in the order of the INSERT
    ''' columns. A record with fewer than ten fields throws when a missing index is read, and the
    ''' rows inserted before it stay in the table.
    ''' </summary>
    Public Sub importDocPIM(ByRef tLabel As String)
        Dim sqlcmd As SqlCommand = getCmd()
        ' The connection is opened before the web call, so it stays open while the reply is
        ' awaited.
        sqlcmd.Connection.Open()
        ' The endpoint path is joined by plain string concatenation, so varWELSALIXLink must end
        ' with a slash for "API/..." to become a path segment.
        Dim target_url As New Uri(varWELSALIXLink + "API/get_doc_pim.php")
        Dim objRequest As WebRequest = WebRequest.Create(target_url)
        objRequest.ContentType = "application/x-www-form-urlencoded"
        objRequest.Method = "POST"
        ' The API key is the only form field. ContentLength must be set before GetRequestStream is
        ' called.
        Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" + apikey)
        objRequest.ContentLength = postBytes.Length
        Dim requestStream As Stream = objRequest.GetRequestStream
        requestStream.Write(postBytes, 0, postBytes.Length)
        Try
            ' Closing the request stream ends the body. A failure here only shows a message box,
            ' and the method still goes on to GetResponse.
            requestStream.Close()
        Catch e As Exception
            MsgBox(e.Message)
        End Try
        Dim objResponse As WebResponse = objRequest.GetResponse()
        Dim objReader As New StreamReader(objResponse.GetResponseStream())
        ' The whole reply is read as one string. It is trimmed, passed through
        ' string_func_cls.Strip and trimmed again before any parsing.
        Dim mLines As String = Me.string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()
        ' For example, "1~~a~~...(^|^)2~~b~~...(^|^)" splits into two records plus an empty
        ' trailing element, which the loop skips.
        Dim mLines1() As String = Split(mLines, "(^|^)")
        ' An empty reply or the expiry message returns before the DELETE, so in those cases the
        ' existing local rows are left untouched.
        If mLines = "" Then
            Exit Sub
        End If
        If mLines = "Your account expired." Then
            Exit Sub
        End If

        ' Every row is removed first, so after a full run the table holds exactly the records in
        ' this reply. Duplicates are included, since nothing checks for them.
        sqlcmd.CommandText = "DELETE FROM doc_pim;"
        sqlcmd.ExecuteNonQuery()

        Dim ln As Integer = 1
        Dim tLabel_tmp As String = tLabel
        ' The expiry text can also arrive as a record inside the reply. The loop then stops and
        ' keeps the rows already inserted.
        For Each mtxt In mLines1
            If mtxt = "" Then
                Continue For
            End If
            If mtxt = "Your account expired." Then
                Exit For
            End If
            ' Because tLabel is ByRef, the caller sees the original text, a line break and the
            ' count. With "Importing", it reads "Importing" & vbCrLf & "3" after the third record.
            tLabel = tLabel_tmp & vbCrLf & ln
            ln += 1

            Dim str_mtxt As String() = Split(mtxt, "~~")
            ' The SQL is rebuilt and passed through tsql_mysql.t_my_insert for each record.
            ' Parameters is cleared so the previous record's values do not pile up. Imported rows
            ' always get the literal offline '0', while the upload methods select only 1, 2 or 3.
            sqlcmd.CommandText = "INSERT INTO doc_pim(pimid, pimuuid, companyid, custuuid, doc_uuid, race, sex, [age-group], education, transport, offline) values (@pimid, @pimuuid, @companyid, @custuuid, @doc_uuid, @race, @sex, @age_group, @education, @transport, '0')"
            sqlcmd.CommandText = tsql_mysql.t_my_insert(sqlcmd.CommandText)
            sqlcmd.Parameters.Clear()
            ' Values are bound as strings through AddWithValue, so any conversion to the column
            ' types is left to the database.
            sqlcmd.Parameters.AddWithValue("@pimid", str_mtxt(0).ToString)
            sqlcmd.Parameters.AddWithValue("@pimuuid", str_mtxt(1).ToString)
            sqlcmd.Parameters.AddWithValue("@companyid", str_mtxt(2).ToString)
            sqlcmd.Parameters.AddWithValue("@custuuid", str_mtxt(3).ToString)
            sqlcmd.Parameters.AddWithValue("@doc_uuid", str_mtxt(4).ToString)
            sqlcmd.Parameters.AddWithValue("@race", str_mtxt(5).ToString)
            sqlcmd.Parameters.AddWithValue("@sex", str_mtxt(6).ToString)
            sqlcmd.Parameters.AddWithValue("@age_group", str_mtxt(7).ToString)
            sqlcmd.Parameters.AddWithValue("@education", str_mtxt(8).ToString)
            sqlcmd.Parameters.AddWithValue("@transport", str_mtxt(9).ToString)
            sqlcmd.ExecuteNonQuery()

        Next
        sqlcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends each department row whose offline flag is 1, 2 or 3 to the server, one POST per row.
    ''' The offline value itself is included in the form body, along with the ids, description,
    ''' head, status and audit fields.
    ''' </summary>
    Public Sub uploadDepartment(ByRef tLabel As String)
        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Connection.Open()

        Dim target_url As New Uri(varWELSALIXLink + "API/set_department.php")
        sqlcmd.CommandText = "select * from department where offline = '1' or offline= '2' or offline = '3';"
        Dim reader As SqlDataReader
        reader = sqlcmd.ExecuteReader()
        Dim responseFromServer As String = ""
        Dim ln As Integer = 1
        Dim tLabel_tmp As String = tLabel
        ' The data reader stays open across every web call, so the connection is held for the
        ' whole loop.
        While reader.Read()
            tLabel = tLabel_tmp & vbCrLf & ln
            ln += 1

            ' A WebRequest serves one request only, so a new one is created for each row.
            Dim objRequest As WebRequest = WebRequest.Create(target_url)
            objRequest.ContentType = "application/x-www-form-urlencoded"
            objRequest.Method = "POST"
            Dim created_on As DateTime
            Dim created_on_str As String
            Try
                ' TryParse signals failure through its result, not an exception. On an empty or
                ' unparsable value, created_on stays DateTime.MinValue and is sent as "0001-01-01
                ' 00:00:00".
                Date.TryParse(reader("created_on").ToString(), created_on)
                created_on_str = created_on.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_on_str = ""
            End Try
            Dim updated_on As DateTime
            Dim updated_on_str As String
            Try
                Date.TryParse(reader("updated_on").ToString(), updated_on)
                updated_on_str = updated_on.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updated_on_str = ""
            End Try
            ' Every value is the column text as read. Both dates use the fixed yyyy-MM-dd HH:mm:ss
            ' form, whatever form the local value was stored in.
            Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & "&companyid=" & reader("companyid").ToString() & "&departmentuuid=" & reader("departmentuuid").ToString() & "&department_desc=" & reader("department_desc").ToString() & "&department_head=" & reader("department_head").ToString() & "&department_head_uuid=" & reader("department_head_uuid").ToString() & "&status=" & reader("status").ToString() & "&created_by=" & reader("created_by").ToString() & "&created_on=" & created_on_str & "&updated_by=" & reader("updated_by").ToString() & "&updated_on=" & updated_on_str & "&offline=" & reader("offline").ToString())
            Dim requestStream As Stream = Nothing
            ' Any network or server error for this row is swallowed, so the loop goes on with the
            ' next row.
            Try
                objRequest.ContentLength = postBytes.Length
                requestStream = objRequest.GetRequestStream
                requestStream.Write(postBytes, 0, postBytes.Length)
                Dim objResponse As WebResponse = objRequest.GetResponse()
                Dim objReader As New StreamReader(objResponse.GetResponseStream())
                responseFromServer = Me.string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()
            Catch ex1 As Exception
            End Try
            ' Closing is done in its own Try, so a failure to close does not stop the loop either.
            Try
                requestStream.Close()
            Catch e1 As Exception
            End Try
        End While
        ' The reader is closed before the connection, after the last row has been posted.
        reader.Close()
        sqlcmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces the local department table with the server's records, in the same fetch, check,
    ''' delete and insert order as importDocPIM. Each record must carry at least eleven "~~" fields.
    ''' </summary>
    Public Sub importDepartment(ByRef tLabel As String)
        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        Dim target_url As New Uri(varWELSALIXLink + "API/get_department.php")
        Dim objRequest As WebRequest = WebRequest.Create(target_url)
        objRequest.ContentType = "application/x-www-form-urlencoded"
        objRequest.Method = "POST"
        Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" + apikey)
        objRequest.ContentLength = postBytes.Length
        Dim requestStream As Stream = objRequest.GetRequestStream
        requestStream.Write(postBytes, 0, postBytes.Length)
        Try
            requestStream.Close()
        Catch e As Exception
            MsgBox(e.Message)
        End Try
        Dim objResponse As WebResponse = objRequest.GetResponse()
        Dim objReader As New StreamReader(objResponse.GetResponseStream())
        Dim mLines As String = Me.string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()
        Dim mLines1() As String = Split(mLines, "(^|^)")
        If mLines = "" Then
            Exit Sub
        End If
        If mLines = "Your account expired." Then
            Exit Sub
        End If

        sqlcmd.CommandText = "DELETE FROM department;"
        sqlcmd.ExecuteNonQuery()


        Dim ln As Integer = 1
        Dim tLabel_tmp As String = tLabel
        For Each mtxt In mLines1
            If mtxt = "" Then
                Continue For
            End If
            If mtxt = "Your account expired." Then
                Exit For
            End If
            tLabel = tLabel_tmp & vbCrLf & ln
            ln += 1

            Dim str_mtxt As String() = Split(mtxt, "~~")
            ' The record order differs from the SQL column list here. department_head_uuid is
            ' field 10, the last in the record, but it is listed before offline in the SQL.
            sqlcmd.CommandText = "INSERT INTO department(department_id, companyid, departmentuuid, department_desc, department_head, [status], created_by, created_on, updated_by, updated_on, department_head_uuid, offline) values (@department_id, @companyid, @departmentuuid, @department_desc, @department_head, @status, @created_by, @created_on, @updated_by, @updated_on, @department_head_uuid, '0')"
            sqlcmd.CommandText = tsql_mysql.t_my_insert(sqlcmd.CommandText)
            sqlcmd.Parameters.Clear()
            sqlcmd.Parameters.AddWithValue("@department_id", str_mtxt(0).ToString)
            sqlcmd.Parameters.AddWithValue("@companyid", str_mtxt(1).ToString)
            sqlcmd.Parameters.AddWithValue("@departmentuuid", str_mtxt(2).ToString)
            sqlcmd.Parameters.AddWithValue("@department_desc", str_mtxt(3).ToString)
            ' Val keeps only the leading number, so "" becomes "0" and "12abc" becomes "12". The
            ' result is bound back as text. The same applies to department_head, created_by and
            ' updated_by.
            sqlcmd.Parameters.AddWithValue("@department_head", Val(str_mtxt(4).ToString).ToString)
            sqlcmd.Parameters.AddWithValue("@status", str_mtxt(5).ToString)
            sqlcmd.Parameters.AddWithValue("@created_by", Val(str_mtxt(6).ToString).ToString)
            sqlcmd.Parameters.AddWithValue("@created_on", str_mtxt(7).ToString)
            sqlcmd.Parameters.AddWithValue("@updated_by", Val(str_mtxt(8).ToString).ToString)
            sqlcmd.Parameters.AddWithValue("@updated_on", str_mtxt(9).ToString)
            sqlcmd.Parameters.AddWithValue("@department_head_uuid", str_mtxt(10).ToString)
            sqlcmd.ExecuteNonQuery()

        Next
        sqlcmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Posts each section row whose offline flag is 1, 2 or 3, building one form body per row from
    ''' eight columns. Unlike the department upload, no dates are sent.
    ''' </summary>
    Public Sub uploadSection(ByRef tLabel As String)
        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Connection.Open()

        Dim target_url As New Uri(varWELSALIXLink + "API/set_section.php")
        sqlcmd.CommandText = "select * from section where offline = '1' or offline= '2' or offline = '3';"
        Dim reader As SqlDataReader
        reader = sqlcmd.ExecuteReader()
        Dim responseFromServer As String = ""
        Dim ln As Integer = 1
        Dim tLabel_tmp As String = tLabel
        While reader.Read()
            tLabel = tLabel_tmp & vbCrLf & ln
            ln += 1

            Dim objRequest As WebRequest = WebRequest.Create(target_url)
            objRequest.ContentType = "application/x-www-form-urlencoded"
            objRequest.Method = "POST"
            ' companyuuid and departmentuuid are read from the section row. This line sits outside
            ' the Try, so a missing column throws and leaves the method at that row.
            Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & "&companyid=" & reader("companyid").ToString() & "&sectionuuid=" & reader("sectionuuid").ToString() & "&department_id=" & reader("department_id").ToString() & "&section_desc=" & reader("section_desc").ToString() & "&status=" & reader("status").ToString() & "&companyuuid=" & reader("companyuuid").ToString() & "&departmentuuid=" & reader("departmentuuid").ToString() & "&offline=" & reader("offline").ToString())
            Dim requestStream As Stream = Nothing
            Try
                objRequest.ContentLength = postBytes.Length
                requestStream = objRequest.GetRequestStream
                requestStream.Write(postBytes, 0, postBytes.Length)
                Dim objResponse As WebResponse = objRequest.GetResponse()
                Dim objReader As New StreamReader(objResponse.GetResponseStream())
                responseFromServer = Me.string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()
            Catch ex1 As Exception
            End Try
            Try
                requestStream.Close()
            Catch e1 As Exception
            End Try
        End While
        reader.Close()
        sqlcmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Runs the same replace-all import for sections. Here the reply is passed through gUnZip_php
    ''' before splitting, and one prepared command is reused for every record.
    ''' </summary>
    Public Sub importSection(ByRef tLabel As String)
        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        ' This endpoint is under APIv2, while the other methods in this file use API.
        Dim target_url As New Uri(varWELSALIXLink + "APIv2/get_section.php")
        Dim objRequest As WebRequest = WebRequest.Create(target_url)
        objRequest.ContentType = "application/x-www-form-urlencoded"
        objRequest.Method = "POST"
        Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" + apikey)
        objRequest.ContentLength = postBytes.Length
        Dim requestStream As Stream = objRequest.GetRequestStream
        requestStream.Write(postBytes, 0, postBytes.Length)
        Try
            requestStream.Close()
        Catch e As Exception
            MsgBox(e.Message)
        End Try
        Dim objResponse As WebResponse = objRequest.GetResponse()
        Dim objReader As New StreamReader(objResponse.GetResponseStream())
        Dim mLines As String = Me.string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()
        ' The empty and expiry checks below test the raw text mLines, while the records come from
        ' the converted mLines0.
        Dim mLines0 As String = Me.gUnZip_php(mLines)
        Dim mLines1() As String = Split(mLines0, "(^|^)")
        If mLines = "" Then
            Exit Sub
        End If
        If mLines = "Your account expired." Then
            Exit Sub
        End If

        sqlcmd.CommandText = "DELETE FROM section;"
        sqlcmd.ExecuteNonQuery()

        ' The command text, parameter definitions and Prepare happen once, before the loop. Each
        ' record then only assigns new parameter values, while the other imports rebuild the
        ' command per record.
        sqlcmd.CommandText = "INSERT INTO section(section_id, companyid, sectionuuid, department_id, section_desc, [status], departmentuuid, offline) values (@section_id, @companyid, @sectionuuid, @department_id, @section_desc, @status, @departmentuuid, @offline)"
        sqlcmd.CommandText = tsql_mysql.t_my_insert(sqlcmd.CommandText)
        sqlcmd.Parameters.Clear()
        ' Each parameter is declared through tsql_mysql.t_my_param with a type and size, 0 for the
        ' Int ones and 40 for NVarChar, so Prepare works with fixed types.
        tsql_mysql.t_my_param(sqlcmd, "@section_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(sqlcmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(sqlcmd, "@sectionuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(sqlcmd, "@department_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(sqlcmd, "@section_desc", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(sqlcmd, "@status", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(sqlcmd, "@departmentuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(sqlcmd, "@offline", SqlDbType.Int, 0)
        sqlcmd.Prepare()

        Dim ln As Integer = 1
        Dim tLabel_tmp As String = tLabel
        For Each mtxt In mLines1
            If mtxt = "" Then
                Continue For
            End If
            If mtxt = "Your account expired." Then
                Exit For
            End If
            tLabel = tLabel_tmp & vbCrLf & ln
            ln += 1

            Dim str_mtxt As String() = Split(mtxt, "~~")
            ' Val returns a Double, so "15" gives 15 and "" gives 0, which the Int parameters
            ' receive. The uuid and text fields are set as strings. Each record needs at least
            ' seven fields.
            sqlcmd.Parameters("@section_id").Value = Val(str_mtxt(0).ToString)
            sqlcmd.Parameters("@companyid").Value = Val(str_mtxt(1).ToString)
            sqlcmd.Parameters("@sectionuuid").Value = CStr(str_mtxt(2).ToString)
            sqlcmd.Parameters("@department_id").Value = Val(str_mtxt(3).ToString)
            sqlcmd.Parameters("@section_desc").Value = CStr(str_mtxt(4).ToString)
            sqlcmd.Parameters("@status").Value = CStr(str_mtxt(5).ToString)
            sqlcmd.Parameters("@departmentuuid").Value = CStr(str_mtxt(6).ToString)
            ' offline is bound as the parameter value 0, not written as a literal in the SQL, with
            ' the same stored result as the other imports.
            sqlcmd.Parameters("@offline").Value = 0
            sqlcmd.ExecuteNonQuery()

        Next
        sqlcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts each employee_type row whose offline flag is 1, 2 or 3, with one request per row as in
    ''' uploadDepartment. The body carries the type settings, the limit and lv fields for each claim
    ''' kind with their dependant variants, the work pattern uuid, temp, audit fields and both
    ''' formatted dates.
    ''' </summary>
    Public Sub uploadEmployeeType(ByRef tLabel As String)
        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Connection.Open()

        Dim target_url As New Uri(varWELSALIXLink + "API/set_employee_type.php")
        sqlcmd.CommandText = "select * from employee_type where offline = '1' or offline= '2' or offline = '3';"
        Dim reader As SqlDataReader
        reader = sqlcmd.ExecuteReader()
        Dim responseFromServer As String = ""
        Dim ln As Integer = 1
        Dim tLabel_tmp As String = tLabel
        While reader.Read()
            tLabel = tLabel_tmp & vbCrLf & ln
            ln += 1

            Dim objRequest As WebRequest = WebRequest.Create(target_url)
            objRequest.ContentType = "application/x-www-form-urlencoded"
            objRequest.Method = "POST"
            Dim created_on As DateTime
            Dim created_on_str As String
            Try
                Date.TryParse(reader("created_on").ToString(), created_on)
                created_on_str = created_on.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_on_str = ""
            End Try
            Dim updated_on As DateTime
            Dim updated_on_str As String
            Try
                Date.TryParse(reader("updated_on").ToString(), updated_on)
                updated_on_str = updated_on.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updated_on_str = ""
            End Try
            ' Every column named here must exist in employee_type. This line is outside the Try,
            ' so a missing column throws and ends the method at that row.
            Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & "&companyid=" & reader("companyid").ToString() & "&employee_type_uuid=" & reader("employee_type_uuid").ToString() & "&employee_type=" & reader("employee_type").ToString() & "&probation_period=" & reader("probation_period").ToString() & "&workdays=" & reader("workdays").ToString() & "&workpattern_id=" & reader("workpattern_id").ToString() & "&default_income_type=" & reader("default_income_type").ToString() & "&default_tax_deduct_type=" & reader("default_tax_deduct_type").ToString() & "&status=" & reader("status").ToString() & "&contract_period_by_month=" & reader("contract_period_by_month").ToString() & "&claim_mc_limit=" & reader("claim_mc_limit").ToString() & "&claim_mc_limit_dependant=" & reader("claim_mc_limit_dependant").ToString() & "&claim_mc_lv=" & reader("claim_mc_lv").ToString() & "&claim_mc_lv_dependant=" & reader("claim_mc_lv_dependant").ToString() & "&claim_npmc_limit=" & reader("claim_npmc_limit").ToString() & "&claim_npmc_limit_dependant=" & reader("claim_npmc_limit_dependant").ToString() & "&claim_npmc_lv=" & reader("claim_npmc_lv").ToString() & "&claim_npmc_lv_dependant=" & reader("claim_npmc_lv_dependant").ToString() & "&claim_op_limit=" & reader("claim_op_limit").ToString() & "&claim_op_limit_dependant=" & reader("claim_op_limit_dependant").ToString() & "&claim_op_lv=" & reader("claim_op_lv").ToString() & "&claim_op_lv_dependant=" & reader("claim_op_lv_dependant").ToString() & "&claim_dt_limit=" & reader("claim_dt_limit").ToString() & "&claim_dt_limit_dependant=" & reader("claim_dt_limit_dependant").ToString() & "&claim_dt_lv=" & reader("claim_dt_lv").ToString() & "&claim_dt_lv_dependant=" & reader("claim_dt_lv_dependant").ToString() & "&claim_sp_limit=" & reader("claim_sp_limit").ToString() & "&claim_sp_limit_dependant=" & reader("claim_sp_limit_dependant").ToString() & "&claim_sp_lv=" & reader("claim_sp_lv").ToString() & "&claim_sp_lv_dependant=" & reader("claim_sp_lv_dependant").ToString() & "&claim_mvs_limit=" & reader("claim_mvs_limit").ToString() & "&claim_mvs_limit_dependant=" & reader("claim_mvs_limit_dependant").ToString() & "&claim_mvs_lv=" & reader("claim_mvs_lv").ToString() & "&claim_mvs_lv_dependant=" & reader("claim_mvs_lv_dependant").ToString() & "&claim_ot_limit=" & reader("claim_ot_limit").ToString() & "&claim_ot_limit_dependant=" & reader("claim_ot_limit_dependant").ToString() & "&claim_ot_lv=" & reader("claim_ot_lv").ToString() & "&claim_ot_lv_dependant=" & reader("claim_ot_lv_dependant").ToString() & "&created_by=" & reader("created_by").ToString() & "&created_on=" & created_on_str & "&updated_by=" & reader("updated_by").ToString() & "&updated_on=" & updated_on_str & "&temp=" & reader("temp").ToString() & "&emp_work_pttrn_uuid=" & reader("emp_work_pttrn_uuid").ToString() & "&offline=" & reader("offline").ToString())
            Dim requestStream As Stream = Nothing
            Try
                objRequest.ContentLength = postBytes.Length
                requestStream = objRequest.GetRequestStream
                requestStream.Write(postBytes, 0, postBytes.Length)
                Dim objResponse As WebResponse = objRequest.GetResponse()
                Dim objReader As New StreamReader(objResponse.GetResponseStream())
                responseFromServer = Me.string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()
            Catch ex1 As Exception
            End Try
            Try
                requestStream.Close()
            Catch e1 As Exception
            End Try
        End While
        reader.Close()
        sqlcmd.Connection.Close()
    End Sub

End Class
