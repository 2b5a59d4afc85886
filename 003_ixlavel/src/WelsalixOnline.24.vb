' Keeps local SQL Server tables in step with a web service. Most methods here POST the API key as
' form data, sometimes with the location or a stored hash, and read back a text reply. They split
' that reply into records on "(^|^)" and into fields on "~~", delete the old local rows, and
' insert each record through a parameterized command. Some replies pass through gUnZip_php first,
' and syncGLAcc skips reloading when the server's hash matches the stored one. Progress is shown
' by rewriting the ByRef tLabel with a running counter, and uploadPermission works the other way,
' posting flagged local permission rows and then clearing or deleting them.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Mail
Imports System.Net
Imports System.Text
Imports System.Security.Cryptography
Partial Public Class WelsalixOnline

#Region "[1]syncOnlinePrepaidCategoryReloadOnly"
    ''' <summary>
    ''' Replaces every row of itemcategory_reload with the server's reload category list. It returns
    ''' -1 on every path, including success, so callers cannot read status from the result.
    ''' Exceptions from the web or SQL calls are not caught here and reach the caller.
    ''' </summary>
    Public Function syncOnlinePrepaidCategoryReloadOnly(ByRef tLabel As String) As Integer


        Dim cmd As SqlCommand = getCmd()
        ' The connection is opened before the web call and stays open for the delete and all of
        ' the inserts below.
        cmd.Connection.Open()


        ''send to website
        Dim request As WebRequest
        Dim postData As String
        Dim byteArray() As Byte
        Dim dataStream As Stream
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_itemcategory_reload.php")
        Dim rsplit() As String
        Dim responseFromServer_unzip As String

        request = System.Net.WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' The form body holds only the key. ASCII encoding makes one byte per character, so
        ' ContentLength below equals the string length.
        postData = "key=" & apikey

        byteArray = System.Text.Encoding.ASCII.GetBytes(postData)

        ' ContentLength has to be set before GetRequestStream is called, because the request
        ' headers are fixed once the stream is obtained.
        request.ContentLength = byteArray.Length
        dataStream = request.GetRequestStream()

        dataStream.Write(byteArray, 0, byteArray.Length)
        ' Only the Close is guarded. A failure there is shown in a message box and the method
        ' still goes on to read the response.
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream())

        responseFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        ' The reply from this APIv2 endpoint is compressed, so it is unzipped before splitting.
        ' The empty and expiry checks below test the raw text, not the unzipped text.
        responseFromServer_unzip = gUnZip_php(responseFromServer)
        rsplit = Split(responseFromServer_unzip, "(^|^)")

        ' This returns before the Delete, so an empty or expired reply leaves the existing rows in
        ' place.
        If responseFromServer = "" Or responseFromServer = "Your account expired." Then
            Return -1
        End If

        ' No transaction wraps the delete and the inserts. An exception part way through the loop
        ' leaves only the rows inserted up to that point.
        cmd.CommandText = "Delete from itemcategory_reload"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "Insert into itemcategory_reload (categoryuuid,category ,categoryid,description,companyid, pos_display, online_only,branch_prepaid_only,pin,locuuid,instruction) values (@categoryuuid,@category ,@categoryid,@description,@companyid, @pos_display, @online_only,@branch_prepaid_only,@pin,@locuuid,@instruction);"


        ' The parameters are declared once, with type and size, and the command is prepared once.
        ' Each loop pass then only assigns values and executes.
        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@categoryuuid", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@category", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(cmd, "@categoryid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@description", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pos_display", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@online_only", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@branch_prepaid_only", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@pin", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@locuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@instruction", SqlDbType.NText, 3000)

        cmd.Prepare()

        Dim counter As Integer = 1
        ' b4 keeps the starting label text, so each row sets the label to that text, a newline and
        ' the counter. For example "Sync" becomes "Sync\n1", then "Sync\n2", with the text never
        ' growing beyond one counter.
        Dim b4 As String = tLabel


        For Each imsg In rsplit
            ' Empty pieces, from leading, trailing or doubled separators, are skipped. An expiry
            ' message embedded in the list stops the loop, and rows already inserted stay.
            If imsg = "" Then
                Continue For
            ElseIf imsg = "Your account expired." Then
                Exit For
            End If

            tLabel = b4 & vbNewLine & counter
            counter += 1

            Dim rsplit2() As String
            ' Each record must have at least 11 fields (indexes 0–10). A shorter record throws
            ' IndexOutOfRangeException at the first missing index.
            rsplit2 = Split(imsg, "~~")


            Dim pdat As String
            Try
                Dim d As Date
                Date.TryParse(rsplit2(13).ToString.Replace("'", ""), d)
                If d.Year < 1900 Then
                    pdat = "1900-01-01 00:00:00"
                Else
                    pdat = d.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                pdat = "1900-01-01 00:00:00"
            End Try

            ' Single quotes are stripped from every field before binding, so a value such as
            ' O'Neil is stored as ONeil.
            cmd.Parameters("@categoryuuid").Value = rsplit2(0).ToString.Replace("'", "")
            cmd.Parameters("@category").Value = rsplit2(1).ToString.Replace("'", "")
            ' Text goes into Int parameters and is converted when the command executes. A
            ' non-numeric value makes ExecuteNonQuery throw.
            cmd.Parameters("@categoryid").Value = rsplit2(2).ToString.Replace("'", "")
            cmd.Parameters("@description").Value = rsplit2(3).ToString.Replace("'", "")
            cmd.Parameters("@companyid").Value = rsplit2(4).ToString.Replace("'", "")
            ' A blank pos_display, branch_prepaid_only or pin becomes "0". online_only goes
            ' through Val, which also gives 0 for blank text and reads leading digits, so "1x"
            ' becomes 1.
            cmd.Parameters("@pos_display").Value = If(rsplit2(5).ToString.Replace("'", "") = "", "0", rsplit2(5).ToString.Replace("'", ""))
            cmd.Parameters("@online_only").Value = Val(rsplit2(6).ToString.Replace("'", ""))
            cmd.Parameters("@branch_prepaid_only").Value = If(rsplit2(7).ToString.Replace("'", "") = "", "0", rsplit2(7).ToString.Replace("'", ""))
            cmd.Parameters("@pin").Value = If(rsplit2(8).ToString.Replace("'", "") = "", "0", rsplit2(8).ToString.Replace("'", ""))
            cmd.Parameters("@locuuid").Value = rsplit2(9).ToString.Replace("'", "")
            cmd.Parameters("@instruction").Value = rsplit2(10).ToString.Replace("'", "")

            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
        Return -1
    End Function
#End Region

#Region "[1]syncOnlineItemPINOnly"
    ''' <summary>
    ''' Replaces all of onlinePIN with the server's PIN item list. It follows the same request,
    ''' delete and insert pattern as the method above, but this reply is not unzipped, and it also
    ''' returns -1 on every path.
    ''' </summary>
    Public Function syncOnlineItemPINOnly(ByRef tLabel As String) As Integer


        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()


        ''send to website
        Dim request As WebRequest
        Dim postData As String
        Dim byteArray() As Byte
        Dim dataStream As Stream
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim uri As New Uri(varWELSALIXLink & "API/get_online_pin.php")
        Dim rsplit() As String

        request = System.Net.WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        postData = "key=" & apikey

        byteArray = System.Text.Encoding.ASCII.GetBytes(postData)

        request.ContentLength = byteArray.Length
        dataStream = request.GetRequestStream()

        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream())

        responseFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()


        ' The split runs before the emptiness checks. When those checks return, the split result
        ' is simply unused.
        rsplit = Split(responseFromServer, "(^|^)")

        If responseFromServer = "" Then
            Return -1
        End If

        If responseFromServer = "Your account expired." Then
            Return -1
        End If

        cmd.CommandText = "Delete from onlinePIN"
        cmd.ExecuteNonQuery()

        ' Only five of the incoming fields are stored; the other fields in each record are
        ' ignored.
        cmd.CommandText = "Insert into onlinePIN (itemcode,itemuuid,categoryuuid,mfgcode,price) values (@itemcode,@itemuuid,@categoryuuid,@mfgcode,@price)"


        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@itemcode", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@categoryuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@mfgcode", SqlDbType.NVarChar, 100)
        tsql_mysql.t_my_param(cmd, "@price", SqlDbType.Float, 0)


        cmd.Prepare()

        Dim counter As Integer = 1
        Dim b4 As String = tLabel


        For Each imsg In rsplit
            If imsg = "" Then
                Continue For
            ElseIf imsg = "Your account expired." Then
                Exit For
            End If

            tLabel = b4 & vbNewLine & counter
            counter += 1

            Dim rsplit2() As String
            rsplit2 = Split(imsg, "~~")


            ' Fields are picked out of order: itemcode is field 0, categoryuuid 1, itemuuid 4,
            ' price 8 and mfgcode 17. A record therefore needs at least 18 fields.
            cmd.Parameters("@itemcode").Value = rsplit2(0).ToString.Replace("'", "")
            cmd.Parameters("@itemuuid").Value = rsplit2(4).ToString.Replace("'", "")
            cmd.Parameters("@categoryuuid").Value = rsplit2(1).ToString.Replace("'", "")
            cmd.Parameters("@mfgcode").Value = rsplit2(17).ToString.Replace("'", "")
            ' The price text is converted to Float at execution. Blank or non-numeric text fails
            ' there rather than defaulting to 0.
            cmd.Parameters("@price").Value = rsplit2(8).ToString.Replace("'", "")
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
        Return -1
    End Function
