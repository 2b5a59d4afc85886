' Synchronises a local SQL Server database with a remote HTTP API that is reached through a
' configured base link and authenticated by the apikey value. Scanned documents flagged offline
' are uploaded in two requests: a form post of their metadata, then a multipart post of the file
' itself. Only after both requests does the row's flag get cleared. Inventory images are
' downloaded and their local paths written back, and locally flagged fingerprint templates are
' posted one row at a time, with getFingerPrint and getFingerPrint2 supplying the binary
' templates. Fingerprints can also be pulled from the server to replace the local fingerprint
' table. Each routine rewrites its ByRef tLabel as the original text plus a newline and a running
' row counter, and each uses commands from getCmd whose connections it opens and closes itself.
Imports System
Imports System.IO
Imports System.Net
Imports System.Text
Imports Microsoft.VisualBasic
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Walks every file_document row with offline = 1 and, per row, looks up its excerpt, posts the
    ''' metadata, uploads the file, then sets offline = 0. With tLabel "Uploading", the rows show as
    ''' "Uploading" + newline + "1", then "+ 2", and so on.
    ''' </summary>
    Public Sub uploadScannedDoc(ByRef tLabel As String)
        Dim counter As Integer
        Dim sqlcmd = getCmd()
        sqlcmd.Connection.Open()
        Dim query As String
        query = "select * from file_document where offline =1"
        sqlcmd.CommandText = query
        Dim fileuuid As String, employeeuuid As String, customeruuid As String, adminuuid As String, file_name As String, file_size As String, file_type As String, file_ext As String, excerpt As String
        Dim upload_date As String, remark As String, ori_path As String

        ' Keeps the raw, un-encoded path, because SubmitScannedDoc must open the file on disk.
        Dim ori_path_sffx As String = ""
        Dim sqlex As SqlCommand
        Dim selectex As String

        Dim sqlupdate As SqlCommand

        ' The outer reader stays open for the whole loop, so the excerpt lookup and the flag
        ' update each run on their own command.
        Dim dr As SqlDataReader = sqlcmd.ExecuteReader()
        counter = 1
        Dim holdtLabel = tLabel
        sqlex = getCmd()
        sqlex.Connection.Open()
        sqlupdate = getCmd()
        sqlupdate.Connection.Open()
        While dr.Read()
            tLabel = holdtLabel & vbNewLine & counter
            counter = counter + 1
            ' Any exception in a row (lookup, network, file read) is swallowed and the update is
            ' skipped, so that row keeps offline = 1 and is picked up again on the next run.
            Try
                fileuuid = dr.Item("fileuuid").ToString
                adminuuid = dr.Item("adminuuid").ToString
                employeeuuid = dr.Item("employeeuuid").ToString
                customeruuid = dr.Item("customeruuid").ToString
                file_name = dr.Item("file_name").ToString
                file_size = dr.Item("file_size").ToString
                file_type = dr.Item("file_type").ToString
                file_ext = dr.Item("file_ext").ToString
                remark = dr.Item("remark").ToString
                upload_date = dr.Item("upload_date").ToString


                ' Only the first matching excerpt row is used; with none, excerpt and ori_path are
                ' sent as empty strings.
                selectex = "select * from file_document_excerpt where fileuuid=@fileuuid"
                sqlex.CommandText = selectex
                sqlex.Parameters.Clear()
                sqlex.Parameters.AddWithValue("@fileuuid", fileuuid)
                Dim drex As SqlDataReader = sqlex.ExecuteReader()
                Dim dtable As DataTable
                dtable = New DataTable
                dtable.Load(drex)
                excerpt = ""
                ori_path = ""
                If (dtable.Rows.Count > 0) Then
                    excerpt = dtable.Rows(0)("excerpt").ToString
                    ' Base64 of the UTF-8 bytes restricts the value to the Base64 alphabet, so an
                    ' excerpt holding "&" cannot split the form body; for example "ab" becomes
                    ' "YWI=".
                    excerpt = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(excerpt))

                    ori_path = dtable.Rows(0)("ori_path").ToString

                    ori_path_sffx = ori_path
                    ori_path = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(ori_path))
                End If

                Dim formFields As New System.Collections.Specialized.NameValueCollection
                formFields.Add("fileuuid", fileuuid)
                formFields.Add("adminuuid", adminuuid)
                formFields.Add("employeeuuid", employeeuuid)
                formFields.Add("customeruuid", customeruuid)
                formFields.Add("file_name", file_name)
                formFields.Add("file_size", file_size)
                formFields.Add("file_type", file_type)
                formFields.Add("file_ext", file_ext)
                formFields.Add("remark", remark)
                formFields.Add("upload_date", upload_date)

                formFields.Add("excerpt", excerpt)
                formFields.Add("ori_path", ori_path)

                ' The empty tLabel argument is never read by uploadScannedDocData.
                uploadScannedDocData("", formFields)

                ' The file post carries fileuuid and the key in its query string. For an empty
                ' path SubmitScannedDoc shows a message and returns "" instead of throwing, so
                ' execution still reaches the flag update below.
                Me.SubmitScannedDoc(varWELSALIXLink + "API/upload_file_G.php?fileuuid=" & fileuuid & "&key=" & apikey, ori_path_sffx)
                ' Placed last in the Try, so the flag is cleared only when both uploads returned
                ' without an exception.
                sqlupdate.CommandText = "update file_document set offline = 0 where fileuuid=@fileuuid"
                sqlupdate.Parameters.Clear()
                sqlupdate.Parameters.AddWithValue("@fileuuid", fileuuid)
                sqlupdate.ExecuteNonQuery()
            Catch ex As Exception

            End Try
        End While
        dr.Close()
        sqlupdate.Connection.Close()
        sqlex.Connection.Close()
        sqlcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts the form fields as an urlencoded body that always begins with the key. For fields
    ''' fileuuid=A and remark=B the body is "key=K&amp;fileuuid=A&amp;remark=B". Values are
    ''' concatenated as they are, without encoding.
    ''' </summary>
    Public Sub uploadScannedDocData(ByRef tLabel As String, ByVal formFields As System.Collections.Specialized.NameValueCollection)
        Dim bodystr As String = ""
        Dim sendbyte As Byte()
        Dim objRequest As WebRequest
        Dim rs As Stream

        ' A Nothing collection leaves bodystr empty, so only "key=K" is sent.
        If Not formFields Is Nothing Then
            For Each key As String In formFields.Keys
                If bodystr = "" Then
                    bodystr = "&" & key & "=" & formFields(key)
                Else
                    bodystr &= "&" & key & "=" & formFields(key)
                End If
            Next
        End If
        ' The key travels twice: in the query string here and as the first body pair below.
        Dim uri As New Uri(varWELSALIXLink + "API/upload_file_G_data.php?key=" + apikey)
        objRequest = System.Net.WebRequest.Create(uri)
        objRequest.ContentType = "application/x-www-form-urlencoded"
        objRequest.Method = "POST"
        sendbyte = _
        System.Text.Encoding.UTF8.GetBytes("key=" + apikey + bodystr)

        ' The length is the UTF-8 byte count, not the character count; they differ as soon as a
        ' value holds non-ASCII text.
        objRequest.ContentLength = sendbyte.Length
        rs = objRequest.GetRequestStream()
        rs.Write(sendbyte, 0, sendbyte.Length)


        Dim response As System.Net.WebResponse
        Dim str As String
        Dim reader As System.IO.StreamReader
        Dim ReturnCode As Integer

        ' Only failures from here on are swallowed. Errors from opening the request stream above
        ' propagate to uploadScannedDoc, whose Try then skips clearing the flag. The response text
        ' is read but not returned.
        Try
            rs.Close()
            response = objRequest.GetResponse
            reader = New StreamReader(response.GetResponseStream)
            str = reader.ReadToEnd()
            ReturnCode = 0
        Catch ex As Exception
            'tell user ...
        End Try
    End Sub

    ''' <summary>
    ''' Builds a multipart/form-data request by hand with a single part named "imgfile" holding the
    ''' raw file bytes. It returns the first chunk of the reply, filtered to a small safe character
    ''' set and trimmed.
    ''' </summary>
    Public Function SubmitScannedDoc(ByVal m_url As String, ByVal m_FilePath As String) As String
        Dim returnstr As String
        Dim reply_file_data() As Byte

        Dim m_FileName As String = m_FilePath

        ' An empty path shows a message box and returns "" without any network call.
        Select Case m_FileName
            Case ""
                MsgBox("No file selected, upload failed")
                Return ""
        End Select

        ' GetRandomFileName yields a random 12-character name, which serves as the part boundary.
        Dim boundary As String = IO.Path.GetRandomFileName
        Dim header As New StringBuilder

        header.AppendLine("--" & boundary)
        header.Append("Content-Disposition: form-data; name=""imgfile"";")
        header.AppendFormat("filename=""{0}""", IO.Path.GetFileName(m_FilePath))
        header.AppendLine()

        header.AppendLine("Content-Type: application/octet-stream")
        header.AppendLine()

        Dim oWebRQ As HttpWebRequest = DirectCast(WebRequest.Create(m_url), HttpWebRequest)
        ' ContentLength must equal the exact byte total written to the stream. It is reset to 0
        ' here and then incremented once below.
        oWebRQ.ContentLength = 0

        Dim formDataBlock0() As Byte = Encoding.UTF8.GetBytes(header.ToString)
        Dim formDataBlock2() As Byte = Encoding.ASCII.GetBytes(vbCrLf & "--" & boundary & "--" & vbCrLf)

        ' Header bytes + file size + trailer. The trailer is CRLF, "--", the boundary, "--" and
        ' CRLF, which is 20 bytes for a 12-character boundary, so a 150-byte header and a
        ' 10000-byte file give 10170.
        oWebRQ.ContentLength += formDataBlock0.Length + New FileInfo(m_FilePath).Length + formDataBlock2.Length

        oWebRQ.ContentType = "multipart/form-data; boundary=" & boundary
        oWebRQ.Method = "POST"
        Dim oRQS As IO.Stream = oWebRQ.GetRequestStream

        oRQS.Write(formDataBlock0, 0, formDataBlock0.Length)

        ' The whole file is read into memory. Its size must still match the FileInfo length used
        ' above, or the declared ContentLength will not fit the body.
        Dim data() As Byte = My.Computer.FileSystem.ReadAllBytes(m_FilePath)
        oRQS.Write(data, 0, data.Length)
        oRQS.Write(formDataBlock2, 0, formDataBlock2.Length)
        oRQS.Close()

        Dim oRSP As HttpWebResponse = DirectCast(oWebRQ.GetResponse, HttpWebResponse)
        Dim oRPS As IO.Stream = oRSP.GetResponseStream

        ' The buffer has 80001 bytes and one Read fills at most 80000 of them; the unfilled tail
        ' stays zero.
        reply_file_data = New Byte(80000) {}
        oRPS.Read(reply_file_data, 0, 80000)
        returnstr = New String(System.Text.Encoding.ASCII.GetChars(reply_file_data))

        ' Drops every character outside letters, digits and ~ . space - : ( ) ^ |, which removes
        ' the zero padding and line breaks. For example, "OK: saved" followed by CRLF and zeros
        ' becomes "OK: saved".
        returnstr = System.Text.RegularExpressions.Regex.Replace(returnstr, "[^a-zA-Z0-9\~\. \-\:\(\)\^\|]", "")
        Return Trim(returnstr)
    End Function

    ''' <summary>
    ''' For each inventory item whose image path is non-empty and lacks "\img\", downloads the image
    ''' by itemuuid into generalImgPath and stores the returned name as the item's new path. Errors
    ''' in a row are swallowed and the loop moves on.
    ''' </summary>
    Public Sub downloadInventoryImage(ByRef tLabel As String)
        Dim counter As Integer

        Dim sqlcmd = getCmd()
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "Select * from inventoryitem"
        Dim dr As SqlDataReader = sqlcmd.ExecuteReader()
        counter = 1
        Dim holdtLabel = tLabel

        Dim return_name As String
        While dr.Read()
            tLabel = holdtLabel & vbNewLine & counter
            counter = counter + 1
            Try
                If dr.Item("inv_imagepath").ToString.Contains("\img\") = False And dr.Item("inv_imagepath").ToString <> "" Then

                    return_name = ""
                    return_name = download_file(varWELSALIXLink + "API/download_inv_file.php?itemuuid=" + dr.Item("itemuuid").ToString + "&key=" + apikey, dr.Item("itemuuid").ToString, generalImgPath, False)
                    sqlcmd.CommandText = "update inventoryitem set inv_imagepath=@inv_imagepath where itemuuid=@itemuuid"
                    sqlcmd.Parameters.Clear()
                    ' If(...) turns a Nothing result into an empty path. An empty path then fails
                    ' the non-empty test above, so that item is not fetched again on later runs.
                    sqlcmd.Parameters.AddWithValue("@inv_imagepath", If(return_name, ""))
                    sqlcmd.Parameters.AddWithValue("@itemuuid", dr.Item("itemuuid").ToString)
                    sqlcmd.ExecuteNonQuery()
                End If
            Catch ex As Exception

            End Try
        End While
        dr.Close()
        sqlcmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Sends every fingerprint row whose offline flag is '1', '2' or '3', one POST per row.
    ''' Ordering by offline descending sends '3' rows first, then '2', then '1'.
    ''' </summary>
    Public Sub uploadFingerPrint(ByRef tLabel As String)
        Dim counter As Integer
        Dim sqlcmd As SqlCommand
        sqlcmd = Me.getCmd()
        sqlcmd.Connection.Open()

        sqlcmd.CommandText = "Select f.adminuuid, " & _
                             "f.admin_id, " & _
                             "f.companyid, " & _
                             "f.username, " & _
                             "f.fingerprint, " & _
                             "f.fingerprint2, " & _
                             "f.offline, " & _
                             "f.fingerprintstr, " & _
                             "f.fingerprintstr2 " & _
                    "From fingerprint f " & _
                    "where (f.offline = '1' or f.offline = '2' or f.offline = '3') " & _
                    "order by f.offline desc;"

        Dim reader2 As SqlDataReader
        reader2 = sqlcmd.ExecuteReader()

        Dim holdtLabel As String
        Dim bodystr As String = ""
        Dim sendbyte As Byte()
        Dim objRequest As WebRequest
        Dim imgByteArr As Byte()
        Dim imgByteArr2 As Byte()
        Dim rs As Stream
        Dim response As System.Net.WebResponse
        Dim str As String
        Dim reader As System.IO.StreamReader
        Dim ReturnCode As Integer
        Dim imgstr As String
        Dim imgstr2 As String
        counter = 1
        holdtLabel = tLabel

        While reader2.Read()
            tLabel = holdtLabel & vbNewLine & counter
            counter = counter + 1
            Dim uri As New Uri(varWELSALIXLink + "API/set_finger_print.php")
            objRequest = System.Net.WebRequest.Create(uri)
            objRequest.ContentType = "application/x-www-form-urlencoded"
            objRequest.Method = "POST"

            ' Both lookups exclude rows flagged '3', so a '3' row sends empty fp and fp2 unless
            ' another row for the same adminuuid qualifies.
            imgByteArr = getFingerPrint(reader2("adminuuid").ToString)
            If imgByteArr IsNot Nothing Then
                imgstr = Convert.ToBase64String(imgByteArr)
            Else
                imgstr = ""
            End If
            ' A literal "+" in an urlencoded body decodes as a space, so it is spelled "plussign";
            ' importFingerPrint turns it back into "+".
            imgstr = imgstr.Replace("+", "plussign")

            imgByteArr2 = getFingerPrint2(reader2("adminuuid").ToString)
            If imgByteArr2 IsNot Nothing Then
                imgstr2 = Convert.ToBase64String(imgByteArr2)
            Else
                imgstr2 = ""
            End If
            imgstr2 = imgstr2.Replace("+", "plussign")

            ' The body has the form
            ' key=K&adminid=5&adminuuid=U&fp=..&fp2=..&fingerprintstr=..&fingerprintstr2=..&offline=1,
            ' and sending the offline value lets the server tell the three flag states apart.
            sendbyte = _
            System.Text.Encoding.UTF8.GetBytes("key=" + apikey + "&adminid=" + reader2("admin_id").ToString + "&adminuuid=" _
                                               + reader2("adminuuid").ToString + "&fp=" + imgstr + "&fp2=" + imgstr2 + "&fingerprintstr=" _
                                               + reader2("fingerprintstr").ToString.Replace("+", "plussign") + "&fingerprintstr2=" _
                                               + reader2("fingerprintstr2").ToString.Replace("+", "plussign") + "&offline=" + reader2("offline").ToString)


            objRequest.ContentLength = sendbyte.Length
            rs = objRequest.GetRequestStream()
            rs.Write(sendbyte, 0, sendbyte.Length)
            ' Response errors for a row are swallowed and the loop continues with the next row.
            ' Errors from GetRequestStream above are outside this Try and leave the sub.
            Try
                rs.Close()
                response = objRequest.GetResponse
                reader = New StreamReader(response.GetResponseStream)
                str = reader.ReadToEnd()
                ReturnCode = 0
            Catch ex As Exception
                'tell user ...
            End Try
        End While
        reader2.Close()
        sqlcmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Returns the first template for an admin, or Nothing. When no row matches, ExecuteScalar
    ''' gives Nothing, which is not DBNull, and DirectCast of Nothing to Byte() is still Nothing.
    ''' </summary>
    Public Function getFingerPrint(ByVal adminuuid As String) As Byte()
        Dim sqlcmd As SqlCommand
        sqlcmd = Me.getCmd()
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "Select f.fingerprint " & _
                             "From  fingerprint f " & _
                             "where f.adminuuid = @adminuuid " & _
                             "and f.fingerprint is  not null " & _
                             "and (f.offline is null or f.offline != '3');"
        sqlcmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))

        getFingerPrint = Nothing
        If System.DBNull.Value.Equals(sqlcmd.ExecuteScalar) Then

        Else
            getFingerPrint = DirectCast(sqlcmd.ExecuteScalar, Byte())
        End If

        sqlcmd.Connection.Close()

    End Function

    ''' <summary>
    ''' The filter tests the first template, not fingerprint2. A row can therefore match while
    ''' fingerprint2 is NULL, and that DBNull case is what the check below keeps as Nothing.
    ''' </summary>
    Public Function getFingerPrint2(ByVal adminuuid As String) As Byte()
        Dim sqlcmd As SqlCommand
        sqlcmd = Me.getCmd()
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "Select f.fingerprint2 " & _
                             "From  fingerprint f " & _
                             "where f.adminuuid = @adminuuid " & _
                             "and f.fingerprint is  not null " & _
                             "and (f.offline is null or f.offline != '3');"
        sqlcmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))

        getFingerPrint2 = Nothing
        If System.DBNull.Value.Equals(sqlcmd.ExecuteScalar) Then

        Else
            getFingerPrint2 = DirectCast(sqlcmd.ExecuteScalar, Byte())
        End If

        sqlcmd.Connection.Close()

    End Function

    ''' <summary>
    ''' Fetches all fingerprints from the server and replaces the local table with them. The reply
    ''' is stripped, unzipped and split on "(^|^)" into records. Each record holds "~~"-separated
    ''' fields in this order: admin_id, adminuuid, companyid, username, first template, second
    ''' template, fingerprintstr, fingerprintstr2.
    ''' </summary>
    Public Sub importFingerPrint(ByRef tLabel As String)
        Dim counter As Integer
        Dim sqlcmd As SqlCommand
        Dim holdtLabel As String
        Dim sendbyte As Byte()

        sqlcmd = Me.getCmd()
        sqlcmd.Connection.Open()

        Dim selcmd As SqlCommand
        selcmd = Me.getCmd()
        selcmd.Connection.Open()

        Dim objRequest As WebRequest
        Dim uri As New Uri(varWELSALIXLink + "APIv2/get_finger_print.php")

        Dim rs As Stream

        objRequest = System.Net.WebRequest.Create(uri)
        objRequest.ContentType = "application/x-www-form-urlencoded"
        objRequest.Method = "POST"
        ' The body is only the key, ASCII-encoded, and its length is set from that byte count.
        sendbyte = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        objRequest.ContentLength = sendbyte.Length
        rs = objRequest.GetRequestStream()
        rs.Write(sendbyte, 0, sendbyte.Length)
        Try
            rs.Close()
        Catch ex As Exception
            'tell user ...
            MsgBox(ex.Message)
        End Try


        Dim response As System.Net.WebResponse
        Dim str As String
        Dim reader As System.IO.StreamReader
        response = objRequest.GetResponse

        reader = New StreamReader(response.GetResponseStream)
        str = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim

        Dim str2 As String

        str2 = gUnZip_php(str)

        Dim spArr() As String = Split(str2, "(^|^)")

        ' Both checks look at the reply before unzipping. An empty reply or the expiry text exits
        ' before the DELETE, so the local table is left intact.
        If str = "" Then
            Exit Sub
        End If
        If str = "Your account expired." Then
            Exit Sub
        End If

        ' The table is emptied before any insert and nothing wraps the steps in a transaction. A
        ' record that later fails to insert is simply absent afterwards.
        sqlcmd.CommandText = "DELETE FROM fingerprint"
        sqlcmd.ExecuteNonQuery()

        sqlcmd.CommandText = "INSERT INTO fingerprint " & _
                             "(admin_id, adminuuid, companyid, username, fingerprint, " & _
                              "fingerprintstr, fingerprintstr2) values " & _
                             "(@adminid, @adminuuid, @companyid, @username, @fingerprint, " & _
                             "@fingerprintstr, @fingerprintstr2)"

        ' Parameters get explicit types and sizes so the command can be prepared once; each record
        ' below only reassigns their values.
        sqlcmd.Parameters.Clear()
        tsql_mysql.t_my_param(sqlcmd, "@adminid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(sqlcmd, "@adminuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(sqlcmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(sqlcmd, "@username", SqlDbType.NVarChar, 30)
        tsql_mysql.t_my_param(sqlcmd, "@fingerprint", SqlDbType.Binary, 3000)
        tsql_mysql.t_my_param(sqlcmd, "@fingerprintstr", SqlDbType.NVarChar, 3000)
        tsql_mysql.t_my_param(sqlcmd, "@fingerprintstr2", SqlDbType.NVarChar, 3000)
        sqlcmd.Prepare()


        ' The insert has no fingerprint2 column, so the second template is written by this
        ' separate update keyed on adminuuid.
        selcmd.CommandText = "update fingerprint " & _
                             "set fingerprint2 = @fingerprint2 " & _
                             "where adminuuid = @adminuuid;"

        tsql_mysql.t_my_param(selcmd, "@adminuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(selcmd, "@fingerprint2", SqlDbType.Binary, 3000)
        selcmd.Prepare()

        Dim spArr2() As String
        Dim loopstr As String
        Dim loopstr2 As String
        Dim loopstr3 As String
        counter = 1
        holdtLabel = tLabel
        ' Empty records are skipped, and an expiry text inside the list stops the loop. A record
        ' such as "5~~U~~1~~user1~~<b64>~~~~s1~~s2" has 8 fields with an empty sixth, so it is
        ' inserted without a fingerprint2 update.
        For Each loopText As String In spArr
            If loopText = "" Then
                Continue For
            ElseIf loopText = "Your account expired." Then
                Exit For
            End If
            tLabel = holdtLabel & vbNewLine & counter
            counter = counter + 1
            spArr2 = Split(loopText, "~~")
            ' Records with fewer than 8 fields would fail on spArr2(7) below, so they are skipped.
            If spArr2.Length < 8 Then
                Continue For
            End If
            ' A record is stored only when its first template is present; the second template is
            ' considered only inside this branch.
            If spArr2(4) <> "" Then
                loopstr = Replace(spArr2(4), "plussign", "+")
                ' The Contains test yields the same string as a plain Replace; both restore "+"
                ' from "plussign".
                loopstr2 = If(spArr2(6).Contains("plussign"), Replace(spArr2(6), "plussign", "+"), spArr2(6))
                loopstr3 = If(spArr2(7).Contains("plussign"), Replace(spArr2(7), "plussign", "+"), spArr2(7))
                Try
                    Dim imageBytes() As Byte
                    imageBytes = Convert.FromBase64String(loopstr)
                    ' The values are assigned as strings and converted to the declared types at
                    ' execution. A non-numeric id or bad Base64 throws, and only this record's
                    ' insert is skipped.
                    sqlcmd.Parameters("@adminid").Value = spArr2(0)
                    sqlcmd.Parameters("@adminuuid").Value = spArr2(1)
                    sqlcmd.Parameters("@companyid").Value = spArr2(2)
                    sqlcmd.Parameters("@username").Value = replaceSpecialChar(spArr2(3).ToString)
                    sqlcmd.Parameters("@fingerprint").Value = imageBytes
                    sqlcmd.Parameters("@fingerprintstr").Value = loopstr2
                    sqlcmd.Parameters("@fingerprintstr2").Value = loopstr3
                    sqlcmd.ExecuteNonQuery()
                Catch ex As Exception

                End Try

                ' Runs even if the insert above failed. In that case the update finds no row for
                ' this adminuuid and changes nothing.
                If spArr2(5) <> "" Then
                    loopstr = Replace(spArr2(5), "plussign", "+")

                    Try
                        Dim imageBytes() As Byte
                        imageBytes = Convert.FromBase64String(loopstr)
                        selcmd.Parameters("@adminuuid").Value = spArr2(1)
                        selcmd.Parameters("@fingerprint2").Value = imageBytes
                        selcmd.ExecuteNonQuery()
                    Catch ex As Exception

                    End Try

                End If
            End If
        Next

        sqlcmd.Connection.Close()
        selcmd.Connection.Close()

    End Sub

End Class
