' Synchronises a local SQL Server database with the web API by downloading four reference tables
' (item units, item groups, group-to-item links and document options) and uploading locally
' flagged document options and item groups. Each download method POSTs the API key (and branchid
' for document options) to an endpoint under varWELSALIXLink, passes the response through
' string_func_cls.Strip and gUnZip_php, splits it into records on "(^|^)" and fields on "~~", then
' empties the local table and refills it with one prepared parameterized insert. Each upload
' method reads rows whose offline column is nonzero, posts each row on its own request, and then
' sets offline back to 0. Every method opens its own connection from getCmd and closes it on its
' normal exit path. The methods that take tLabel ByRef write progress text into it.
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Text
Imports System.Net
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient.MySqlConnection
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports DevExpress.XtraEditors

Partial Public Class WelsalixOnline
#Region "Download From Online"
    ''' <summary>
    ''' Replaces every row of inventoryitem_unit with the records returned by get_item_unit.php. Any
    ''' exception is left to the caller, because nothing here catches errors from the request, from
    ''' decompression or from the inserts.
    ''' </summary>
    Public Function importItemUnit(ByRef tLabel As String) As Integer
        ' One command object serves the delete and every insert, so its connection stays open for
        ' the whole import.
        Dim mycmd As SqlClient.SqlCommand = getCmd()
        mycmd.Connection.Open()

        ' varWELSALIXLink is put directly in front of the endpoint path, so it must already end
        ' with a slash.
        Dim uriString1 = varWELSALIXLink & "APIv2/get_item_unit.php"
        Dim myUri1 As New Uri(uriString1)
        Dim myWebRequest1 As WebRequest = WebRequest.Create(myUri1)
        ' The key goes into the body exactly as stored, without URL encoding, and the body is
        ' encoded as ASCII.
        Dim postData1 As [String] = "key=" & apikey
        Dim byteData1() As Byte = UTF8Encoding.ASCII.GetBytes(postData1)
        Dim postStream1 As Stream = Nothing
        myWebRequest1.ContentType = "application/x-www-form-urlencoded"
        myWebRequest1.Method = "POST"
        ' ContentLength is taken from the encoded byte count so that the declared length matches
        ' what Write sends next.
        myWebRequest1.ContentLength = byteData1.Length
        postStream1 = myWebRequest1.GetRequestStream()
        postStream1.Write(byteData1, 0, byteData1.Length)

        ' Closing the request stream completes the body before GetResponse waits for the reply. A
        ' failure here only shows a message box, and the method then still tries to read the
        ' response.
        Try
            postStream1.Close()
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try


        Dim myWebResponse1 As WebResponse = myWebRequest1.GetResponse()
        Dim myReader1 As StreamReader = New StreamReader(myWebResponse1.GetResponseStream())
        ' Strip runs on the raw text, the result is trimmed again, and only that cleaned text is
        ' handed to gUnZip_php for decompression.
        Dim result As String = string_func_cls.Strip(myReader1.ReadToEnd().Trim()).Trim()
        Dim txtvar2 As String = gUnZip_php(result)
        ' Each "(^|^)" separator ends one record. A trailing separator or a doubled one leaves
        ' empty segments, and the loop skips those.
        Dim results() As String = Split(txtvar2, "(^|^)")
        ' The empty and expired checks test the raw response rather than the decompressed text,
        ' and they run before the DELETE, so such a reply leaves the existing local units
        ' untouched.
        If result = "" Or result = "Your account expired." Then
            Return -1
        End If

        Dim count As Integer = 1
        ' The caller's original label is kept so that each progress update is rebuilt from it
        ' rather than appended to the previous update.
        Dim tmplabel As String = tLabel


        ' Every unit row is removed first, and no transaction wraps this step. If a later insert
        ' throws, the table keeps only the rows inserted before the failure.
        mycmd.CommandText = "DELETE FROM inventoryitem_unit"
        mycmd.ExecuteNonQuery()
        mycmd.CommandText = "INSERT INTO inventoryitem_unit (itemunitid, companyid, itemuuid, itemunituuid, qtyunit, unituuid, qtyunit_convert, unituuid_convert)  values (@a,@b,@c,@d,@e,@f,@g,@h)"
        ' The eight parameters are declared once with their types and sizes and the command is
        ' prepared. Inside the loop only the values change for each record.
        mycmd.Parameters.Clear()
        t_my_param(mycmd, "@a", SqlDbType.Int, 0)
        t_my_param(mycmd, "@b", SqlDbType.Int, 0)
        t_my_param(mycmd, "@c", SqlDbType.NVarChar, 40)
        t_my_param(mycmd, "@d", SqlDbType.NVarChar, 40)
        t_my_param(mycmd, "@e", SqlDbType.Float, 0)
        t_my_param(mycmd, "@f", SqlDbType.NVarChar, 40)
        t_my_param(mycmd, "@g", SqlDbType.Float, 0)
        t_my_param(mycmd, "@h", SqlDbType.NVarChar, 40)
        mycmd.Prepare()

        For Each s As String In results
            If s = "" Then
                Continue For
            End If
            ' An expired notice arriving inside the decompressed data stops the import, but the
            ' rows inserted before it are kept.
            If s = "Your account expired." Then
                Exit For
            End If
            ' With an incoming label of "Units", the third record sets tLabel to "Units", a line
            ' break, then "3".
            tLabel = tmplabel & vbCrLf & count
            count = count + 1

            ' Fields are positional. A record with fewer than eight "~~"-separated parts raises
            ' IndexOutOfRangeException at the first missing index.
            Dim arr() As String = Split(s, "~~")
            ' Every value is passed as a string with apostrophes removed, and SqlClient converts
            ' it to the declared Int, Float or NVarChar type when the insert runs. A value that
            ' cannot be converted makes ExecuteNonQuery throw.
            mycmd.Parameters("@a").Value = arr(0).ToString().Replace("'", "")
            mycmd.Parameters("@b").Value = arr(1).ToString().Replace("'", "")
            mycmd.Parameters("@c").Value = arr(2).ToString().Replace("'", "")
            mycmd.Parameters("@d").Value = arr(3).ToString().Replace("'", "")
            mycmd.Parameters("@e").Value = arr(4).ToString().Replace("'", "")
            mycmd.Parameters("@f").Value = arr(5).ToString().Replace("'", "")
            mycmd.Parameters("@g").Value = arr(6).ToString().Replace("'", "")
            mycmd.Parameters("@h").Value = arr(7).ToString().Replace("'", "")
            mycmd.ExecuteNonQuery()

        Next
        mycmd.Connection.Close()
        ' The same -1 is returned here and on the empty or expired path, so the return value does
        ' not tell a caller whether anything was imported.
        Return -1
    End Function

    ''' <summary>
    ''' Replaces the item_group table with the records from get_item_group_v2.php. The function has
    ''' no declared return type, so it returns an Object: True for an empty or expired reply, and 0
    ''' after an import or after any exception.
    ''' </summary>
    Public Function importItemGroupOption(ByRef tLabel As String)
        Dim mycmd As SqlClient.SqlCommand = getCmd()
        mycmd.Connection.Open()
        ' Any exception in the request, decompression or inserts is caught below, where the
        ' connection is closed and the method falls through to Return 0.
        Try


            Dim uriString1 = varWELSALIXLink & "APIv2/get_item_group_v2.php"
            Dim myUri1 As New Uri(uriString1)
            Dim myWebRequest1 As WebRequest = WebRequest.Create(myUri1)
            Dim postData1 As [String] = "key=" & apikey
            Dim byteData1() As Byte = UTF8Encoding.ASCII.GetBytes(postData1)
            Dim postStream1 As Stream = Nothing
            myWebRequest1.ContentType = "application/x-www-form-urlencoded"
            myWebRequest1.Method = "POST"
            myWebRequest1.ContentLength = byteData1.Length
            postStream1 = myWebRequest1.GetRequestStream()
            postStream1.Write(byteData1, 0, byteData1.Length)

            Try
                postStream1.Close()
            Catch exp As Exception
                MsgBox(exp.Message)
            End Try


            Dim myWebResponse1 As WebResponse = myWebRequest1.GetResponse()
            Dim myReader1 As StreamReader = New StreamReader(myWebResponse1.GetResponseStream())
            Dim result As String = string_func_cls.Strip(myReader1.ReadToEnd().Trim()).Trim()
            Dim txtvar2 As String = gUnZip_php(result)

            ' The reply is checked before the delete, so an empty or expired reply leaves the
            ' current groups in place.
            If result = "" Or result = "Your account expired." Then
                Return True
            End If
            'now delete all option
            mycmd.CommandText = "delete From item_group"
            mycmd.ExecuteNonQuery()

            Dim results() As String = Split(txtvar2, "(^|^)")
            ' GetUpperBound gives the index of the last segment, counting empty ones. For example,
            ' "a(^|^)b(^|^)" splits into three segments, so result_count is 2.
            Dim result_count As Integer = results.GetUpperBound(0)
            Try

                ' This text becomes the base label, because tmplabel below captures it. The
                ' per-record updates then read like "2 options", a line break, then the record
                ' number.
                tLabel = result_count.ToString & " options"
            Catch ex As Exception

            End Try

            ' The column order here must match the field order in each record. For example, arr(3)
            ' carries the group name and arr(7) carries the category uuid.
            mycmd.CommandText = "Insert into item_group (itemgroupid,itemgroupuuid,companyid,groupname,currencyid,price,sequence,item_group_category_uuid) values (@itemgroupid, @itemgroupuuid, @companyid, @groupname, @currencyid, @price, @sequence, @item_group_category_uuid)"

            mycmd.Parameters.Clear()
            t_my_param(mycmd, "@itemgroupid", SqlDbType.Int, 0)
            t_my_param(mycmd, "@itemgroupuuid", SqlDbType.NVarChar, 50)
            t_my_param(mycmd, "@companyid", SqlDbType.Int, 0)
            t_my_param(mycmd, "@groupname", SqlDbType.NVarChar, 50)
            t_my_param(mycmd, "@currencyid", SqlDbType.Int, 0)
            t_my_param(mycmd, "@price", SqlDbType.Float, 0)
            t_my_param(mycmd, "@sequence", SqlDbType.Int, 0)
            t_my_param(mycmd, "@item_group_category_uuid", SqlDbType.NVarChar, 40)
            mycmd.Prepare()

            Dim count As Integer = 0
            Dim dcount As Integer = 1


            Dim tmplabel As String = tLabel
            For Each s As String In results
                If s = "" Then
                    Continue For
                End If
                If s = "Your account expired." Then
                    Exit For
                End If
                tLabel = tmplabel & vbCrLf & dcount
                dcount = dcount + 1

                Dim arr() As String = Split(s, "~~")
                mycmd.Parameters("@itemgroupid").Value = arr(0).ToString().Replace("'", "")
                mycmd.Parameters("@itemgroupuuid").Value = arr(1).ToString().Replace("'", "")
                mycmd.Parameters("@companyid").Value = arr(2).ToString().Replace("'", "")
                mycmd.Parameters("@groupname").Value = arr(3).ToString().Replace("'", "")
                mycmd.Parameters("@currencyid").Value = arr(4).ToString().Replace("'", "")
                mycmd.Parameters("@price").Value = arr(5).ToString().Replace("'", "")
                mycmd.Parameters("@sequence").Value = arr(6).ToString().Replace("'", "")
                mycmd.Parameters("@item_group_category_uuid").Value = arr(7).ToString().Replace("'", "")
                mycmd.ExecuteNonQuery()
            Next
            mycmd.Connection.Close()
            Return 0
        Catch ex As Exception
            mycmd.Connection.Close()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Replaces item_group_item with the records from get_item_group_item.php. The method takes no
    ''' progress label and otherwise follows the same check, delete, prepare and insert sequence as
    ''' importItemGroupOption, including True for an empty or expired reply and 0 otherwise.
    ''' </summary>
    Public Function importItemGroupOption_item()
        Dim mycmd As SqlClient.SqlCommand = getCmd()
        mycmd.Connection.Open()
        Try
            Dim uriString1 = varWELSALIXLink & "APIv2/get_item_group_item.php"
            Dim myUri1 As New Uri(uriString1)

            Dim myWebRequest1 As WebRequest = WebRequest.Create(myUri1)
            Dim postData1 As [String] = "key=" & apikey
            Dim byteData1() As Byte = UTF8Encoding.ASCII.GetBytes(postData1)
            Dim postStream1 As Stream = Nothing
            myWebRequest1.ContentType = "application/x-www-form-urlencoded"
            myWebRequest1.Method = "POST"
            myWebRequest1.ContentLength = byteData1.Length
            postStream1 = myWebRequest1.GetRequestStream()
            postStream1.Write(byteData1, 0, byteData1.Length)

            Try
                postStream1.Close()
            Catch exp As Exception
                MsgBox(exp.Message)
            End Try


            Dim myWebResponse1 As WebResponse = myWebRequest1.GetResponse()
            Dim myReader1 As StreamReader = New StreamReader(myWebResponse1.GetResponseStream())
            Dim result As String = string_func_cls.Strip(myReader1.ReadToEnd().Trim()).Trim()
            Dim txtvar2 As String = gUnZip_php(result)

            If result = "" Or result = "Your account expired." Then
                Return True
            End If
            'now delete all option
            mycmd.CommandText = "delete From item_group_item"
            mycmd.ExecuteNonQuery()

            Dim results() As String = Split(txtvar2, "(^|^)")
            ' The default column is bracketed because DEFAULT is a reserved word in SQL. The
            ' statement is then passed through t_my_insert before its parameters are declared.
            mycmd.CommandText = "Insert into item_group_item (igroupid, companyid, item_groupuuid, itemuuid, optional,igroupuuid, [default], offline) values (@igroupid, @companyid, @item_groupuuid, @itemuuid, @optional, @igroupuuid, @default, @offline)"
            mycmd.CommandText = t_my_insert(mycmd.CommandText)
            mycmd.Parameters.Clear()
            t_my_param(mycmd, "@igroupid", SqlDbType.Int, 0)
            t_my_param(mycmd, "@companyid", SqlDbType.Int, 0)
            t_my_param(mycmd, "@item_groupuuid", SqlDbType.NVarChar, 50)
            t_my_param(mycmd, "@itemuuid", SqlDbType.NVarChar, 50)
            t_my_param(mycmd, "@optional", SqlDbType.NVarChar, 50)
            t_my_param(mycmd, "@igroupuuid", SqlDbType.NVarChar, 40)
            t_my_param(mycmd, "@default", SqlDbType.Int, 0)
            t_my_param(mycmd, "@offline", SqlDbType.Int, 0)
            mycmd.Prepare()

            Dim count As Integer = 0

            For Each s As String In results
                If s = "" Then
                    Continue For
                End If
                If s = "Your account expired." Then
                    Exit For
                End If
                ' Only seven fields, arr(0) to arr(6), are read from each record. The eighth
                ' column, offline, is not taken from the server.
                Dim arr() As String = Split(s, "~~")
                mycmd.Parameters("@igroupid").Value = arr(0).ToString().Replace("'", "")
                mycmd.Parameters("@companyid").Value = arr(1).ToString().Replace("'", "")
                mycmd.Parameters("@item_groupuuid").Value = arr(2).ToString().Replace("'", "")
                mycmd.Parameters("@itemuuid").Value = arr(3).ToString().Replace("'", "")
                mycmd.Parameters("@optional").Value = arr(4).ToString().Replace("'", "")
                mycmd.Parameters("@igroupuuid").Value = arr(5).ToString().Replace("'", "")
                mycmd.Parameters("@default").Value = arr(6).ToString().Replace("'", "")
                ' Downloaded links are always stored with offline 0. In the upload methods below,
                ' only rows with offline 1 or 2 are selected for sending.
                mycmd.Parameters("@offline").Value = "0"
                mycmd.ExecuteNonQuery()
            Next
            mycmd.Connection.Close()
            Return 0
        Catch ex As Exception
            mycmd.Connection.Close()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Replaces doc_option with the options for the current branch. Rows whose document
    ''' checkDontSync flags are skipped, and inserted rows count toward the progress label.
    ''' </summary>
    Public Sub importdoc_option(ByRef tLabel As String)
        Dim mycmd As SqlClient.SqlCommand = getCmd()
        mycmd.Connection.Open()


        Dim uriString1 = varWELSALIXLink & "APIv2/get_doc_option.php"
        Dim myUri1 As New Uri(uriString1)
        Dim myWebRequest1 As WebRequest = WebRequest.Create(myUri1)
        ' Unlike the other downloads, this request also sends branchid, so the server can limit
        ' the reply to that branch.
        Dim postData1 As [String] = "key=" & apikey & "&branchid=" & branchid
        Dim byteData1() As Byte = UTF8Encoding.ASCII.GetBytes(postData1)
        Dim postStream1 As Stream = Nothing
        myWebRequest1.ContentType = "application/x-www-form-urlencoded"
        myWebRequest1.Method = "POST"
        myWebRequest1.ContentLength = byteData1.Length
        postStream1 = myWebRequest1.GetRequestStream()
        postStream1.Write(byteData1, 0, byteData1.Length)

        Try
            postStream1.Close()
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try


        Dim myWebResponse1 As WebResponse = myWebRequest1.GetResponse()
        Dim myReader1 As StreamReader = New StreamReader(myWebResponse1.GetResponseStream())
        Dim result As String = string_func_cls.Strip(myReader1.ReadToEnd().Trim()).Trim()
        Dim txtvar2 As String = gUnZip_php(result)
        ' The empty and expired replies are rejected before the delete, so in both cases the local
        ' doc_option rows survive.
        If result = "" Then
            Exit Sub
        End If

        If result = "Your account expired." Then
            Exit Sub
        End If
        'now delete all option
        mycmd.CommandText = "delete from doc_option"
        mycmd.ExecuteNonQuery()

        Dim results() As String = Split(txtvar2, "(^|^)")
        Dim result_count As Integer = results.GetUpperBound(0)
        Try
            tLabel = result_count.ToString & " options"
        Catch ex As Exception

        End Try

        mycmd.CommandText = "Insert into doc_option (doc_op_id, doc_op_uuid, companyid, docuuid, itemgroupuuid, option_name, option_price, offline) values (@doc_op_id, @doc_op_uuid, @companyid, @docuuid, @itemgroupuuid, @option_name, @option_price, @offline)"
        mycmd.Parameters.Clear()
        t_my_param(mycmd, "@doc_op_id", SqlDbType.Int, 0)
        t_my_param(mycmd, "@doc_op_uuid", SqlDbType.NVarChar, 40)
        t_my_param(mycmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(mycmd, "@docuuid", SqlDbType.NVarChar, 40)
        t_my_param(mycmd, "@itemgroupuuid", SqlDbType.NVarChar, 40)
        t_my_param(mycmd, "@option_name", SqlDbType.NVarChar, 255)
        t_my_param(mycmd, "@option_price", SqlDbType.Float, 0)
        t_my_param(mycmd, "@offline", SqlDbType.Int, 0)
        mycmd.Prepare()


        Dim count As Integer = 0
        Dim dcount As Integer = 1


        Dim tmplabel As String = tLabel
        For Each s As String In results
            If s = "" Then
                Continue For
            End If
            If s = "Your account expired." Then
                Exit For
            End If
            tLabel = tmplabel & vbCrLf & dcount
            dcount = dcount + 1

            Dim arr() As String = Split(s, "~~")
            ' The fourth field holds the document uuid, and that uuid decides whether the record
            ' is synced at all.
            Dim ssd_uuid = arr(3)

            ' When checkDontSync returns True for this document uuid, the record is not inserted.
            ' Because the table was emptied above, that document's options are then absent
            ' locally.
            If checkDontSync("doc_option", "docuuid", ssd_uuid) = True Then Continue For
            ' Val reads the leading numeric part of the text, so "12" gives 12, "12abc" gives 12,
            ' and an empty or non-numeric field gives 0 instead of throwing.
            mycmd.Parameters("@doc_op_id").Value = Val(arr(0).ToString())
            mycmd.Parameters("@doc_op_uuid").Value = arr(1)
            mycmd.Parameters("@companyid").Value = Val(arr(2).ToString())
            mycmd.Parameters("@docuuid").Value = arr(3)
            mycmd.Parameters("@itemgroupuuid").Value = arr(4)
            mycmd.Parameters("@option_name").Value = arr(5)
            ' The price is passed as the raw field text, and SqlClient converts it to Float when
            ' the insert runs.
            mycmd.Parameters("@option_price").Value = arr(6)
            mycmd.Parameters("@offline").Value = 0
            mycmd.ExecuteNonQuery()
            Try

                ' This overwrites the record-number label set above. count holds the number of
                ' rows inserted before this one, so with result_count 4 the first insert shows
                ' "0/4 options".
                tLabel = count.ToString & "/" & result_count.ToString & " options"
            Catch ex As Exception

            End Try
            count = count + 1
        Next
        mycmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Sends each doc_option row marked offline = 1 to set_doc_option.php, one POST per row.
    ''' Afterwards, only the rows whose request completed without an exception are set back to
    ''' offline 0.
    ''' </summary>
    Public Sub uploaddoc_option(ByRef tLabel As String)
        Dim mycmd As SqlClient.SqlCommand = getCmd()
        mycmd.Connection.Open()

        Dim uri1 = varWELSALIXLink & "API/set_doc_option.php"
        Dim Uri As New Uri(uri1)

        Dim dr As SqlClient.SqlDataReader

        mycmd.CommandText = "select * from doc_option where offline = 1"
        ' The reader stays open while each row is posted. The requests are HTTP only, so the open
        ' reader does not block them, but it must be closed before the UPDATE below can run on the
        ' same connection.
        dr = mycmd.ExecuteReader

        Dim varstr As String = ""

        Dim count As Integer = 1

        Dim tmplabel As String = tLabel

        Do While dr.Read
            tLabel = tmplabel & vbCrLf & count
            count = count + 1
            ' A WebRequest is single use, so a new one is created for every row.
            Dim WebRequest As System.Net.WebRequest = System.Net.WebRequest.Create(Uri)
            WebRequest.ContentType = "application/x-www-form-urlencoded"
            WebRequest.Method = "POST"
            Dim ecd As Encoding = System.Text.Encoding.ASCII
            ' Field values are joined into the body without URL encoding. ASCII encoding turns any
            ' non-ASCII character into "?".
            Dim myByte As Byte() = ecd.GetBytes("key=" & apikey & "&branchid=" & branchid & "&doc_op_uuid=" & dr("doc_op_uuid").ToString() & "&companyid=" & dr("companyid").ToString() & "&itemgroupuuid=" & dr("itemgroupuuid").ToString() & "&option_name=" & dr("option_name").ToString() & "&option_price=" & dr("option_price").ToString() & "&docuuid=" & dr("docuuid").ToString())
            Dim _IO As IO.Stream = Nothing
            Try
                WebRequest.ContentLength = myByte.Length
                _IO = WebRequest.GetRequestStream
                _IO.Write(myByte, 0, myByte.Length)
                ' If GetRequestStream, Write or GetResponse throws, control jumps to the empty
                ' catch, so this row's uuid is not added and the row stays offline = 1 for a later
                ' run.
                Dim WebResponse As System.Net.WebResponse = WebRequest.GetResponse()
                Dim sr As IO.StreamReader = New IO.StreamReader(WebResponse.GetResponseStream)
                ' Any reply that arrives without an exception counts as success, because the text
                ' in strResponse is not compared with anything.
                Dim strResponse As String = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim

                ' The uuids build an IN list with apostrophes doubled. For example, rows "a" and
                ' "b'c" produce the list 'a','b''c'.
                If varstr = "" Then
                    varstr = "'" & dr("doc_op_uuid").ToString.Replace("'", "''") & "'"

                Else
                    varstr = varstr & ",'" & dr("doc_op_uuid").ToString.Replace("'", "''") & "'"
                End If
            Catch ex As Exception

            End Try
            ' If the request failed before GetRequestStream returned, _IO is still Nothing.
            ' Calling Close then throws, and that exception is swallowed here.
            Try
                _IO.Close()
            Catch ex As Exception
            End Try
        Loop
        ' The reader must be closed before ExecuteNonQuery runs, because the connection cannot
        ' execute another command while a reader is open on it.
        dr.Close()
        ' When no row was sent successfully the list is empty and the UPDATE is skipped, since "IN
        ' ()" is not valid SQL.
        If varstr <> "" Then

            mycmd.CommandText = "update doc_option set offline = 0 where doc_op_uuid IN (" & varstr & ")"
            mycmd.ExecuteNonQuery()
        End If


        mycmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Uploads item groups in two passes. Rows with offline = 1 go to the insert endpoint and rows
    ''' with offline = 2 go to the edit endpoint, and each pass then clears the flag with a single
    ''' UPDATE.
    ''' </summary>
    Public Sub uploaditem_group(ByRef tLabel As String)
        Dim mycmd As SqlClient.SqlCommand = getCmd()
        mycmd.Connection.Open()

        Dim uri1 = varWELSALIXLink & "API/set_item_group_insert_unicode.php"
        Dim Uri As New Uri(uri1)
        Dim dr As SqlClient.SqlDataReader

        mycmd.CommandText = "select * from item_group where offline = 1"
        dr = mycmd.ExecuteReader

        Dim varstr As String = ""
        Dim count As Integer = 1

        Dim tmplabel As String = tLabel

        While dr.Read
            tLabel = tmplabel & vbCrLf & count
            count = count + 1
            Dim WebRequest As System.Net.WebRequest = System.Net.WebRequest.Create(Uri)
            WebRequest.ContentType = "application/x-www-form-urlencoded"
            WebRequest.Method = "POST"
            ' Apostrophes are removed and replaceSpecialChar is applied before encoding, so the
            ' name the server receives is the cleaned name, not the stored one.
            Dim groupname As String = dr("groupname").ToString().Replace("'", "")
            groupname = replaceSpecialChar(groupname)

            Dim ecd As Encoding = System.Text.Encoding.UTF8

            ' The group name travels as Base64 of its UTF-8 bytes, so it consists only of ASCII
            ' characters whatever the body encoding. For example, a cleaned name "Tea" is sent as
            ' VGVh.
            Dim myByte As Byte() = ecd.GetBytes("key=" & apikey & "&itemgroupuuid=" & dr("itemgroupuuid").ToString & "&groupname=" & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(groupname)) & "&currencyid=" & dr("currencyid").ToString & "&price=" & dr("price").ToString & "&sequence=" & dr("sequence").ToString & "&item_group_category_uuid=" & dr("item_group_category_uuid").ToString)
            Dim _IO As IO.Stream = Nothing
            Dim strResponse As String
            Try
                WebRequest.ContentLength = myByte.Length
                _IO = WebRequest.GetRequestStream
                _IO.Write(myByte, 0, myByte.Length)
                Dim WebResponse As System.Net.WebResponse = WebRequest.GetResponse()
                Dim sr As IO.StreamReader = New IO.StreamReader(WebResponse.GetResponseStream)
                strResponse = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim
            Catch ex As Exception

            End Try
            Try
                _IO.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        dr.Close()
        ' Every offline = 1 row is cleared here, whether or not its request succeeded, because no
        ' list of successful uuids is kept in this pass.
        mycmd.CommandText = "update item_group set offline = 0 where offline=1"
        mycmd.ExecuteNonQuery()


        ' The edit pass reuses the same command, label and counter. Progress numbers continue from
        ' where the insert pass stopped rather than restarting at 1.
        uri1 = varWELSALIXLink & "API/set_item_group_edit_unicode.php"
        Uri = New Uri(uri1)

        mycmd.CommandText = "select * from item_group where offline = 2"
        dr = mycmd.ExecuteReader
        varstr = ""


        While dr.Read
            tLabel = tmplabel & vbCrLf & count
            count = count + 1

            Dim WebRequest As System.Net.WebRequest = System.Net.WebRequest.Create(Uri)
            WebRequest.ContentType = "application/x-www-form-urlencoded"
            WebRequest.Method = "POST"
            Dim groupname As String = dr("groupname").ToString().Replace("'", "")
            groupname = replaceSpecialChar(groupname)

            ' This pass encodes the body as ASCII, unlike the UTF-8 in the insert pass. The name
            ' is already Base64, so only the other fields could be affected.
            Dim ecd As Encoding = System.Text.Encoding.ASCII
            Dim myByte As Byte() = ecd.GetBytes("key=" & apikey & "&itemgroupuuid=" & dr("itemgroupuuid").ToString & "&groupname=" & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(groupname)) & "&currencyid=" & dr("currencyid").ToString & "&price=" & dr("price").ToString & "&sequence=" & dr("sequence").ToString & "&item_group_category_uuid=" & dr("item_group_category_uuid").ToString)
            Dim _IO As IO.Stream = Nothing
            Dim strResponse As String
            Try
                WebRequest.ContentLength = myByte.Length
                _IO = WebRequest.GetRequestStream
                _IO.Write(myByte, 0, myByte.Length)
                Dim WebResponse As System.Net.WebResponse = WebRequest.GetResponse()
                Dim sr As IO.StreamReader = New IO.StreamReader(WebResponse.GetResponseStream)
                strResponse = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim
            Catch ex As Exception

            End Try
            Try
                _IO.Close()
            Catch ex As Exception
            End Try
        End While
        dr.Close()


        ' Unlike the insert pass, this reset is limited to the current companyid, so edited rows
        ' belonging to other companies keep offline = 2.
        mycmd.CommandText = "update item_group set offline=0 where offline=2 and companyid=@companyid"
        ' The parameter is added to the command's existing Parameters collection. Its value is
        ' converted according to the type of companyid.
        mycmd.Parameters.AddWithValue("@companyid", companyid)
        mycmd.ExecuteNonQuery()


        mycmd.Connection.Close()
    End Sub

#End Region

End Class