#End Region

#Region "[3]syncPettyCashConfig~~"
    ''' <summary>
    ''' Reloads the petty-cash configuration rows for this location and marks the current petty cash
    ''' and petty cash out entries as defaults. With no declared return type the result is Object,
    ''' and it is True on every path.
    ''' </summary>
    Function syncPettyCashConfig(current_petty_cash_uuid As String, current_petty_cash_out_uuid As String)

        Dim cmd As SqlCommand = getCmd()
        Dim request As WebRequest
        Dim postData As String
        Dim byteArray() As Byte
        Dim dataStream As Stream
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim uri As New Uri(varWELSALIXLink & "API/get_ptcash.php")
        Dim rsplit() As String

        cmd.Connection.Open()

        request = System.Net.WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        byteArray = Nothing
        ' locuuid is sent along with the key, so the server can return the rows for this location.
        postData = "key=" & apikey & "&locuuid=" & locuuid

        byteArray = System.Text.Encoding.ASCII.GetBytes(postData)

        request.ContentLength = byteArray.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()

        reader = New StreamReader(response.GetResponseStream())

        responseFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        ' Unlike the two methods above, the split happens only after the empty and expiry checks.
        If responseFromServer = "" Or responseFromServer = "Your account expired." Then
            Return True
        End If

        rsplit = Split(responseFromServer, "(^|^)")

        ' The LIKE prefix limits the delete to keys starting with TRANS_PTCASH. All other
        ' configuration rows are untouched.
        cmd.CommandText = "Delete from configuration where configuration_key like 'TRANS_PTCASH%'"
        cmd.ExecuteNonQuery()


        For Each imsg In rsplit
            If imsg = "" Then
                Continue For
            ElseIf imsg = "Your account expired." Then
                Exit For
            End If

            Dim rsplit2() As String
            rsplit2 = Split(imsg, "~~")


            ' This loop uses AddWithValue and rebuilds the parameters on every record instead of
            ' preparing once. All values bind as strings, and each record needs at least 3 fields.
            cmd.CommandText = "INSERT INTO configuration (configuration_value,configuration_key,companyid,branchuuid) values (@configuration_value,@configuration_key,@companyid,@branchuuid);"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@configuration_value", rsplit2(0).ToString)
            cmd.Parameters.AddWithValue("@configuration_key", rsplit2(1).ToString)
            ' When companyid is Nothing, an empty string is bound in its place.
            cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
            cmd.Parameters.AddWithValue("@branchuuid", rsplit2(2).ToString)

            cmd.ExecuteNonQuery()
        Next


        ' This runs after the inserts so it can match the rows just written. A row whose value
        ' equals either argument gets defaultPTCashAcc=1, and Nothing arguments match only empty
        ' values.
        cmd.CommandText = "UPDATE configuration set defaultPTCashAcc=1 where configuration_value=@current_petty_cash_uuid or configuration_value=@current_petty_cash_out_uuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@current_petty_cash_uuid", If(current_petty_cash_uuid, ""))
        cmd.Parameters.AddWithValue("@current_petty_cash_out_uuid", If(current_petty_cash_out_uuid, ""))
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
        Return True
    End Function
#End Region

#Region "[7]syncGLAcc"
    ''' <summary>
    ''' Pushes local GL account changes through uploadGLAcc first, then replaces glacc with the
    ''' server's list. Returns True on every path that completes.
    ''' </summary>
    Public Function syncGLAcc(ByRef tLabel As String)
        uploadGLAcc(tLabel)

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()


        ''send to website
        Dim request As WebRequest
        Dim postData As String
        Dim byteArray() As Byte
        Dim dataStream As Stream
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim responseFromServer As String
        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_glacc.php")
        Dim rsplit() As String
        Dim lastHash As String
        Dim responseFromServer_unzip As String

        request = System.Net.WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' The last stored hash for "syncGLAcc" is posted with the key, and the reply may open with
        ' a hash section.
        lastHash = getLastHash("syncGLAcc")

        postData = "key=" & apikey & "&last_hash=" & lastHash

        byteArray = System.Text.Encoding.ASCII.GetBytes(postData)

        request.ContentLength = byteArray.Length
        dataStream = request.GetRequestStream()

        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream())

        responseFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        responseFromServer_unzip = gUnZip_php(responseFromServer)

        ' An unzipped reply looks like "h1(^hash^)rec1(^|^)rec2". If h1 equals the stored hash,
        ' the method returns with the table unchanged. Otherwise h1 is saved and only
        ' "rec1(^|^)rec2" is parsed. Without the marker, the whole unzipped text is treated as
        ' records.
        If responseFromServer = "" Or responseFromServer = "Your account expired." Then
            Return True
        ElseIf responseFromServer_unzip.Contains("(^hash^)") Then
            Dim responseFromServer_split() As String
            responseFromServer_split = Split(responseFromServer_unzip, "(^hash^)")

            Dim pHash = responseFromServer_split(0)
            If pHash = lastHash Then
                cmd.Connection.Close()
                Return True
            Else
                ' The new hash is stored before any rows are written. If the load below throws, a
                ' later call returning the same hash returns early.
                setLastHash(pHash, "syncGLAcc")
                ' Only the piece after the first marker is kept; text after any further "(^hash^)"
                ' is dropped.
                responseFromServer_unzip = responseFromServer_split(1)
            End If
        End If
        rsplit = Split(responseFromServer_unzip, "(^|^)")

        ' As above, the delete and inserts are not in a transaction.
        cmd.CommandText = "Delete from glacc"
        cmd.ExecuteNonQuery()


        cmd.CommandText = "Insert into glacc(glaccid, glaccuuid, companyid, parent_code, GLacc, accdesc, acctypeid, remark, GLcostcenter,begining_dr,begining_cr,datecreation,datedelete,[status], ledgerfor, deleted, deleteby, insertby, dateupdate,updateby, industrial_code, industrial_code_desc, taxcodeuuid, taxratepcs, msic, acctypeuuid, accspecialuuid) values (@glaccid, @glaccuuid, @companyid, @parent_code, @GLacc, @accdesc, @acctypeid, @remark, @GLcostcenter,@begining_dr,@begining_cr,@datecreation,@datedelete,@status, @ledgerfor, @deleted, @deleteby, @insertby, @dateupdate,@updateby, @industrial_code, @industrial_code_desc, @taxcodeuuid, @taxratepcs, @msic, @acctypeuuid, @accspecialuuid);"
        cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)

        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@glaccid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@glaccuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@parent_code", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@GLacc", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@accdesc", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmd, "@acctypeid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@remark", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@GLcostcenter", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@begining_dr", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@begining_cr", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@status", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(cmd, "@ledgerfor", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd, "@deleted", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@deleteby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@msic", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@acctypeuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@industrial_code", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@industrial_code_desc", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmd, "@taxcodeuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@taxratepcs", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@accspecialuuid", SqlDbType.NVarChar, 40)

        cmd.Prepare()

        ' Each record must supply 27 fields (indexes 0–26). A short record throws at the first
        ' missing index outside the guarded date blocks.
        Dim counter As Integer = 1
        Dim b4 As String = tLabel

        For Each imsg In rsplit
            If imsg = "" Then
                Continue For
            ElseIf imsg = "Your account expired." Then
                Exit For
            End If

            tLabel = b4 & vbNewLine & counter
            counter += 1

            Dim rsplit2() As String
            rsplit2 = Split(imsg, "~~")

            ' pdatec comes from field 12 and is bound to @datedelete. Field 11 goes to
            ' @datecreation as raw text. If TryParse fails, d stays Date.MinValue, whose year 1 is
            ' below 1900, so the value becomes "1900-01-01 00:00:00". A missing field 12 lands in
            ' the Catch with the same result.
            Dim pdatec As String
            Try
                Dim d As Date
                Date.TryParse(rsplit2(12).ToString.Replace("'", ""), d)
                If d.Year < 1900 Then
                    pdatec = "1900-01-01 00:00:00"
                Else
                    pdatec = d.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                pdatec = "1900-01-01 00:00:00"
            End Try

            ' pdatem applies the same 1900 fallback to field 18 and is bound to @dateupdate.
            Dim pdatem As String
            Try
                Dim d As Date
                Date.TryParse(rsplit2(18).ToString.Replace("'", ""), d)
                If d.Year < 1900 Then
                    pdatem = "1900-01-01 00:00:00"
                Else
                    pdatem = d.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                pdatem = "1900-01-01 00:00:00"
            End Try

            cmd.Parameters("@glaccid").Value = rsplit2(0).ToString.Replace("'", "")
            cmd.Parameters("@glaccuuid").Value = rsplit2(1).ToString.Replace("'", "")
            cmd.Parameters("@companyid").Value = rsplit2(2).ToString.Replace("'", "")
            cmd.Parameters("@parent_code").Value = rsplit2(3).ToString.Replace("'", "")
            cmd.Parameters("@GLacc").Value = rsplit2(4).ToString.Replace("'", "")
            cmd.Parameters("@accdesc").Value = rsplit2(5).ToString.Replace("'", "")
            cmd.Parameters("@acctypeid").Value = rsplit2(6).ToString.Replace("'", "")
            cmd.Parameters("@remark").Value = rsplit2(7).ToString.Replace("'", "")
            cmd.Parameters("@GLcostcenter").Value = rsplit2(8).ToString.Replace("'", "")
            cmd.Parameters("@begining_dr").Value = rsplit2(9).ToString.Replace("'", "")
            cmd.Parameters("@begining_cr").Value = rsplit2(10).ToString.Replace("'", "")
            cmd.Parameters("@datecreation").Value = rsplit2(11).ToString.Replace("'", "")
            cmd.Parameters("@datedelete").Value = pdatec
            cmd.Parameters("@status").Value = rsplit2(13).ToString.Replace("'", "")
            cmd.Parameters("@ledgerfor").Value = rsplit2(14).ToString.Replace("'", "")
            cmd.Parameters("@deleted").Value = rsplit2(15).ToString.Replace("'", "")
            cmd.Parameters("@deleteby").Value = rsplit2(16).ToString.Replace("'", "")
            cmd.Parameters("@insertby").Value = rsplit2(17).ToString.Replace("'", "")
            cmd.Parameters("@dateupdate").Value = pdatem
            ' A blank updateby becomes 0. taxratepcs below goes through Val, so blank or
            ' non-numeric text gives 0 rather than an error.
            cmd.Parameters("@updateby").Value = If(rsplit2(19).ToString.Replace("'", "") = "", 0, rsplit2(19).ToString.Replace("'", ""))
            cmd.Parameters("@msic").Value = rsplit2(20).ToString.Replace("'", "")
            cmd.Parameters("@acctypeuuid").Value = rsplit2(21).ToString.Replace("'", "")
            cmd.Parameters("@industrial_code").Value = rsplit2(22).ToString.Replace("'", "")
            cmd.Parameters("@industrial_code_desc").Value = rsplit2(23).ToString.Replace("'", "")
            cmd.Parameters("@taxcodeuuid").Value = rsplit2(24).ToString.Replace("'", "")
            cmd.Parameters("@taxratepcs").Value = Val(rsplit2(25).ToString.Replace("'", ""))
            cmd.Parameters("@accspecialuuid").Value = rsplit2(26).ToString.Replace("'", "")

            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Counts the grouppermission_function rows for the current companyid. Val turns the scalar
    ''' into a number, and the count is returned as Object.
    ''' </summary>
    Function permissionCount() As Object
        Dim countId As Integer
        Dim scriptid As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        scriptid = "Select count(*) as gCount From grouppermission_function g where g.companyid=@companyid"
        cmd.CommandText = scriptid
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", companyid)
        countId = Val(cmd.ExecuteScalar())
        cmd.Connection.Close()
        Return countId
    End Function

#Region "[1]upload GroupFunction"
    ''' <summary>
    ''' Posts every permission row flagged offline 1, 2 or 3 to the server, one request per row,
    ''' then resets or removes those flags locally.
    ''' </summary>
    Public Sub uploadPermission(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink & "API/set_permission.php")

        cmd.CommandText = "select * from grouppermission_function where offline = '1' or offline = '2' or offline = '3';"
        Dim readers As SqlDataReader
        ' The open SqlDataReader occupies the connection. It must be closed before the update and
        ' delete below can run on the same command.
        readers = cmd.ExecuteReader()
        Dim failed As String = ""

        Dim counter As Integer = 1
        Dim b4 As String = tLabel

        While readers.Read
            tLabel = b4 & vbNewLine & counter
            counter += 1

            Dim request As WebRequest
            Dim postData As String
            Dim byteArray() As Byte
            Dim dataStream As Stream
            Dim response As WebResponse
            Dim reader As StreamReader
            Dim responseFromServer As String

            ' A new WebRequest is created for each row because a request object can be sent only
            ' once.
            request = System.Net.WebRequest.Create(uri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            postData = "key=" & apikey & "&grouppermissionid=" & readers("grouppermissionid").ToString() & "&functionid=" & readers("functionid").ToString() & "&function_allow=" & readers("function_allow").ToString() & "&offline=" & readers("offline").ToString()

            byteArray = System.Text.Encoding.ASCII.GetBytes(postData)
            ' dataStream is reset to Nothing so that, if the stream is never obtained, the Close
            ' below throws into its empty Catch instead of closing the previous row's stream.
            dataStream = Nothing

            ' Errors from each post are swallowed and the reply text is not checked. One failed
            ' row does not stop the rest.
            Try
                request.ContentLength = byteArray.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)


                response = request.GetResponse()
                reader = New StreamReader(response.GetResponseStream())
                responseFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
            Catch ex As Exception
            End Try

            Try
                dataStream.Close()
            Catch ex As Exception
            End Try

        End While

        readers.Close()

        ' This runs whatever the individual posts returned. Flags 1 and 2 become 0, and rows
        ' flagged 3 are deleted outright after their post.
        cmd.CommandText = "update grouppermission_function set offline = '0' where offline = '1' or offline = '2';"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "delete from grouppermission_function where offline = '3';"
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub
#End Region

End Class
