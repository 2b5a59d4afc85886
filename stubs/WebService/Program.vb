' Stands in for the program's web service (the *.php calls under the web link setting): an HTTP server on 127.0.0.1
' that answers the calls the start and the login make. The company's data (admins, permissions) is read from the
' database the program uses; every licence, registration, activation, deactivation or expiry call is refused.
' Item pictures uploaded for an item are kept and handed back.
' Usage: mono WebService.exe PORT ["SQL Server connection string of the program's catalog"] [FILESDIR]
Imports System.Data.SqlClient
Imports System.Net
Imports System.Text
Imports System.Web

Module Program
    Private connStr As String = ""
    ''' <summary>Where the uploaded item pictures are kept (the third argument, else a folder under the temp folder).</summary>
    Private filesDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "jalverio-web-files")

    ''' <summary>The calls that would register, activate, pay for, deactivate or extend a licence: always refused.</summary>
    Private ReadOnly licenceCalls As String() = {"offlinepos_register.php", "offlinepos_register_company.php", "offlinepos_chkpayment_reseller.php",
        "offlinepos_deactivation.php", "offlinepos_bex.php", "offlinepos_access_v24.php"}

    Sub Main(ByVal args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8080)
        If args.Length > 1 Then connStr = args(1)
        If args.Length > 2 Then filesDir = args(2)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("Web service stand-in listening on http://127.0.0.1:" & port & "/")
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(ctx))
        Loop
    End Sub

    Private Sub Serve(ByVal ctx As HttpListenerContext)
        Dim status As Integer = 200
        Dim body As String
        Dim name As String = IO.Path.GetFileName(ctx.Request.Url.AbsolutePath).ToLowerInvariant()
        Try
            Dim form As Specialized.NameValueCollection = HttpUtility.ParseQueryString(ctx.Request.Url.Query)
            Dim posted As Byte() = {}
            If ctx.Request.HasEntityBody Then
                Using m As New IO.MemoryStream()
                    ctx.Request.InputStream.CopyTo(m)
                    posted = m.ToArray()
                End Using
                If Not ctx.Request.ContentType Like "multipart/*" Then form.Add(HttpUtility.ParseQueryString(Encoding.ASCII.GetString(posted)))
            End If
            If licenceCalls.Contains(name) Then
                status = 403
                body = "refused"
            Else
                Select Case name
                    Case "get_internet.php"
                        body = "success"
                    Case "set_pos_terminal.php"
                        ' The terminal is told the address its request came from.
                        body = "remote_addr=" & ctx.Request.RemoteEndPoint.Address.ToString()
                    Case "get_admin.php"
                        body = If(form("key") = "", "Authentication failed", Admins())
                    Case "get_permission.php"
                        body = If(form("key") = "", "Authentication failed", Permissions())
                    Case "get_group_permission.php"
                        body = If(form("key") = "", "Authentication failed", GroupPermissions())
                    Case "set_permission.php"
                        ' The permissions live in the same database the stand-in reads, so they are already stored.
                        body = If(form("key") = "", "Authentication failed", "success")
                    Case "upload_file.php"
                        ' The item's picture, the one file of the multipart form: kept under the item's uuid.
                        Dim text As String = Encoding.GetEncoding(28591).GetString(posted)
                        Dim start As Integer = text.IndexOf(vbCrLf & vbCrLf) + 4
                        Dim boundary As String = vbCrLf & "--" & ctx.Request.ContentType.Split("="c)(1)
                        IO.Directory.CreateDirectory(filesDir)
                        IO.File.WriteAllBytes(IO.Path.Combine(filesDir, IO.Path.GetFileName(form("itemuuid"))), posted.Skip(start).Take(text.LastIndexOf(boundary) - start).ToArray())
                        body = "success"
                    Case "download_inv_file.php"
                        Dim file As String = IO.Path.Combine(filesDir, IO.Path.GetFileName(form("itemuuid")))
                        If IO.File.Exists(file) Then
                            Reply(ctx, 200, IO.File.ReadAllBytes(file))
                            Exit Sub
                        End If
                        status = 404
                        body = "no picture for this item"
                    Case Else
                        status = 404
                        body = "not served by the stand-in"
                End Select
            End If
        Catch ex As Exception
            status = 500
            body = ex.Message
        End Try
        Console.WriteLine(status & " " & ctx.Request.HttpMethod & " " & ctx.Request.Url.AbsolutePath)
        Reply(ctx, status, Encoding.UTF8.GetBytes(body))
    End Sub

    Private Sub Reply(ByVal ctx As HttpListenerContext, ByVal status As Integer, ByVal bytes As Byte())
        Try
            ctx.Response.StatusCode = status
            ctx.Response.ContentType = "text/plain; charset=utf-8"
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.OutputStream.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The active admins, one a line with their fields joined by "~~" in the order WelsalixOnline.ImportAdmin
    ''' stores them: 0 user code, 1 password, 5 branches, 7 admin id, 18 the company's branch setting, 19 group permission
    ''' id, 21 user type.
    ''' </summary>
    Private Function Admins() As String
        Dim sb As New StringBuilder()
        Using c As New SqlConnection(connStr)
            c.Open()
            Dim cmd As New SqlCommand("select coalesce(a.usercode, '') as usercode, coalesce(a.password, '') as password, coalesce(a.branch, '') as branch, " &
                                      "coalesce(a.admin_id, 0) as admin_id, coalesce(a.grouppermissionid, 0) as grouppermissionid, coalesce(a.usertype, '') as usertype, " &
                                      "coalesce(c.branch_config, 0) as branch_config from admin a left join companyinfo c on c.companyid = a.company_id " &
                                      "where a.active = 'ACTIVE' and coalesce(a.usercode, '') <> ''", c)
            Using rd As SqlDataReader = cmd.ExecuteReader()
                While rd.Read()
                    Dim f(22) As String
                    For i As Integer = 0 To 22
                        f(i) = ""
                    Next
                    f(0) = rd("usercode").ToString()
                    f(1) = rd("password").ToString()
                    f(5) = rd("branch").ToString()
                    f(7) = rd("admin_id").ToString()
                    f(18) = rd("branch_config").ToString()
                    f(19) = rd("grouppermissionid").ToString()
                    f(21) = rd("usertype").ToString()
                    sb.Append(String.Join("~~", f)).Append(vbLf)
                End While
            End Using
        End Using
        Return sb.ToString()
    End Function

    ''' <summary>The permission groups as importGroupPerm reads them: the table's rows in its insert's column order, fields
    ''' joined by "~~", rows by "(^|^)", gzipped and in base64 as gUnZip_php opens them; nothing when there is none.</summary>
    Private Function GroupPermissions() As String
        Dim cols As String = "grouppermissionid, companyid, grouptitle, groupprivilege, allow_edit, description, gp_uuid, group_level, view_all_record, " &
            "claim_mc_limit, claim_mc_limit_dependant, claim_mc_lv, claim_mc_lv_dependant, claim_npmc_limit, claim_npmc_limit_dependant, claim_npmc_lv, claim_npmc_lv_dependant, " &
            "claim_op_limit, claim_op_limit_dependant, claim_op_lv, claim_op_lv_dependant, claim_dt_limit, claim_dt_limit_dependant, claim_dt_lv, claim_dt_lv_dependant, " &
            "claim_sp_limit, claim_sp_limit_dependant, claim_sp_lv, claim_sp_lv_dependant, claim_mvs_limit, claim_mvs_limit_dependant, claim_mvs_lv, claim_mvs_lv_dependant, " &
            "claim_mt_limit, claim_mt_limit_dependant, claim_mt_lv, claim_mt_lv_dependant, datecreated, dateupdate, grpPermUUID"
        Dim recs As New List(Of String)
        Using c As New SqlConnection(connStr)
            c.Open()
            Using rd As SqlDataReader = New SqlCommand("select " & cols & " from grouppermission", c).ExecuteReader()
                While rd.Read()
                    Dim f(rd.FieldCount - 1) As String
                    For i As Integer = 0 To rd.FieldCount - 1
                        f(i) = If(rd.IsDBNull(i), "", If(TypeOf rd(i) Is Date, CDate(rd(i)).ToString("yyyy-MM-dd HH:mm:ss"), rd(i).ToString()))
                    Next
                    recs.Add(String.Join("~~", f))
                End While
            End Using
        End Using
        If recs.Count = 0 Then Return ""
        Using m As New IO.MemoryStream()
            Using gz As New IO.Compression.GZipStream(m, IO.Compression.CompressionMode.Compress)
                Dim b As Byte() = Encoding.UTF8.GetBytes(String.Join("(^|^)", recs))
                gz.Write(b, 0, b.Length)
            End Using
            Return Convert.ToBase64String(m.ToArray())
        End Using
    End Function

    ''' <summary>The group permissions as syncPermission reads them: records joined by "(^|^)", fields group~~function~~~~allow.</summary>
    Private Function Permissions() As String
        Dim recs As New List(Of String)
        Using c As New SqlConnection(connStr)
            c.Open()
            Dim cmd As New SqlCommand("select grouppermissionid, functionid, coalesce(function_allow, 0) as function_allow from grouppermission_function where (offline is null or offline <> '3')", c)
            Using rd As SqlDataReader = cmd.ExecuteReader()
                While rd.Read()
                    recs.Add(rd("grouppermissionid").ToString() & "~~" & rd("functionid").ToString() & "~~~~" & rd("function_allow").ToString())
                End While
            End Using
        End Using
        Return String.Join("(^|^)", recs)
    End Function
End Module
