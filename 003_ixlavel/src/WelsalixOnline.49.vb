' Synchronises three tables between the local SQL Server database and web endpoints under
' varWELSALIXLink, each call authenticated by posting Me.apikey. Each upload method reads the
' local rows whose offline flag is 1, 2 or 3 and posts them one form-encoded request per row to an
' API/set_*.php endpoint. Each import method posts only the key to an APIv2/get_*.php endpoint,
' unpacks the reply with gUnZip_php, empties the local table and inserts every returned row with
' offline set to 0. A zero offline flag keeps imported rows out of the next upload's select. Every
' method reports progress through its ByRef tLabel argument.
Imports System.Text
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Net
Imports System.IO
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.IO.Compression

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Sends every locally flagged vendor-term row to set_vendorterms.php. The connection from
    ''' getCmd is opened here and stays open while the reader is in use. Per-row server replies are
    ''' read into sRet, but nothing inspects them afterward, so a failed post does not stop the
    ''' loop.
    ''' </summary>
    Public Sub uploadVendorTerms(ByRef tLabel As String)
        Dim cmdA As SqlClient.SqlCommand = getCmd()
        Dim sRet As String
        Dim objWRequest As System.Net.WebRequest
        Dim objWResponse As System.Net.WebResponse
        Dim objStreamReader As StreamReader

        Dim postData As String
        Dim myWriter As Stream = Nothing
        Dim databyte() As Byte
        Dim dtRead As SqlClient.SqlDataReader

        cmdA.Connection.Open()

        Dim myUri As New Uri(varWELSALIXLink & "API/set_vendorterms.php")

        ' Offline is compared with the strings '1', '2' and '3'. Rows whose flag is 0, the value
        ' the import writes, are never selected.
        cmdA.CommandText = "select * from vendorterms where offline = '1' or offline= '2' or offline = '3';"
        dtRead = cmdA.ExecuteReader
        sRet = ""
        Dim cnt As Integer = 1
        Dim tmpLabel As String = tLabel
        Dim datecreation As String
        Dim dateupdate As String
        Dim datedelete As String

        Dim dtC As DateTime
        While dtRead.Read
            ' tLabel is passed ByRef, so the caller sees the running count. For example, if the
            ' caller passed "Vendor terms", then after the third row tLabel holds "Vendor terms",
            ' a line break and "3". The original text is kept in tmpLabel so counts do not pile
            ' up.
            tLabel = tmpLabel & vbCrLf & cnt : cnt += 1
            ' A WebRequest can be sent only once, so each row gets a fresh request object for the
            ' same URI.
            objWRequest = System.Net.WebRequest.Create(myUri)
            objWRequest.ContentType = "application/x-www-form-urlencoded"
            objWRequest.Method = "POST"
            ' When the text does not parse, TryParse sets dtC to DateTime.MinValue, so an empty or
            ' null column is posted as "0001-01-01 00:00:00". The Catch that yields "" runs only
            ' if the column lookup or ToString throws, for example when the column does not exist.
            ' The same holds for the two dates below.
            Try : DateTime.TryParse(dtRead("datecreation").ToString(), dtC)
                datecreation = dtC.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception : datecreation = "" : End Try
            Try : DateTime.TryParse(dtRead("dateupdate").ToString(), dtC)
                dateupdate = dtC.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception : dateupdate = "" : End Try
            Try : DateTime.TryParse(dtRead("datedelete").ToString(), dtC)
                datedelete = dtC.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception : datedelete = "" : End Try


            ' The form body is the key followed by the row's columns in a fixed order. Values are
            ' appended with ToString exactly as stored, except for the three dates, which use the
            ' reformatted yyyy-MM-dd HH:mm:ss text. The row's current offline flag is sent as
            ' well.
            postData = "key=" & Me.apikey & _
                "&termid=" & dtRead.Item("termid").ToString & _
                "&termuuid=" & dtRead.Item("termuuid").ToString & _
            "&companyid=" & dtRead.Item("companyid").ToString & _
            "&verbal=" & dtRead.Item("verbal").ToString & _
            "&dispercent=" & dtRead.Item("dispercent").ToString & _
            "&disday=" & dtRead.Item("disday").ToString & _
            "&disdaymonth=" & dtRead.Item("disdaymonth").ToString & _
            "&netdueday=" & dtRead.Item("netdueday").ToString & _
            "&datecreation=" & datecreation & _
            "&insertby=" & dtRead.Item("insertby").ToString & _
            "&dateupdate=" & dateupdate & _
            "&updateby=" & dtRead.Item("updateby").ToString & _
            "&datedelete=" & datedelete & _
            "&offline=" & dtRead.Item("offline").ToString

            ' ContentLength must be the byte count, not the character count. With ASCII encoding,
            ' one character becomes one byte.
            databyte = System.Text.Encoding.ASCII.GetBytes(postData)
            myWriter = Nothing
            Try
                ' ContentLength has to be set before GetRequestStream is called. Any failure from
                ' here through reading the reply is swallowed, and the loop moves on to the next
                ' row.
                objWRequest.ContentLength = databyte.Length
                myWriter = objWRequest.GetRequestStream()
                myWriter.Write(databyte, 0, databyte.Length)

                ' GetResponse sends the request and waits for the reply. The reply is trimmed,
                ' passed through string_func_cls.Strip, and trimmed again.
                objWResponse = objWRequest.GetResponse()
                objStreamReader = New StreamReader(objWResponse.GetResponseStream())
                sRet = string_func_cls.Strip(objStreamReader.ReadToEnd().Trim()).Trim()
            Catch ex As Exception
            End Try


            ' The request stream is closed after the response has already been read. If the Try
            ' above failed before the stream was obtained, myWriter is still Nothing, and the
            ' Catch shows that exception's message in a message box.
            Try
                myWriter.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        ' The reader has to be closed before the connection it holds is closed.
        dtRead.Close()
        cmdA.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces the local vendorterms table with the server's copy from get_vendorterms.php. The
    ''' connection is opened first because it is needed later for the delete and insert commands.
    ''' </summary>
    Public Sub importVendorTerms(ByRef tLabel As String)
        Dim cmdA As SqlClient.SqlCommand = getCmd()


        cmdA.Connection.Open()
        Dim myUri As New Uri(varWELSALIXLink & "APIv2/get_vendorterms.php")
        Dim objWRequest As System.Net.WebRequest = System.Net.WebRequest.Create(myUri)
        objWRequest.ContentType = "application/x-www-form-urlencoded"
        objWRequest.Method = "POST"
        Dim postData As String = "key=" & Me.apikey
        Dim databyte() As Byte = System.Text.Encoding.ASCII.GetBytes(postData)
        objWRequest.ContentLength = databyte.Length
        Dim myWriter As Stream = Nothing
        Dim RXmlMsg As String
        ' The body holds only the key. The stream is written and closed before GetResponse, which
        ' sends the request.
        myWriter = objWRequest.GetRequestStream()
        myWriter.Write(databyte, 0, databyte.Length)
        Try : myWriter.Close() : Catch ex As Exception : MsgBox(ex.Message) : End Try
        Dim objWResponse As System.Net.WebResponse = objWRequest.GetResponse()
        Dim objStreamReader As StreamReader = New StreamReader(objWResponse.GetResponseStream())
        RXmlMsg = string_func_cls.Strip(objStreamReader.ReadToEnd().Trim()).Trim()
        ' gUnZip_php runs on the raw reply before the empty and expired checks below. Those checks
        ' test the raw text, not the unpacked strV.
        Dim strV As String = gUnZip_php(RXmlMsg)
        ' An empty reply or the expiry text leaves the method before the DELETE, so the local
        ' table is kept unchanged.
        If RXmlMsg = "" Then : Exit Sub : End If
        If RXmlMsg = "Your account expired." Then : Exit Sub : End If

        ' VB's Split treats "(^|^)" as a literal separator, not a regular expression. Rows are
        ' delimited by that exact five-character sequence, and fields within a row by "~~".
        Dim rowX() As String = Split(strV, "(^|^)")

        ' The table is emptied before any row is inserted. After this point it holds only the rows
        ' the loop below manages to insert.
        cmdA.CommandText = "DELETE FROM vendorterms;"
        cmdA.ExecuteNonQuery()
        ' The column order here matches the field positions used below, with index 0 for termid
        ' through index 12 for datedelete. Index 13 is not read, because offline is always set to
        ' 0.
        cmdA.CommandText = "INSERT INTO vendorterms (termid,termuuid,companyid,verbal,dispercent,disday,disdaymonth,netdueday,datecreation,insertby,dateupdate,updateby,datedelete,offline ) " & _
            "values (@termid,@termuuid,@companyid,@verbal,@dispercent,@disday,@disdaymonth,@netdueday,@datecreation,@insertby,@dateupdate,@updateby,@datedelete,@offline)"
        cmdA.Parameters.Clear()
        ' Parameters are created once and reused for every row. NVarChar parameters are given
        ' explicit sizes because SqlCommand.Prepare requires a size for variable-length types.
        tsql_mysql.t_my_param(cmdA, "@termid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdA, "@termuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdA, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdA, "@verbal", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmdA, "@dispercent", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdA, "@disday", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdA, "@disdaymonth", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdA, "@netdueday", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdA, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdA, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdA, "@dateupdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdA, "@updateby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdA, "@datedelete", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdA, "@offline", SqlDbType.Int, 0)

        ' Prepare is called after all parameters exist. Each loop iteration then only changes
        ' parameter values and executes the command.
        cmdA.Prepare()

        Dim cnt As Integer = 1
        Dim tmpLabel As String = tLabel
        Dim datecreation As String
        Dim dateupdate As String
        Dim datedelete As String

        Dim dtC As DateTime
        For Each rowV As String In rowX
            If rowV = "" Then : Continue For : End If
            ' The expiry text can also arrive as a row of its own. In that case the user is told,
            ' and the rest of the rows are skipped, leaving the already emptied table with only
            ' the rows inserted before it.
            If rowV = "Your account expired." Then : MsgBox("Your account expired.") : Exit For : End If

            tLabel = tmpLabel & vbCrLf & cnt : cnt += 1


            ' A row needs at least 13 fields, indices 0 to 12. The date blocks catch a short row,
            ' but the Val and ToString assignments below do not.
            Dim itemV() As String = Split(rowV, "~~")
            ' Single quotes are removed before parsing. A failed parse leaves dtC at
            ' DateTime.MinValue, year 1, which is below 1900, so the stored value becomes
            ' "1900-01-01 00:00:00". A valid "2020-05-01" becomes "2020-05-01 00:00:00". Field 10
            ' (dateupdate) and field 12 (datedelete) follow the same rule.
            Try : DateTime.TryParse(itemV(8).ToString().Replace("'", ""), dtC)
                If dtC.Year < 1900 Then : datecreation = "1900-01-01 00:00:00"
                Else : datecreation = dtC.ToString("yyyy-MM-dd HH:mm:ss") : End If

            Catch ex As Exception : datecreation = "1900-01-01 00:00:00" : End Try
            Try : DateTime.TryParse(itemV(10).ToString().Replace("'", ""), dtC)
                If dtC.Year < 1900 Then : dateupdate = "1900-01-01 00:00:00"
                Else : dateupdate = dtC.ToString("yyyy-MM-dd HH:mm:ss") : End If

            Catch ex As Exception : dateupdate = "1900-01-01 00:00:00" : End Try
            Try : DateTime.TryParse(itemV(12).ToString().Replace("'", ""), dtC)
                If dtC.Year < 1900 Then : datedelete = "1900-01-01 00:00:00"
                Else : datedelete = dtC.ToString("yyyy-MM-dd HH:mm:ss") : End If

            Catch ex As Exception : datedelete = "1900-01-01 00:00:00" : End Try

            ' Val reads the leading number and ignores the rest. Val("12") gives 12, Val("2.5")
            ' gives 2.5, and Val("") or Val("x") gives 0, so a malformed numeric field is stored
            ' as 0 rather than raising an error.
            cmdA.Parameters("@termid").Value = Val(itemV(0).ToString)
            cmdA.Parameters("@termuuid").Value = itemV(1).ToString
            cmdA.Parameters("@companyid").Value = Val(itemV(2).ToString)
            cmdA.Parameters("@verbal").Value = itemV(3).ToString
            cmdA.Parameters("@dispercent").Value = Val(itemV(4).ToString)
            cmdA.Parameters("@disday").Value = Val(itemV(5).ToString)
            cmdA.Parameters("@disdaymonth").Value = Val(itemV(6).ToString)
            cmdA.Parameters("@netdueday").Value = Val(itemV(7).ToString)
            cmdA.Parameters("@datecreation").Value = datecreation
            cmdA.Parameters("@insertby").Value = Val(itemV(9).ToString)
            cmdA.Parameters("@dateupdate").Value = dateupdate
            cmdA.Parameters("@updateby").Value = Val(itemV(11).ToString)
            cmdA.Parameters("@datedelete").Value = datedelete
            ' Rows arriving from the server are marked 0, so uploadVendorTerms will not send them
            ' back.
            cmdA.Parameters("@offline").Value = 0
            cmdA.ExecuteNonQuery()

        Next
        cmdA.Connection.Close()
    End Sub
    ''' <summary>
    ''' Uploads flagged customer_group rows to set_customer_group.php, one request per row,
    ''' following the same pattern as uploadVendorTerms. Only two dates are reformatted here,
    ''' created_on and start_on.
    ''' </summary>
    Public Sub uploadCustomerGroup(ByRef tLabel As String)
        Dim cmdA As SqlClient.SqlCommand = getCmd()
        Dim sRet As String
        Dim objWRequest As System.Net.WebRequest
        Dim objWResponse As System.Net.WebResponse
        Dim objStreamReader As StreamReader

        Dim postData As String
        Dim myWriter As Stream = Nothing
        Dim databyte() As Byte
        Dim dtRead As SqlClient.SqlDataReader

        cmdA.Connection.Open()

        Dim myUri As New Uri(varWELSALIXLink & "API/set_customer_group.php")

        cmdA.CommandText = "select * from customer_group where offline = '1' or offline= '2' or offline = '3';"
        dtRead = cmdA.ExecuteReader
        sRet = ""
        Dim cnt As Integer = 1
        Dim tmpLabel As String = tLabel
        Dim datecreation As String
        Dim dateStart As String

        Dim dtC As DateTime
        While dtRead.Read
            tLabel = tmpLabel & vbCrLf & cnt : cnt += 1
            objWRequest = System.Net.WebRequest.Create(myUri)
            objWRequest.ContentType = "application/x-www-form-urlencoded"
            objWRequest.Method = "POST"
            ' As in the vendor-term upload, an unparsable or null date is posted as "0001-01-01
            ' 00:00:00", not "".
            Try : DateTime.TryParse(dtRead("created_on").ToString(), dtC)
                datecreation = dtC.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception : datecreation = "" : End Try
            Try : DateTime.TryParse(dtRead("start_on").ToString(), dtC)
                dateStart = dtC.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception : dateStart = "" : End Try


            ' The body carries the group's fee columns as their ToString text, plus the two
            ' reformatted dates, itemuuid and the current offline flag.
            postData = "key=" & Me.apikey & _
                "&groupid=" & dtRead.Item("groupid").ToString & _
                "&groupuuid=" & dtRead.Item("groupuuid").ToString & _
                "&groupname=" & dtRead.Item("groupname").ToString & _
            "&companyid=" & dtRead.Item("companyid").ToString & _
            "&status=" & dtRead.Item("status").ToString & _
            "&recurrence_times_yearly=" & dtRead.Item("recurrence_times_yearly").ToString & _
            "&registrationfee=" & dtRead.Item("registrationfee").ToString & _
            "&adminfee=" & dtRead.Item("adminfee").ToString & _
            "&processingfee=" & dtRead.Item("processingfee").ToString & _
            "&otherfee=" & dtRead.Item("otherfee").ToString & _
            "&created_on=" & datecreation & _
            "&recurrencefee=" & dtRead.Item("recurrencefee").ToString & _
            "&start_on=" & dateStart & _
            "&itemuuid=" & dtRead.Item("itemuuid").ToString & _
            "&offline=" & dtRead.Item("offline").ToString

            ' The request is sent and the reply read inside the Try. Errors there are ignored and
            ' the next row is posted.
            databyte = System.Text.Encoding.ASCII.GetBytes(postData)
            myWriter = Nothing
            Try
                objWRequest.ContentLength = databyte.Length
                myWriter = objWRequest.GetRequestStream()
                myWriter.Write(databyte, 0, databyte.Length)

                objWResponse = objWRequest.GetResponse()
                objStreamReader = New StreamReader(objWResponse.GetResponseStream())
                sRet = string_func_cls.Strip(objStreamReader.ReadToEnd().Trim()).Trim()
            Catch ex As Exception
            End Try


            Try
                myWriter.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        dtRead.Close()
        cmdA.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces the local customer_group table with the rows returned by get_customer_group.php. An
    ''' empty or expiry reply leaves the table untouched.
    ''' </summary>
    Public Sub importCustomerGroup(ByRef tLabel As String)
        Dim cmdA As SqlClient.SqlCommand = getCmd()


        cmdA.Connection.Open()
        Dim myUri As New Uri(varWELSALIXLink & "APIv2/get_customer_group.php")
        Dim objWRequest As System.Net.WebRequest = System.Net.WebRequest.Create(myUri)
        objWRequest.ContentType = "application/x-www-form-urlencoded"
        objWRequest.Method = "POST"
        Dim postData As String = "key=" & Me.apikey
        Dim databyte() As Byte = System.Text.Encoding.ASCII.GetBytes(postData)
        objWRequest.ContentLength = databyte.Length
        Dim myWriter As Stream = Nothing
        Dim RXmlMsg As String
        myWriter = objWRequest.GetRequestStream()
        myWriter.Write(databyte, 0, databyte.Length)
        Try : myWriter.Close() : Catch ex As Exception : MsgBox(ex.Message) : End Try
        Dim objWResponse As System.Net.WebResponse = objWRequest.GetResponse()
        Dim objStreamReader As StreamReader = New StreamReader(objWResponse.GetResponseStream())
        RXmlMsg = string_func_cls.Strip(objStreamReader.ReadToEnd().Trim()).Trim()
        Dim strV As String = gUnZip_php(RXmlMsg)
        If RXmlMsg = "" Then : Exit Sub : End If
        If RXmlMsg = "Your account expired." Then : Exit Sub : End If

        ' Rows are split on the literal "(^|^)" and fields on "~~". Each row needs at least 14
        ' fields, indices 0 to 13.
        Dim rowX() As String = Split(strV, "(^|^)")

        ' From here on the table is empty until the loop inserts rows again.
        cmdA.CommandText = "DELETE FROM customer_group;"
        cmdA.ExecuteNonQuery()
        ' status is bracketed because it is a reserved word in SQL Server syntax.
        cmdA.CommandText = "INSERT INTO customer_group (groupid, groupuuid, groupname, companyid, [status], recurrence_times_yearly, registrationfee, adminfee, processingfee, otherfee, created_on, recurrencefee, start_on, itemuuid, offline ) " & _
            "values (@groupid, @groupuuid, @groupname, @companyid, @status, @recurrence_times_yearly, @registrationfee, @adminfee, @processingfee, @otherfee, @created_on, @recurrencefee, @start_on, @itemuuid, @offline)"

        ' Unlike the vendor-term import, the insert text is passed through tsql_mysql.t_my_insert
        ' before the parameters are added and the command is prepared.
        cmdA.CommandText = tsql_mysql.t_my_insert(cmdA.CommandText)
        cmdA.Parameters.Clear()
        tsql_mysql.t_my_param(cmdA, "@groupid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdA, "@groupuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdA, "@groupname", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdA, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdA, "@status", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdA, "@recurrence_times_yearly", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdA, "@registrationfee", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdA, "@adminfee", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdA, "@processingfee", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdA, "@otherfee", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdA, "@created_on", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdA, "@recurrencefee", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdA, "@start_on", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdA, "@itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdA, "@offline", SqlDbType.Int, 0)

        cmdA.Prepare()

        Dim cnt As Integer = 1
        Dim tmpLabel As String = tLabel
        Dim dateStart As String
        Dim datecreation As String

        For Each rowV As String In rowX
            If rowV = "" Then : Continue For : End If
            If rowV = "Your account expired." Then : MsgBox("Your account expired.") : Exit For : End If

            tLabel = tmpLabel & vbCrLf & cnt : cnt += 1

            Dim itemV() As String = Split(rowV, "~~")
            ' Fields 10 and 12 must be convertible by CDate once quotes are removed. There is no
            ' 1900 fallback here, so text CDate cannot convert raises an exception out of the
            ' loop, leaving the table holding only the rows inserted so far. The converted dates
            ' are then formatted by parseDatetime2.
            datecreation = parseDatetime2(CDate(itemV(10).ToString.Replace("'", "")))
            dateStart = parseDatetime2(CDate(itemV(12).ToString.Replace("'", "")))

            ' Numeric fields go through Val, so empty or non-numeric text becomes 0. Text fields
            ' are stored as received.
            cmdA.Parameters("@groupid").Value = Val(itemV(0).ToString)
            cmdA.Parameters("@groupuuid").Value = itemV(1).ToString
            cmdA.Parameters("@groupname").Value = itemV(2).ToString
            cmdA.Parameters("@companyid").Value = Val(itemV(3).ToString)
            cmdA.Parameters("@status").Value = itemV(4).ToString
            cmdA.Parameters("@recurrence_times_yearly").Value = Val(itemV(5).ToString)
            cmdA.Parameters("@registrationfee").Value = Val(itemV(6).ToString)
            cmdA.Parameters("@adminfee").Value = Val(itemV(7).ToString)
            cmdA.Parameters("@processingfee").Value = Val(itemV(8).ToString)
            cmdA.Parameters("@otherfee").Value = Val(itemV(9).ToString)
            cmdA.Parameters("@created_on").Value = datecreation
            cmdA.Parameters("@recurrencefee").Value = Val(itemV(11).ToString)
            cmdA.Parameters("@start_on").Value = dateStart
            cmdA.Parameters("@itemuuid").Value = itemV(13).ToString

            ' A zero flag keeps imported groups out of the offline 1, 2 or 3 selection in
            ' uploadCustomerGroup.
            cmdA.Parameters("@offline").Value = 0
            cmdA.ExecuteNonQuery()

        Next
        cmdA.Connection.Close()
    End Sub


    ''' <summary>
    ''' Uploads flagged contact_relation rows to set_contact_relation.php, one POST per row, in the
    ''' same way as the other upload methods.
    ''' </summary>
    Public Sub uploadContactRelation(ByRef tLabel As String)
        Dim cmdA As SqlClient.SqlCommand = getCmd()
        Dim sRet As String
        Dim objWRequest As System.Net.WebRequest
        Dim objWResponse As System.Net.WebResponse
        Dim objStreamReader As StreamReader

        Dim postData As String
        Dim myWriter As Stream = Nothing
        Dim databyte() As Byte
        Dim dtRead As SqlClient.SqlDataReader

        cmdA.Connection.Open()

        Dim myUri As New Uri(varWELSALIXLink & "API/set_contact_relation.php")

        ' The select uses the same offline 1, 2 or 3 filter, so only rows flagged for sending are
        ' posted.
        cmdA.CommandText = "select * from contact_relation where offline = '1' or offline= '2' or offline = '3';"
        dtRead = cmdA.ExecuteReader
        sRet = ""
        Dim cnt As Integer = 1
        Dim tmpLabel As String = tLabel
        Dim datecreation As String
        Dim dateupdate As String
        Dim dateDelete As String

        Dim dtC As DateTime
        While dtRead.Read
            tLabel = tmpLabel & vbCrLf & cnt : cnt += 1
            objWRequest = System.Net.WebRequest.Create(myUri)
            objWRequest.ContentType = "application/x-www-form-urlencoded"
            objWRequest.Method = "POST"
            ' An insert, update or delete date that is null or unparsable is posted as "0001-01-01
            ' 00:00:00". The Catch that sends "" runs only when the column lookup itself throws.
            Try : DateTime.TryParse(dtRead("insert_date").ToString(), dtC)
                datecreation = dtC.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception : datecreation = "" : End Try
            Try : DateTime.TryParse(dtRead("update_date").ToString(), dtC)
                dateupdate = dtC.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception : dateupdate = "" : End Try
            Try : DateTime.TryParse(dtRead("delete_date").ToString(), dtC)
                dateDelete = dtC.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception : dateDelete = "" : End Try


            ' The relation is sent with both customeruuid and parent_customeruuid values.
            ' insert_by is included, but this post carries no update or delete user field.
            postData = "key=" & Me.apikey & _
                "&cr_uuid=" & dtRead.Item("cr_uuid").ToString & _
                "&companyid=" & dtRead.Item("companyid").ToString & _
                "&customeruuid=" & dtRead.Item("customeruuid").ToString & _
            "&parent_customeruuid=" & dtRead.Item("parent_customeruuid").ToString & _
            "&relation=" & dtRead.Item("relation").ToString & _
            "&remark=" & dtRead.Item("remark").ToString & _
        "&insert_date=" & datecreation & _
        "&update_date=" & dateupdate & _
        "&delete_date=" & dateDelete & _
        "&insert_by=" & dtRead.Item("insert_by").ToString & _
            "&offline=" & dtRead.Item("offline").ToString

            databyte = System.Text.Encoding.ASCII.GetBytes(postData)
            myWriter = Nothing
            Try
                objWRequest.ContentLength = databyte.Length
                myWriter = objWRequest.GetRequestStream()
                myWriter.Write(databyte, 0, databyte.Length)

                objWResponse = objWRequest.GetResponse()
                objStreamReader = New StreamReader(objWResponse.GetResponseStream())
                sRet = string_func_cls.Strip(objStreamReader.ReadToEnd().Trim()).Trim()
            Catch ex As Exception
            End Try


            Try
                myWriter.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        ' The reader is closed first so the connection it depends on can then be closed.
        dtRead.Close()
        cmdA.Connection.Close()
    End Sub

End Class
