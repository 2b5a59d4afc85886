' Synchronises CRM case history, case PIC links, case members and account type tables between
' local SQL tables and the online service's PHP endpoints. The upload methods read each local row
' whose offline flag is 1, 2 or 3 and post it as its own form-encoded request to an "API/"
' endpoint, sending the flag along with it. The import methods post the api key to an "APIv2/"
' endpoint, strip and gunzip the reply, and split it into records on "(^|^)" and fields on "~~".
' They then empty the local table and reinsert every record with offline set to 0. importAccType
' also sends the last stored hash and skips the rebuild when the server returns the same hash.
' Every method uses varWELSALIXLink, apikey and getCmd from elsewhere in the class, and reports
' progress by rewriting the ByRef tLabel as the starting text, a line break and a running counter.
Imports ixlavel.tsql_mysql
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Security.Cryptography
Imports MySql.Data.MySqlClient
Imports System.Text

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Posts each pending crm_case_history row to set_crm_case_history.php, one request per row.
    ''' The reader stays open on the same connection for the whole loop.
    ''' </summary>
    Public Sub uploadCRMCaseHistory(ByRef tLabel As String)
        Dim readConn As SqlCommand = getCmd()
        readConn.Connection.Open()
        Dim readData As SqlDataReader
        Dim paramRequestJson As String
        Dim i As Integer
        Dim originalLabel As String
        Dim url = New Uri(varWELSALIXLink & "API/set_crm_case_history.php")
        ' Pending rows are those whose offline flag is 1, 2 or 3. The flag is compared as text and
        ' is sent to the server unchanged in the offline field.
        readConn.CommandText = "select * from crm_case_history where offline = '1' or offline= '2' or offline = '3';"
        readData = readConn.ExecuteReader
        paramRequestJson = ""
        i = 1
        ' The caller's label is kept so that each progress update is rebuilt from it instead of
        ' piling up counters. For example, with "Uploading" the third row produces "Uploading" &
        ' vbCrLf & "3".
        originalLabel = tLabel
        While readData.Read
            tLabel = originalLabel & vbCrLf & i
            i = i + 1
            ' A WebRequest sends only one body, so a fresh request is built for each row.
            Dim httpReq As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            httpReq.ContentType = "application/x-www-form-urlencoded"
            httpReq.Method = "POST"
            Dim case_hist_date, created_on As String
            Dim dt As DateTime
            Try
                ' A null column becomes "" through ToString. TryParse then fails and sets dt to
                ' DateTime.MinValue, so the field is sent as "0001-01-01 00:00:00". TryParse does
                ' not throw on bad text, so the Catch is reached only by other errors, such as a
                ' missing column.
                DateTime.TryParse(readData.Item("case_hist_date").ToString, dt)
                case_hist_date = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                case_hist_date = ""
            End Try
            Try
                DateTime.TryParse(readData.Item("created_on").ToString, dt)
                created_on = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_on = ""
            End Try
            Dim enc As System.Text.Encoding = System.Text.Encoding.ASCII
            ' The body is name=value pairs joined by "&", with each value inserted as its plain
            ' ToString text. Encoding.ASCII turns any non-ASCII character into "?".
            Dim data As Byte() = enc.GetBytes("key=" & apikey & "&case_hist_id=" & readData.Item("case_hist_id").ToString & "&histuuid=" & readData.Item("histuuid").ToString & "&caseuuid=" & readData.Item("caseuuid").ToString & "&companyid=" & readData.Item("companyid").ToString & "&description=" & readData.Item("description").ToString & "&case_hist_date=" & case_hist_date & "&created_on=" & created_on & "&created_by=" & readData.Item("created_by").ToString & "&offline=" & readData.Item("offline").ToString)
            Dim newStream As System.IO.Stream = Nothing
            Dim netRes As System.Net.WebResponse
            Dim responseString As String
            Dim responseReader As StreamReader
            ' Any network or server error for this row is absorbed here, and the loop goes on to
            ' the next row, so one failed post does not stop the rest.
            Try
                httpReq.ContentLength = data.Length
                newStream = httpReq.GetRequestStream()
                newStream.Write(data, 0, data.Length)
                netRes = httpReq.GetResponse()
                responseReader = New StreamReader(netRes.GetResponseStream)
                responseString = string_func_cls.Strip(responseReader.ReadToEnd.Trim).Trim
            Catch ex As Exception
            End Try
            ' The request stream is closed only after the response is read. If the request failed
            ' before GetRequestStream returned, newStream is still Nothing, and the resulting
            ' exception text is shown in a message box.
            Try
                newStream.Close()
            Catch exs As Exception
                MsgBox(exs.Message)
            End Try
        End While
        ' The reader is closed before its connection, since the connection was held by the open
        ' reader throughout the loop.
        readData.Close()
        readConn.Connection.Close()
    End Sub

    ''' <summary>
    ''' Downloads all case history from get_crm_case_history.php and rebuilds the local
    ''' crm_case_history table from it.
    ''' </summary>
    Public Sub importCRMCaseHistory(ByRef tLabel As String)
        Dim readConn As SqlCommand = getCmd()
        readConn.Connection.Open()
        Dim httpReq As System.Net.WebRequest
        Dim newStream As System.IO.Stream
        Dim data As Byte()
        Dim netRes As System.Net.WebResponse
        Dim responseString, responseStringOri As String
        Dim responseReader As StreamReader
        Dim strArray() As String
        Dim f As Integer
        Dim startLabel As String
        Dim url = New Uri(varWELSALIXLink & "APIv2/get_crm_case_history.php")
        httpReq = System.Net.WebRequest.Create(url)
        httpReq.ContentType = "application/x-www-form-urlencoded"
        httpReq.Method = "POST"
        ' Only the api key is sent, so the reply holds the server's full list rather than changes
        ' since a previous call.
        data = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        httpReq.ContentLength = data.Length
        ' The body is written and its stream closed before GetResponse, which completes the
        ' request and waits for the reply.
        newStream = httpReq.GetRequestStream()
        newStream.Write(data, 0, data.Length)
        Try
            newStream.Close()
        Catch exs As Exception
            MsgBox(exs.Message)
        End Try
        netRes = httpReq.GetResponse()
        responseReader = New StreamReader(netRes.GetResponseStream)
        ' Strip is applied to the trimmed raw reply and the result is trimmed again. gUnZip_php
        ' then turns that text into the record list.
        responseStringOri = string_func_cls.Strip(responseReader.ReadToEnd.Trim).Trim
        responseString = gUnZip_php(responseStringOri)
        ' Both early exits test the raw reply, not the unzipped one, and they run before the
        ' DELETE, so an empty or expired reply leaves the local table as it was.
        If responseStringOri = "" Then Exit Sub
        If responseStringOri = "Your account expired." Then Exit Sub
        ' Records are separated by "(^|^)". A reply ending in the separator yields a trailing
        ' empty item, which the loop skips.
        strArray = Split(responseString, "(^|^)")
        ' This is a full replace: every local row is removed before the downloaded records go in,
        ' including rows still flagged 1, 2 or 3. Those rows must be uploaded before this runs, or
        ' their changes are gone.
        readConn.CommandText = "DELETE FROM crm_case_history;"
        readConn.ExecuteNonQuery()
        readConn.CommandText = "INSERT INTO crm_case_history (case_hist_id, histuuid, caseuuid, companyid, description, case_hist_date, created_on, created_by, offline ) values (@case_hist_id, @histuuid, @caseuuid, @companyid, @description, @case_hist_date, @created_on, @created_by, @offline)"
        ' The insert is built once with typed parameters and prepared, so each record only sets
        ' values and executes. SqlCommand.Prepare needs a non-zero size for variable-length types,
        ' hence the 40 and 3000 sizes.
        readConn.Parameters.Clear()
        t_my_param(readConn, "@case_hist_id", SqlDbType.Int, 0)
        t_my_param(readConn, "@histuuid", SqlDbType.NVarChar, 40)
        t_my_param(readConn, "@caseuuid", SqlDbType.NVarChar, 40)
        t_my_param(readConn, "@companyid", SqlDbType.Int, 0)
        t_my_param(readConn, "@description", SqlDbType.NText, 3000)
        t_my_param(readConn, "@case_hist_date", SqlDbType.DateTime, 0)
        t_my_param(readConn, "@created_on", SqlDbType.DateTime, 0)
        t_my_param(readConn, "@created_by", SqlDbType.Int, 0)
        t_my_param(readConn, "@offline", SqlDbType.Int, 0)

        readConn.Prepare()
        f = 1
        startLabel = tLabel
        Dim tmpStrArray() As String
        Dim case_hist_date, created_on As String
        Dim dt As DateTime
        ' Fields are read by position: 0 id, 1 histuuid, 2 caseuuid, 3 companyid, 4 description, 5
        ' case_hist_date, 6 created_on and 7 created_by. Each record is therefore expected to hold
        ' at least eight "~~" fields.
        For Each stringItemArray As String In strArray
            If stringItemArray = "" Then Continue For
            ' An expiry notice can also arrive as one of the records. The loop stops there, and
            ' the table, already emptied, keeps only the records inserted before it.
            If stringItemArray = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = startLabel & vbCrLf & f
            f = f + 1
            tmpStrArray = Split(stringItemArray, "~~")
            Try
                ' Single quotes are removed before parsing. Any year below 1900, including the
                ' year 1 of the MinValue that a failed parse leaves, becomes 1900-01-01 00:00:00;
                ' an empty field, for example, ends up as that value. SQL Server datetime cannot
                ' hold years before 1753, so this floor keeps the insert valid.
                DateTime.TryParse(tmpStrArray(5).ToString.Replace("'", ""), dt)
                If Not dt.Year < 1900 Then
                    case_hist_date = dt.ToString("yyyy-MM-dd HH:mm:ss")
                Else
                    case_hist_date = "1900-01-01 00:00:00"
                End If
            Catch ex As Exception
                case_hist_date = "1900-01-01 00:00:00"
            End Try
            Try
                DateTime.TryParse(tmpStrArray(6).ToString.Replace("'", ""), dt)
                If Not dt.Year < 1900 Then
                    created_on = dt.ToString("yyyy-MM-dd HH:mm:ss")
                Else
                    created_on = "1900-01-01 00:00:00"
                End If
            Catch ex As Exception
                created_on = "1900-01-01 00:00:00"
            End Try
            ' Val reads the leading number and gives 0 for empty or non-numeric text. For example,
            ' Val("12abc") is 12 and Val("") is 0.
            readConn.Parameters("@case_hist_id").Value = Val(tmpStrArray(0).ToString)
            readConn.Parameters("@histuuid").Value = tmpStrArray(1).ToString
            readConn.Parameters("@caseuuid").Value = tmpStrArray(2).ToString
            readConn.Parameters("@companyid").Value = Val(tmpStrArray(3).ToString)
            readConn.Parameters("@description").Value = tmpStrArray(4).ToString
            readConn.Parameters("@case_hist_date").Value = case_hist_date
            readConn.Parameters("@created_on").Value = created_on
            readConn.Parameters("@created_by").Value = Val(tmpStrArray(7).ToString)
            ' Downloaded rows get offline 0, which the upload query's 1, 2 or 3 filter ignores, so
            ' imported rows are not posted back.
            readConn.Parameters("@offline").Value = 0
            readConn.ExecuteNonQuery()
        Next
        ' No transaction wraps the loop, so each insert commits on its own as it executes.
        readConn.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts each pending crm_case_pic row to set_crm_case_pic.php, following the same per-row
    ''' request, progress and error handling as uploadCRMCaseHistory.
    ''' </summary>
    Public Sub uploadCRMCasePIC(ByRef tLabel As String)
        Dim readConn As SqlCommand = getCmd()
        readConn.Connection.Open()
        Dim readData As SqlDataReader
        Dim paramRequestJson As String
        Dim i As Integer
        Dim originalLabel As String
        Dim url = New Uri(varWELSALIXLink & "API/set_crm_case_pic.php")
        readConn.CommandText = "select * from crm_case_pic where offline = '1' or offline= '2' or offline = '3';"
        readData = readConn.ExecuteReader
        paramRequestJson = ""
        i = 1
        originalLabel = tLabel
        While readData.Read
            tLabel = originalLabel & vbCrLf & i
            i = i + 1
            Dim httpReq As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            httpReq.ContentType = "application/x-www-form-urlencoded"
            httpReq.Method = "POST"
            Dim case_hist_date, created_on As String
            Dim dt As DateTime
            Try
                DateTime.TryParse(readData.Item("case_hist_date").ToString, dt)
                case_hist_date = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                case_hist_date = ""
            End Try
            Try
                DateTime.TryParse(readData.Item("created_on").ToString, dt)
                created_on = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_on = ""
            End Try
            Dim enc As System.Text.Encoding = System.Text.Encoding.ASCII
            ' The body carries the pic id, case uuid, pic uuid, company id and offline flag, with
            ' the values inserted unescaped as in the other uploads.
            Dim data As Byte() = enc.GetBytes("key=" & apikey & "&crm_case_picid=" & readData.Item("crm_case_picid").ToString & "&crm_case_caseuuid=" & readData.Item("crm_case_caseuuid").ToString & "&crm_case_picuuid=" & readData.Item("crm_case_picuuid").ToString & "&companyid=" & readData.Item("companyid").ToString & "&offline=" & readData.Item("offline").ToString)
            Dim newStream As System.IO.Stream = Nothing
            Dim netRes As System.Net.WebResponse
            Dim responseString As String
            Dim responseReader As StreamReader
            ' A failure for one row is absorbed so the remaining pending rows are still posted.
            Try
                httpReq.ContentLength = data.Length
                newStream = httpReq.GetRequestStream()
                newStream.Write(data, 0, data.Length)
                netRes = httpReq.GetResponse()
                responseReader = New StreamReader(netRes.GetResponseStream)
                responseString = string_func_cls.Strip(responseReader.ReadToEnd.Trim).Trim
            Catch ex As Exception
            End Try
            Try
                newStream.Close()
            Catch exs As Exception
                MsgBox(exs.Message)
            End Try
        End While
        readData.Close()
        readConn.Connection.Close()
    End Sub

    ''' <summary>
    ''' Downloads every case PIC link from get_crm_case_pic.php and replaces the local crm_case_pic
    ''' table with it.
    ''' </summary>
    Public Sub importCRMCasePIC(ByRef tLabel As String)
        Dim readConn As SqlCommand = getCmd()
        readConn.Connection.Open()
        Dim httpReq As System.Net.WebRequest
        Dim newStream As System.IO.Stream
        Dim data As Byte()
        Dim netRes As System.Net.WebResponse
        Dim responseString, responseStringOri As String
        Dim responseReader As StreamReader
        Dim strArray() As String
        Dim f As Integer
        Dim startLabel As String
        Dim url = New Uri(varWELSALIXLink & "APIv2/get_crm_case_pic.php")
        httpReq = System.Net.WebRequest.Create(url)
        httpReq.ContentType = "application/x-www-form-urlencoded"
        httpReq.Method = "POST"
        data = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        httpReq.ContentLength = data.Length
        newStream = httpReq.GetRequestStream()
        newStream.Write(data, 0, data.Length)
        Try
            newStream.Close()
        Catch exs As Exception
            MsgBox(exs.Message)
        End Try
        netRes = httpReq.GetResponse()
        responseReader = New StreamReader(netRes.GetResponseStream)
        responseStringOri = string_func_cls.Strip(responseReader.ReadToEnd.Trim).Trim
        responseString = gUnZip_php(responseStringOri)
        ' Checking the raw reply before the DELETE means an empty or expired reply leaves
        ' crm_case_pic unchanged.
        If responseStringOri = "" Then Exit Sub
        If responseStringOri = "Your account expired." Then Exit Sub
        strArray = Split(responseString, "(^|^)")
        ' All local rows are removed first, so pending local links must be uploaded before this
        ' runs.
        readConn.CommandText = "DELETE FROM crm_case_pic;"
        readConn.ExecuteNonQuery()
        readConn.CommandText = "INSERT INTO crm_case_pic (crm_case_picid, crm_case_caseuuid, crm_case_picuuid, companyid, offline ) values (@crm_case_picid, @crm_case_caseuuid, @crm_case_picuuid, @companyid, @offline)"
        readConn.Parameters.Clear()
        t_my_param(readConn, "@crm_case_picid", SqlDbType.Int, 0)
        t_my_param(readConn, "@crm_case_caseuuid", SqlDbType.NVarChar, 40)
        t_my_param(readConn, "@crm_case_picuuid", SqlDbType.NVarChar, 40)
        t_my_param(readConn, "@companyid", SqlDbType.Int, 0)
        t_my_param(readConn, "@offline", SqlDbType.Int, 0)
        ' The parameters are prepared once and reused for every record. The NVarChar sizes of 40
        ' satisfy Prepare's need for explicit sizes.
        readConn.Prepare()
        f = 1
        startLabel = tLabel
        Dim tmpStrArray() As String
        For Each stringItemArray As String In strArray

            If stringItemArray = "" Then Continue For
            If stringItemArray = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = startLabel & vbCrLf & f
            f = f + 1
            ' Fields are read by position: 0 picid, 1 case uuid, 2 pic uuid and 3 companyid, so at
            ' least four "~~" fields are expected. The ids go through Val, so non-numeric text is
            ' stored as 0.
            tmpStrArray = Split(stringItemArray, "~~")
            readConn.Parameters("@crm_case_picid").Value = Val(tmpStrArray(0).ToString)
            readConn.Parameters("@crm_case_caseuuid").Value = tmpStrArray(1).ToString
            readConn.Parameters("@crm_case_picuuid").Value = tmpStrArray(2).ToString
            readConn.Parameters("@companyid").Value = Val(tmpStrArray(3).ToString)
            ' Imported rows are marked offline 0 so that uploadCRMCasePIC does not send them back.
            readConn.Parameters("@offline").Value = 0
            readConn.ExecuteNonQuery()

        Next
        readConn.Connection.Close()
    End Sub

    ''' <summary>
    ''' Downloads account types from get_acctype.php, skipping the rebuild when the server reports
    ''' the same hash as the one stored at the last successful download.
    ''' </summary>
    Public Sub importAccType(ByRef tLabel As String)
        Dim readConn As SqlCommand = getCmd()
        readConn.Connection.Open()
        Dim httpReq As System.Net.WebRequest
        Dim newStream As System.IO.Stream
        Dim data As Byte()
        Dim netRes As System.Net.WebResponse
        Dim responseString, responseStringOri As String
        Dim responseReader As StreamReader
        Dim strArray() As String
        Dim f As Integer
        Dim lastHash As String
        Dim startLabel As String
        Dim url = New Uri(varWELSALIXLink & "APIv2/get_acctype.php")
        httpReq = System.Net.WebRequest.Create(url)
        httpReq.ContentType = "application/x-www-form-urlencoded"
        httpReq.Method = "POST"
        ' The hash is stored under the key "importAccType" through getLastHash and setLastHash,
        ' and is sent so the server can return it unchanged.
        lastHash = getLastHash("importAccType")
        data = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&last_hash=" & lastHash)
        httpReq.ContentLength = data.Length
        newStream = httpReq.GetRequestStream()
        newStream.Write(data, 0, data.Length)
        Try
            newStream.Close()
        Catch exs As Exception
            MsgBox(exs.Message)
        End Try
        netRes = httpReq.GetResponse()
        responseReader = New StreamReader(netRes.GetResponseStream)
        responseStringOri = string_func_cls.Strip(responseReader.ReadToEnd.Trim).Trim
        responseString = gUnZip_php(responseStringOri)
        If responseStringOri = "" Then Exit Sub
        If responseStringOri = "Your account expired." Then Exit Sub

        ' The reply may start with "<hash>(^hash^)" ahead of the records. With a stored "a1", the
        ' reply "a1(^hash^)..." ends the method without touching acctype, while "b2(^hash^)1~~..."
        ' stores "b2" and parses only the text after the marker.
        If responseString.Contains("(^hash^)") Then
            Dim tmpHash() As String
            tmpHash = Split(responseString, "(^hash^)")
            Dim tLastHash As String
            tLastHash = tmpHash(0)
            ' On a match the connection is closed here, because this exit comes after the
            ' connection was opened and skips the close at the end.
            If tLastHash = lastHash Then
                readConn.Connection.Close()
                Exit Sub
            Else
                ' The new hash is saved before the table is rewritten. Only the part after the
                ' first marker, tmpHash(1), is used as the record text.
                setLastHash(tLastHash, "importAccType")
            End If
            responseString = tmpHash(1)
        End If

        ' A reply without the marker is treated entirely as records, so no hash is stored on that
        ' path.
        strArray = Split(responseString, "(^|^)")

        ' This is a full replace of acctype, made only when the hash is new or missing.
        readConn.CommandText = "DELETE FROM acctype;"
        readConn.ExecuteNonQuery()

        readConn.CommandText = "INSERT INTO acctype (acctypeid, acctypename, acctypecode, companyid, acctypedesc, acctypeuuid, offline ) values (@acctypeid, @acctypename, @acctypecode, @companyid, @acctypedesc, @acctypeuuid, @offline)"
        readConn.Parameters.Clear()
        t_my_param(readConn, "@acctypeid", SqlDbType.Int, 0)
        t_my_param(readConn, "@acctypename", SqlDbType.NVarChar, 50)
        ' The account type code parameter is sized to 3 characters, and the name to 50.
        t_my_param(readConn, "@acctypecode", SqlDbType.NVarChar, 3)
        t_my_param(readConn, "@companyid", SqlDbType.Int, 0)
        t_my_param(readConn, "@acctypedesc", SqlDbType.NText, 3000)
        t_my_param(readConn, "@acctypeuuid", SqlDbType.NVarChar, 40)
        t_my_param(readConn, "@offline", SqlDbType.Int, 0)

        readConn.Prepare()
        f = 1
        startLabel = tLabel
        Dim tmpStrArray() As String
        For Each stringItemArray As String In strArray
            If stringItemArray = "" Then Continue For
            If stringItemArray = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = startLabel & vbCrLf & f
            f = f + 1
            ' Fields are read by position: 0 id, 1 name, 2 code, 3 companyid, 4 description and 5
            ' uuid, so at least six "~~" fields are expected.
            tmpStrArray = Split(stringItemArray, "~~")
            readConn.Parameters("@acctypeid").Value = Val(tmpStrArray(0).ToString)
            readConn.Parameters("@acctypename").Value = tmpStrArray(1).ToString
            readConn.Parameters("@acctypecode").Value = tmpStrArray(2).ToString
            readConn.Parameters("@companyid").Value = Val(tmpStrArray(3).ToString)
            readConn.Parameters("@acctypedesc").Value = tmpStrArray(4).ToString
            readConn.Parameters("@acctypeuuid").Value = tmpStrArray(5).ToString
            ' Rows arrive as offline 0, matching the other imports.
            readConn.Parameters("@offline").Value = 0
            readConn.ExecuteNonQuery()
        Next
        readConn.Connection.Close()
    End Sub

    ''' <summary>
    ''' Downloads the special account types from get_acctype_special.php with no hash check and
    ''' rebuilds acctype_special from them on every call.
    ''' </summary>
    Public Sub importAccTypeSpecial(ByRef tLabel As String)
        Dim readConn As SqlCommand = getCmd()
        readConn.Connection.Open()
        Dim httpReq As System.Net.WebRequest
        Dim newStream As System.IO.Stream
        Dim data As Byte()
        Dim netRes As System.Net.WebResponse
        Dim responseString, responseStringOri As String
        Dim responseReader As StreamReader
        Dim strArray() As String
        Dim f As Integer
        Dim startLabel As String
        Dim url = New Uri(varWELSALIXLink & "APIv2/get_acctype_special.php")
        httpReq = System.Net.WebRequest.Create(url)
        httpReq.ContentType = "application/x-www-form-urlencoded"
        httpReq.Method = "POST"
        data = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        httpReq.ContentLength = data.Length
        newStream = httpReq.GetRequestStream()
        newStream.Write(data, 0, data.Length)
        Try
            newStream.Close()
        Catch exs As Exception
            MsgBox(exs.Message)
        End Try
        netRes = httpReq.GetResponse()
        responseReader = New StreamReader(netRes.GetResponseStream)
        responseStringOri = string_func_cls.Strip(responseReader.ReadToEnd.Trim).Trim
        responseString = gUnZip_php(responseStringOri)
        If responseStringOri = "" Then Exit Sub
        ' An empty or expired raw reply returns before the DELETE, so the existing rows stay.
        If responseStringOri = "Your account expired." Then Exit Sub
        strArray = Split(responseString, "(^|^)")
        ' Every row is removed first, so the table mirrors the server's current list.
        readConn.CommandText = "DELETE FROM acctype_special;"
        readConn.ExecuteNonQuery()

        readConn.CommandText = "INSERT INTO acctype_special (accspecialuuid, description, shortdesc, acctypeid, acctype_desc, offline ) values (@accspecialuuid, @description, @shortdesc, @acctypeid, @acctype_desc, @offline)"
        readConn.Parameters.Clear()
        t_my_param(readConn, "@accspecialuuid", SqlDbType.NVarChar, 40)
        t_my_param(readConn, "@description", SqlDbType.NVarChar, 100)
        t_my_param(readConn, "@shortdesc", SqlDbType.NVarChar, 10)
        t_my_param(readConn, "@acctypeid", SqlDbType.Int, 0)
        t_my_param(readConn, "@acctype_desc", SqlDbType.NVarChar, 50)
        t_my_param(readConn, "@offline", SqlDbType.Int, 0)

        readConn.Prepare()
        f = 1
        startLabel = tLabel
        Dim tmpStrArray() As String
        For Each stringItemArray As String In strArray
            If stringItemArray = "" Then Continue For
            If stringItemArray = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = startLabel & vbCrLf & f
            f = f + 1
            ' Fields are read by position: 0 uuid, 1 description, 2 short description, 3 acctypeid
            ' and 4 the account type description. Only the acctypeid goes through Val; the rest
            ' are stored as text.
            tmpStrArray = Split(stringItemArray, "~~")
            readConn.Parameters("@accspecialuuid").Value = tmpStrArray(0).ToString
            readConn.Parameters("@description").Value = tmpStrArray(1).ToString
            readConn.Parameters("@shortdesc").Value = tmpStrArray(2).ToString
            readConn.Parameters("@acctypeid").Value = Val(tmpStrArray(3).ToString)
            readConn.Parameters("@acctype_desc").Value = tmpStrArray(4).ToString
            readConn.Parameters("@offline").Value = 0
            readConn.ExecuteNonQuery()
        Next
        readConn.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts each pending crm_case_member row to set_crm_case_member.php, one request per row, with
    ''' the same progress and error handling as the other uploads but no date fields to format.
    ''' </summary>
    Public Sub uploadCRMCaseMember(ByRef tLabel As String)
        Dim readConn As SqlCommand = getCmd()
        readConn.Connection.Open()
        Dim readData As SqlDataReader
        Dim paramRequestJson As String
        Dim i As Integer
        Dim originalLabel As String
        Dim url = New Uri(varWELSALIXLink & "API/set_crm_case_member.php")
        readConn.CommandText = "select * from crm_case_member where offline = '1' or offline= '2' or offline = '3';"
        readData = readConn.ExecuteReader
        paramRequestJson = ""
        i = 1
        originalLabel = tLabel
        While readData.Read
            tLabel = originalLabel & vbCrLf & i
            i = i + 1
            Dim httpReq As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            httpReq.ContentType = "application/x-www-form-urlencoded"
            httpReq.Method = "POST"
            Dim enc As System.Text.Encoding = System.Text.Encoding.ASCII
            ' The body carries the member id and uuid, company id, admin id and uuid, case id and
            ' uuid, and the offline flag, all as plain ToString text.
            Dim data As Byte() = enc.GetBytes("key=" & apikey & "&case_memid=" & readData.Item("case_memid").ToString & "&case_memuuid=" & readData.Item("case_memuuid").ToString & "&companyid=" & readData.Item("companyid").ToString & "&adminid=" & readData.Item("adminid").ToString & "&adminuuid=" & readData.Item("adminuuid").ToString & "&crm_caseid=" & readData.Item("crm_caseid").ToString & "&crm_caseuuid=" & readData.Item("crm_caseuuid").ToString & "&offline=" & readData.Item("offline").ToString)
            Dim newStream As System.IO.Stream = Nothing
            Dim netRes As System.Net.WebResponse
            Dim responseString As String
            Dim responseReader As StreamReader
            ' Network or server errors for this row are absorbed so the loop continues with the
            ' next member.
            Try
                httpReq.ContentLength = data.Length
                newStream = httpReq.GetRequestStream()
                newStream.Write(data, 0, data.Length)
                netRes = httpReq.GetResponse()
                responseReader = New StreamReader(netRes.GetResponseStream)
                responseString = string_func_cls.Strip(responseReader.ReadToEnd.Trim).Trim
            Catch ex As Exception
            End Try
            Try
                newStream.Close()
            Catch exs As Exception
                MsgBox(exs.Message)
            End Try
        End While
        ' The reader is closed first and then the connection, which was held by the open reader
        ' for the whole loop.
        readData.Close()
        readConn.Connection.Close()
    End Sub

End Class
