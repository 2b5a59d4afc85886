' Keeps local database tables in step with a remote web API by sending form POSTs to pages under
' varWELSALIXLink. Each import method posts the api key, reads and strips the reply, runs it
' through gUnZip_php, empties its local table, then splits the text into records on "(^|^)" and
' fields on "~~" and inserts one row per record. The ByRef tLabel is rewritten on each record with
' its starting text plus a running count, so a caller can show progress. setCreditLimit works the
' other way, posting locally changed credit limits to the server, and getCreditLimit reads one
' limit from the local table.
Imports System.Net
Imports System.IO
Imports MySql.Data.MySqlClient
Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Replaces the contents of temp_table with the server's records. It returns "" after an import
    ''' or an empty reply, and returns the stripped reply text when the account has expired or
    ''' authentication failed, so the caller can show that message.
    ''' </summary>
    Public Function importItemTemp(ByRef tLabel As String) As String
        Dim Temp() As String = Nothing
        Dim Stream As System.IO.Stream
        Dim postdata As String
        Dim PostByteArray() As Byte
        Dim request As System.Net.WebRequest
        Dim response As System.Net.WebResponse
        Dim datastream As System.IO.Stream
        Dim reader As System.IO.StreamReader
        Dim sr As String


        Dim unzip_str As String
        Dim sqlcmd As SqlClient.SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        ''SUBMIT DATA

        Dim myUri As New Uri(varWELSALIXLink + "APIv2/get_item_temp.php")
        request = WebRequest.Create(myUri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        postdata = "key=" + apikey
        ' The body is ASCII-encoded, and ContentLength is set from the byte count before the
        ' request stream is opened, because the header must be fixed before any body bytes are
        ' written.
        PostByteArray = System.Text.Encoding.ASCII.GetBytes(postdata)
        request.ContentLength = PostByteArray.Length
        Stream = request.GetRequestStream()
        Stream.Write(PostByteArray, 0, PostByteArray.Length)
        Try
            Stream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        datastream = response.GetResponseStream()
        reader = New StreamReader(datastream)
        sr = reader.ReadToEnd.Trim()
        ' The reply is trimmed, passed through Strip, then trimmed again, so whitespace left by
        ' Strip does not spoil the exact-match checks below.
        sr = string_func_cls.Strip(sr).Trim()


        ' The expiry message is matched against the raw reply, but the authentication message is
        ' matched against the decompressed text.
        unzip_str = gUnZip_php(sr)
        ' An empty reply returns before the DELETE, so the existing temp_table rows are kept.
        If sr = "" Then
            Return ""

        ElseIf sr = "Your account expired." Then
            Return sr
        ElseIf unzip_str = "Authentication failed" Then
            Return sr
        End If


        ' A reply such as "a(^|^)b(^|^)" splits into "a", "b" and a trailing "", and the loop
        ' skips the empty entry.
        Temp = Split(unzip_str, "(^|^)")

        ' The table is emptied only after the reply has passed the checks. An error part-way
        ' through the inserts leaves only the rows written up to that point.
        sqlcmd.CommandText = "DELETE FROM temp_table;"
        sqlcmd.ExecuteNonQuery()

        Dim dt_datecreate, dt_dateupdate, dt_datedelete As String


        sqlcmd.CommandText = "INSERT INTO temp_table (tempid, tempuuid, datecreation, dateupdate, datedelete) values (@tempid, @tempuuid, @datecreation, @dateupdate, @datedelete)"
        sqlcmd.Parameters.Clear()
        t_my_param(sqlcmd, "@tempid", SqlDbType.BigInt)
        t_my_param(sqlcmd, "@tempuuid", SqlDbType.NVarChar, 40)
        t_my_param(sqlcmd, "@datecreation", SqlDbType.DateTime)
        t_my_param(sqlcmd, "@dateupdate", SqlDbType.DateTime)
        t_my_param(sqlcmd, "@datedelete", SqlDbType.DateTime)

        ' The insert is prepared once. Each pass of the loop then only sets parameter values, so
        ' the parameters from the Clear and t_my_param calls must stay in this order and stay
        ' unchanged.
        sqlcmd.Prepare()
        Dim memberacc_count As Integer = 1
        Dim label_tmp As String = tLabel
        For Each linedata As String In Temp

            If linedata = "" Then
                Continue For
            ElseIf linedata = "Your account expired." Then
                ' An expiry marker inside the record list stops the import, and rows already
                ' inserted stay in the table.
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            ' label_tmp keeps the caller's text, so the count replaces the previous number rather
            ' than piling up. For example, "Importing" becomes "Importing" plus a line break and
            ' "1", then the same with "2".
            tLabel = label_tmp & vbCrLf & memberacc_count
            memberacc_count = memberacc_count + 1

            ' Fields are 0 id, 1 uuid, and 2 to 4 the creation, update and delete dates. A record
            ' with fewer than five fields throws at index 4.
            Dim itemstrArr() As String = Split(linedata, "~~")

            ' CType to Date throws InvalidCastException when a field cannot be read as a date, and
            ' nothing in this method catches it.
            dt_datecreate = parseDatetime2(CType(itemstrArr(2).ToString, Date))
            dt_dateupdate = parseDatetime2(CType(itemstrArr(3).ToString, Date))
            dt_datedelete = parseDatetime2(CType(itemstrArr(4).ToString, Date))

            ' Val reads only the leading number, so "123abc" gives 123 and "" gives 0.
            sqlcmd.Parameters("@tempid").Value = Val(itemstrArr(0).ToString)
            sqlcmd.Parameters("@tempuuid").Value = itemstrArr(1).ToString
            sqlcmd.Parameters("@datecreation").Value = dt_datecreate
            sqlcmd.Parameters("@dateupdate").Value = dt_dateupdate
            sqlcmd.Parameters("@datedelete").Value = dt_datedelete


            sqlcmd.ExecuteNonQuery()

        Next


        sqlcmd.Connection.Close()

        Return ""
    End Function

    ''' <summary>
    ''' Replaces member_status with the server's status list and stamps every row with this object's
    ''' companyid. Any error after the request body is sent is caught, closes the connection and
    ''' ends the import without a message.
    ''' </summary>
    Public Sub importMemberStatus(ByRef tLabel As String)
        Dim Temp() As String = Nothing
        Dim Stream As System.IO.Stream
        Dim postdata As String
        Dim PostByteArray() As Byte
        Dim request As System.Net.WebRequest
        Dim response As System.Net.WebResponse
        Dim datastream As System.IO.Stream
        Dim reader As System.IO.StreamReader
        Dim sr As String
        Dim unzip_str As String
        Dim sqlcmd As SqlClient.SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        ''SUBMIT DATA

        Dim myUri As New Uri(varWELSALIXLink + "APIv2/get_mem_status.php")
        request = WebRequest.Create(myUri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        postdata = "key=" + apikey
        PostByteArray = System.Text.Encoding.ASCII.GetBytes(postdata)
        request.ContentLength = PostByteArray.Length
        Stream = request.GetRequestStream()
        Stream.Write(PostByteArray, 0, PostByteArray.Length)
        Try
            Stream.Close()

            response = request.GetResponse()
            datastream = response.GetResponseStream()
            reader = New StreamReader(datastream)
            sr = reader.ReadToEnd.Trim()
            sr = string_func_cls.Strip(sr).Trim()
            unzip_str = gUnZip_php(sr)
            ' Both checks here look at the raw reply, and on either match the method returns
            ' before member_status is emptied.
            If sr = "" Then
                Return
            ElseIf sr = "Your account expired." Then
                Return
            End If
            sqlcmd.CommandText = "Delete from member_status"
            sqlcmd.ExecuteNonQuery()

            Temp = Split(unzip_str, "(^|^)")

            sqlcmd.CommandText = "INSERT INTO member_status (status_id, status_name, status_desc, companyid) values " + _
            "(@status_id, @status_name, @status_desc, @companyid)"

            sqlcmd.Parameters.Clear()
            t_my_param(sqlcmd, "@status_id", SqlDbType.Int)
            t_my_param(sqlcmd, "@status_name", SqlDbType.NVarChar, 50)
            t_my_param(sqlcmd, "@status_desc", SqlDbType.NVarChar, 255)
            t_my_param(sqlcmd, "@companyid", SqlDbType.Int)

            sqlcmd.Prepare()
            Dim membercount As Integer = 1
            Dim label_tmp As String = tLabel
            For Each linedata As String In Temp

                If linedata = "" Then
                    Continue For
                ElseIf linedata = "Your account expired." Then

                    Exit For
                Else
                    tLabel = label_tmp & vbCrLf & membercount
                    membercount = membercount + 1
                End If

                Dim memdata() As String = Split(linedata, "~~")


                ' The fields are assigned as strings and converted to the parameter types when the
                ' insert runs. A non-numeric status_id throws into the outer Catch, and the rows
                ' inserted so far are kept.
                sqlcmd.Parameters("@status_id").Value = memdata(0)
                sqlcmd.Parameters("@status_name").Value = memdata(1)
                sqlcmd.Parameters("@status_desc").Value = memdata(2)
                ' companyid comes from the class field rather than the record, so every row gets
                ' the current company.
                sqlcmd.Parameters("@companyid").Value = companyid




                sqlcmd.ExecuteNonQuery()
            Next


            sqlcmd.Connection.Close()
        Catch ex As Exception
            sqlcmd.Connection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Replaces customer_credit with the server's credit records and marks each row offline = 0.
    ''' setCreditLimit selects only rows whose offline is non-zero or null, so imported rows are not
    ''' sent back.
    ''' </summary>
    Public Sub importContactCredit(ByRef tLabel As String)
        Dim Temp() As String = Nothing
        Dim Stream As System.IO.Stream
        Dim postdata As String
        Dim PostByteArray() As Byte
        Dim request As System.Net.WebRequest
        Dim response As System.Net.WebResponse
        Dim datastream As System.IO.Stream
        Dim reader As System.IO.StreamReader
        Dim sr As String
        Dim unzip_str As String
        Dim sqlcmd As SqlClient.SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        ''SUBMIT DATA

        Dim myUri As New Uri(varWELSALIXLink + "APIv2/get_contact_credit.php")
        request = WebRequest.Create(myUri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        postdata = "key=" + apikey
        PostByteArray = System.Text.Encoding.ASCII.GetBytes(postdata)
        request.ContentLength = PostByteArray.Length
        Stream = request.GetRequestStream()
        Stream.Write(PostByteArray, 0, PostByteArray.Length)
        Try
            Stream.Close()

            response = request.GetResponse()
            datastream = response.GetResponseStream()
            reader = New StreamReader(datastream)
            sr = reader.ReadToEnd.Trim()
            sr = string_func_cls.Strip(sr).Trim()
            unzip_str = gUnZip_php(sr)
            If sr = "" Then
                Return
            ElseIf sr = "Your account expired." Then
                Return
            End If
            sqlcmd.CommandText = "Delete from customer_credit"
            sqlcmd.ExecuteNonQuery()

            Temp = Split(unzip_str, "(^|^)")
            'admin_credit_id|(>|<)|companyid|(>|<)|adminid|(>|<)|customeruuid|(>|<)|currency_code|(>|<)|currency_rate|(>|<)|
            'prepaid_credit|(>|<)|credit_limit|(>|<)|created_date|(>|<)|adminuuid
            sqlcmd.CommandText = "INSERT INTO customer_credit " + _
            "(admin_credit_id, companyid, adminid, customeruuid, currency_code, currency_rate," + _
            "prepaid_credit, credit_limit, created_date, adminuuid, offline) values " + _
            "(@admin_credit_id, @companyid, @adminid, @customeruuid, @currency_code, @currency_rate," + _
            "@prepaid_credit, @credit_limit, @created_date, @adminuuid, @offline)"

            sqlcmd.Parameters.Clear()
            t_my_param(sqlcmd, "@admin_credit_id", SqlDbType.Int)
            t_my_param(sqlcmd, "@companyid", SqlDbType.Int)
            t_my_param(sqlcmd, "@adminid", SqlDbType.Int)
            t_my_param(sqlcmd, "@customeruuid", SqlDbType.NVarChar, 40)
            t_my_param(sqlcmd, "@currency_code", SqlDbType.NVarChar, 5)
            t_my_param(sqlcmd, "@currency_rate", SqlDbType.Float)

            t_my_param(sqlcmd, "@prepaid_credit", SqlDbType.Float)
            t_my_param(sqlcmd, "@credit_limit", SqlDbType.Float)
            t_my_param(sqlcmd, "@created_date", SqlDbType.DateTime)
            t_my_param(sqlcmd, "@adminuuid", SqlDbType.NVarChar, 40)
            t_my_param(sqlcmd, "@offline", SqlDbType.Int)

            Dim dt_created_date As String
            ' The insert is prepared once outside the loop, and each record only sets values on
            ' the eleven parameters declared above.
            sqlcmd.Prepare()
            Dim pricing_level As Integer = 1
            Dim label_tmp As String = tLabel
            For Each linedata As String In Temp
                'admin_credit_id|(>|<)|companyid|(>|<)|adminid|(>|<)|customeruuid|(>|<)|currency_code|(>|<)|currency_rate|(>|<)|
                'prepaid_credit|(>|<)|credit_limit|(>|<)|created_date|(>|<)|adminuuid

                If linedata = "" Then
                    Continue For
                ElseIf linedata = "Your account expired." Then

                    Exit For
                Else
                    tLabel = label_tmp & vbCrLf & pricing_level
                    pricing_level = pricing_level + 1
                End If

                ' Each record needs at least ten fields, because index 9 is read below.
                Dim itemstrArr() As String = Split(linedata, "~~")
                ' An empty currency_rate or prepaid_credit becomes "0" through implicit
                ' conversion. An empty credit_limit at index 7 is not replaced here, but Val still
                ' turns it into 0.
                If itemstrArr(5) = "" Then
                    itemstrArr(5) = 0
                End If
                If itemstrArr(6) = "" Then
                    itemstrArr(6) = 0
                End If

                Dim dt_created As DateTime

                Try
                    ' Single quotes are removed before parsing. The TryParse result is ignored,
                    ' but a failed parse sets dt_created to DateTime.MinValue, whose year is 1, so
                    ' the check below stores "1900-01-01 00:00:00".
                    DateTime.TryParse(itemstrArr(8).ToString.Replace("'", ""), dt_created)
                    ' Any date before year 1900 is stored as the same floor value, and later dates
                    ' are written in a fixed yyyy-MM-dd HH:mm:ss form.
                    If dt_created.Year < 1900 Then
                        dt_created_date = "1900-01-01 00:00:00"
                    Else
                        dt_created_date = dt_created.ToString("yyyy-MM-dd HH:mm:ss")
                    End If


                Catch ex As Exception
                    dt_created_date = "1900-01-01 00:00:00"

                End Try

                ' Fields 0 and 1 go in as strings and rely on conversion to Int when the insert
                ' runs. Fields 2 and 5 to 7 go through Val, so text that is not a number becomes 0
                ' rather than failing.
                sqlcmd.Parameters("@admin_credit_id").Value = itemstrArr(0)
                sqlcmd.Parameters("@companyid").Value = itemstrArr(1)
                sqlcmd.Parameters("@adminid").Value = Val(itemstrArr(2).ToString)
                sqlcmd.Parameters("@customeruuid").Value = itemstrArr(3)
                sqlcmd.Parameters("@currency_code").Value = itemstrArr(4)
                sqlcmd.Parameters("@currency_rate").Value = Val(itemstrArr(5).ToString)
                sqlcmd.Parameters("@prepaid_credit").Value = Val(itemstrArr(6).ToString)
                sqlcmd.Parameters("@credit_limit").Value = Val(itemstrArr(7).ToString)
                sqlcmd.Parameters("@created_date").Value = dt_created_date
                sqlcmd.Parameters("@adminuuid").Value = itemstrArr(9).ToString
                ' Zero marks the row as coming from the server, as opposed to rows changed
                ' locally.
                sqlcmd.Parameters("@offline").Value = 0

                sqlcmd.ExecuteNonQuery()
            Next


            sqlcmd.Connection.Close()
        Catch ex As Exception
            sqlcmd.Connection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the local credit limit for one customer. The scalar is the first column of the first
    ''' row, and a null limit shows up as -1 through COALESCE. Because the query groups by
    ''' credit_limit, a customer with several different limits yields one row per limit, and with no
    ''' ORDER BY the order of those rows, and so which limit is used, is not fixed. The count column
    ''' is never read.
    ''' </summary>
    Public Function getCreditLimit(ByVal customeruuid As String) As Double
        Dim sqlcmd As SqlClient.SqlCommand = getCmd()

        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "select COALESCE(credit_limit,-1) as credit_limit,count(credit_limit) as c from customer_credit where customeruuid=@customeruuid group by credit_limit;"
        ' If turns a Nothing customeruuid into an empty string, so the parameter always has a
        ' value.
        sqlcmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        Dim result As Double = 0
        Try


            ' Any exception from the query is swallowed, and result stays at 0.
            result = Val(sqlcmd.ExecuteScalar)

        Catch ex As Exception

        End Try

        sqlcmd.Connection.Close()
        Return result

    End Function
    ''' <summary>
    ''' Posts one request per local customer_credit row of the current company whose offline flag is
    ''' non-zero or null, sending that row's customeruuid and credit_limit. The replies are read but
    ''' not checked, and the offline flag is not changed here.
    ''' </summary>
    Public Sub setCreditLimit(ByRef tLabel As String)

        Dim Stream As System.IO.Stream
        Dim postdata As String
        Dim PostByteArray() As Byte
        Dim request As System.Net.WebRequest
        Dim response As System.Net.WebResponse
        Dim datastream As System.IO.Stream
        Dim reader As System.IO.StreamReader
        Dim sr As String

        Dim sqlcmd As SqlClient.SqlCommand = getCmd()

        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "select credit_limit,customeruuid from customer_credit where (offline!=0 or offline is null) and companyid=@companyid"
        sqlcmd.Parameters.AddWithValue("@companyid", companyid)

        ' The data reader stays open while each web request runs, so the connection is held for
        ' the whole upload.
        Dim reader_sql As SqlClient.SqlDataReader = sqlcmd.ExecuteReader
        Dim count As Integer = 1
        Dim label_tmp As String = tLabel
        While reader_sql.Read
            ' The progress label is updated before the request, so it shows the row being sent.
            tLabel = label_tmp & vbCrLf & count
            count = count + 1
            Dim myUri As New Uri(varWELSALIXLink + "API/set_contact_credit.php")
            request = WebRequest.Create(myUri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' This posts to the API path rather than APIv2, and the values come from the row's
            ' ToString as they are.
            postdata = "key=" + apikey + "&customeruuid=" + reader_sql.Item("customeruuid").ToString + _
                "&credit_limit=" + reader_sql.Item("credit_limit").ToString

            PostByteArray = System.Text.Encoding.ASCII.GetBytes(postdata)
            request.ContentLength = PostByteArray.Length
            Stream = request.GetRequestStream()
            Stream.Write(PostByteArray, 0, PostByteArray.Length)
            Stream.Close()

            ' A failed request throws from GetResponse. This method does not catch it, so the loop
            ' stops and neither the reader nor the connection reaches its Close call.
            response = request.GetResponse()
            datastream = response.GetResponseStream()
            reader = New StreamReader(datastream)
            sr = reader.ReadToEnd.Trim()
            sr = string_func_cls.Strip(sr).Trim()
        End While
        reader_sql.Close()

        sqlcmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Replaces the configuration table with the server's settings. Unlike the other imports, it
    ''' builds a fresh parameter set for every record and wraps each insert in its own Try, so a bad
    ''' record is skipped and the rest still load.
    ''' </summary>
    Public Sub importConfSetting(ByRef tLabel As String)
        Dim Temp() As String = Nothing
        Dim Stream As System.IO.Stream
        Dim postdata As String
        Dim PostByteArray() As Byte
        Dim request As System.Net.WebRequest
        Dim response As System.Net.WebResponse
        Dim datastream As System.IO.Stream
        Dim reader As System.IO.StreamReader
        Dim sr As String
        Dim sqlcmd As SqlClient.SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        ''SUBMIT DATA

        Dim myUri As New Uri(varWELSALIXLink + "APIv2/get_configuration.php")
        request = WebRequest.Create(myUri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        postdata = "key=" + apikey
        PostByteArray = System.Text.Encoding.ASCII.GetBytes(postdata)
        request.ContentLength = PostByteArray.Length
        Stream = request.GetRequestStream()
        Stream.Write(PostByteArray, 0, PostByteArray.Length)
        Try
            Stream.Close()

            response = request.GetResponse()
            datastream = response.GetResponseStream()
            reader = New StreamReader(datastream)
            sr = reader.ReadToEnd.Trim()
            sr = string_func_cls.Strip(sr).Trim()
            ' sr is replaced by the decompressed text, so both checks below test the decompressed
            ' reply.
            sr = gUnZip_php(sr)
            If sr = "" Then
                Return
            ElseIf sr = "Your account expired." Then
                Return
            End If
            sqlcmd.CommandText = "Delete from configuration"
            sqlcmd.ExecuteNonQuery()

            Temp = Split(sr, "(^|^)")

            '(0 configuration_value)~~
            '(1 configuration_key)~~
            '(2 companyid)~~
            '(3 branchuuid)~~
            '(4 defaultPTCashAcc)

            Dim pricing_level As Integer = 1
            Dim label_tmp As String = tLabel
            For Each linedata As String In Temp

                If linedata = "" Then
                    Continue For
                ElseIf linedata = "Your account expired." Then

                    Exit For
                Else
                    tLabel = label_tmp & vbCrLf & pricing_level
                    pricing_level = pricing_level + 1
                End If

                Dim itemstrArr() As String = Split(linedata, "~~")
                ' A record with fewer than five fields fails at the index, or the insert is
                ' rejected, and the empty Catch skips only that record.
                Try


                    ' The SQL text is reassigned on every record because the parameters are
                    ' cleared and added again each time. offline is fixed at '0' to mark the row
                    ' as downloaded.
                    sqlcmd.CommandText = "INSERT INTO configuration" + _
                       "(configuration_value, configuration_key, companyid, branchuuid, defaultPTCashAcc, offline) values " + _
                       "(@configuration_value, @configuration_key, @companyid, @branchuuid, @defaultPTCashAcc, '0');"
                    sqlcmd.Parameters.Clear()
                    ' AddWithValue passes every field as a string, so any type conversion is left
                    ' to the database.
                    sqlcmd.Parameters.AddWithValue("@configuration_value", itemstrArr(0).ToString())
                    sqlcmd.Parameters.AddWithValue("@configuration_key", itemstrArr(1).ToString)
                    sqlcmd.Parameters.AddWithValue("@companyid", itemstrArr(2).ToString)
                    sqlcmd.Parameters.AddWithValue("@branchuuid", itemstrArr(3).ToString())
                    sqlcmd.Parameters.AddWithValue("@defaultPTCashAcc", itemstrArr(4).ToString)
                    sqlcmd.ExecuteNonQuery()
                Catch ex As Exception

                End Try
            Next


            sqlcmd.Connection.Close()
        Catch ex As Exception
            sqlcmd.Connection.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Works the same way as importConfSetting but for configuration_branch. It adds
    ''' currentBranchUUID to the request, and each record has four fields.
    ''' </summary>
    Public Sub importConfSetting_branch(ByRef tLabel As String)
        Dim Temp() As String = Nothing
        Dim Stream As System.IO.Stream
        Dim postdata As String
        Dim PostByteArray() As Byte
        Dim request As System.Net.WebRequest
        Dim response As System.Net.WebResponse
        Dim datastream As System.IO.Stream
        Dim reader As System.IO.StreamReader
        Dim sr As String
        Dim sqlcmd As SqlClient.SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        ''SUBMIT DATA

        Dim myUri As New Uri(varWELSALIXLink + "APIv2/get_configuration_branch.php")
        request = WebRequest.Create(myUri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The branch uuid is appended to the form body, so the server can reply for the current
        ' branch.
        postdata = "key=" + apikey + "&branchuuid=" + currentBranchUUID
        PostByteArray = System.Text.Encoding.ASCII.GetBytes(postdata)
        request.ContentLength = PostByteArray.Length
        Stream = request.GetRequestStream()
        Stream.Write(PostByteArray, 0, PostByteArray.Length)
        Try
            Stream.Close()

            response = request.GetResponse()
            datastream = response.GetResponseStream()
            reader = New StreamReader(datastream)
            sr = reader.ReadToEnd.Trim()
            sr = string_func_cls.Strip(sr).Trim()
            sr = gUnZip_php(sr)
            If sr = "" Then
                Return
            ElseIf sr = "Your account expired." Then
                Return
            End If
            ' The delete has no WHERE clause, so rows for every branch are removed before the
            ' downloaded set is inserted.
            sqlcmd.CommandText = "Delete from configuration_branch"
            sqlcmd.ExecuteNonQuery()

            Temp = Split(sr, "(^|^)")

            '(0 configuration_value)~~
            '(1 configuration_key)~~
            '(2 companyid)~~
            '(3 branchuuid)

            Dim pricing_level As Integer = 1
            Dim label_tmp As String = tLabel
            For Each linedata As String In Temp

                If linedata = "" Then
                    Continue For
                ElseIf linedata = "Your account expired." Then

                    Exit For
                Else
                    tLabel = label_tmp & vbCrLf & pricing_level
                    pricing_level = pricing_level + 1
                End If

                ' Fields are value, key, companyid and branchuuid, and a record with fewer than
                ' four fields fails the index and is skipped by the Catch below.
                Dim itemstrArr() As String = Split(linedata, "~~")
                Try


                    sqlcmd.CommandText = "INSERT INTO configuration_branch" + _
                       "(configuration_value, configuration_key, companyid, branchuuid, offline) values " + _
                       "(@configuration_value, @configuration_key, @companyid, @branchuuid, '0');"
                    sqlcmd.Parameters.Clear()
                    sqlcmd.Parameters.AddWithValue("@configuration_value", itemstrArr(0).ToString())
                    sqlcmd.Parameters.AddWithValue("@configuration_key", itemstrArr(1).ToString)
                    sqlcmd.Parameters.AddWithValue("@companyid", itemstrArr(2).ToString)
                    sqlcmd.Parameters.AddWithValue("@branchuuid", itemstrArr(3).ToString())
                    sqlcmd.ExecuteNonQuery()
                Catch ex As Exception

                End Try
            Next


            sqlcmd.Connection.Close()
        Catch ex As Exception
            sqlcmd.Connection.Close()
        End Try

    End Sub

End Class
