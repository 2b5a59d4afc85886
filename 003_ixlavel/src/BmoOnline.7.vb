' Copies reference data from the remote web API into local SQL Server tables, and also fetches one
' numeric balance that is returned rather than stored. Every method takes the same path: get a
' command from getCmd, POST an ASCII form body with the api key to a path under varBMOLink, read
' the reply, pass it through string_func_cls.Strip and gUnZip_php, then split records on "(^|^)"
' and fields on "~~". A raw reply that is empty or equals "Your account expired." leaves the table
' untouched; otherwise the table is emptied and refilled from the records. The submenu and
' subsubmenu syncs also exchange a hash through getLastHash and setLastHash so that an unchanged
' data set is skipped. The ByRef label argument is rewritten for each record with a running count,
' for progress display.
Imports ixlavel.tsql_mysql
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Text
Partial Public Class WelsalixOnline
#Region " BMO ONLINE "

#Region "inventoryitem_onhand"
    ''' <summary>
    ''' Replaces every row of inventoryitem_onhand with the records returned for the current
    ''' location and branch. Two commands are used: cmd runs the delete and the per-record existence
    ''' lookup, and cmdt holds the prepared insert. This lets the lookup change cmd's text and
    ''' parameters on every record without disturbing the insert's bound parameters.
    ''' </summary>
    Sub syncOnHand(ByRef tLabel As String)
        Dim cmd As SqlCommand = Me.getCmd()
        cmd.Connection.Open()
        Dim cmdt As SqlCommand
        'clear
        'get latest update
        Dim uri As New Uri(varBMOLink & "APIv2/get_inventory_onhand.php")
        Dim webRequest As WebRequest
        Dim postStream As Stream
        Dim webResponse As WebResponse
        Dim byteArray1 As Byte()
        ' The content type and POST method make the body a standard form post; ContentLength is
        ' set from the byte count before the request stream is opened, because it cannot be
        ' changed after writing starts.
        webRequest = WebRequest.Create(uri)
        webRequest.ContentType = "application/x-www-form-urlencoded"
        webRequest.Method = "POST"
        ' The form body is the api key, locuuid and currentBranchUUID, joined as name=value pairs
        ' without URL encoding; Encoding.ASCII turns any non-ASCII character into a question mark.
        byteArray1 = Encoding.ASCII.GetBytes("key=" & Me.apikey & "&locuuid=" & locuuid & "&branchuuid=" & currentBranchUUID)
        webRequest.ContentLength = byteArray1.Length
        postStream = webRequest.GetRequestStream()
        postStream.Write(byteArray1, 0, byteArray1.Length)
        ' A failure while closing the request stream is only shown in a message box, and execution
        ' still continues to GetResponse.
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' GetResponse waits for the server's reply and throws on network or HTTP errors; nothing
        ' here catches that, so the exception reaches the caller.
        webResponse = webRequest.GetResponse()
        Dim objReader As New StreamReader(webResponse.GetResponseStream())
        ' The reply is trimmed, passed through Strip, trimmed again, then decoded by gUnZip_php.
        ' The empty and expiry checks below test this pre-decode text, while the records come from
        ' the decoded text.
        Dim s_onhand As String = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()
        Dim s_onhand_unzip As String = gUnZip_php(s_onhand)
        Dim str(0) As String
        ' An empty string between two separators, or a trailing separator, produces blank entries,
        ' which the loop skips.
        str = Split(s_onhand_unzip, "(^|^)")
        ' Returning here comes before the delete, so an empty or expired reply keeps the existing
        ' table contents.
        If s_onhand = "" Then
            Return
        End If
        If s_onhand = "Your account expired." Then
            Return
        Else
            ' This is a full replace: all rows are deleted before any insert, with no transaction
            ' around the delete and the inserts, so an exception partway through the loop leaves
            ' the table partly filled.
            cmd.CommandText = "DELETE FROM inventoryitem_onhand"
            cmd.ExecuteNonQuery()
            cmdt = Me.getCmd
            cmdt.Connection.Open()
            Dim ctr As Integer = 1
            ' The caller's label text is kept so that each record's progress is the original text
            ' plus a new line and the count. For example, label "X" becomes "X", newline, "3" on
            ' the third record, instead of numbers piling up.
            Dim tempLabel As String = tLabel
            '0 id
            '1 companyid
            '2 itemuuid
            '3 locuuid
            '4 onhand
            '5 inserton
            '6 updateon

            cmdt.CommandText _
            = "INSERT INTO inventoryitem_onhand" _
            & "(onhandid, companyid, itemuuid, locuuid, onhand, inserton, updateon) " _
            & "values (@onhandid, @companyid, @itemuuid, @locuuid, @onhand, @inserton, @updateon);"
            ' The insert is built and prepared once; inside the loop only the parameter values
            ' change for each record.
            cmdt.Parameters.Clear()
            t_my_param(cmdt, "@onhandid", SqlDbType.Int, 0)
            t_my_param(cmdt, "@companyid", SqlDbType.Int, 0)
            t_my_param(cmdt, "@itemuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmdt, "@locuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmdt, "@onhand", SqlDbType.Float, 0)
            t_my_param(cmdt, "@inserton", SqlDbType.DateTime, 0)
            t_my_param(cmdt, "@updateon", SqlDbType.DateTime, 0)
            cmdt.Prepare()
            ' Blank entries are skipped; an entry equal to the expiry message ends the loop and
            ' keeps the rows already inserted.
            For Each tstr As String In str
                If tstr = "" Then

                Else
                    If tstr = "Your account expired." Then
                        Exit For
                    Else
                        tLabel = tempLabel & vbCrLf & ctr
                        ctr += 1
                        'convert string to datetime
                        'Process trans date
                        Dim tekstr() As String = Split(tstr, "~~")
                        Dim trans_time As Date
                        Date.TryParse(tekstr(5).ToString.Replace("'", ""), trans_time)
                        Dim insertone As String = trans_time.ToString("yyyy-MM-dd HH:mm:ss")
                        Dim trans_time1 As Date
                        Date.TryParse(tekstr(6).ToString.Replace("'", ""), trans_time1)
                        Dim updateone As String = trans_time1.ToString("yyyy-MM-dd HH:mm:ss")
                        ' The table was emptied above, so this lookup only finds rows inserted
                        ' earlier in this same loop. For a repeated (companyid, itemuuid, locuuid)
                        ' triple, the first record is kept and later ones are ignored.
                        cmd.CommandText = "Select COALESCE(itemuuid,'') from inventoryitem_onhand " _
                        & "where companyid=@companyid and itemuuid=@itemuuid and locuuid=@locuuid"
                        cmd.Parameters.Clear()
                        ' AddWithValue sends these values as strings; single quotes are stripped
                        ' from every field before use.
                        cmd.Parameters.AddWithValue("@companyid", tekstr(1).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@itemuuid", tekstr(2).ToString.Replace("'", ""))
                        cmd.Parameters.AddWithValue("@locuuid", tekstr(3).ToString.Replace("'", ""))
                        Dim item_uuid As String = ""
                        ' ExecuteScalar yields Nothing when no row matches. In VB a Nothing string
                        ' compares equal to "", so both tests below treat a missing row the same
                        ' way.
                        item_uuid = cmd.ExecuteScalar
                        If item_uuid = "" Or item_uuid = Nothing Then
                            Dim updateon1 As String
                            Try
                                Dim trans_updateon As Date
                                Date.TryParse(tekstr(6).ToString.Replace("'", ""), trans_updateon)
                                ' Date.TryParse leaves Date.MinValue (year 1) when parsing fails.
                                ' An empty or unreadable field therefore lands in this branch and
                                ' is stored as the 1900 floor, which also replaces any parsed date
                                ' before 1900.
                                If trans_updateon.Year < 1900 Then
                                    updateon1 = "1900-01-01 00:00:00"
                                Else
                                    updateon1 = trans_updateon.ToString("yyyy-MM-dd HH:mm:ss")
                                End If
                            Catch ex As Exception
                                updateon1 = "1900-01-01 00:00:00"
                            End Try

                            ' The string values are converted to the parameters' declared types
                            ' (Int, NVarChar, Float, DateTime) when the insert executes.
                            cmdt.Parameters("@onhandid").Value = tekstr(0).ToString.Replace("'", "")
                            cmdt.Parameters("@companyid").Value = tekstr(1).ToString.Replace("'", "")
                            cmdt.Parameters("@itemuuid").Value = tekstr(2).ToString.Replace("'", "")
                            cmdt.Parameters("@locuuid").Value = tekstr(3).ToString.Replace("'", "")
                            cmdt.Parameters("@onhand").Value = tekstr(4).ToString.Replace("'", "")
                            ' inserton gets the raw field text rather than a normalized value, so
                            ' the string-to-datetime conversion is left to the DateTime parameter.
                            cmdt.Parameters("@inserton").Value = tekstr(5).ToString.Replace("'", "")
                            cmdt.Parameters("@updateon").Value = updateon1
                            cmdt.ExecuteNonQuery()
                        Else

                        End If
                    End If
                End If
            Next
            cmd.Connection.Close()
            cmdt.Connection.Close()
        End If
    End Sub
#End Region
#Region "Branch Prepaid Credit"
    ''' <summary>
    ''' Returns the prepaid credit for Me.branchid as a number parsed from the decoded reply;
    ''' nothing is written to the database.
    ''' </summary>
    Function syncBranchPrepaidCredit() As Double
        Dim cmd As SqlCommand = Me.getCmd()
        cmd.Connection.Open()
        'clear
        'get latest update
        Dim uri As New Uri(varBMOLink & "APIv2/get_branch_prepaid_cr.php")
        Dim webRequest As WebRequest
        Dim postStream As Stream
        Dim webResponse As WebResponse
        Dim byteArray1 As Byte()
        webRequest = WebRequest.Create(uri)
        webRequest.ContentType = "application/x-www-form-urlencoded"
        webRequest.Method = "POST"
        byteArray1 = Nothing
        ' Only the api key and the branch id are sent.
        byteArray1 = Encoding.ASCII.GetBytes("key=" & Me.apikey & "&branchid=" & Me.branchid)
        webRequest.ContentLength = byteArray1.Length
        postStream = webRequest.GetRequestStream()
        postStream.Write(byteArray1, 0, byteArray1.Length)
        Dim b As Double = 0
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        webResponse = webRequest.GetResponse()
        Dim objReader As New StreamReader(webResponse.GetResponseStream())
        Dim s_onhand As String = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()
        Dim s_onhand_unzip As String = gUnZip_php(s_onhand)
        ' Val reads the leading numeric part and ignores the rest, so "12.5 units" gives 12.5. A
        ' text reply such as the expiry message, or an empty string, gives 0, so the caller cannot
        ' tell zero credit from a failed lookup by the value alone.
        b = Val(s_onhand_unzip)
        objReader.Close()
        Return b
    End Function
#End Region
#Region "admin_module_menu"
    ''' <summary>
    ''' Mirrors the whole module_admin_menu table. The request sends only the key; then every row is
    ''' deleted and each (pk, module_id, admin_menu_id) record is inserted through one prepared
    ''' command.
    ''' </summary>
    Sub getModule_admin_menu(ByRef tLabel As String)
        Dim cmd As SqlCommand = Me.getCmd()
        cmd.Connection.Open()

        'get latest update
        Dim uri As New Uri(varBMOLink & "APIv2/get_admin_module_menu.php")
        Dim webRequest As WebRequest
        Dim postStream As Stream
        Dim webResponse As WebResponse
        Dim byteArray1 As Byte()
        webRequest = WebRequest.Create(uri)
        webRequest.ContentType = "application/x-www-form-urlencoded"
        webRequest.Method = "POST"
        byteArray1 = Encoding.ASCII.GetBytes("key=" & Me.apikey)
        webRequest.ContentLength = byteArray1.Length
        postStream = webRequest.GetRequestStream()
        postStream.Write(byteArray1, 0, byteArray1.Length)
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        webResponse = webRequest.GetResponse()
        Dim objReader As New StreamReader(webResponse.GetResponseStream())
        Dim s_onhand As String = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()
        Dim s_onhand_unzip As String = gUnZip_php(s_onhand)
        Dim str(0) As String
        str = Split(s_onhand_unzip, "(^|^)")
        If s_onhand = "" Then
            'nodata
            Return
        End If
        If s_onhand = "Your account expired." Then
            'nodata
            Return
        Else
            ' The same cmd runs the delete and then takes the insert text; its parameters are
            ' cleared first so nothing from an earlier use stays attached.
            cmd.CommandText = "Delete from module_admin_menu"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "Insert into module_admin_menu (pk, module_id, admin_menu_id ) values (@pk, @module_id, @admin_menu_id)"
            cmd.Parameters.Clear()
            t_my_param(cmd, "@pk", SqlDbType.Int, 0)
            t_my_param(cmd, "@module_id", SqlDbType.Int, 0)
            t_my_param(cmd, "@admin_menu_id", SqlDbType.Int, 0)
            cmd.Prepare()
            Dim ctr As Integer = 1
            Dim tempLabel As String = tLabel
            For Each tstr As String In str
                If tstr = "" Then

                Else
                    If tstr = "Your account expired." Then
                        Exit For
                    Else
                        tLabel = tempLabel & vbCrLf & ctr
                        ctr += 1
                        Dim tekstr() As String = Split(tstr, "~~")
                        ' Val turns each field into a Double, which the Int parameter then
                        ' narrows; a blank or non-numeric field becomes 0 instead of raising an
                        ' error, while a record with fewer than three fields raises an index
                        ' error.
                        cmd.Parameters("@pk").Value = Val(tekstr(0).ToString)
                        cmd.Parameters("@module_id").Value = Val(tekstr(1).ToString)
                        cmd.Parameters("@admin_menu_id").Value = Val(tekstr(2).ToString)
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next
            cmd.Connection.Close()
        End If
    End Sub
#End Region

#Region "module_admin_submenu"
    ''' <summary>
    ''' Runs the same replace-all sync for module_admin_submenu, but first sends the last stored
    ''' hash so that an unchanged data set can be skipped.
    ''' </summary>
    Sub getModule_admin_submenu(ByRef tLabel As String)
        Dim cmd As SqlCommand = Me.getCmd()
        cmd.Connection.Open()
        ' This key string must match the one passed to setLastHash below; each method pairs its
        ' own key, and this one is written differently from the subsubmenu key.
        Dim last_hash As String = getLastHash("get_module_admin_submenu")
        'get latest update
        Dim uri As New Uri(varBMOLink & "APIv2/get_module_admin_submenu.php")
        Dim webRequest As WebRequest
        Dim postStream As Stream
        Dim webResponse As WebResponse
        Dim byteArray1 As Byte()
        webRequest = WebRequest.Create(uri)
        webRequest.ContentType = "application/x-www-form-urlencoded"
        webRequest.Method = "POST"
        byteArray1 = Encoding.ASCII.GetBytes("key=" & Me.apikey & "&last_hash=" & last_hash)
        webRequest.ContentLength = byteArray1.Length
        postStream = webRequest.GetRequestStream()
        postStream.Write(byteArray1, 0, byteArray1.Length)
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        webResponse = webRequest.GetResponse()
        Dim objReader As New StreamReader(webResponse.GetResponseStream())
        Dim s_onhand As String = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()
        Dim s_onhand_unzip As String = gUnZip_php(s_onhand)
        ' A reply with a hash has the form: hash, the marker "(^hash^)", then the payload. If the
        ' hash equals the one sent, nothing changed, so the method closes its connection and
        ' returns before touching the table. Otherwise the new hash is stored and only the text
        ' after the first marker is parsed as records. A reply without the marker is parsed whole.
        If s_onhand_unzip.Contains("(^hash^)") Then
            Dim hash_str() As String
            hash_str = Split(s_onhand_unzip, "(^hash^)")
            Dim new_hash As String = hash_str(0)
            If new_hash = last_hash Then
                cmd.Connection.Close()
                Return
            Else
                ' The new hash is saved before the table is cleared and refilled.
                setLastHash(new_hash, "get_module_admin_submenu")
                s_onhand_unzip = hash_str(1)
            End If
        End If
        Dim str(0) As String
        str = Split(s_onhand_unzip, "(^|^)")
        ' These checks still use the raw reply, not the payload after the hash marker.
        If s_onhand = "" Then
            'nodata
            Return
        End If
        If s_onhand = "Your account expired." Then
            'nodata
            Return
        Else
            cmd.CommandText = "Delete from module_admin_submenu"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "Insert into module_admin_submenu (pk, module_admin_menu_pk, admin_menu_id ) values (@pk, @module_admin_menu_pk, @admin_menu_id)"
            cmd.Parameters.Clear()
            t_my_param(cmd, "@pk", SqlDbType.Int, 0)
            t_my_param(cmd, "@module_admin_menu_pk", SqlDbType.Int, 0)
            t_my_param(cmd, "@admin_menu_id", SqlDbType.Int, 0)
            cmd.Prepare()
            Dim ctr As Integer = 1
            Dim tempLabel As String = tLabel
            For Each tstr As String In str
                If tstr = "" Then

                Else
                    If tstr = "Your account expired." Then
                        Exit For
                    Else
                        tLabel = tempLabel & vbCrLf & ctr
                        ctr += 1
                        Dim tekstr() As String = Split(tstr, "~~")
                        cmd.Parameters("@pk").Value = Val(tekstr(0).ToString)
                        cmd.Parameters("@module_admin_menu_pk").Value = Val(tekstr(1).ToString)
                        cmd.Parameters("@admin_menu_id").Value = Val(tekstr(2).ToString)
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next
            cmd.Connection.Close()
        End If
    End Sub
#End Region

#Region "module_admin_subsubmenu"
    ''' <summary>
    ''' Follows the same flow as getModule_admin_submenu for module_admin_subsubmenu, with its own
    ''' hash key and endpoint; the insert uses the same column names as the submenu table.
    ''' </summary>
    Sub getModule_admin_subsubmenu(ByRef tLabel As String)
        Dim cmd As SqlCommand = Me.getCmd()
        cmd.Connection.Open()
        Dim last_hash As String = getLastHash("getModule_admin_subsubmenu")
        'get latest update
        Dim uri As New Uri(varBMOLink & "APIv2/get_module_admin_subsubmenu.php")
        Dim webRequest As WebRequest
        Dim postStream As Stream
        Dim webResponse As WebResponse
        Dim byteArray1 As Byte()
        webRequest = WebRequest.Create(uri)
        webRequest.ContentType = "application/x-www-form-urlencoded"
        webRequest.Method = "POST"
        byteArray1 = Encoding.ASCII.GetBytes("key=" & Me.apikey & "&last_hash=" & last_hash)
        webRequest.ContentLength = byteArray1.Length
        postStream = webRequest.GetRequestStream()
        postStream.Write(byteArray1, 0, byteArray1.Length)
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        webResponse = webRequest.GetResponse()
        Dim objReader As New StreamReader(webResponse.GetResponseStream())
        Dim s_onhand As String = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()
        Dim s_onhand_unzip As String = gUnZip_php(s_onhand)
        If s_onhand_unzip.Contains("(^hash^)") Then
            Dim hash_str() As String
            hash_str = Split(s_onhand_unzip, "(^hash^)")
            Dim new_hash As String = hash_str(0)
            If new_hash = last_hash Then
                cmd.Connection.Close()
                Return
            Else
                setLastHash(new_hash, "getModule_admin_subsubmenu")
                s_onhand_unzip = hash_str(1)
            End If
        End If
        Dim str(0) As String
        str = Split(s_onhand_unzip, "(^|^)")
        If s_onhand = "" Then
            'nodata
            Return
        End If
        If s_onhand = "Your account expired." Then
            'nodata
            Return
        Else
            cmd.CommandText = "Delete from module_admin_subsubmenu"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "Insert into module_admin_subsubmenu (pk, module_admin_menu_pk, admin_menu_id ) values (@pk, @module_admin_menu_pk, @admin_menu_id)"
            cmd.Parameters.Clear()
            t_my_param(cmd, "@pk", SqlDbType.Int, 0)
            t_my_param(cmd, "@module_admin_menu_pk", SqlDbType.Int, 0)
            t_my_param(cmd, "@admin_menu_id", SqlDbType.Int, 0)
            cmd.Prepare()
            Dim ctr As Integer = 1
            Dim tempLabel As String = tLabel
            For Each tstr As String In str
                If tstr = "" Then

                Else
                    If tstr = "Your account expired." Then
                        Exit For
                    Else
                        tLabel = tempLabel & vbCrLf & ctr
                        ctr += 1
                        Dim tekstr() As String = Split(tstr, "~~")
                        cmd.Parameters("@pk").Value = Val(tekstr(0).ToString)
                        cmd.Parameters("@module_admin_menu_pk").Value = Val(tekstr(1).ToString)
                        cmd.Parameters("@admin_menu_id").Value = Val(tekstr(2).ToString)
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next
            cmd.Connection.Close()
        End If
    End Sub
#End Region

#Region "module_company"
    ''' <summary>
    ''' Mirrors module_company with twelve fields per record. Four date fields are turned into
    ''' yyyy-MM-dd HH:mm:ss text, with the 1900 floor, before binding.
    ''' </summary>
    Sub getCompanyModule(ByRef tLabel As String)
        Dim cmd As SqlCommand = Me.getCmd()
        cmd.Connection.Open()
        'get latest update
        Dim uri As New Uri(varBMOLink & "APIv2/get_module_company.php")
        Dim webRequest As WebRequest
        Dim postStream As Stream
        Dim webResponse As WebResponse
        Dim byteArray1 As Byte()
        webRequest = WebRequest.Create(uri)
        webRequest.ContentType = "application/x-www-form-urlencoded"
        webRequest.Method = "POST"
        byteArray1 = Encoding.ASCII.GetBytes("key=" & Me.apikey)
        webRequest.ContentLength = byteArray1.Length
        postStream = webRequest.GetRequestStream()
        postStream.Write(byteArray1, 0, byteArray1.Length)
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        webResponse = webRequest.GetResponse()
        Dim objReader As New StreamReader(webResponse.GetResponseStream())
        Dim s_onhand As String = string_func_cls.Strip(objReader.ReadToEnd().Trim()).Trim()
        Dim s_onhand_unzip As String = gUnZip_php(s_onhand)
        If s_onhand = "" Then
            'nodata
            Return
        End If
        If s_onhand = "Your account expired." Then
            'nodata
            Return
        Else
            cmd.CommandText = "Delete from module_company"
            cmd.ExecuteNonQuery()
            ' Unlike the other syncs, the records are split only after the empty and expiry checks
            ' pass.
            Dim str(0) As String
            str = Split(s_onhand_unzip, "(^|^)")
            cmd.CommandText = "Insert into module_company (id,module_id,company_id,signup_date,currency,price,expiry_date,month,renew_date,period_type,module_pricing_id,joindate) values (@id,@module_id,@company_id,@signup_date,@currency,@price,@expiry_date,@month,@renew_date,@period_type,@module_pricing_id,@joindate)"
            cmd.Parameters.Clear()
            t_my_param(cmd, "@id", SqlDbType.Int, 0)
            t_my_param(cmd, "@module_id", SqlDbType.Int, 0)
            t_my_param(cmd, "@company_id", SqlDbType.Int, 0)
            t_my_param(cmd, "@signup_date", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@currency", SqlDbType.NVarChar, 11)
            t_my_param(cmd, "@price", SqlDbType.NVarChar, 11)
            t_my_param(cmd, "@expiry_date", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@month", SqlDbType.Int, 0)
            t_my_param(cmd, "@renew_date", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@period_type", SqlDbType.NVarChar, 10)
            t_my_param(cmd, "@module_pricing_id", SqlDbType.Int, 0)
            t_my_param(cmd, "@joindate", SqlDbType.DateTime, 0)
            cmd.Prepare()
            Dim ctr As Integer = 1
            Dim tempLabel As String = tLabel
            For Each tstr As String In str
                If tstr = "" Then

                Else
                    If tstr = "Your account expired." Then
                        Exit For
                    Else
                        tLabel = tempLabel & vbCrLf & ctr
                        ctr += 1
                        'convert string to datetime
                        'Process trans date
                        Dim tekstr() As String = Split(tstr, "~~")
                        ' trans_time is reused for all four date fields. TryParse overwrites it on
                        ' every call, with Date.MinValue when parsing fails, so no date carries
                        ' over from the previous field.
                        Dim trans_time As Date
                        Dim signup_date As String
                        Try
                            Date.TryParse(tekstr(3).ToString.Replace("'", ""), trans_time)
                            ' For example, an empty signup field fails to parse, leaves year 1,
                            ' and is stored as "1900-01-01 00:00:00".
                            If trans_time.Year < 1900 Then
                                signup_date = "1900-01-01 00:00:00"
                            Else
                                signup_date = trans_time.ToString("yyyy-MM-dd HH:mm:ss")
                            End If
                        Catch ex As Exception
                            signup_date = "1900-01-01 00:00:00"
                        End Try
                        Dim expiry_date As String
                        Try
                            Date.TryParse(tekstr(6).ToString.Replace("'", ""), trans_time)
                            If trans_time.Year < 1900 Then
                                expiry_date = "1900-01-01 00:00:00"
                            Else
                                expiry_date = trans_time.ToString("yyyy-MM-dd HH:mm:ss")
                            End If
                        Catch ex As Exception
                            expiry_date = "1900-01-01 00:00:00"
                        End Try
                        Dim renew_date As String

                        Try
                            Date.TryParse(tekstr(8).ToString.Replace("'", ""), trans_time)
                            If trans_time.Year < 1900 Then
                                renew_date = "1900-01-01 00:00:00"
                            Else
                                renew_date = trans_time.ToString("yyyy-MM-dd HH:mm:ss")
                            End If
                        Catch ex As Exception
                            renew_date = "1900-01-01 00:00:00"
                        End Try
                        Dim joindate As String
                        Try
                            ' Index 11 is read here, so each record needs at least twelve fields;
                            ' fewer raises an index error before any parameter is set.
                            Date.TryParse(tekstr(11).ToString.Replace("'", ""), trans_time)
                            If trans_time.Year < 1900 Then
                                joindate = "1900-01-01 00:00:00"
                            Else
                                joindate = trans_time.ToString("yyyy-MM-dd HH:mm:ss")
                            End If
                        Catch ex As Exception
                            joindate = "1900-01-01 00:00:00"
                        End Try
                        cmd.Parameters("@id").Value = Val(tekstr(0).ToString)
                        cmd.Parameters("@module_id").Value = Val(tekstr(1).ToString)
                        cmd.Parameters("@company_id").Value = Val(tekstr(2).ToString)
                        cmd.Parameters("@signup_date").Value = signup_date
                        ' currency, price and period_type are passed as text, and unlike in the
                        ' inventory sync their single quotes are not removed.
                        cmd.Parameters("@currency").Value = tekstr(4).ToString
                        cmd.Parameters("@price").Value = tekstr(5).ToString
                        cmd.Parameters("@expiry_date").Value = expiry_date
                        cmd.Parameters("@month").Value = Val(tekstr(7).ToString)
                        cmd.Parameters("@renew_date").Value = renew_date
                        cmd.Parameters("@period_type").Value = tekstr(9).ToString
                        cmd.Parameters("@module_pricing_id").Value = Val(tekstr(10).ToString)
                        cmd.Parameters("@joindate").Value = joindate
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next
            cmd.Connection.Close()
        End If
    End Sub
#End Region
#End Region


End Class
