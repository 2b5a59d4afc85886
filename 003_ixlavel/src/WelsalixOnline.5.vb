' Synchronizes customer payment terms, attendance logs, inventory receipts and item images between
' the local SQL Server tables and the WELSALIX web API, which is reached through POST requests to
' varWELSALIXLink with the apikey form field. The two import methods pull a "(^|^)"-separated list
' of "~~"-separated records, empty the customerterms table and insert every record with one
' prepared command. The upload methods read local rows whose offline flag is set and post each row
' as a form body; the attendance and receive uploads then update or delete those local rows. Every
' sync method writes a row counter into the ByRef tLabel so the caller can show progress.
Imports System.Web
Imports System.Net
Imports System.Data.SqlClient


Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Replaces all local customer terms with the ten-field records returned by get_cust_terms.php.
    ''' Because tLabel is ByRef, it ends as the original text, a newline and the number of the last
    ''' record processed, for example "Terms" then "3" after three records.
    ''' </summary>
    Sub ImportCustTerm(ByRef tLabel As String)

        ' The connection is opened before the web call and stays open for the delete and all
        ' inserts, then is closed at the end of the method.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim myUri As New Uri(varWELSALIXLink & "APIv2/get_cust_terms.php")
        Dim myWebRequest As WebRequest = WebRequest.Create(myUri)

        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"

        ' The body holds only the API key; ContentLength has to be set from the byte count before
        ' GetRequestStream is called.
        Dim myData As Byte() = Text.Encoding.ASCII.GetBytes("key=" & apikey)
        myWebRequest.ContentLength = myData.Length
        Dim myStream = myWebRequest.GetRequestStream()
        myStream.Write(myData, 0, myData.Length)

        ' Closing the request stream finishes the body before GetResponse; if Close throws, the
        ' message is shown and the method still goes on to read the response.
        Try
            myStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim myWebResponse As WebResponse = myWebRequest.GetResponse()
        Dim sr As New IO.StreamReader(myWebResponse.GetResponseStream)

        ' The trimmed response text is passed through string_func_cls.Strip and trimmed again, and
        ' the result goes to gUnZip_php; the checks below test this stripped text, not the value
        ' gUnZip_php returns.
        Dim varT = string_func_cls.Strip(sr.ReadToEnd.Trim()).Trim()
        Dim strReturn = gUnZip_php(varT)

        ' Split works on the literal string "(^|^)", not a pattern, so "a~~b(^|^)c~~d" gives two
        ' records, "a~~b" and "c~~d".
        Dim str() = Split(strReturn, "(^|^)")

        ' An empty or expired reply leaves the existing rows untouched; any other reply empties
        ' the table first, even if it yields no usable records.
        If varT = "" Then
            Exit Sub
        ElseIf varT = "Your account expired." Then
            Exit Sub
        End If

        ' Every existing term is removed, so after this method the table holds only what the
        ' server sent.
        cmd.CommandText = "DELETE FROM customerterms"
        cmd.ExecuteNonQuery()

        ' The same command and parameter objects serve every insert; only the Values change on
        ' each pass, and Prepare runs once after all parameters exist.
        cmd.CommandText = "INSERT INTO customerterms(termid, companyid, verbal, maxdebt, dispercent, disday, disdaymonth, netdueday,insertby,updateby) values (@termid, @companyid, @verbal, @maxdebt, @dispercent, @disday, @disdaymonth, @netdueday, @insertby, @updateby)"
        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@termid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@verbal", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmd, "@maxdebt", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@dispercent", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@disday", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@disdaymonth", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@netdueday", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        cmd.Prepare()

        Dim a As Integer = 1

        ' The starting label text is kept so each pass rebuilds the label from it rather than
        ' appending to the previous count.
        Dim originstr As String = tLabel

        For Each strs In str
            ' Empty pieces, such as the one left after a trailing "(^|^)", are skipped without
            ' advancing the counter.
            If strs = "" Then
                Continue For
            ElseIf strs = "Your account expired." Then
                Exit For
            Else

                tLabel = originstr & vbNewLine & a
                a += 1

                ' Fields are taken by position, so a record needs at least ten "~~" fields; a
                ' shorter one makes s(9) throw IndexOutOfRangeException, which leaves the method
                ' with the rows inserted so far.
                Dim s() = Split(strs, "~~")

                cmd.Parameters("@termid").Value = s(0)
                cmd.Parameters("@companyid").Value = s(1)
                cmd.Parameters("@verbal").Value = replaceSpecialChar(s(2).ToString())
                ' Val reads the leading number and gives 0 for text that does not start with one,
                ' so "30" becomes 30, "2.5" becomes 2.5 and "" becomes 0.
                cmd.Parameters("@maxdebt").Value = Val(s(3).ToString())
                cmd.Parameters("@dispercent").Value = Val(s(4).ToString())
                cmd.Parameters("@disday").Value = Val(s(5).ToString())
                cmd.Parameters("@disdaymonth").Value = Val(s(6).ToString())
                cmd.Parameters("@netdueday").Value = Val(s(7).ToString())
                cmd.Parameters("@insertby").Value = Val(s(8).ToString())
                cmd.Parameters("@updateby").Value = Val(s(9).ToString())

                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Same replace-all import as ImportCustTerm but from get_customer_terms.php with fifteen
    ''' columns, including custtermuuid, three dates and offline; both methods empty and refill
    ''' customerterms, so whichever runs last decides its contents.
    ''' </summary>
    Sub importcustomerterms(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim myUri As New Uri(varWELSALIXLink & "APIv2/get_customer_terms.php")
        Dim myWebRequest As WebRequest = WebRequest.Create(myUri)

        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"

        Dim myData As Byte() = Text.Encoding.ASCII.GetBytes("key=" & apikey)
        myWebRequest.ContentLength = myData.Length
        Dim myStream = myWebRequest.GetRequestStream()
        myStream.Write(myData, 0, myData.Length)

        Try
            myStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim myWebResponse As WebResponse = myWebRequest.GetResponse()
        Dim sr As New IO.StreamReader(myWebResponse.GetResponseStream)

        Dim varT = string_func_cls.Strip(sr.ReadToEnd.Trim()).Trim()
        Dim strReturn = gUnZip_php(varT)

        Dim str() = Split(strReturn, "(^|^)")

        If varT = "" Then
            Exit Sub
        ElseIf varT = "Your account expired." Then
            Exit Sub
        End If

        ' Runs only when the reply was neither empty nor the expiry text, and clears every row
        ' before the inserts below.
        cmd.CommandText = "DELETE FROM customerterms;"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "INSERT INTO customerterms(termid, companyid, custtermuuid, verbal, maxdebt, dispercent, disday, disdaymonth, netdueday, datecreation, insertby, dateupdate, updateby, datedelete, offline) values (@termid, @companyid, @custtermuuid, @verbal, @maxdebt, @dispercent, @disday, @disdaymonth, @netdueday, @datecreation, @insertby, @dateupdate, @updateby, @datedelete, @offline)"
        cmd.Parameters.Clear()
        tsql_mysql.t_my_param(cmd, "@termid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        ' The NVarChar parameters get explicit sizes of 40 and 200, while the numeric and date
        ' parameters get 0.
        tsql_mysql.t_my_param(cmd, "@custtermuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd, "@verbal", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(cmd, "@maxdebt", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@dispercent", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd, "@disday", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@disdaymonth", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@netdueday", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        Dim a As Integer = 1

        Dim originstr As String = tLabel

        For Each strs In str
            If strs = "" Then
                Continue For
            ElseIf strs = "Your account expired." Then
                Exit For
            Else

                tLabel = originstr & vbNewLine & a
                a += 1

                Dim s() = Split(strs, "~~")

                ' Each date is rebuilt as "yyyy-MM-dd HH:mm:ss"; a value that TryParse rejects
                ' leaves mDateTime at DateTime.MinValue, whose year 1 is below 1900, so it becomes
                ' "1900-01-01 00:00:00".
                Dim iDateCreation As String
                Try
                    Dim mDateTime As DateTime
                    ' Single quotes are removed before parsing, so "'2020-05-01 10:00:00'" parses
                    ' the same as the unquoted text; a record too short to have field 9 falls into
                    ' the Catch and gets the 1900 value.
                    DateTime.TryParse(s(9).ToString.Replace("'", ""), mDateTime)
                    If (mDateTime.Year < 1900) Then
                        iDateCreation = "1900-01-01 00:00:00"
                    Else
                        iDateCreation = mDateTime.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    iDateCreation = "1900-01-01 00:00:00"
                End Try

                Dim iDateUpdate As String
                Try
                    Dim mDateTime As DateTime
                    DateTime.TryParse(s(11).ToString.Replace("'", ""), mDateTime)
                    If (mDateTime.Year < 1900) Then
                        iDateUpdate = "1900-01-01 00:00:00"
                    Else
                        iDateUpdate = mDateTime.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    iDateUpdate = "1900-01-01 00:00:00"
                End Try

                Dim iDateDelete As String
                Try
                    Dim mDateTime As DateTime
                    DateTime.TryParse(s(13).ToString.Replace("'", ""), mDateTime)
                    If (mDateTime.Year < 1900) Then
                        iDateDelete = "1900-01-01 00:00:00"
                    Else
                        iDateDelete = mDateTime.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    iDateDelete = "1900-01-01 00:00:00"
                End Try

                ' Fields 9, 11 and 13 are the dates handled above, so the numeric fields jump from
                ' index 8 to 10 and from 10 to 12.
                cmd.Parameters("@termid").Value = Val(s(0).ToString())
                cmd.Parameters("@companyid").Value = Val(s(1).ToString())
                cmd.Parameters("@custtermuuid").Value = s(2).ToString()
                cmd.Parameters("@verbal").Value = s(3).ToString()
                cmd.Parameters("@maxdebt").Value = Val(s(4).ToString())
                cmd.Parameters("@dispercent").Value = Val(s(5).ToString())
                cmd.Parameters("@disday").Value = Val(s(6).ToString())
                cmd.Parameters("@disdaymonth").Value = Val(s(7).ToString())
                cmd.Parameters("@netdueday").Value = Val(s(8).ToString())
                cmd.Parameters("@datecreation").Value = iDateCreation
                cmd.Parameters("@insertby").Value = Val(s(10).ToString())
                cmd.Parameters("@dateupdate").Value = iDateUpdate
                cmd.Parameters("@updateby").Value = Val(s(12).ToString())
                cmd.Parameters("@datedelete").Value = iDateDelete
                ' Imported rows are always stored with offline 0, so the upload methods, which
                ' look for non-zero offline values, do not send them back.
                cmd.Parameters("@offline").Value = 0

                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Posts each customerterms row whose offline flag is 1, 2 or 3 to set_customer_terms.php, one
    ''' request per row, with all columns sent as they are stored; the local rows are read but not
    ''' changed.
    ''' </summary>
    Sub uploadcustomerterms(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim reader As SqlDataReader

        Dim myUri As New Uri(varWELSALIXLink & "API/set_customer_terms.php")

        ' The quoted flags are compared against the offline column, which the import methods fill
        ' with 0 for server rows.
        cmd.CommandText = "select * from customerterms where offline = '1' or offline= '2' or offline = '3';"
        reader = cmd.ExecuteReader
        Dim rString As String = ""
        Dim a As Integer = 1

        Dim originstr As String = tLabel
        While reader.Read
            tLabel = originstr & vbNewLine & a
            a += 1

            Dim myWebRequest As WebRequest = WebRequest.Create(myUri)
            myWebRequest.ContentType = "application/x-www-form-urlencoded"
            myWebRequest.Method = "POST"

            Dim iDateCreation As String
            Try
                Dim mDateTime As DateTime
                ' A NULL column turns into "" through ToString, TryParse fails and MinValue is
                ' formatted, so the server receives "0001-01-01 00:00:00"; the Catch, which sends
                ' an empty string, is reached only if reading the column itself throws.
                DateTime.TryParse(reader("datecreation").ToString, mDateTime)
                iDateCreation = mDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                iDateCreation = ""
            End Try

            Dim iDateUpdate As String
            Try
                Dim mDateTime As DateTime
                DateTime.TryParse(reader("dateupdate").ToString, mDateTime)
                iDateUpdate = mDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                iDateUpdate = ""
            End Try

            Dim iDateDelete As String
            Try
                Dim mDateTime As DateTime
                DateTime.TryParse(reader("datedelete").ToString, mDateTime)
                iDateDelete = mDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                iDateDelete = ""
            End Try

            Dim myData As Byte() = Text.Encoding.ASCII.GetBytes("key=" & apikey _
                                        & "&termid=" & reader("termid").ToString _
                                        & "&companyid=" & reader("companyid").ToString _
                                        & "&custtermuuid=" & reader("custtermuuid").ToString _
                                        & "&verbal=" & reader("verbal").ToString _
                                        & "&maxdebt=" & reader("maxdebt").ToString _
                                        & "&dispercent=" & reader("dispercent").ToString _
                                        & "&disday=" & reader("disday").ToString _
                                        & "&disdaymonth=" & reader("disdaymonth").ToString _
                                        & "&netdueday=" & reader("netdueday").ToString _
                                        & "&datecreation=" & iDateCreation _
                                        & "&insertby=" & reader("insertby").ToString _
                                        & "&dateupdate=" & iDateUpdate _
                                        & "&updateby=" & reader("updateby").ToString _
                                        & "&datedelete=" & iDateDelete _
                                        & "&offline=" & reader("offline").ToString _
                                        )

            Dim myWebResponse As WebResponse
            Dim myStream As IO.Stream = Nothing

            Dim varT As String

            ' Any failure while sending or reading the reply is swallowed here, so one failing row
            ' does not stop the loop over the rest.
            Try
                myWebRequest.ContentLength = myData.Length
                myStream = myWebRequest.GetRequestStream()
                myStream.Write(myData, 0, myData.Length)

                myWebResponse = myWebRequest.GetResponse()
                Dim sr As New IO.StreamReader(myWebResponse.GetResponseStream)
                varT = string_func_cls.Strip(sr.ReadToEnd.Trim()).Trim()
            Catch ex As Exception

            End Try

            ' If GetRequestStream failed, myStream is still Nothing, Close raises, and the message
            ' box shows that error before the next row.
            Try
                myStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        reader.Close()
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Uploads every attendance row of the current company whose offline flag is not '0' to
    ''' set_attendance.php, one POST per row, and calls updateOfflineValue for each row and once
    ''' more at the end.
    ''' </summary>
    Sub uploadAttendance(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim reader As SqlDataReader
        Dim lQty As Integer

        ' The count is taken first so the label can show progress as "current/total".
        cmd.CommandText = "Select count(*) from attendance where offline != '0' and companyid=@companyid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", companyid.ToString)
        lQty = cmd.ExecuteScalar()

        Dim a As Integer
        Dim r As Integer = 1
        Dim originstr As String = tLabel

        ' The @companyid parameter added for the count is still on cmd, so this select filters by
        ' the same company without adding it again.
        cmd.CommandText = "Select * from attendance where offline != '0' and companyid=@companyid"
        reader = cmd.ExecuteReader()
        a = 1
        Dim leResult As String = ""
        Dim rowAffect As Integer = 0
        While reader.Read
            tLabel = originstr & vbNewLine & r
            r = r + 1

            Try
                ' This overwrites the value set two lines above, so during the loop the caller
                ' sees, for example, "3/10 Attn logs" for the third of ten rows.
                tLabel = a.ToString() & "/" & lQty & " Attn logs"
                a = a + 1
            Catch ex As Exception

            End Try

            ' A new request object is created for every row, since each WebRequest sends only one
            ' body.
            Dim myUri As New Uri(varWELSALIXLink & "API/set_attendance.php")
            Dim myWebRequest As WebRequest = WebRequest.Create(myUri)
            myWebRequest.ContentType = "application/x-www-form-urlencoded"
            myWebRequest.Method = "POST"

            Dim iDateInsert As String
            Try
                Dim mDateTime As DateTime
                DateTime.TryParse(reader("dateinsert").ToString, mDateTime)
                iDateInsert = mDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                iDateInsert = ""
            End Try

            Dim iPunch_in As String
            Try
                Dim mDateTime As DateTime
                DateTime.TryParse(reader("punch_in").ToString, mDateTime)
                iPunch_in = mDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                iPunch_in = ""
            End Try

            Dim iPunch_out As String
            Try
                Dim mDateTime As DateTime
                DateTime.TryParse(reader("punch_out").ToString, mDateTime)
                iPunch_out = mDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                iPunch_out = ""
            End Try

            Dim iDateupdated As String
            Try
                Dim mDateTime As DateTime
                DateTime.TryParse(reader("dateupdated").ToString, mDateTime)
                iDateupdated = mDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                iDateupdated = ""
            End Try

            Dim iPunch_in_out As String
            Try
                Dim mDateTime As DateTime
                DateTime.TryParse(reader("punch_in_out").ToString, mDateTime)
                iPunch_in_out = mDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                iPunch_in_out = ""
            End Try

            Dim iReason As String
            ' Single quotes are removed from the reason and the text then goes through
            ' replaceSpecialChar before it is put in the form body.
            iReason = reader("reason").ToString.Replace("'", "")
            iReason = replaceSpecialChar(iReason)

            Dim myData As Byte() = Text.Encoding.ASCII.GetBytes("key=" & apikey _
                                           & "&companyid=" & companyid _
                                           & "&user_id=" & reader("user_id").ToString _
                                           & "&adminuuid=" & reader("adminuuid").ToString _
                                           & "&branchuuid_punch_in=" & reader("branchuuid_punch_in").ToString _
                                           & "&punch_in=" & iPunch_in _
                                           & "&branchuuid_punch_out=" & reader("branchuuid_punch_out").ToString _
                                           & "&punch_out=" & iPunch_out _
                                           & "&hours_worked=" & reader("hours_worked").ToString _
                                           & "&reason=" & iReason _
                                           & "&income_type=" & reader("income_type").ToString _
                                           & "&amount=" & reader("amount").ToString _
                                           & "&rate=" & reader("rate").ToString _
                                           & "&time_type=" & reader("time_type").ToString _
                                           & "&created_by=" & reader("created_by").ToString _
                                           & "&dateupdated=" & iDateupdated _
                                           & "&dateinsert=" & iDateInsert _
                                           & "&attendanceuuid=" & reader("attendanceuuid").ToString _
                                           & "&branchuuid=" & reader("branchuuid").ToString _
                                           & "&punch_in_out=" & iPunch_in_out _
                                           & "&locuuid=" & reader("locuuid").ToString _
                                           & "&attn_type_uuid=" & reader("attn_type_uuid").ToString _
                                           & "&work_pttn_uuid=" & reader("work_pttn_uuid").ToString _
                                           & "&offline=" & reader("offline").ToString
                                           )
            myWebRequest.ContentLength = myData.Length
            Dim myStream = myWebRequest.GetRequestStream()
            myStream.Write(myData, 0, myData.Length)

            Try
                myStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Dim myWebResponse = myWebRequest.GetResponse()
            Dim sr = New IO.StreamReader(myWebResponse.GetResponseStream)
            Dim varT = string_func_cls.Strip(sr.ReadToEnd.Trim()).Trim()

            ' Called after the reply for this row is read, passing the row's attendanceuuid,
            ' leResult, rowAffect and False; the reader is still open at this point.
            updateOfflineValue(leResult, rowAffect, "attendance", "attendanceuuid", reader("attendanceuuid").ToString, False)
        End While

        reader.Close()
        cmd.Connection.Close()
        ' A final call with an empty key and True comes only after the reader is closed and the
        ' connection released.
        updateOfflineValue(leResult, rowAffect, "attendance", "attendanceuuid", "", True)

    End Sub

    ''' <summary>
    ''' Posts every invreceive row with offline = 1 to uploadreceive.php, marks each posted row with
    ''' offline = 2, and after the loop deletes all rows marked 2.
    ''' </summary>
    Sub uploadReceive(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select * from invreceive where offline = 1"
        Dim reader = cmd.ExecuteReader
        Dim a As Integer = 1
        Dim originstr As String = tLabel

        While reader.Read
            tLabel = originstr & vbNewLine & a
            a += 1
            ' The posted fields map local columns to other form names: track is sent as desc,
            ' pouuid as reference and itemqty as qty_to_increase.
            Dim myUri As New Uri(varWELSALIXLink & "API/uploadreceive.php")
            Dim myWebRequest As WebRequest = WebRequest.Create(myUri)
            myWebRequest.ContentType = "application/x-www-form-urlencoded"
            myWebRequest.Method = "POST"

            Dim myData As Byte() = Text.Encoding.ASCII.GetBytes("key=" & apikey _
                                                       & "&companyid=" & companyid _
                                                       & "&itemuuid=" & reader("itemuuid").ToString _
                                                       & "&locuuid=" & reader("locuuid").ToString _
                                                       & "&desc=" & reader("track").ToString _
                                                       & "&reference=" & reader("pouuid").ToString _
                                                       & "&qty_to_increase=" & reader("itemqty").ToString _
                                                       & "&itemcost=" & reader("itemcost").ToString
                                                       )
            myWebRequest.ContentLength = myData.Length
            Dim myStream = myWebRequest.GetRequestStream()
            myStream.Write(myData, 0, myData.Length)

            Try
                myStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Dim myWebResponse = myWebRequest.GetResponse()
            Dim sr = New IO.StreamReader(myWebResponse.GetResponseStream)
            Dim varT = string_func_cls.Strip(sr.ReadToEnd.Trim()).Trim()

            ' A second command with its own connection does the update, because the first
            ' connection is still busy with the open reader.
            Dim cmd2 As SqlCommand = getCmd()
            cmd2.Connection.Open()
            ' Marking a row 2 only after its reply is read means that if a request throws, the
            ' rows already posted stay marked and the rest stay at 1 for the next run.
            cmd2.CommandText = "update invreceive set offline=2 where receiveuuid =@receiveuuid"
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@receiveuuid", reader("receiveuuid").ToString)
            cmd2.ExecuteNonQuery()
            cmd2.Connection.Close()
        End While
        reader.Close()
        ' Runs after reader.Close, since the first connection cannot run another command while the
        ' reader is open; only rows already posted and marked 2 are removed.
        cmd.CommandText = "delete from invreceive where offline=2"
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Reports whether a category with exactly this name exists in itemcategory; a Nothing name is
    ''' searched as "".
    ''' </summary>
    Function isCategoryExist(ByVal categoryname As String) As Boolean
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(category,'') From itemcategory where category=@category"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@category", If(categoryname, ""))
        ' ExecuteScalar returns Nothing when no row matches; in Visual Basic a Nothing string
        ' equals "", so a missing category gives False.
        Dim reader As String = cmd.ExecuteScalar
        cmd.Connection.Close()
        If reader = "" Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Runs the same query on itemcategory.category as isCategoryExist, so for any name both
    ''' functions return the same result.
    ''' </summary>
    Function isCategoryChildExist(ByVal categoryname As String) As Boolean
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(category,'') From itemcategory where category=@category"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@category", If(categoryname, ""))
        Dim reader As String = cmd.ExecuteScalar
        cmd.Connection.Close()
        If reader = "" Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Goes through every inventoryitem row and uploads its image file through SubmitFile to
    ''' upload_file.php, keyed by itemuuid and the API key.
    ''' </summary>
    Sub uploadInventoryImage(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select * from inventoryitem"
        Dim reader = cmd.ExecuteReader
        Dim a As Integer = 1
        Dim originstr As String = tLabel
        While reader.Read
            tLabel = originstr & vbNewLine & a
            a += 1
            ' Errors from one row's check or upload are ignored so the loop continues with the
            ' next item.
            Try
                ' A row is sent only when it has an image path and that path does not contain the
                ' row's itemuuid; for item "x1", a path "C:\img\photo.jpg" is uploaded while
                ' "C:\img\x1.jpg" is skipped. And evaluates both sides, so the Contains check runs
                ' even for an empty path.
                If reader("inv_imagepath").ToString <> "" And Not reader("inv_imagepath").ToString.Contains(reader("itemuuid").ToString) Then
                    SubmitFile(varWELSALIXLink & "API/upload_file.php?itemuuid=" & reader("itemuuid").ToString & "&key=" & apikey, reader("inv_imagepath").ToString)
                End If
            Catch ex As Exception
            End Try
        End While
        reader.Close()
        cmd.Connection.Close()
    End Sub

End Class
