' Synchronises four local SQL Server tables with a remote web API using form-encoded POST requests
' that carry apikey. For pos_progress_status, ticket and pos_payment_cc_bank there is an upload
' and an import method; pos_payment_cc_type has only an upload here. Upload methods read the rows
' whose offline flag is 1, 2 or 3 and post each row as its own request to an API/set_ script.
' Import methods post only the key to an APIv2/get_ script, unzip the reply with gUnZip_php, split
' it into rows on "(^|^)" and into fields on "~~", then empty the local table and insert every row
' with offline 0, so a later upload does not pick those rows up again. Each method gets its
' command from getCmd, opens that connection itself and closes it at the end; import methods also
' write a running row count into the ByRef tLabel argument.
Imports System.IO
Imports System.Net.Mail
Imports System.Net
Imports System.Text
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Partial Public Class WelsalixOnline
#Region "Decalare"

#End Region
#Region "POSProgressStatus"
    ''' <summary>
    ''' Pushes each locally flagged pos_progress_status row to the server, one POST per row, while
    ''' the data reader stays open on the same connection for the whole loop.
    ''' </summary>
    Sub uploadPOSProgressStatus(ByRef tLabel As String)

        Dim Cmd As SqlCommand = getCmd()
        Cmd.Connection.Open()
        Dim pathAPI As New Uri(varWELSALIXLink & "API/set_pos_progress_status.php")

        ' Only rows with offline 1, 2 or 3 are sent; rows inserted by importPOSProgressStatus
        ' carry offline 0, so they are excluded here.
        Cmd.CommandText = "select * from pos_progress_status where offline = '1' or offline= '2' or offline = '3';"
        Dim dr As SqlDataReader = Cmd.ExecuteReader
        Dim pathAPIs As String = ""
        Dim counting As Integer = 1
        Dim lab As String
        lab = tLabel
        While dr.Read
            ' A new WebRequest is built for every row because a request object can be sent only
            ' once.
            Dim webRequest As WebRequest = WebRequest.Create(pathAPI)
            webRequest.ContentType = "application/x-www-form-urlencoded"
            webRequest.Method = "POST"

            Dim [cdate] As String
            Try
                Dim cdate1 As Date
                ' If create_date is empty or unparseable, TryParse leaves cdate1 at Date.MinValue
                ' and returns False; that value is then formatted and sent instead of an empty
                ' string, so the Catch branch only runs if formatting itself throws.
                Date.TryParse(dr("create_date").ToString, cdate1)
                [cdate] = cdate1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                [cdate] = ""
            End Try

            ' The body is built by plain concatenation in the field order the set_ script reads;
            ' values are not URL-encoded, so the string goes out exactly as the columns' ToString
            ' produces it.
            Dim postData As String = "key=" & apikey _
                & "&" & "pos_prog_id=" & dr("pos_prog_id").ToString _
                & "&" & "pos_prog_uuid=" & dr("pos_prog_uuid").ToString _
                & "&" & "companyid=" & dr("companyid").ToString _
                & "&" & "posuuid=" & dr("posuuid").ToString _
                & "&" & "posdtluuid=" & dr("posdtluuid").ToString _
                & "&" & "status=" & dr("status").ToString _
                & "&" & "create_date=" & [cdate] _
                & "&" & "insert_by=" & dr("insert_by").ToString _
                & "&" & "cancelnotice=" & dr("cancelnotice").ToString _
                & "&" & "itemcode=" & dr("itemcode").ToString _
                & "&" & "itemuuid=" & dr("itemuuid").ToString _
                & "&" & "offline=" & dr("offline").ToString

            ' ASCII encoding replaces any character outside the ASCII range with '?', so the byte
            ' count can equal the character count, which ContentLength relies on.
            Dim asciiEncoding As ASCIIEncoding = New ASCIIEncoding()
            Dim postBytes As Byte() = asciiEncoding.GetBytes(postData)

            Dim requestStream As Stream = Nothing
            ' ContentLength has to be set before GetRequestStream is called. Any failure while
            ' sending or reading the reply is ignored, and the loop moves on to the next row
            ' without changing the local row.
            Try
                webRequest.ContentLength = postBytes.Length
                requestStream = webRequest.GetRequestStream()
                requestStream.Write(postBytes, 0, postBytes.Length)
                Dim webResponse As WebResponse = webRequest.GetResponse()
                Dim stream As StreamReader = New StreamReader(webResponse.GetResponseStream())
                Dim mydata As String = string_func_cls.Strip(stream.ReadToEnd().Trim()).Trim()
            Catch ex As Exception
            End Try
            ' If GetRequestStream failed, requestStream is still Nothing; the Close call then
            ' throws, and the message is shown in a box before the next row is processed.
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' The reader has to be closed before the connection is closed, and before the same command
        ' can run another statement.
        dr.Close()
        Cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces the whole local pos_progress_status table with the server's copy. The order is
    ''' request, reply check, delete, then one prepared insert per row.
    ''' </summary>
    Sub importPOSProgressStatus(ByRef tLabel As String)

        Dim Cmd As SqlCommand = getCmd()
        Cmd.Connection.Open()
        ' Imports use the APIv2 path, while uploads post to API.
        Dim pathAPI As New Uri(varWELSALIXLink & "APIv2/get_pos_progress_status.php")
        Dim webRequest As WebRequest = WebRequest.Create(pathAPI)
        webRequest.ContentType = "application/x-www-form-urlencoded"
        webRequest.Method = "POST"

        ' The only field in the body is the key, and the server decides which rows to return.
        Dim params As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        webRequest.ContentLength = params.Length

        ' The request body is written and closed before GetResponse is called; a close error is
        ' shown but does not stop the import.
        Dim newStream As Stream = webRequest.GetRequestStream()
        newStream.Write(params, 0, params.Length)
        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Unlike the upload loop, network errors here are not caught, so they propagate to the
        ' caller before the local table is touched.
        Dim response As WebResponse = webRequest.GetResponse()
        Dim stream As StreamReader = New StreamReader(response.GetResponseStream())
        Dim x As String = string_func_cls.Strip(stream.ReadToEnd().Trim()).Trim()

        ' The reply is unzipped before the checks below, but those checks test the raw reply x and
        ' not the unzipped data.
        Dim data As String = gUnZip_php(x)

        '+++ check if data not found.
        If x = "" Then
            ' An empty reply leaves the local table as it is, because the DELETE further down has
            ' not run yet.
            Exit Sub
        End If

        ' An expiry message as the whole reply also exits before any local rows are deleted.
        If x = "Your account expired." Then
            Exit Sub
        End If

        ' Rows are separated by "(^|^)"; a trailing separator yields an empty last element, which
        ' the loop skips.
        Dim rws() As String = Split(data, "(^|^)")

        ' The table is emptied before any insert. If every returned row is empty, or the first row
        ' is the expiry text, the table ends up empty.
        Cmd.CommandText = "DELETE FROM pos_progress_status;"
        Cmd.ExecuteNonQuery()
        ' Imported rows keep the server's pos_prog_id, and status is bracketed in the column list.
        Cmd.CommandText _
                = "INSERT INTO pos_progress_status " _
                & "(pos_prog_id, pos_prog_uuid, companyid, posuuid, posdtluuid, [status], create_date, insert_by,cancelnotice,itemcode,itemuuid,offline ) " _
                & "values (@pos_prog_id, @pos_prog_uuid, @companyid, @posuuid, @posdtluuid, @status, @create_date, @insert_by,@cancelnotice,@itemcode, @itemuuid,@offline)"
        ' The insert text is passed through t_my_insert before the parameters are defined. In the
        ' other imports shown, the text goes to Prepare unchanged.
        Cmd.CommandText = t_my_insert(Cmd.CommandText)
        Cmd.Parameters.Clear()
        ' Parameters are declared with types and sizes once, so Prepare can compile the insert;
        ' SqlCommand.Prepare requires a size on variable-length types such as NVarChar, and fixed
        ' types get 0.
        t_my_param(Cmd, "@pos_prog_id", SqlDbType.Int, 0)
        t_my_param(Cmd, "@pos_prog_uuid", SqlDbType.NVarChar, 40)
        t_my_param(Cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(Cmd, "@posuuid", SqlDbType.NVarChar, 40)
        t_my_param(Cmd, "@posdtluuid", SqlDbType.NVarChar, 40)
        t_my_param(Cmd, "@status", SqlDbType.NVarChar, 40)
        t_my_param(Cmd, "@create_date", SqlDbType.DateTime, 0)
        t_my_param(Cmd, "@insert_by", SqlDbType.Int, 0)
        t_my_param(Cmd, "@cancelnotice", SqlDbType.Int, 0)
        t_my_param(Cmd, "@itemcode", SqlDbType.NVarChar, 255)
        t_my_param(Cmd, "@itemuuid", SqlDbType.NVarChar, 40)
        t_my_param(Cmd, "@offline", SqlDbType.Int, 0)
        ' After Prepare, each row only changes parameter values and executes the same statement.
        Cmd.Prepare()

        Dim counting As Integer = 1
        Dim lab As String
        lab = tLabel
        ' counting increases only for rows that pass the empty and expiry checks, so the number
        ' shown equals the rows inserted so far.
        For Each rw As String In rws

            If rw = "" Then
                Continue For
            End If

            ' An expiry text appearing as a row stops the loop, but rows already inserted stay in
            ' the table.
            If rw = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            ' The caller's label becomes its original text, a newline, then the row number; on the
            ' third data row it ends with "3".
            tLabel = lab & vbNewLine & counting
            counting += 1

            ' Fields are split on "~~" and read by position up to index 10; a row with fewer
            ' fields throws IndexOutOfRangeException, which is not caught, ending the import with
            ' earlier rows already inserted.
            Dim cols() As String = Split(rw, "~~")
            '0 pos_prog_id ,1 pos_prog_uuid,2 companyid,3 posuuid,4 posdtluuid,5 status,6 create_date,7 insert_by,8 cancelnotice,9 itemcode,10 itemuuid

            Dim [cdate] As String
            Try
                Dim cdate1 As Date
                ' Single quotes are removed before parsing. A value that still fails to parse
                ' leaves Date.MinValue, whose year 1 is below 1900, so the floor value is stored.
                Date.TryParse(cols(6).ToString.Replace("'", ""), cdate1)
                ' Any date before 1900 is replaced with the fixed 1900 value, keeping it inside
                ' the range SQL Server DateTime accepts.
                If cdate1.Year < 1900 Then
                    [cdate] = "1900-01-01 00:00:00"
                Else
                    [cdate] = cdate1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                [cdate] = "1900-01-01 00:00:00"
            End Try

            ' Val reads leading digits and returns 0 for text with none: "12abc" gives 12, and an
            ' empty field gives 0.
            Cmd.Parameters("@pos_prog_id").Value = Val(cols(0).ToString)
            Cmd.Parameters("@pos_prog_uuid").Value = cols(1).ToString
            Cmd.Parameters("@companyid").Value = Val(cols(2).ToString)
            Cmd.Parameters("@posuuid").Value = cols(3).ToString
            Cmd.Parameters("@posdtluuid").Value = cols(4).ToString
            Cmd.Parameters("@status").Value = cols(5).ToString
            Cmd.Parameters("@create_date").Value = [cdate]
            Cmd.Parameters("@insert_by").Value = Val(cols(7).ToString)
            Cmd.Parameters("@cancelnotice").Value = Val(cols(8).ToString)
            Cmd.Parameters("@itemcode").Value = cols(9).ToString
            Cmd.Parameters("@itemuuid").Value = cols(10).ToString
            ' Setting offline to 0 marks the row as matching the server, which keeps it out of
            ' uploadPOSProgressStatus.
            Cmd.Parameters("@offline").Value = 0
            Cmd.ExecuteNonQuery()
        Next
        ' The connection is closed only on the normal path; the early Exit Sub returns and
        ' exceptions leave it open.
        Cmd.Connection.Close()
    End Sub
#End Region
#Region "ticket"
    ''' <summary>
    ''' Same per-row upload as uploadPOSProgressStatus, applied to ticket rows with offline 1, 2 or
    ''' 3.
    ''' </summary>
    Sub uploadTicket(ByRef tLabel As String)

        Dim Cmd As SqlCommand = getCmd()
        Cmd.Connection.Open()
        Dim pathAPI As New Uri(varWELSALIXLink & "API/set_ticket.php")

        Cmd.CommandText = "select * from ticket where offline = '1' or offline= '2' or offline = '3';"
        Dim dr As SqlDataReader = Cmd.ExecuteReader
        Dim pathAPIs As String = ""
        Dim counting As Integer = 1
        Dim lab As String
        lab = tLabel
        While dr.Read
            Dim webRequest As WebRequest = WebRequest.Create(pathAPI)
            webRequest.ContentType = "application/x-www-form-urlencoded"
            webRequest.Method = "POST"

            'insert_date (Date)
            Dim idate As String
            Try
                Dim idate1 As Date
                ' insert_date goes through the same TryParse path as create_date above: an
                ' unparseable value is sent as the formatted Date.MinValue.
                Date.TryParse(dr("insert_date").ToString, idate1)
                idate = idate1.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                idate = ""
            End Try

            ' ticketid, ticket_no and ticket_prefix are sent as their column text together with
            ' the formatted insert_date.
            Dim postData As String = "key=" & apikey _
                & "&" & "ticketid=" & dr("ticketid").ToString _
                & "&" & "ticketuuid=" & dr("ticketuuid").ToString _
                & "&" & "refuuid=" & dr("refuuid").ToString _
                & "&" & "ticket_no=" & dr("ticket_no").ToString _
                & "&" & "ticket_prefix=" & dr("ticket_prefix").ToString _
                & "&" & "companyid=" & dr("companyid").ToString _
                & "&" & "insert_date=" & idate _
                & "&" & "insert_by=" & dr("insert_by").ToString _
                & "&" & "offline=" & dr("offline").ToString

            Dim asciiEncoding As ASCIIEncoding = New ASCIIEncoding()
            Dim postBytes As Byte() = asciiEncoding.GetBytes(postData)

            Dim requestStream As Stream = Nothing
            Try
                webRequest.ContentLength = postBytes.Length
                requestStream = webRequest.GetRequestStream()
                requestStream.Write(postBytes, 0, postBytes.Length)
                Dim webResponse As WebResponse = webRequest.GetResponse()
                Dim stream As StreamReader = New StreamReader(webResponse.GetResponseStream())
                Dim mydata As String = string_func_cls.Strip(stream.ReadToEnd().Trim()).Trim()
            Catch ex As Exception
            End Try
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        dr.Close()
        Cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces the local ticket table with the server's rows. It follows the same request, check,
    ''' delete and insert sequence as importPOSProgressStatus.
    ''' </summary>
    Sub importTicket(ByRef tLabel As String)

        Dim Cmd As SqlCommand = getCmd()
        Cmd.Connection.Open()
        Dim pathAPI As New Uri(varWELSALIXLink & "APIv2/get_ticket.php")
        Dim webRequest As WebRequest = WebRequest.Create(pathAPI)
        webRequest.ContentType = "application/x-www-form-urlencoded"
        webRequest.Method = "POST"

        Dim params As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        webRequest.ContentLength = params.Length

        Dim newStream As Stream = webRequest.GetRequestStream()
        newStream.Write(params, 0, params.Length)
        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = webRequest.GetResponse()
        Dim stream As StreamReader = New StreamReader(response.GetResponseStream())
        Dim x As String = string_func_cls.Strip(stream.ReadToEnd().Trim()).Trim()

        ' As in the other imports, the empty and expiry checks below look at x and not at the
        ' unzipped data.
        Dim data As String = gUnZip_php(x)

        '+++ check if data not found.
        If x = "" Then
            Exit Sub
        End If

        If x = "Your account expired." Then
            Exit Sub
        End If

        Dim rws() As String = Split(data, "(^|^)")

        ' Everything in ticket is deleted before the new rows are read, so a reply with no usable
        ' rows leaves the table empty.
        Cmd.CommandText = "DELETE FROM ticket;"
        Cmd.ExecuteNonQuery()
        Cmd.CommandText _
            = "INSERT INTO ticket (ticketid,ticketuuid,refuuid,ticket_no,ticket_prefix, companyid,insert_date,insert_by, offline ) " _
            & "values (@ticketid,@ticketuuid,@refuuid,@ticket_no,@ticket_prefix, @companyid,@insert_date,@insert_by, @offline)"
        ' This insert text goes to Prepare without passing through t_my_insert.
        Cmd.Parameters.Clear()
        '   0 	ticketid 1 	ticketuuid 2 	refuuid 3	ticket_no 4 	ticket_prefix 5 	companyid 6 	insert_date 7	insert_by

        t_my_param(Cmd, "@ticketid", SqlDbType.Int, 0)
        t_my_param(Cmd, "@ticketuuid", SqlDbType.NVarChar, 40)
        t_my_param(Cmd, "@refuuid", SqlDbType.NVarChar, 40)
        t_my_param(Cmd, "@ticket_no", SqlDbType.NVarChar, 60)
        t_my_param(Cmd, "@ticket_prefix", SqlDbType.NVarChar, 60)
        t_my_param(Cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(Cmd, "@insert_date", SqlDbType.DateTime, 0)
        t_my_param(Cmd, "@insert_by", SqlDbType.Int, 0)
        t_my_param(Cmd, "@offline", SqlDbType.Int, 0)
        ' Field 6 is insert_date and fields 0 to 7 are read, so each row needs at least eight "~~"
        ' separated fields.
        Cmd.Prepare()

        Dim counting As Integer = 1
        Dim lab As String
        lab = tLabel
        ' Empty rows are skipped and an expiry row ends the loop, with the label counter advanced
        ' only for rows that get inserted.
        For Each rw As String In rws

            If rw = "" Then
                Continue For
            End If

            If rw = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = lab & vbNewLine & counting
            counting += 1

            Dim cols() As String = Split(rw, "~~")

            Dim idate As String
            Try
                Dim idate1 As Date
                ' Quotes are removed and any date before 1900, including an unparseable one, is
                ' stored as the 1900 floor value.
                Date.TryParse(cols(6).ToString.Replace("'", ""), idate1)
                If idate1.Year < 1900 Then
                    idate = "1900-01-01 00:00:00"
                Else
                    idate = idate1.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                idate = "1900-01-01 00:00:00"
            End Try

            '   0 	ticketid 1 	ticketuuid 2 	refuuid 3	ticket_no 4 	ticket_prefix 5 	companyid 6 	insert_date 7	insert_by

            Cmd.Parameters("@ticketid").Value = Val(cols(0).ToString)
            Cmd.Parameters("@ticketuuid").Value = cols(1).ToString
            Cmd.Parameters("@refuuid").Value = cols(2).ToString
            Cmd.Parameters("@ticket_no").Value = cols(3).ToString
            Cmd.Parameters("@ticket_prefix").Value = cols(4).ToString
            Cmd.Parameters("@companyid").Value = Val(cols(5).ToString)
            Cmd.Parameters("@insert_date").Value = idate
            Cmd.Parameters("@insert_by").Value = Val(cols(7).ToString)
            ' Imported tickets get offline 0, so uploadTicket will not send them back.
            Cmd.Parameters("@offline").Value = 0

            Cmd.ExecuteNonQuery()
        Next

        Cmd.Connection.Close()
    End Sub
#End Region
#Region "pos_payment_cc_bank"
    ''' <summary>
    ''' Sends each local pos_payment_cc_bank row whose offline flag is 1, 2 or 3, one POST per row,
    ''' with the same error handling as the other uploads.
    ''' </summary>
    Sub uploadPosPaymentCCBank(ByRef tLabel As String)

        Dim Cmd As SqlCommand = getCmd()
        Cmd.Connection.Open()
        Dim pathAPI As New Uri(varWELSALIXLink & "API/set_pos_payment_cc_bank.php")

        Cmd.CommandText = "select * from pos_payment_cc_bank where offline = '1' or offline= '2' or offline = '3';"
        Dim dr As SqlDataReader = Cmd.ExecuteReader
        Dim pathAPIs As String = ""
        Dim counting As Integer = 1
        Dim lab As String
        lab = tLabel
        While dr.Read
            Dim webRequest As WebRequest = WebRequest.Create(pathAPI)
            webRequest.ContentType = "application/x-www-form-urlencoded"
            webRequest.Method = "POST"

            ' This table has no date column, so the row goes out without any date conversion.
            Dim postData As String = "key=" & apikey _
                & "&" & "pos_payment_cc_bank_id=" & dr("pos_payment_cc_bank_id").ToString _
                & "&" & "pos_payment_cc_bank_uuid=" & dr("pos_payment_cc_bank_uuid").ToString _
                & "&" & "pos_payment_cc_bank=" & dr("pos_payment_cc_bank").ToString _
                & "&" & "companyid=" & dr("companyid").ToString _
                & "&" & "offline=" & dr("offline").ToString

            Dim asciiEncoding As ASCIIEncoding = New ASCIIEncoding()
            Dim postBytes As Byte() = asciiEncoding.GetBytes(postData)

            Dim requestStream As Stream = Nothing
            Try
                webRequest.ContentLength = postBytes.Length
                requestStream = webRequest.GetRequestStream()
                requestStream.Write(postBytes, 0, postBytes.Length)
                Dim webResponse As WebResponse = webRequest.GetResponse()
                Dim stream As StreamReader = New StreamReader(webResponse.GetResponseStream())
                Dim mydata As String = string_func_cls.Strip(stream.ReadToEnd().Trim()).Trim()
            Catch ex As Exception
            End Try
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        dr.Close()
        Cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces the local pos_payment_cc_bank table with the server's rows, using the same reply
    ''' checks and delete-then-insert order as the other imports.
    ''' </summary>
    Sub importPosPaymentCCBank(ByRef tLabel As String)

        Dim Cmd As SqlCommand = getCmd()
        Cmd.Connection.Open()
        Dim pathAPI As New Uri(varWELSALIXLink & "APIv2/get_pos_payment_cc_bank.php")
        Dim webRequest As WebRequest = WebRequest.Create(pathAPI)
        webRequest.ContentType = "application/x-www-form-urlencoded"
        webRequest.Method = "POST"

        Dim params As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        webRequest.ContentLength = params.Length

        Dim newStream As Stream = webRequest.GetRequestStream()
        newStream.Write(params, 0, params.Length)
        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = webRequest.GetResponse()
        Dim stream As StreamReader = New StreamReader(response.GetResponseStream())
        Dim x As String = string_func_cls.Strip(stream.ReadToEnd().Trim()).Trim()

        Dim data As String = gUnZip_php(x)

        '+++ check if data not found.
        If x = "" Then
            Exit Sub
        End If

        If x = "Your account expired." Then
            Exit Sub
        End If

        Dim rws() As String = Split(data, "(^|^)")

        ' The delete runs only after the reply has passed the empty and expiry checks on x.
        Cmd.CommandText = "DELETE FROM pos_payment_cc_bank;"
        Cmd.ExecuteNonQuery()
        Cmd.CommandText _
            = "INSERT INTO pos_payment_cc_bank (pos_payment_cc_bank_id,pos_payment_cc_bank_uuid,pos_payment_cc_bank, companyid, offline ) " _
            & "values (@pos_payment_cc_bank_id, @pos_payment_cc_bank_uuid,@pos_payment_cc_bank, @companyid, @offline)"
        Cmd.Parameters.Clear()
        '   0 	pos_payment_cc_bank_id 1 	pos_payment_cc_bank_uuid 2 	pos_payment_cc_bank 3	companyid

        t_my_param(Cmd, "@pos_payment_cc_bank_id", SqlDbType.Int, 0)
        t_my_param(Cmd, "@pos_payment_cc_bank_uuid", SqlDbType.NVarChar, 40)
        t_my_param(Cmd, "@pos_payment_cc_bank", SqlDbType.NVarChar, 50)
        t_my_param(Cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(Cmd, "@offline", SqlDbType.Int, 0)
        Cmd.Prepare()

        Dim counting As Integer = 1
        Dim lab As String
        lab = tLabel
        For Each rw As String In rws

            If rw = "" Then
                Continue For
            End If

            If rw = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = lab & vbNewLine & counting
            counting += 1

            Dim cols() As String = Split(rw, "~~")

            '   0 	pos_payment_cc_bank_id 1 	pos_payment_cc_bank_uuid 2 	pos_payment_cc_bank 3	companyid

            Cmd.Parameters("@pos_payment_cc_bank_id").Value = Val(cols(0).ToString)
            Cmd.Parameters("@pos_payment_cc_bank_uuid").Value = cols(1).ToString
            Cmd.Parameters("@pos_payment_cc_bank").Value = cols(2).ToString
            ' companyid is given the raw field text rather than a Val result, so the conversion to
            ' the Int parameter happens when the command executes.
            Cmd.Parameters("@companyid").Value = cols(3).ToString
            Cmd.Parameters("@offline").Value = 0

            Cmd.ExecuteNonQuery()
        Next

        Cmd.Connection.Close()
    End Sub
#End Region
#Region "pos_payment_cc_type"
    ''' <summary>
    ''' Sends each local pos_payment_cc_type row whose offline flag is 1, 2 or 3 to
    ''' set_pos_payment_cc_type.php; this table has no import method here.
    ''' </summary>
    Sub uploadPosPaymentCCType(ByRef tLabel As String)

        Dim Cmd As SqlCommand = getCmd()
        Cmd.Connection.Open()
        Dim pathAPI As New Uri(varWELSALIXLink & "API/set_pos_payment_cc_type.php")

        Cmd.CommandText = "select * from pos_payment_cc_type where offline = '1' or offline= '2' or offline = '3';"
        Dim dr As SqlDataReader = Cmd.ExecuteReader
        Dim pathAPIs As String = ""
        Dim counting As Integer = 1
        Dim lab As String
        lab = tLabel
        While dr.Read
            Dim webRequest As WebRequest = WebRequest.Create(pathAPI)
            webRequest.ContentType = "application/x-www-form-urlencoded"
            webRequest.Method = "POST"

            ' The fields mirror the bank upload: id, uuid, the type text, companyid and the
            ' current offline flag.
            Dim postData As String = "key=" & apikey _
                & "&" & "pos_payment_cc_type_id=" & dr("pos_payment_cc_type_id").ToString _
                & "&" & "pos_payment_cc_type_uuid=" & dr("pos_payment_cc_type_uuid").ToString _
                & "&" & "pos_payment_cc_type=" & dr("pos_payment_cc_type").ToString _
                & "&" & "companyid=" & dr("companyid").ToString _
                & "&" & "offline=" & dr("offline").ToString

            ' ASCII encoding gives one byte per character, so the ContentLength set below matches
            ' the bytes written.
            Dim asciiEncoding As ASCIIEncoding = New ASCIIEncoding()
            Dim postBytes As Byte() = asciiEncoding.GetBytes(postData)

            Dim requestStream As Stream = Nothing
            Try
                webRequest.ContentLength = postBytes.Length
                requestStream = webRequest.GetRequestStream()
                requestStream.Write(postBytes, 0, postBytes.Length)
                Dim webResponse As WebResponse = webRequest.GetResponse()
                Dim stream As StreamReader = New StreamReader(webResponse.GetResponseStream())
                Dim mydata As String = string_func_cls.Strip(stream.ReadToEnd().Trim()).Trim()
            Catch ex As Exception
            End Try
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' The reader is closed before its connection, as in the other uploads.
        dr.Close()
        Cmd.Connection.Close()
    End Sub
#End Region

End Class
