' Mirrors purchase orders from the online service into the local SQL Server tables po and
' invpodetail. importPOMulti drives the sync: it has importPOTemp refill po_temp with each remote
' order's id, uuid and three dates. It then deletes local orders that the remote side marks
' deleted or has updated more recently. Last, it fetches each order missing locally in batches of
' up to 20 uuids through importPOViaPOuuid and importPODetailViaPOuuid. All four methods share one
' request shape: a form POST carrying apikey, whose reply is trimmed, passed through
' string_func_cls.Strip and gUnZip_php, split into records on "(^|^)" and into fields on "~~".
Imports MySql.Data.MySqlClient
Imports ixlavel.tsql_mysql

Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Replaces the contents of po_temp with the remote list of orders. It returns "" after a
    ''' normal run or an empty reply, and returns the raw reply when that is the expiry text or
    ''' decodes to the authentication failure text. tLabel is ByRef, so the caller sees the progress
    ''' text written in the loop.
    ''' </summary>
    Function importPOTemp(ByRef tLabel As String) As String
        Dim readerHttp As System.IO.StreamReader
        Dim requestHttp As System.Net.WebRequest
        Dim responseHttp As System.Net.WebResponse
        Dim dataStream As System.IO.Stream
        Dim postData As String
        Dim byteArray As Byte()
        Dim jsonString_a As String
        Dim jsonString_b As String
        Dim documentContents As String

        Dim i As Integer
        Dim datecreate, dateupdate, datedelete As String

        Dim poid, pouuid As String
        Dim tLabel_temp As String

        'get uuid from bmoc web
        Dim icmd As SqlClient.SqlCommand = getCmd()

        'opendb
        icmd.Connection.Open()

        'pakai WebRequest untuk mendapat data
        Dim uriHttp As New Uri(varWELSALIXLink & "APIv2/get_po_temp.php")


        ' Each of the three request methods opens its own connection from getCmd before the
        ' request is sent and closes it only after its insert loop ends.
        requestHttp = System.Net.WebRequest.Create(uriHttp)
        requestHttp.ContentType = "application/x-www-form-urlencoded"
        requestHttp.Method = "POST"

        'Get Data to POST
        byteArray = Text.Encoding.ASCII.GetBytes("key=" & apikey)

        ' ContentLength is taken from the same byte array that is written next, so the declared
        ' and sent body lengths match.
        requestHttp.ContentLength = byteArray.Length
        dataStream = requestHttp.GetRequestStream
        dataStream.Write(byteArray, 0, byteArray.Length)
        ' Closing the request stream completes the body; a failure here is only shown in a message
        ' box, and the method still goes on to GetResponse.
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' GetResponse waits for the server and throws a WebException on a network failure or an
        ' HTTP error status; nothing in this method catches it, so it propagates to the caller.
        responseHttp = requestHttp.GetResponse
        readerHttp = New System.IO.StreamReader(responseHttp.GetResponseStream())


        ' The whole reply is read into one string before any parsing or checking.
        documentContents = readerHttp.ReadToEnd
        ' The reply is trimmed both before and after Strip, so surrounding whitespace never
        ' reaches the comparisons below.
        documentContents = string_func_cls.Strip(documentContents.Trim()).Trim()

        ' Decoding runs before the checks: the empty and expiry tests look at the raw reply, while
        ' the authentication test looks at the decoded text.
        jsonString_a = gUnZip_php(documentContents)

        ' These returns happen before the DELETE below, so po_temp keeps its previous rows
        ' whenever the reply is empty, expired or rejected.
        If documentContents = "" Then
            Return ""
        ElseIf documentContents = "Your account expired." Then
            Return documentContents
        ElseIf jsonString_a = "Authentication failed" Then
            Return documentContents
        End If

        ' A trailing separator leaves an empty last element after Split; the loop skips empty
        ' elements.
        Dim jsonString_array_a() As String = Split(jsonString_a, "(^|^)")
        ' po_temp is emptied first so that, after the loop, it holds only this reply's rows;
        ' importPOMulti compares those rows against po.
        icmd.CommandText = "DELETE FROM po_temp;"
        icmd.ExecuteNonQuery()
        ' This INSERT text is used as written, while the po and invpodetail inserts further down
        ' are first passed through t_my_insert.
        icmd.CommandText = "INSERT INTO po_temp " & _
                           "(poid, pouuid, datecreation, dateupdate, datedelete) " & _
                           "values " & _
                           "(@poid, @pouuid, @datecreation, @dateupdate, @datedelete)"

        ' Parameters are declared once with type and size and the command is prepared, so each
        ' loop pass only assigns values and executes.
        icmd.Parameters.Clear()

        t_my_param(icmd, "@poid", SqlDbType.BigInt, 0)
        t_my_param(icmd, "@pouuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(icmd, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(icmd, "@datedelete", SqlDbType.DateTime, 0)
        icmd.Prepare()


        'insert to pos
        i = 1
        ' tLabel_temp keeps the caller's label, so each pass writes the base text plus the current
        ' count instead of stacking counts.
        tLabel_temp = tLabel

        ' Each record is inserted as soon as it is parsed; an exception from a malformed record
        ' stops the loop with the earlier rows already in po_temp.
        For Each jsonString_b In jsonString_array_a
            If jsonString_b = "" Then
                Continue For

            ElseIf jsonString_b = "Your account expired." Then
                ' An expiry marker inside the list ends the loop, but the method still closes the
                ' connection and returns "", so importPOMulti continues with the rows inserted so
                ' far.
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            ' With a caller label of "Importing", the first record shows "Importing", a new line
            ' and 1, the second shows 2, and so on.
            tLabel = tLabel_temp & vbNewLine & i
            i = i + 1

            ' Fields come in fixed order: 0 poid, 1 pouuid, 2 creation date, 3 update date, 4
            ' delete date; a record with fewer than five fields throws IndexOutOfRangeException.
            Dim jsonString_array_b() As String = Split(jsonString_b, "~~")


            ' CDate throws InvalidCastException when the text is not a date the current culture
            ' accepts; parseDatetime2's result is held as a String and assigned to the DateTime
            ' parameters.
            datecreate = parseDatetime2(CDate(jsonString_array_b(2).ToString))
            dateupdate = parseDatetime2(CDate(jsonString_array_b(3).ToString))
            datedelete = parseDatetime2(CDate(jsonString_array_b(4).ToString))

            ' Val reads the leading number and ignores the rest, so "123abc" gives 123 and an
            ' empty field gives 0.
            icmd.Parameters("@poid").Value = Val(jsonString_array_b(0).ToString)
            icmd.Parameters("@pouuid").Value = jsonString_array_b(1).ToString
            icmd.Parameters("@datecreation").Value = datecreate
            icmd.Parameters("@dateupdate").Value = dateupdate
            icmd.Parameters("@datedelete").Value = datedelete

            'call fungsi INSERT, var icmd mengandung SQL INSERT
            icmd.ExecuteNonQuery()

        Next
        icmd.Connection.Close()

        Return ""
    End Function

    ''' <summary>
    ''' Runs the whole purchase order sync. After po_temp is refreshed, a first pass removes local
    ''' orders that must be replaced, and a second pass imports each remote order absent locally. An
    ''' order removed by the first pass is therefore fetched again in the second, unless its remote
    ''' copy carries a delete date. tLabel receives the progress count.
    ''' </summary>
    Sub importPOMulti(ByRef tLabel As String)
        ' The caller's label is saved so it can be reset after importPOTemp wrote its counts, and
        ' so the second pass can write its own count under it.
        Dim tLabel_temp As String = tLabel

        ' Only the two exact texts stop the sync; a normal run and an empty reply both return "",
        ' and the sync goes on.
        Dim result_temp As String = importPOTemp(tLabel)
        If result_temp = "Your account expired." Then
            Exit Sub

        ElseIf result_temp = "Authentication failed" Then
            MsgBox(result_temp)
            Exit Sub
        Else
            tLabel = tLabel_temp
        End If

        ' The reader keeps myConn busy until it is closed, so the deletes inside the read loop run
        ' on a second connection.
        Dim myConn As SqlClient.SqlCommand = getCmd()
        myConn.Connection.Open() 'select

        Dim mySubConn As SqlClient.SqlCommand = getCmd()
        mySubConn.Connection.Open() 'update

        Dim pouuid_multi As String
        Dim flag_multi As Integer
        Dim counter As Integer
        pouuid_multi = ""
        flag_multi = 0
        counter = 0

        ' Selects remote orders that exist locally and either have a delete date after year 2000
        ' or an update date after year 2000 that is newer than the local one. When there is no
        ' local row, p.dateupdate is null and the comparison is not true, so both branches match
        ' only orders present in po.
        myConn.CommandText = "select pt.pouuid from po_temp pt left join po p on p.pouuid = pt.pouuid where(p.pouuid is not null and datepart(year, pt.datedelete) > 2000) or (datepart(year, pt.dateupdate) > 2000 and pt.dateupdate > p.dateupdate);"
        ' t_my_select is applied to the query text, and its result replaces CommandText before
        ' execution.
        myConn.CommandText = t_my_select(myConn.CommandText)
        Dim myReader As SqlClient.SqlDataReader = myConn.ExecuteReader()
        While myReader.Read
            ' The header row and its detail lines are removed together, keyed by the same pouuid.
            mySubConn.CommandText = "delete from po where pouuid = @pouuid;"
            mySubConn.Parameters.Clear()
            mySubConn.Parameters.AddWithValue("@pouuid", myReader("pouuid").ToString)
            mySubConn.ExecuteNonQuery()
            ' The @pouuid parameter added above stays on the command, so this second delete reuses
            ' the same value.
            mySubConn.CommandText = "delete from invpodetail where pouuid = @pouuid;"
            mySubConn.ExecuteNonQuery()
        End While
        myReader.Close()
        ' The delete connection is closed after the first pass; the second pass only reads through
        ' myConn.
        mySubConn.Connection.Close()

        'ambil UUID yang tidak ada di table po, kecuali yang sudah dihapus.
        myConn.CommandText = "select pt.pouuid from po_temp pt left join po p on p.pouuid = pt.pouuid where p.pouuid is null and datepart(year, pt.datedelete) < 2000;"
        ' Picks remote orders with no local po row whose delete date year is before 2000. A delete
        ' date in year 2000 itself matches neither this query nor the deletion query above.
        myConn.CommandText = t_my_select(myConn.CommandText)
        myReader = myConn.ExecuteReader()
        While myReader.Read
            ' The list wraps each uuid in colons and joins them with commas, for example ":a:" and
            ' then ":a:,:b:"; this text is sent as pouuid_multi.
            If pouuid_multi = "" Then
                pouuid_multi = pouuid_multi & ":" & myReader("pouuid").ToString & ":"
            Else
                pouuid_multi = pouuid_multi & ",:" & myReader("pouuid").ToString & ":"
            End If
            flag_multi = flag_multi + 1
            counter = counter + 1

            ' counter runs over the whole pass while flag_multi restarts with each batch, so the
            ' shown count keeps rising across batches.
            tLabel = tLabel_temp & vbNewLine & counter

            ' Every 20 uuids, the batch is fetched and inserted, headers first and then details,
            ' and the list restarts. Both calls open their own connections, so they can run while
            ' myReader is still open on myConn.
            If flag_multi = 20 Then
                importPOViaPOuuid(pouuid_multi)
                importPODetailViaPOuuid(pouuid_multi)
                pouuid_multi = ""
                flag_multi = 0
            End If
        End While
        myReader.Close()

        'proses sisanya

        importPOViaPOuuid(pouuid_multi)
        ' Imports the remainder. With 45 missing orders, the loop sends batches at 20 and 40 and
        ' these calls send the last 5; with 40 or 0, the list is empty here and both requests
        ' still go out with an empty pouuid_multi.
        importPODetailViaPOuuid(pouuid_multi)

        myConn.Connection.Close()
    End Sub

    ''' <summary>
    ''' Fetches the header rows of the orders listed in pouuid_multi and inserts each into po with
    ''' offline set to 0. It neither deletes nor checks for existing rows, so it depends on
    ''' importPOMulti passing only uuids absent from po.
    ''' </summary>
    Sub importPOViaPOuuid(ByVal pouuid_multi As String)
        Dim readerHttp As System.IO.StreamReader
        Dim requestHttp As System.Net.WebRequest
        Dim responseHttp As System.Net.WebResponse
        Dim dataStream As System.IO.Stream
        Dim postData As String
        Dim byteArray As Byte()
        Dim jsonString_a As String
        Dim jsonString_b As String
        Dim documentContents As String
        Dim i As Integer

        'get uuid from bmoc web
        Dim icmd As SqlClient.SqlCommand = getCmd()

        'opendb
        icmd.Connection.Open()

        'pakai WebRequest untuk mendapat data
        Dim uriHttp As New Uri(varWELSALIXLink & "APIv2/get_po_multi.php")

        requestHttp = System.Net.WebRequest.Create(uriHttp)
        requestHttp.ContentType = "application/x-www-form-urlencoded"
        requestHttp.Method = "POST"

        'Get Data to POST
        byteArray = Text.Encoding.ASCII.GetBytes("key=" & apikey & "&pouuid_multi=" & pouuid_multi)

        ' The body carries key and pouuid_multi as form fields, with the list appended exactly as
        ' importPOMulti built it.
        requestHttp.ContentLength = byteArray.Length
        dataStream = requestHttp.GetRequestStream
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        responseHttp = requestHttp.GetResponse
        readerHttp = New System.IO.StreamReader(responseHttp.GetResponseStream())


        documentContents = readerHttp.ReadToEnd
        documentContents = string_func_cls.Strip(documentContents.Trim()).Trim()

        jsonString_a = gUnZip_php(documentContents)
        ' An empty or expired reply ends the method silently; only an authentication failure is
        ' shown to the user.
        If documentContents = "" Then
            Exit Sub
        ElseIf documentContents = "Your account expired." Then
            Exit Sub
        ElseIf jsonString_a = "Authentication failed" Then
            MsgBox(jsonString_a)
            Exit Sub
        End If


        ' Each element is one order whose 40 fields are joined by "~~".
        Dim jsonString_array_a() As String = Split(jsonString_a, "(^|^)")

        ' The 41 columns are listed in the same order as the parameters: the first 40 are filled
        ' positionally from fields 0 to 39, and offline is set in code.
        icmd.CommandText = "INSERT INTO po(" & _
                           "poid, " & _
                           "companyid, " & _
                           "branchuuid, " & _
                           "pouuid, " & _
                           "vendoruuid, " & _
                           "vendor_addr, " & _
                           "contact, " & _
                           "shipto, " & _
                           "refno, " & _
                           "pono, " & _
                           "duedate, " & _
                           "locuuid, " & _
                           "loc_addr, " & _
                           "vendortermsid, " & _
                           "shippingmethodid, " & _
                           "trackingno, " & _
                           "note, " & _
                           "hidden_remark, " & _
                           "statusuuid, " & _
                           "[status], " & _
                           "delivery_order_no, " & _
                           "delivery_order_date, " & _
                           "delivery_order_terms, " & _
                           "inv_no, " & _
                           "glaccuuid, " & _
                           "totalamount, " & _
                           "datedelete, " & _
                           "datecreation, " & _
                           "dateupdate, " & _
                           "prepared_by, " & _
                           "approved_by, " & _
                           "insertby, " & _
                           "updateby, " & _
                           "podate, " & _
                           "currency_id, " & _
                           "currency_uuid, " & _
                           "termcon, " & _
                           "vendortermsuuid, " & _
                           "shippingmethoduuid, " & _
                           "requestbyuuid, " & _
                           "offline" & _
                           ") " & _
                           "values " & _
                           "(" & _
                           "@poid, " & _
                           "@companyid, " & _
                           "@branchuuid, " & _
                           "@pouuid, " & _
                           "@vendoruuid, " & _
                           "@vendor_addr, " & _
                           "@contact, " & _
                           "@shipto, " & _
                           "@refno, " & _
                           "@pono, " & _
                           "@duedate, " & _
                           "@locuuid, " & _
                           "@loc_addr, " & _
                           "@vendortermsid, " & _
                           "@shippingmethodid, " & _
                           "@trackingno, " & _
                           "@note, " & _
                           "@hidden_remark, " & _
                           "@statusuuid, " & _
                           "@status, " & _
                           "@delivery_order_no, " & _
                           "@delivery_order_date, " & _
                           "@delivery_order_terms, " & _
                           "@inv_no, " & _
                           "@glaccuuid, " & _
                           "@totalamount, " & _
                           "@datedelete, " & _
                           "@datecreation, " & _
                           "@dateupdate, " & _
                           "@prepared_by, " & _
                           "@approved_by, " & _
                           "@insertby, " & _
                           "@updateby, " & _
                           "@podate, " & _
                           "@currency_id, " & _
                           "@currency_uuid, " & _
                           "@termcon, " & _
                           "@vendortermsuuid, " & _
                           "@shippingmethoduuid, " & _
                           "@requestbyuuid, " & _
                           "@offline" & _
                           ")"
        ' The result of t_my_insert replaces the INSERT text before the parameters are declared
        ' and the command is prepared.
        icmd.CommandText = t_my_insert(icmd.CommandText)

        icmd.Parameters.Clear()

        ' t_my_param receives the name, SQL type and size of each parameter; the size is 0 for the
        ' fixed-length numeric and date types.
        t_my_param(icmd, "@poid", SqlDbType.Int, 0)
        t_my_param(icmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(icmd, "@branchuuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@pouuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@vendoruuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@vendor_addr", SqlDbType.NVarChar, 3000)
        t_my_param(icmd, "@contact", SqlDbType.NVarChar, 20)
        t_my_param(icmd, "@shipto", SqlDbType.BigInt, 0)
        t_my_param(icmd, "@refno", SqlDbType.NVarChar, 255)
        t_my_param(icmd, "@pono", SqlDbType.NVarChar, 20)
        t_my_param(icmd, "@duedate", SqlDbType.DateTime, 0)
        t_my_param(icmd, "@locuuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@loc_addr", SqlDbType.NVarChar, 3000)
        t_my_param(icmd, "@vendortermsid", SqlDbType.Int, 0)
        t_my_param(icmd, "@shippingmethodid", SqlDbType.Int, 0)
        t_my_param(icmd, "@trackingno", SqlDbType.Int, 0)
        t_my_param(icmd, "@note", SqlDbType.NVarChar, 3000)
        t_my_param(icmd, "@hidden_remark", SqlDbType.NVarChar, 3000)
        t_my_param(icmd, "@statusuuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@status", SqlDbType.NVarChar, 100)
        t_my_param(icmd, "@delivery_order_no", SqlDbType.NVarChar, 255)
        t_my_param(icmd, "@delivery_order_date", SqlDbType.DateTime, 0)
        t_my_param(icmd, "@delivery_order_terms", SqlDbType.NVarChar, 255)
        t_my_param(icmd, "@inv_no", SqlDbType.NVarChar, 255)
        t_my_param(icmd, "@glaccuuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@totalamount", SqlDbType.Float, 0)
        t_my_param(icmd, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(icmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(icmd, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(icmd, "@prepared_by", SqlDbType.Int, 0)
        t_my_param(icmd, "@approved_by", SqlDbType.Int, 0)
        t_my_param(icmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(icmd, "@updateby", SqlDbType.Int, 0)
        t_my_param(icmd, "@podate", SqlDbType.DateTime, 0)
        t_my_param(icmd, "@currency_id", SqlDbType.Int, 0)
        t_my_param(icmd, "@currency_uuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@termcon", SqlDbType.NVarChar, 3000)
        t_my_param(icmd, "@vendortermsuuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@shippingmethoduuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@requestbyuuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@offline", SqlDbType.Int, 0)
        icmd.Prepare()


        'insert to pos
        i = 1
        ' Six fields are dates: 10 due date, 21 delivery order date, 26 delete date, 27 creation
        ' date, 28 update date and 33 order date.
        Dim datecreate, dateupdate, datedelete, date_duedate, date_delivery_order_date, date_podate As String

        ' Same skip and stop rules as importPOTemp, except that an expiry marker here ends the
        ' loop without a message.
        For Each jsonString_b In jsonString_array_a

            If jsonString_b = "" Then
                Continue For

            ElseIf jsonString_b = "Your account expired." Then
                Exit For
            End If

            i = i + 1

            ' A record needs at least 40 fields, indexes 0 to 39, or the indexing below throws
            ' IndexOutOfRangeException.
            Dim jsonString_array_b() As String = Split(jsonString_b, "~~")
            ' Single quotes are removed from every field before conversion, so a note reading
            ' "it's" is stored as "its".
            date_duedate = parseDatetime2(CDate(jsonString_array_b(10).ToString.Replace("'", "")))
            date_delivery_order_date = parseDatetime2(CDate(jsonString_array_b(21).ToString.Replace("'", "")))
            datedelete = parseDatetime2(CDate(jsonString_array_b(26).ToString.Replace("'", "")))
            datecreate = parseDatetime2(CDate(jsonString_array_b(27).ToString.Replace("'", "")))
            dateupdate = parseDatetime2(CDate(jsonString_array_b(28).ToString.Replace("'", "")))
            date_podate = parseDatetime2(CDate(jsonString_array_b(33).ToString.Replace("'", "")))

            ' Numeric fields go through Val, so an empty or non-numeric field is stored as 0
            ' instead of raising an error.
            icmd.Parameters("@poid").Value = Val(jsonString_array_b(0).ToString.Replace("'", ""))
            icmd.Parameters("@companyid").Value = Val(jsonString_array_b(1).ToString.Replace("'", ""))
            icmd.Parameters("@branchuuid").Value = jsonString_array_b(2).ToString.Replace("'", "")
            icmd.Parameters("@pouuid").Value = jsonString_array_b(3).ToString.Replace("'", "")
            icmd.Parameters("@vendoruuid").Value = jsonString_array_b(4).ToString.Replace("'", "")
            icmd.Parameters("@vendor_addr").Value = jsonString_array_b(5).ToString.Replace("'", "")
            icmd.Parameters("@contact").Value = jsonString_array_b(6).ToString.Replace("'", "")
            icmd.Parameters("@shipto").Value = Val(jsonString_array_b(7).ToString.Replace("'", ""))
            icmd.Parameters("@refno").Value = jsonString_array_b(8).ToString.Replace("'", "")
            icmd.Parameters("@pono").Value = jsonString_array_b(9).ToString.Replace("'", "")
            icmd.Parameters("@duedate").Value = date_duedate
            icmd.Parameters("@locuuid").Value = jsonString_array_b(11).ToString.Replace("'", "")
            icmd.Parameters("@loc_addr").Value = jsonString_array_b(12).ToString.Replace("'", "")
            icmd.Parameters("@vendortermsid").Value = Val(jsonString_array_b(13).ToString.Replace("'", ""))
            icmd.Parameters("@shippingmethodid").Value = Val(jsonString_array_b(14).ToString.Replace("'", ""))
            icmd.Parameters("@trackingno").Value = Val(jsonString_array_b(15).ToString.Replace("'", ""))
            icmd.Parameters("@note").Value = jsonString_array_b(16).ToString.Replace("'", "")
            icmd.Parameters("@hidden_remark").Value = jsonString_array_b(17).ToString.Replace("'", "")
            icmd.Parameters("@statusuuid").Value = jsonString_array_b(18).ToString.Replace("'", "")
            icmd.Parameters("@status").Value = jsonString_array_b(19).ToString.Replace("'", "")
            icmd.Parameters("@delivery_order_no").Value = jsonString_array_b(20).ToString.Replace("'", "")
            icmd.Parameters("@delivery_order_date").Value = date_delivery_order_date
            icmd.Parameters("@delivery_order_terms").Value = jsonString_array_b(22).ToString.Replace("'", "")
            icmd.Parameters("@inv_no").Value = jsonString_array_b(23).ToString.Replace("'", "")
            icmd.Parameters("@glaccuuid").Value = jsonString_array_b(24).ToString.Replace("'", "")
            icmd.Parameters("@totalamount").Value = Val(jsonString_array_b(25).ToString.Replace("'", ""))
            icmd.Parameters("@datedelete").Value = datedelete
            icmd.Parameters("@datecreation").Value = datecreate
            icmd.Parameters("@dateupdate").Value = dateupdate
            icmd.Parameters("@prepared_by").Value = Val(jsonString_array_b(29).ToString.Replace("'", ""))
            icmd.Parameters("@approved_by").Value = Val(jsonString_array_b(30).ToString.Replace("'", ""))
            icmd.Parameters("@insertby").Value = Val(jsonString_array_b(31).ToString.Replace("'", ""))
            icmd.Parameters("@updateby").Value = Val(jsonString_array_b(32).ToString.Replace("'", ""))
            icmd.Parameters("@podate").Value = date_podate
            icmd.Parameters("@currency_id").Value = Val(jsonString_array_b(34).ToString.Replace("'", ""))
            icmd.Parameters("@currency_uuid").Value = jsonString_array_b(35).ToString.Replace("'", "")
            icmd.Parameters("@termcon").Value = jsonString_array_b(36).ToString.Replace("'", "")
            icmd.Parameters("@vendortermsuuid").Value = jsonString_array_b(37).ToString.Replace("'", "")
            icmd.Parameters("@shippingmethoduuid").Value = jsonString_array_b(38).ToString.Replace("'", "")
            icmd.Parameters("@requestbyuuid").Value = jsonString_array_b(39).ToString.Replace("'", "")
            ' offline is set to 0 for every row imported from the online service.
            icmd.Parameters("@offline").Value = 0


            'call fungsi INSERT, var icmd mengandung SQL INSERT
            icmd.ExecuteNonQuery()

        Next
        icmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Fetches the detail lines of the orders listed in pouuid_multi and inserts each into
    ''' invpodetail with offline set to 0. Requests and replies are handled as in importPOViaPOuuid,
    ''' except that an expiry marker inside the list shows a message before the loop stops.
    ''' </summary>
    Sub importPODetailViaPOuuid(ByVal pouuid_multi As String)
        Dim readerHttp As System.IO.StreamReader
        Dim requestHttp As System.Net.WebRequest
        Dim responseHttp As System.Net.WebResponse
        Dim dataStream As System.IO.Stream
        Dim postData As String
        Dim byteArray As Byte()
        Dim jsonString_a As String
        Dim jsonString_b As String
        Dim documentContents As String
        Dim i As Integer

        'get uuid from bmoc web
        Dim icmd As SqlClient.SqlCommand = getCmd()


        'opendb
        icmd.Connection.Open()

        'pakai WebRequest untuk mendapat data
        Dim uriHttp As New Uri(varWELSALIXLink & "APIv2/get_po_invpodetail_multi.php")


        requestHttp = System.Net.WebRequest.Create(uriHttp)
        requestHttp.ContentType = "application/x-www-form-urlencoded"
        requestHttp.Method = "POST"

        'Get Data to POST
        byteArray = Text.Encoding.ASCII.GetBytes("key=" & apikey & "&pouuid_multi=" & pouuid_multi)

        ' The body carries the same key and pouuid_multi fields as the header request, so both
        ' calls cover the same batch of orders.
        requestHttp.ContentLength = byteArray.Length
        dataStream = requestHttp.GetRequestStream
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        responseHttp = requestHttp.GetResponse
        readerHttp = New System.IO.StreamReader(responseHttp.GetResponseStream())


        documentContents = readerHttp.ReadToEnd
        documentContents = string_func_cls.Strip(documentContents.Trim()).Trim()

        jsonString_a = gUnZip_php(documentContents)
        ' An empty or expired reply ends the method silently; an authentication failure is shown
        ' before returning.
        If documentContents = "" Then
            Exit Sub
        ElseIf documentContents = "Your account expired." Then
            Exit Sub
        ElseIf jsonString_a = "Authentication failed" Then
            MsgBox(jsonString_a)
            Exit Sub
        End If


        ' Each element is one detail line whose 27 fields are joined by "~~".
        Dim jsonString_array_a() As String = Split(jsonString_a, "(^|^)")

        ' The 28 columns map positionally: the first 27 come from fields 0 to 26, and offline is
        ' set in code.
        icmd.CommandText = "INSERT INTO invpodetail (" & _
                           "id, " & _
                           "podtluuid, " & _
                           "companyid, " & _
                           "pouuid, " & _
                           "itemuuid, " & _
                           "itemqty, " & _
                           "unituuid, " & _
                           "itemprice, " & _
                           "invglacct, " & _
                           "conversion, " & _
                           "vendoruuid, " & _
                           "itemdesc, " & _
                           "remark, " & _
                           "[status], " & _
                           "datecreation, " & _
                           "insertby, " & _
                           "priceid, " & _
                           "input_tax_code, " & _
                           "input_tax_amount, " & _
                           "input_tax_type, " & _
                           "input_tax_gluuid, " & _
                           "tax_code, " & _
                           "tax_amount, " & _
                           "tax_value, " & _
                           "tax_adjust, " & _
                           "tax_type, " & _
                           "tax_gluuid, " & _
                           "offline " & _
                           ") " & _
                           "values " & _
                           "(@id, " & _
                           "@podtluuid, " & _
                           "@companyid, " & _
                           "@pouuid, " & _
                           "@itemuuid, " & _
                           "@itemqty, " & _
                           "@unituuid, " & _
                           "@itemprice, " & _
                           "@invglacct, " & _
                           "@conversion, " & _
                           "@vendoruuid, " & _
                           "@itemdesc, " & _
                           "@remark, " & _
                           "@status, " & _
                           "@datecreation, " & _
                           "@insertby, " & _
                           "@priceid, " & _
                           "@input_tax_code, " & _
                           "@input_tax_amount, " & _
                           "@input_tax_type, " & _
                           "@input_tax_gluuid, " & _
                           "@tax_code, " & _
                           "@tax_amount, " & _
                           "@tax_value, " & _
                           "@tax_adjust, " & _
                           "@tax_type, " & _
                           "@tax_gluuid, " & _
                           "@offline" & _
                           ")"
        ' As with the header insert, the result of t_my_insert replaces the command text.
        icmd.CommandText = t_my_insert(icmd.CommandText)

        icmd.Parameters.Clear()

        t_my_param(icmd, "@id", SqlDbType.Int, 0)
        t_my_param(icmd, "@podtluuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(icmd, "@pouuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@itemuuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@itemqty", SqlDbType.Float, 0)
        t_my_param(icmd, "@unituuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@itemprice", SqlDbType.Float, 0)
        t_my_param(icmd, "@invglacct", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@conversion", SqlDbType.Float, 0)
        t_my_param(icmd, "@vendoruuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@itemdesc", SqlDbType.NVarChar, 255)
        t_my_param(icmd, "@remark", SqlDbType.NVarChar, 3000)
        t_my_param(icmd, "@status", SqlDbType.Int, 0)
        t_my_param(icmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(icmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(icmd, "@priceid", SqlDbType.BigInt, 0)
        t_my_param(icmd, "@input_tax_code", SqlDbType.NVarChar, 50)
        ' input_tax_amount and tax_amount are declared as text of size 50, while tax_value and
        ' tax_adjust are floats.
        t_my_param(icmd, "@input_tax_amount", SqlDbType.NVarChar, 50)
        t_my_param(icmd, "@input_tax_type", SqlDbType.NVarChar, 50)
        t_my_param(icmd, "@input_tax_gluuid", SqlDbType.NVarChar, 50)
        t_my_param(icmd, "@tax_code", SqlDbType.NVarChar, 50)
        t_my_param(icmd, "@tax_amount", SqlDbType.NVarChar, 50)
        t_my_param(icmd, "@tax_value", SqlDbType.Float, 0)
        t_my_param(icmd, "@tax_adjust", SqlDbType.Float, 0)
        t_my_param(icmd, "@tax_type", SqlDbType.NVarChar, 50)
        t_my_param(icmd, "@tax_gluuid", SqlDbType.NVarChar, 40)
        t_my_param(icmd, "@offline", SqlDbType.Int, 0)
        icmd.Prepare()


        'insert to pos
        i = 1
        Dim datecreate As String
        ' Each line is inserted as soon as it is parsed; an exception from a malformed line stops
        ' the loop and leaves the earlier lines inserted.
        For Each jsonString_b In jsonString_array_a

            If jsonString_b = "" Then
                Continue For

            ElseIf jsonString_b = "Your account expired." Then
                ' Unlike the header import, an expiry marker here is reported to the user before
                ' the loop ends.
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            i = i + 1

            ' A line needs at least 27 fields, indexes 0 to 26, or the indexing below throws
            ' IndexOutOfRangeException.
            Dim jsonString_array_b() As String = Split(jsonString_b, "~~")

            ' Only the creation date, field 14, is parsed; it must be text that CDate accepts, or
            ' InvalidCastException stops the loop.
            datecreate = parseDatetime2(CDate(jsonString_array_b(14).ToString))

            ' Quotes are not stripped here, and id and companyid are assigned as raw text; the Int
            ' and BigInt parameters convert them only when the command executes, so non-numeric
            ' text raises an error at that point.
            icmd.Parameters("@id").Value = jsonString_array_b(0).ToString
            icmd.Parameters("@podtluuid").Value = jsonString_array_b(1).ToString
            icmd.Parameters("@companyid").Value = jsonString_array_b(2).ToString
            icmd.Parameters("@pouuid").Value = jsonString_array_b(3).ToString
            icmd.Parameters("@itemuuid").Value = jsonString_array_b(4).ToString
            icmd.Parameters("@itemqty").Value = Val(jsonString_array_b(5).ToString)
            icmd.Parameters("@unituuid").Value = jsonString_array_b(6).ToString
            icmd.Parameters("@itemprice").Value = Val(jsonString_array_b(7).ToString)
            icmd.Parameters("@invglacct").Value = jsonString_array_b(8).ToString
            icmd.Parameters("@conversion").Value = Val(jsonString_array_b(9).ToString)
            icmd.Parameters("@vendoruuid").Value = jsonString_array_b(10).ToString
            icmd.Parameters("@itemdesc").Value = jsonString_array_b(11).ToString
            icmd.Parameters("@remark").Value = jsonString_array_b(12).ToString
            icmd.Parameters("@status").Value = Val(jsonString_array_b(13).ToString)
            icmd.Parameters("@datecreation").Value = datecreate
            icmd.Parameters("@insertby").Value = Val(jsonString_array_b(15).ToString)
            icmd.Parameters("@priceid").Value = Val(jsonString_array_b(16).ToString)
            icmd.Parameters("@input_tax_code").Value = jsonString_array_b(17).ToString
            icmd.Parameters("@input_tax_amount").Value = jsonString_array_b(18).ToString
            icmd.Parameters("@input_tax_type").Value = jsonString_array_b(19).ToString
            icmd.Parameters("@input_tax_gluuid").Value = jsonString_array_b(20).ToString
            icmd.Parameters("@tax_code").Value = jsonString_array_b(21).ToString
            ' tax_amount receives the number from Val, but its parameter is NVarChar, so the value
            ' is stored as text.
            icmd.Parameters("@tax_amount").Value = Val(jsonString_array_b(22).ToString)
            icmd.Parameters("@tax_value").Value = Val(jsonString_array_b(23).ToString)
            icmd.Parameters("@tax_adjust").Value = Val(jsonString_array_b(24).ToString)
            icmd.Parameters("@tax_type").Value = jsonString_array_b(25).ToString
            icmd.Parameters("@tax_gluuid").Value = jsonString_array_b(26).ToString
            icmd.Parameters("@offline").Value = 0


            'call fungsi INSERT, var icmd mengandung SQL INSERT
            icmd.ExecuteNonQuery()


        Next
        icmd.Connection.Close()
    End Sub
End Class
