' Synchronises three affiliate tables between the local database, reached through SqlClient, and a
' web API rooted at varWELSALIXLink. The upload routines read local rows whose offline flag is 1,
' 2 or 3. They post each row as its own form-encoded request carrying apikey. The import routines
' make one keyed post, delete the whole local table and reinsert every returned record with
' offline set to 0. Server replies are split into records on "(^|^)" and into fields on "~~", and
' fields are read by fixed position. Each routine opens its own command from getCmd, closes that
' connection at the end, and rewrites the caller's ByRef label with a running row counter.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Net
Imports System.Text
Imports System.IO
Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Posts every local affiliate_comm_request row flagged offline 1, 2 or 3 to
    ''' set_affiliate_comm_request.php, one request per row, while tLabel shows the caller how many
    ''' rows have started.
    ''' </summary>
    Public Sub uploadAffiliateCommRequest(ByRef tLabel As String)
        Dim cmd_local As SqlCommand
        cmd_local = getCmd()
        ' The connection stays open for the whole loop and is held by dr_local until it closes, so
        ' running another command on it meanwhile would fail unless the connection string allows
        ' multiple active result sets.
        cmd_local.Connection.Open()

        Dim dr_local As SqlDataReader

        Dim TheRequestURL1 As System.Uri

        ' The script path is appended to varWELSALIXLink as plain text, so that value must end
        ' with a path separator for the script to resolve under it.
        TheRequestURL1 = New System.Uri(varWELSALIXLink & "API/set_affiliate_comm_request.php")
        ' offline is compared as text. Only rows holding 1, 2 or 3 are posted, so rows written by
        ' the import with 0 are left out.
        cmd_local.CommandText = "select * from affiliate_comm_request where offline = '1' or offline= '2' or offline = '3';"
        dr_local = cmd_local.ExecuteReader()

        Dim return_uid_str As String
        Dim TheWebRequest As System.Net.WebRequest
        Dim ThePostData() As Byte
        Dim TheWriter As System.IO.Stream

        Dim PostData As String
        return_uid_str = ""

        Dim aID As Integer = 1
        Dim nLabel1 As String
        ' The label text on entry is kept so each pass rebuilds it as original plus counter
        ' instead of appending to the last value. With tLabel "Uploading", row 1 yields
        ' "Uploading", a line break and "1", and row 2 ends in "2".
        nLabel1 = tLabel
        Dim updated_on As String
        Dim created_on As String
        While dr_local.Read()
            tLabel = nLabel1 & vbCrLf & aID
            aID += 1

            ' A new WebRequest is built per row because one request object sends a single body and
            ' receives a single response.
            TheWebRequest = WebRequest.Create(TheRequestURL1)
            TheWebRequest.ContentType = "application/x-www-form-urlencoded"

            TheWebRequest.Method = "POST"
            Try
                Dim updated_on_date As DateTime
                ' TryParse does not throw on unreadable text. It leaves the date at
                ' DateTime.MinValue, so such a value goes out as 0001-01-01 00:00:00. The Catch
                ' runs only if reading the column itself fails, and then an empty value is sent.
                Date.TryParse(dr_local.Item("updated_on").ToString, updated_on_date)
                updated_on = updated_on_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updated_on = ""
            End Try
            Try
                Dim created_on_date As DateTime
                Date.TryParse(dr_local.Item("created_on").ToString, created_on_date)
                created_on = created_on_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_on = ""
            End Try
            ' Values are the column text as ToString renders it, joined with the field names the
            ' server script reads. The row's offline flag is sent as stored.
            PostData = "key=" & apikey & "&affreqid=" & dr_local.Item("affreqid").ToString & "&affrequuid=" & dr_local.Item("affrequuid").ToString & "&affreqno=" & dr_local.Item("affreqno").ToString & "&receiver_admin_id=" & dr_local.Item("receiver_admin_id").ToString & "&commission_type=" & dr_local.Item("commission_type").ToString & "&itemuuid=" & dr_local.Item("itemuuid").ToString & "&itemqty=" & dr_local.Item("itemqty").ToString & "&qty=" & dr_local.Item("qty").ToString & "&Status=" & dr_local.Item("Status").ToString & "&Paid=" & dr_local.Item("Paid").ToString & "&request_release_date=" & dr_local.Item("request_release_date").ToString & "&updated_on=" & updated_on & "&updated_by=" & dr_local.Item("updated_by").ToString & "&created_on=" & created_on & "&created_by=" & dr_local.Item("created_by").ToString & "&companyid=" & dr_local.Item("companyid").ToString & "&offline=" & dr_local.Item("offline").ToString
            ' The body's ASCII byte count becomes ContentLength, which has to be set before
            ' GetRequestStream opens the stream.
            ThePostData = Encoding.ASCII.GetBytes(PostData)

            ' Resetting here means the Close below never reaches the previous row's stream when
            ' this row fails before a new stream is opened.
            TheWriter = Nothing
            ' Sending the body and reading the reply share one Try, so an error on one row is
            ' dropped and the loop goes on with the next row.
            Try
                TheWebRequest.ContentLength = ThePostData.Length
                TheWriter = TheWebRequest.GetRequestStream()
                TheWriter.Write(ThePostData, 0, ThePostData.Length)
                Dim TheWebResponse1 As System.Net.WebResponse
                TheWebResponse1 = TheWebRequest.GetResponse()
                Dim ReadStream As New System.IO.StreamReader(TheWebResponse1.GetResponseStream)
                return_uid_str = string_func_cls.Strip(ReadStream.ReadToEnd.Trim).Trim
            Catch ex As Exception

            End Try
            Try
                ' When no stream was obtained, this Close raises and the empty Catch lets the loop
                ' continue.
                TheWriter.Close()
            Catch ex As Exception

            End Try

        End While
        ' The reader is closed before its connection. This method writes nothing back, so posted
        ' rows keep their offline value.
        dr_local.Close()
        cmd_local.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces the whole local affiliate_comm_request table with the records returned by
    ''' get_affiliate_comm_request.php.
    ''' </summary>
    Public Sub importAffiliateCommRequest(ByRef tLabel As String)
        Dim cmd_local As SqlCommand
        cmd_local = getCmd()
        cmd_local.Connection.Open()

        Dim TheRequestURL1 As System.Uri


        TheRequestURL1 = New System.Uri(varWELSALIXLink & "API/get_affiliate_comm_request.php")
        Dim return_uid_str As String

        Dim TheWebRequest As System.Net.WebRequest
        Dim ThePostData() As Byte
        Dim TheWriter As System.IO.Stream

        TheWebRequest = WebRequest.Create(TheRequestURL1)
        TheWebRequest.ContentType = "application/x-www-form-urlencoded"

        TheWebRequest.Method = "POST"
        ' The body is only the key, so nothing sent from here narrows which records come back.
        ThePostData = Encoding.ASCII.GetBytes("key=" & apikey)
        TheWebRequest.ContentLength = ThePostData.Length
        TheWriter = TheWebRequest.GetRequestStream()
        TheWriter.Write(ThePostData, 0, ThePostData.Length)

        ' The request stream is closed before GetResponse so the body is complete. A close error
        ' is shown in a message box and the reply is still read.
        Try
            TheWriter.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim TheWebResponse As System.Net.WebResponse
        ' The call and the read sit outside any Try, so a network or HTTP error goes to the caller
        ' before the local table is touched.
        TheWebResponse = TheWebRequest.GetResponse()
        Dim ReadStream As New System.IO.StreamReader(TheWebResponse.GetResponseStream)
        return_uid_str = string_func_cls.Strip(ReadStream.ReadToEnd.Trim).Trim
        ' An empty reply or the exact text "Your account expired." ends the method before the
        ' DELETE, leaving local rows as they were.
        Dim a() As String = Split(return_uid_str, "(^|^)")
        If (return_uid_str = "") Then
            Exit Sub
        End If
        If (return_uid_str = "Your account expired.") Then
            Exit Sub
        End If
        ' All local rows are removed before inserting. After a full run the table holds exactly
        ' the server's records. If an insert fails, only the rows inserted so far remain.
        cmd_local.CommandText = "DELETE FROM affiliate_comm_request;"
        cmd_local.ExecuteNonQuery()
        Dim aID As Integer = 1
        Dim nLabel1 As String
        nLabel1 = tLabel
        ' Empty pieces, such as the one after a trailing separator, are skipped. An expiry message
        ' arriving as a record stops the loop and keeps rows already inserted.
        For Each x As String In a
            If (x = "") Then
                Continue For
            End If
            If (x = "Your account expired.") Then
                Exit For
            End If
            tLabel = nLabel1 & vbCrLf & aID
            aID += 1
            ' Fields are positional: 0 to 9 feed affreqid through Paid, 10 request_release_date,
            ' 11 updated_on, 12 updated_by, 13 created_on, 14 created_by, 15 companyid. Reading a
            ' missing index outside the date Try blocks raises IndexOutOfRangeException to the
            ' caller.
            Dim y() As String = Split(x, "~~")
            cmd_local.CommandText = "INSERT INTO affiliate_comm_request(affreqid, affrequuid, affreqno, receiver_admin_id,"
            cmd_local.CommandText &= "commission_type, itemuuid, itemqty, qty,"
            cmd_local.CommandText &= "[Status], Paid, request_release_date, updated_on,"
            cmd_local.CommandText &= "updated_by, created_on, created_by, companyid,offline) values (@affreqid, @affrequuid, @affreqno, @receiver_admin_id,"
            cmd_local.CommandText &= "@commission_type, @itemuuid, @itemqty, @qty,"
            cmd_local.CommandText &= "@Status, @Paid, @request_release_date, @updated_on,"
            cmd_local.CommandText &= "@updated_by, @created_on, @created_by, @companyid,@offline);"
            ' The assembled INSERT goes through tsql_mysql.t_my_insert, and its return value is
            ' the text actually executed.
            cmd_local.CommandText = tsql_mysql.t_my_insert(cmd_local.CommandText)
            Dim updated_on As String
            Try
                Dim updated_on_date As DateTime
                ' Field 10, whatever the variable name says, is bound to @request_release_date and
                ' keeps only the date. Quotes are removed first. Blank or unparseable text leaves
                ' year 1, which is below 1900, so the value becomes 1900-01-01.
                Date.TryParse(y(10).ToString.Replace("'", ""), updated_on_date)
                If (updated_on_date.Year < 1900) Then
                    updated_on = "1900-01-01"
                Else
                    updated_on = updated_on_date.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                updated_on = "1900-01-01"
            End Try
            Dim last_updated As String
            Try
                Dim last_updated_date As DateTime
                ' Field 11 feeds @updated_on with the time kept. An index past the end of y raises
                ' inside this Try and also ends at 1900-01-01 00:00:00.
                Date.TryParse(y(11).ToString.Replace("'", ""), last_updated_date)
                If (last_updated_date.Year < 1900) Then
                    last_updated = "1900-01-01 00:00:00"
                Else
                    last_updated = last_updated_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                last_updated = "1900-01-01 00:00:00"
            End Try
            Dim created_on As String
            Try
                Dim created_on_date As DateTime
                ' Field 13 feeds @created_on under the same rule, so created and updated times
                ' share one format and one fallback.
                Date.TryParse(y(13).ToString.Replace("'", ""), created_on_date)
                If (created_on_date.Year < 1900) Then
                    created_on = "1900-01-01 00:00:00"
                Else
                    created_on = created_on_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                created_on = "1900-01-01 00:00:00"
            End Try
            ' The same command is reused for every record, so earlier parameters are cleared
            ' first. Otherwise AddWithValue would add a second parameter of the same name.
            cmd_local.Parameters.Clear()
            ' Every field has single quotes stripped and is bound as a string, which leaves type
            ' conversion to the database.
            cmd_local.Parameters.AddWithValue("@affreqid", y(0).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@affrequuid", y(1).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@affreqno", y(2).ToString.Replace("'", ""))
            ' Blank receiver_admin_id, itemqty, qty, updated_by and created_by values are stored
            ' as "0" rather than an empty string. Other blank fields stay empty.
            cmd_local.Parameters.AddWithValue("@receiver_admin_id", If(y(3).ToString.Replace("'", "") = "", "0", y(3).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@commission_type", y(4).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@itemuuid", y(5).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@itemqty", If(y(6).ToString.Replace("'", "") = "", "0", y(6).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@qty", If(y(7).ToString.Replace("'", "") = "", "0", y(7).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@Status", y(8).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@Paid", y(9).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@request_release_date", updated_on)
            cmd_local.Parameters.AddWithValue("@updated_on", last_updated)
            cmd_local.Parameters.AddWithValue("@updated_by", If(y(12).ToString.Replace("'", "") = "", "0", y(12).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@created_on", created_on)
            cmd_local.Parameters.AddWithValue("@created_by", If(y(14).ToString.Replace("'", "") = "", "0", y(14).ToString.Replace("'", "")))

            cmd_local.Parameters.AddWithValue("@companyid", y(15).ToString.Replace("'", ""))
            ' Imported rows get offline 0, which the upload query does not select, so they are not
            ' posted back by uploadAffiliateCommRequest.
            cmd_local.Parameters.AddWithValue("@offline", "0")
            cmd_local.ExecuteNonQuery()

        Next
        cmd_local.Connection.Close()
    End Sub
    ''' <summary>
    ''' Same per-row posting as uploadAffiliateCommRequest, applied to affiliate_commission_history
    ''' rows flagged offline 1, 2 or 3 and sent to set_affiliate_commission_history.php.
    ''' </summary>
    Public Sub uploadAffiliateCommissionHistory(ByRef tLabel As String)
        Dim cmd_local As SqlCommand
        cmd_local = getCmd()
        cmd_local.Connection.Open()

        Dim dr_local As SqlDataReader
        Dim TheRequestURL1 As System.Uri


        TheRequestURL1 = New System.Uri(varWELSALIXLink & "API/set_affiliate_commission_history.php")
        ' The reader opened from this query holds the connection until it closes, so no other
        ' command should use cmd_local inside the loop.
        cmd_local.CommandText = "select * from affiliate_commission_history where offline = '1' or offline= '2' or offline = '3';"
        dr_local = cmd_local.ExecuteReader()

        Dim return_uid_str As String
        Dim TheWebRequest As System.Net.WebRequest
        Dim ThePostData() As Byte
        Dim TheWriter As System.IO.Stream

        Dim PostData As String
        return_uid_str = ""

        Dim aID As Integer = 1
        Dim nLabel1 As String
        ' The counter restarts at 1 for this table, so the label shows the row number within this
        ' upload only.
        nLabel1 = tLabel
        Dim date_obtain As String
        While dr_local.Read()
            tLabel = nLabel1 & vbCrLf & aID
            aID += 1

            TheWebRequest = WebRequest.Create(TheRequestURL1)
            TheWebRequest.ContentType = "application/x-www-form-urlencoded"

            TheWebRequest.Method = "POST"

            Try
                Dim date_obtain_date As DateTime
                ' Only date_obtain is reformatted. An unparseable value becomes 0001-01-01
                ' 00:00:00 rather than empty, because TryParse does not throw.
                Date.TryParse(dr_local.Item("date_obtain").ToString, date_obtain_date)
                date_obtain = date_obtain_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                date_obtain = ""
            End Try
            ' Numeric columns such as commission, price and currency_rate are sent through
            ' ToString, so they follow the current culture's number format. affiliate_history_id
            ' is not part of the body.
            PostData = "key=" & apikey & "&affcommuuid=" & dr_local.Item("affcommuuid").ToString & "&companyid=" & dr_local.Item("companyid").ToString & "&giver=" & dr_local.Item("giver").ToString & "&receiver=" & dr_local.Item("receiver").ToString & "&itemuuid=" & dr_local.Item("itemuuid").ToString & "&commission=" & dr_local.Item("commission").ToString & "&commission_type=" & dr_local.Item("commission_type").ToString & "&comm_source=" & dr_local.Item("comm_source").ToString & "&quantity=" & dr_local.Item("quantity").ToString & "&price=" & dr_local.Item("price").ToString & "&amount_given=" & dr_local.Item("amount_given").ToString & "&currency_id=" & dr_local.Item("currency_id").ToString & "&currency_rate=" & dr_local.Item("currency_rate").ToString & "&remark=" & dr_local.Item("remark").ToString & "&date_obtain=" & date_obtain & "&oruuid=" & dr_local.Item("oruuid").ToString & "&invoiceuuid=" & dr_local.Item("invoiceuuid").ToString & "&voucheruuid=" & dr_local.Item("voucheruuid").ToString & "&commission_category=" & dr_local.Item("commission_category").ToString & "&level=" & dr_local.Item("level").ToString & "&calc=" & dr_local.Item("calc").ToString & "&amt=" & dr_local.Item("amt").ToString & "&refuuid=" & dr_local.Item("refuuid").ToString & "&refuuid2=" & dr_local.Item("refuuid2").ToString & "&status=" & dr_local.Item("status").ToString & "&paidamount=" & dr_local.Item("paidamount").ToString & "&pvuuid=" & dr_local.Item("pvuuid").ToString & "&giver_uuid=" & dr_local.Item("giver_uuid").ToString & "&receiver_uuid=" & dr_local.Item("receiver_uuid").ToString & "&offline=" & dr_local.Item("offline").ToString
            ThePostData = Encoding.ASCII.GetBytes(PostData)

            TheWriter = Nothing
            ' A failure while posting or reading the reply for one row is dropped, and the next
            ' row is still processed.
            Try
                TheWebRequest.ContentLength = ThePostData.Length
                TheWriter = TheWebRequest.GetRequestStream()
                TheWriter.Write(ThePostData, 0, ThePostData.Length)
                Dim TheWebResponse1 As System.Net.WebResponse
                TheWebResponse1 = TheWebRequest.GetResponse()
                Dim ReadStream As New System.IO.StreamReader(TheWebResponse1.GetResponseStream)
                return_uid_str = string_func_cls.Strip(ReadStream.ReadToEnd.Trim).Trim
            Catch ex As Exception

            End Try
            Try
                ' The stream is closed in its own Try so a row that never opened one does not stop
                ' the loop.
                TheWriter.Close()
            Catch ex As Exception

            End Try

        End While
        dr_local.Close()
        cmd_local.Connection.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds affiliate_commission_history from get_affiliate_commission_history.php with the
    ''' same key-only post, delete and reinsert flow as importAffiliateCommRequest.
    ''' </summary>
    Public Sub importAffiliateCommissionHistory(ByRef tLabel As String)
        Dim cmd_local As SqlCommand
        cmd_local = getCmd()
        cmd_local.Connection.Open()

        Dim TheRequestURL1 As System.Uri


        TheRequestURL1 = New System.Uri(varWELSALIXLink & "API/get_affiliate_commission_history.php")
        Dim return_uid_str As String

        Dim TheWebRequest As System.Net.WebRequest
        Dim ThePostData() As Byte
        Dim TheWriter As System.IO.Stream

        TheWebRequest = WebRequest.Create(TheRequestURL1)
        TheWebRequest.ContentType = "application/x-www-form-urlencoded"

        TheWebRequest.Method = "POST"
        ThePostData = Encoding.ASCII.GetBytes("key=" & apikey)
        TheWebRequest.ContentLength = ThePostData.Length
        TheWriter = TheWebRequest.GetRequestStream()
        TheWriter.Write(ThePostData, 0, ThePostData.Length)

        Try
            TheWriter.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim TheWebResponse As System.Net.WebResponse
        ' No Try surrounds the response, so a failed request leaves the table untouched and raises
        ' to the caller.
        TheWebResponse = TheWebRequest.GetResponse()
        Dim ReadStream As New System.IO.StreamReader(TheWebResponse.GetResponseStream)
        return_uid_str = string_func_cls.Strip(ReadStream.ReadToEnd.Trim).Trim
        ' The reply is split before the checks below, but an empty or expiry reply still exits
        ' before the DELETE runs.
        Dim a() As String = Split(return_uid_str, "(^|^)")
        If (return_uid_str = "") Then
            Exit Sub
        End If
        If (return_uid_str = "Your account expired.") Then
            Exit Sub
        End If
        ' Deletion happens before the inserts, so a failure part way leaves only the records
        ' inserted up to that point.
        cmd_local.CommandText = "DELETE FROM affiliate_commission_history;"
        cmd_local.ExecuteNonQuery()
        Dim aID As Integer = 1
        Dim nLabel1 As String
        nLabel1 = tLabel
        Dim date_obtain As String
        ' Blank pieces are skipped and an expiry record stops the loop. Every other piece is
        ' inserted as one row.
        For Each x As String In a
            If (x = "") Then
                Continue For
            End If
            If (x = "Your account expired.") Then
                Exit For
            End If
            tLabel = nLabel1 & vbCrLf & aID
            aID += 1
            ' Each record needs at least 30 fields: 0 affiliate_history_id, 1 affcommuuid, 2
            ' companyid, 15 date_obtain and 29 refuuid2. refuuid2 is read last even though the
            ' column list places it after receiver_uuid.
            Dim y() As String = Split(x, "~~")
            cmd_local.CommandText = "INSERT INTO affiliate_commission_history(affiliate_history_id, affcommuuid, companyid, giver,"
            cmd_local.CommandText &= "receiver, itemuuid, commission, commission_type,"
            cmd_local.CommandText &= "comm_source, quantity, price, amount_given,"
            cmd_local.CommandText &= "currency_id, currency_rate, remark, date_obtain,"
            cmd_local.CommandText &= "oruuid, invoiceuuid, voucheruuid, commission_category,"
            cmd_local.CommandText &= "level, calc, amt, refuuid,"
            cmd_local.CommandText &= "[status], paidamount, pvuuid, giver_uuid,"
            cmd_local.CommandText &= "receiver_uuid, refuuid2, offline) values ( @affiliate_history_id, @affcommuuid, @companyid, @giver,"
            cmd_local.CommandText &= "@receiver, @itemuuid, @commission, @commission_type,"
            cmd_local.CommandText &= "@comm_source, @quantity, @price, @amount_given,"
            cmd_local.CommandText &= "@currency_id, @currency_rate, @remark, @date_obtain,"
            cmd_local.CommandText &= "@oruuid, @invoiceuuid, @voucheruuid, @commission_category,"
            cmd_local.CommandText &= "@level, @calc, @amt, @refuuid,"
            cmd_local.CommandText &= "@status, @paidamount, @pvuuid, @giver_uuid,"
            cmd_local.CommandText &= "@receiver_uuid, @refuuid2, @offline);"
            ' Replaces the command text with what tsql_mysql.t_my_insert returns, before
            ' parameters are bound.
            cmd_local.CommandText = tsql_mysql.t_my_insert(cmd_local.CommandText)

            Try
                Dim date_obtain_date As DateTime
                ' Only field 15 is parsed. Text that does not parse, or a year below 1900, is
                ' stored as 1900-01-01 00:00:00.
                Date.TryParse(y(15).ToString.Replace("'", ""), date_obtain_date)
                If (date_obtain_date.Year < 1900) Then
                    date_obtain = "1900-01-01 00:00:00"
                Else
                    date_obtain = date_obtain_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                date_obtain = "1900-01-01 00:00:00"
            End Try
            ' Parameters are cleared because the same command carries every record's insert.
            cmd_local.Parameters.Clear()
            cmd_local.Parameters.AddWithValue("@affiliate_history_id", y(0).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@affcommuuid", y(1).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@companyid", y(2).ToString.Replace("'", ""))
            ' A blank in giver, receiver, commission, quantity, price, amount_given, currency_id,
            ' currency_rate, level, calc, amt or paidamount becomes "0". UUID and text fields such
            ' as remark stay empty strings.
            cmd_local.Parameters.AddWithValue("@giver", If(y(3).ToString.Replace("'", "") = "", "0", y(3).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@receiver", If(y(4).ToString.Replace("'", "") = "", "0", y(4).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@itemuuid", y(5).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@commission", If(y(6).ToString.Replace("'", "") = "", "0", y(6).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@commission_type", y(7).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@comm_source", y(8).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@quantity", If(y(9).ToString.Replace("'", "") = "", "0", y(9).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@price", If(y(10).ToString.Replace("'", "") = "", "0", y(10).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@amount_given", If(y(11).ToString.Replace("'", "") = "", "0", y(11).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@currency_id", If(y(12).ToString.Replace("'", "") = "", "0", y(12).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@currency_rate", If(y(13).ToString.Replace("'", "") = "", "0", y(13).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@remark", y(14).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@date_obtain", date_obtain)
            cmd_local.Parameters.AddWithValue("@oruuid", y(16).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@invoiceuuid", y(17).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@voucheruuid", y(18).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@commission_category", y(19).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@level", If(y(20).ToString.Replace("'", "") = "", "0", y(20).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@calc", If(y(21).ToString.Replace("'", "") = "", "0", y(21).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@amt", If(y(22).ToString.Replace("'", "") = "", "0", y(22).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@refuuid", y(23).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@status", y(24).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@paidamount", If(y(25).ToString.Replace("'", "") = "", "0", y(25).ToString.Replace("'", "")))
            cmd_local.Parameters.AddWithValue("@pvuuid", y(26).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@giver_uuid", y(27).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@receiver_uuid", y(28).ToString.Replace("'", ""))
            cmd_local.Parameters.AddWithValue("@refuuid2", y(29).ToString.Replace("'", ""))
            ' offline 0 marks the row as imported, which keeps it out of the upload query's 1, 2
            ' or 3 filter.
            cmd_local.Parameters.AddWithValue("@offline", "0")
            cmd_local.ExecuteNonQuery()

        Next
        ' Only the connection is closed here, since this method opens no data reader.
        cmd_local.Connection.Close()
    End Sub
    ''' <summary>
    ''' Posts each local affiliate_model row flagged offline 1, 2 or 3 to set_affiliate_model.php,
    ''' with the same per-row request and error handling as the other uploads.
    ''' </summary>
    Public Sub uploadAffiliateModel(ByRef tLabel As String)
        Dim cmd_local As SqlCommand
        cmd_local = getCmd()
        cmd_local.Connection.Open()

        Dim dr_local As SqlDataReader
        Dim TheRequestURL1 As System.Uri


        TheRequestURL1 = New System.Uri(varWELSALIXLink & "API/set_affiliate_model.php")
        cmd_local.CommandText = "select * from affiliate_model where offline = '1' or offline= '2' or offline = '3';"
        dr_local = cmd_local.ExecuteReader()

        Dim return_uid_str As String
        Dim TheWebRequest As System.Net.WebRequest
        Dim ThePostData() As Byte
        Dim TheWriter As System.IO.Stream

        Dim PostData As String
        return_uid_str = ""

        Dim aID As Integer = 1
        Dim nLabel1 As String
        nLabel1 = tLabel
        Dim updated_on As String
        Dim created_on As String
        ' Each row gets its own counter value in tLabel before its request is built, so the label
        ' can show a row that later fails.
        While dr_local.Read()
            tLabel = nLabel1 & vbCrLf & aID
            aID += 1

            TheWebRequest = WebRequest.Create(TheRequestURL1)
            TheWebRequest.ContentType = "application/x-www-form-urlencoded"

            TheWebRequest.Method = "POST"
            Try
                Dim created_on_date As DateTime
                ' The two dates are parsed in separate Try blocks, so a failure reading one does
                ' not change the other.
                Date.TryParse(dr_local.Item("created_on").ToString, created_on_date)
                created_on = created_on_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_on = ""
            End Try
            Try
                Dim updated_on_date As DateTime
                Date.TryParse(dr_local.Item("updated_on").ToString, updated_on_date)
                updated_on = updated_on_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                updated_on = ""
            End Try
            ' Every column except the two dates is sent as its ToString text, including minWidth,
            ' matching_bonus_depth and insert_pool. Both dates use the same fixed format as the
            ' other uploads.
            PostData = "key=" & apikey & "&model_uuid=" & dr_local.Item("model_uuid").ToString & "&companyid=" & dr_local.Item("companyid").ToString & "&model_name=" & dr_local.Item("model_name").ToString & "&description=" & dr_local.Item("description").ToString & "&commission_type=" & dr_local.Item("commission_type").ToString & "&condition_id=" & dr_local.Item("condition_id").ToString & "&conditional=" & dr_local.Item("conditional").ToString & "&payable_limit=" & dr_local.Item("payable_limit").ToString & "&rebounce=" & dr_local.Item("rebounce").ToString & "&recursive=" & dr_local.Item("recursive").ToString & "&created_on=" & created_on & "&created_by=" & dr_local.Item("created_by").ToString & "&updated_on=" & updated_on & "&updated_by=" & dr_local.Item("updated_by").ToString & "&minWidth=" & dr_local.Item("minWidth").ToString & "&matching_bonus_depth=" & dr_local.Item("matching_bonus_depth").ToString & "&matching_bonus=" & dr_local.Item("matching_bonus").ToString & "&max_comm_by_cat=" & dr_local.Item("max_comm_by_cat").ToString & "&startpoint=" & dr_local.Item("startpoint").ToString & "&insert_pool=" & dr_local.Item("insert_pool").ToString & "&offline=" & dr_local.Item("offline").ToString
            ThePostData = Encoding.ASCII.GetBytes(PostData)

            TheWriter = Nothing
            ' Posting the row and reading its reply share one Try, so one failing row does not
            ' stop the loop.
            Try
                TheWebRequest.ContentLength = ThePostData.Length
                TheWriter = TheWebRequest.GetRequestStream()
                TheWriter.Write(ThePostData, 0, ThePostData.Length)
                Dim TheWebResponse1 As System.Net.WebResponse
                TheWebResponse1 = TheWebRequest.GetResponse()
                Dim ReadStream As New System.IO.StreamReader(TheWebResponse1.GetResponseStream)
                return_uid_str = string_func_cls.Strip(ReadStream.ReadToEnd.Trim).Trim
            Catch ex As Exception

            End Try
            Try
                ' Closing in a separate Try keeps a row without an open stream from ending the
                ' loop.
                TheWriter.Close()
            Catch ex As Exception

            End Try

        End While
        ' The reader closes before its connection, and the posted rows keep their offline flags
        ' because nothing here updates them.
        dr_local.Close()
        cmd_local.Connection.Close()
    End Sub

End Class
