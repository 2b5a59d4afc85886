' Keeps local SQL Server tables in step with a remote web API through form-encoded POST requests
' that always carry the API key. The import methods fetch a whole table from the server, unzip the
' reply, split it into records on "(^|^)" and fields on "~~", empty the local table and insert
' each record with offline set to 0. The upload methods read the local rows whose offline column
' flags them and post each row as its own request, and the server's reply is not used. Each method
' opens the connection of its own command from getCmd and closes it at the end. Each method also
' rewrites tLabel by reference with a running row counter so the caller can show progress.
Imports System.Data.SqlClient
Imports System.Web.HttpUtility
Imports System.Net
Imports System.Net.Mail
Imports System.Xml.XPath
Imports System.Windows.Forms.CurrencyManager
Imports System.IO
Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Replaces every local crm_case_member row with the server's list. Each record must hold at
    ''' least seven "~~" fields in the order case_memid, case_memuuid, companyid, adminid,
    ''' adminuuid, crm_caseid, crm_caseuuid.
    ''' </summary>
    Sub importCRMCaseMember(ByRef tLabel As String)
        Dim sqlCmd As SqlClient.SqlCommand
        sqlCmd = getCmd()
        sqlCmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_crm_case_member.php")
        Dim request As System.Net.WebRequest
        request = System.Net.WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        ' ContentLength has to be set before GetRequestStream, and it matches the body because
        ' ASCII writes one byte per character.
        request.ContentLength = bytes.Length

        Dim requestStream As IO.Stream = request.GetRequestStream()
        requestStream.Write(bytes, 0, bytes.Length)

        ' Closing the request stream ends the body, and it must happen before GetResponse is
        ' called.
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As System.Net.WebResponse = request.GetResponse()
        Dim responseStream As New StreamReader(response.GetResponseStream)
        Dim responseStr As String = string_func_cls.Strip(responseStream.ReadToEnd.Trim).Trim
        Dim rtn_txt As String
        ' Unzipping happens first, but the two checks below test the raw responseStr. An empty or
        ' expired reply therefore leaves the method before the local table is touched.
        rtn_txt = gUnZip_php(responseStr)

        If responseStr = "" Then Exit Sub

        If responseStr = "Your account expired." Then
            Exit Sub
        End If
        Dim line() As String
        ' For example, "1~~a~~2~~3~~b~~4~~c(^|^)5~~d~~6~~7~~e~~8~~f(^|^)" gives two records plus a
        ' trailing empty element, which the loop skips.
        line = Split(rtn_txt, "(^|^)")

        ' The delete runs before any insert, so afterwards the table holds only what the server
        ' sent. This includes dropping local rows that still carried an offline flag.
        sqlCmd.CommandText = "DELETE FROM crm_case_member;"
        sqlCmd.ExecuteNonQuery()
        sqlCmd.CommandText = "INSERT INTO crm_case_member (case_memid, case_memuuid, companyid, adminid, adminuuid, crm_caseid, crm_caseuuid, offline " & _
            ") values (@case_memid, @case_memuuid, @companyid, @adminid, @adminuuid, @crm_caseid, @crm_caseuuid, @offline)"

        sqlCmd.Parameters.Clear()

        ' The parameters are declared once with their types and lengths. Size 0 is passed for the
        ' Int ones. The loop below only changes their values before each execution of the prepared
        ' insert.
        tsql_mysql.t_my_param(sqlCmd, "@case_memid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(sqlCmd, "@case_memuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(sqlCmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(sqlCmd, "@adminid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(sqlCmd, "@adminuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(sqlCmd, "@crm_caseid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(sqlCmd, "@crm_caseuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(sqlCmd, "@offline", SqlDbType.Int, 0)

        sqlCmd.Prepare()
        Dim i_var As Integer = 1
        Dim tLabel_backup As String
        ' The caller's text is kept so each pass replaces the counter instead of appending to it.
        ' For example, "Importing" becomes "Importing" plus a new line and "1", then the same text
        ' with "2".
        tLabel_backup = tLabel
        Dim str_arr() As String

        For Each s_line As String In line
            If s_line = "" Then Continue For
            ' An expiry line inside the unzipped text stops the loop. The table has already been
            ' emptied, and any rows inserted before this line stay.
            If s_line = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = tLabel_backup & vbNewLine & i_var : i_var = i_var + 1
            ' A record with fewer fields than the highest index read raises
            ' IndexOutOfRangeException. Val turns numeric text into a number by reading leading
            ' digits, so "12x" gives 12 and "abc" gives 0.
            str_arr = Split(s_line, "~~")

            sqlCmd.Parameters("@case_memid").Value = Val(str_arr(0).ToString)
            sqlCmd.Parameters("@case_memuuid").Value = str_arr(1).ToString
            sqlCmd.Parameters("@companyid").Value = Val(str_arr(2).ToString)
            sqlCmd.Parameters("@adminid").Value = Val(str_arr(3).ToString)
            sqlCmd.Parameters("@adminuuid").Value = str_arr(4).ToString
            sqlCmd.Parameters("@crm_caseid").Value = Val(str_arr(5).ToString)
            sqlCmd.Parameters("@crm_caseuuid").Value = str_arr(6).ToString
            ' Imported rows are stored with offline 0, which the upload queries do not select.
            sqlCmd.Parameters("@offline").Value = 0

            sqlCmd.ExecuteNonQuery()
        Next
        sqlCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts each contacthistory_status row flagged offline 1, 2 or 3 to the server, one request
    ''' per row, and sends the flag along with the row.
    ''' </summary>
    Sub uploadContactHistoryStatus(ByRef tLabel As String)
        Dim sql As String
        Dim data As SqlClient.SqlDataReader
        Dim sqlCmd As SqlClient.SqlCommand
        sqlCmd = getCmd()
        sqlCmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "API/set_contacthistory_status.php")
        ' The offline column is compared with quoted values, so SQL Server converts them to the
        ' column's type.
        sql = "select * from contacthistory_status where offline = '1' or offline= '2' or offline = '3';"
        sqlCmd.CommandText = sql
        data = sqlCmd.ExecuteReader
        Dim responseStr As String = ""
        Dim i As Integer
        i = 1
        Dim tLabel_backup As String
        tLabel_backup = tLabel
        ' The reader stays open while the web requests run, so the connection is busy for the
        ' whole loop.
        Do While data.Read
            tLabel = tLabel_backup & vbNewLine & i : i = i + 1
            Dim request As System.Net.WebRequest
            request = System.Net.WebRequest.Create(uri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' Only status_name goes through replaceSpecialChar. The other values are joined into
            ' the form body as read.
            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&statusid=" & data("statusid").ToString & "&statusuuid=" & data("statusuuid").ToString & "&status_name=" & replaceSpecialChar(data("status_name").ToString) & "&companyid=" & data("companyid").ToString & "&offline=" & data("offline").ToString)
            Dim requestStream As IO.Stream = Nothing
            Dim response As WebResponse
            Dim responseStream As StreamReader
            ' A network or server error on one row is swallowed here, and the loop moves on to the
            ' next row.
            Try
                request.ContentLength = bytes.Length
                requestStream = request.GetRequestStream()
                requestStream.Write(bytes, 0, bytes.Length)
                response = request.GetResponse()
                responseStream = New StreamReader(response.GetResponseStream)
                responseStr = string_func_cls.Strip(responseStream.ReadToEnd.Trim).Trim
            Catch ex As Exception
            End Try
            ' If GetRequestStream failed, requestStream is still Nothing, so Close throws and the
            ' message box shows that exception.
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Loop
        data.Close()
        sqlCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces every local contacthistory_status row with the server's list. Each record must hold
    ''' at least four "~~" fields in the order statusid, statusuuid, status_name, companyid.
    ''' </summary>
    Sub importContactHistoryStatus(ByRef tLabel As String)
        Dim sqlCmd As SqlClient.SqlCommand
        sqlCmd = getCmd()
        sqlCmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_contacthistory_status.php")
        Dim request As System.Net.WebRequest
        request = System.Net.WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length

        Dim requestStream As IO.Stream = request.GetRequestStream()
        requestStream.Write(bytes, 0, bytes.Length)

        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As System.Net.WebResponse = request.GetResponse()
        Dim responseStream As New StreamReader(response.GetResponseStream)
        Dim responseStr As String = string_func_cls.Strip(responseStream.ReadToEnd.Trim).Trim
        Dim rtn_txt As String
        rtn_txt = gUnZip_php(responseStr)

        If responseStr = "" Then Exit Sub

        If responseStr = "Your account expired." Then
            Exit Sub
        End If

        Dim line() As String
        line = Split(rtn_txt, "(^|^)")

        ' Every local status row is removed before the new ones are inserted, including flagged
        ' rows that have not been uploaded.
        sqlCmd.CommandText = "DELETE FROM contacthistory_status;"
        sqlCmd.ExecuteNonQuery()
        sqlCmd.CommandText = "INSERT INTO contacthistory_status (statusid, statusuuid, status_name, companyid, offline " & _
            ") values (@statusid, @statusuuid, @status_name, @companyid, @offline)"

        sqlCmd.Parameters.Clear()

        tsql_mysql.t_my_param(sqlCmd, "@statusid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(sqlCmd, "@statusuuid", SqlDbType.NVarChar, 40)
        ' status_name is declared with length 100, longer than the 40 used for the uuid fields.
        tsql_mysql.t_my_param(sqlCmd, "@status_name", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(sqlCmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(sqlCmd, "@offline", SqlDbType.Int, 0)

        sqlCmd.Prepare()
        Dim i_var As Integer = 1
        Dim tLabel_backup As String
        tLabel_backup = tLabel
        Dim str_arr() As String

        For Each s_line As String In line
            If s_line = "" Then Continue For
            If s_line = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = tLabel_backup & vbNewLine & i_var : i_var = i_var + 1
            ' A record with fewer than four fields throws when indexed. Val gives 0 for a
            ' non-numeric id.
            str_arr = Split(s_line, "~~")

            sqlCmd.Parameters("@statusid").Value = Val(str_arr(0).ToString)
            sqlCmd.Parameters("@statusuuid").Value = str_arr(1).ToString
            sqlCmd.Parameters("@status_name").Value = str_arr(2).ToString
            sqlCmd.Parameters("@companyid").Value = Val(str_arr(3).ToString)
            sqlCmd.Parameters("@offline").Value = 0

            sqlCmd.ExecuteNonQuery()
        Next
        sqlCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts each configuration row whose offline value is 1 or 2 as a key/value pair, with
    ''' branchuuid, companyid, defaultPTCashAcc and the flag.
    ''' </summary>
    Sub uploadConfigurations(ByRef tLabel As String)
        Dim sql As String
        Dim data As SqlClient.SqlDataReader
        Dim sqlCmd As SqlClient.SqlCommand
        sqlCmd = getCmd()
        sqlCmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "API/set_configurations_tbl.php")
        sql = "select * from configuration where (offline = 1 or offline = 2);"
        sqlCmd.CommandText = sql
        data = sqlCmd.ExecuteReader
        Dim responseStr As String = ""
        Dim i As Integer
        i = 1
        Dim tLabel_backup As String
        tLabel_backup = tLabel
        Do While data.Read
            tLabel = tLabel_backup & vbNewLine & i : i = i + 1
            Dim request As System.Net.WebRequest
            request = System.Net.WebRequest.Create(uri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' None of these values is encoded, so an "&" or "=" inside a configuration value would
            ' split it into extra form fields.
            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&configuration_key=" & data("configuration_key").ToString & "&configuration_value=" & data("configuration_value").ToString & _
                                                                      "&branchuuid=" & data("branchuuid").ToString & "&companyid=" & data("companyid").ToString & "&defaultPTCashAcc=" & data("defaultPTCashAcc").ToString & _
                                                                      "&offline=" & data("offline").ToString)
            Dim requestStream As IO.Stream = Nothing
            Dim response As WebResponse
            Dim responseStream As StreamReader
            ' A failure on one row is swallowed, so the remaining rows are still posted.
            Try
                request.ContentLength = bytes.Length
                requestStream = request.GetRequestStream()
                requestStream.Write(bytes, 0, bytes.Length)
                response = request.GetResponse()
                responseStream = New StreamReader(response.GetResponseStream)
                responseStr = string_func_cls.Strip(responseStream.ReadToEnd.Trim).Trim
            Catch ex As Exception
            End Try
            Try
                requestStream.Close()
            Catch ex As Exception
                ' This runs only when the first Close threw. It tries Close again when a stream
                ' exists, then shows the error.
                If requestStream IsNot Nothing Then requestStream.Close()
                MsgBox(ex.Message)
            End Try
        Loop
        data.Close()
        sqlCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Follows the same steps as uploadConfigurations, but reads configuration_branch and posts to
    ''' a different endpoint. Because the same columns are read, including defaultPTCashAcc, that
    ''' table must have all of them or data(...) throws.
    ''' </summary>
    Sub uploadConfigurations_branch(ByRef tLabel As String)
        Dim sql As String
        Dim data As SqlClient.SqlDataReader
        Dim sqlCmd As SqlClient.SqlCommand
        sqlCmd = getCmd()
        sqlCmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "API/set_configurations_branch.php")
        ' Only rows with offline 1 or 2 are selected, so rows imported with 0 are not sent back.
        sql = "select * from configuration_branch where (offline = 1 or offline = 2);"
        sqlCmd.CommandText = sql
        data = sqlCmd.ExecuteReader
        Dim responseStr As String = ""
        Dim i As Integer
        i = 1
        Dim tLabel_backup As String
        tLabel_backup = tLabel
        Do While data.Read
            tLabel = tLabel_backup & vbNewLine & i : i = i + 1
            Dim request As System.Net.WebRequest
            request = System.Net.WebRequest.Create(uri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&configuration_key=" & data("configuration_key").ToString & "&configuration_value=" & data("configuration_value").ToString & _
                                                                      "&branchuuid=" & data("branchuuid").ToString & "&companyid=" & data("companyid").ToString & "&defaultPTCashAcc=" & data("defaultPTCashAcc").ToString & _
                                                                      "&offline=" & data("offline").ToString)
            Dim requestStream As IO.Stream = Nothing
            Dim response As WebResponse
            Dim responseStream As StreamReader
            Try
                request.ContentLength = bytes.Length
                requestStream = request.GetRequestStream()
                requestStream.Write(bytes, 0, bytes.Length)
                response = request.GetResponse()
                responseStream = New StreamReader(response.GetResponseStream)
                responseStr = string_func_cls.Strip(responseStream.ReadToEnd.Trim).Trim
            Catch ex As Exception
            End Try
            Try
                requestStream.Close()
            Catch ex As Exception
                If requestStream IsNot Nothing Then requestStream.Close()
                MsgBox(ex.Message)
            End Try
        Loop
        data.Close()
        sqlCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts each company_branch row flagged offline 2 to the server with its name, address, phone,
    ''' fax and email, one request per row.
    ''' </summary>
    Sub setCompanyBranch(ByRef tLabel As String)
        Dim sql As String
        Dim data As SqlClient.SqlDataReader
        Dim sqlCmd As SqlClient.SqlCommand
        sqlCmd = getCmd()
        sqlCmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "API/set_company_branch.php")
        ' Unlike the other uploads, only the value 2 is selected here.
        sql = "Select * From company_branch where offline = 2;"
        sqlCmd.CommandText = sql
        data = sqlCmd.ExecuteReader
        Dim responseStr As String = ""
        Dim i As Integer
        i = 1
        Dim tLabel_backup As String
        tLabel_backup = tLabel
        Do While data.Read
            tLabel = tLabel_backup & vbNewLine & i : i = i + 1
            Dim request As System.Net.WebRequest
            request = System.Net.WebRequest.Create(uri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            ' Single quotes are stripped from branchuuid only. The address and contact fields are
            ' joined into the body unencoded.
            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & _
            "&branchuuid=" & data("branchuuid").ToString.Replace("'", "") & _
            "&branch_name=" & data("branch_name").ToString & _
            "&company_addr1=" & data("company_addr1").ToString & _
            "&company_addr2=" & data("company_addr2").ToString & _
            "&company_addr_city=" & data("company_addr_city").ToString & _
            "&company_addr_state=" & data("company_addr_state").ToString & _
            "&company_addr_postcode=" & data("company_addr_postcode").ToString & _
            "&company_addr_country=" & data("company_addr_country").ToString & _
            "&company_addr_phone=" & data("company_addr_phone").ToString & _
            "&company_addr_fax=" & data("company_addr_fax").ToString & _
            "&email=" & data("email").ToString)

            Dim requestStream As IO.Stream = Nothing
            Dim response As WebResponse
            Dim responseStream As StreamReader
            ' As in the other uploads, errors from the request are swallowed so the remaining
            ' branches are still sent.
            Try
                request.ContentLength = bytes.Length
                requestStream = request.GetRequestStream()
                requestStream.Write(bytes, 0, bytes.Length)
                response = request.GetResponse()
                responseStream = New StreamReader(response.GetResponseStream)
                responseStr = string_func_cls.Strip(responseStream.ReadToEnd.Trim).Trim
            Catch ex As Exception
            End Try
            ' When the stream was never opened, Close throws and the catch shows the message. If
            ' an open stream fails to close, the catch tries to close it again.
            Try
                requestStream.Close()
            Catch ex As Exception
                If requestStream IsNot Nothing Then requestStream.Close()
                MsgBox(ex.Message)
            End Try
        Loop
        data.Close()
        sqlCmd.Connection.Close()
    End Sub


End Class
