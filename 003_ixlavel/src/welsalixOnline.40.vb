' Keeps local SQL Server tables for customer lockers, POS attachments and POS extensions in step
' with a remote web API. Each method gets its command from getCmd, opens that command's
' connection, and exchanges form-encoded POSTs that carry apikey. Import methods read one text
' reply, split it into records on "(^|^)" and into fields on "~~", and write rows with offline set
' to '0'. Upload methods read rows whose offline flag is '1', '2' or '3' and post them one at a
' time. Progress is reported by rewriting the ByRef tLabel with a running record count.
Imports System.IO.Ports
Imports System.Net
Imports System.Web

Partial Public Class WelsalixOnline

#Region "Var"

#End Region

#Region "Lockers"
    ''' <summary>
    ''' Replaces the whole customer_locker table with the server's list. A reply that is empty or
    ''' reads "Your account expired." leaves the table untouched, because both checks run before the
    ''' DELETE.
    ''' </summary>
    Public Sub importCustomerLocker(ByRef tLabel As String)
        Dim dbCmd As System.Data.SqlClient.SqlCommand = Me.getCmd

        dbCmd.Connection.Open()

        Dim reading As System.IO.StreamReader
        Dim myUrl As New Uri(varWELSALIXLink & "API/get_customer_locker.php")
        Dim request As WebRequest = WebRequest.Create(myUrl)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postData As String = "key=" & apikey
        ' ASCII encoding yields one byte per character, so ContentLength equals the character
        ' count of postData; any non-ASCII character is sent as '?'.
        Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(postData)
        request.ContentLength = byteArray.Length

        Dim dataStream As System.IO.Stream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()

        reading = New IO.StreamReader(response.GetResponseStream())

        ' The reply is trimmed, passed through string_func_cls.Strip and trimmed again. Every
        ' later comparison uses this cleaned text.
        Dim myData As String = (string_func_cls.Strip(reading.ReadToEnd().Trim)).Trim
        Dim myArr() As String = Split(myData, "(^|^)")

        If myData = "" Then
            Exit Sub
        ElseIf myData = "Your account expired." Then
            Exit Sub
        End If

        ' The DELETE happens only after the reply passes the empty and expired checks. From here
        ' on, rows not present in the reply are gone.
        dbCmd.CommandText = "DELETE FROM customer_locker;"
        dbCmd.ExecuteNonQuery()

        Dim l As Integer = 1

        ' saval keeps the caller's original label so that each update replaces only the counter.
        ' For example, "Lockers" becomes "Lockers" & vbCrLf & "1", then "…2", and so on.
        Dim saval As String = tLabel

        For Each di As String In myArr
            ' Empty pieces, such as one left by a trailing separator, are skipped without
            ' advancing the counter. An expired marker inside the list stops the loop, and any
            ' rows already inserted stay.
            If di = "" Then
            ElseIf di = "Your account expired." Then
                Exit For
            Else
                tLabel = saval & vbCrLf & l
                l = l + 1
                Dim valArr() As String
                ' The insert below reads fields 0 to 18, so each record must carry at least 19
                ' "~~"-separated fields.
                valArr = Split(di, "~~")

                Dim ldate_created As String
                Dim ldate_start As String
                Dim ldate_end As String
                Dim ldate_expiry As String

                Dim ltmp As DateTime
                Try
                    ' When TryParse fails it sets ltmp to DateTime.MinValue, whose year is 1. That
                    ' falls under the 1900 test and becomes the "1900-01-01 00:00:00" placeholder,
                    ' so no value carries over from an earlier field. The Catch covers a record
                    ' too short to have field 15.
                    DateTime.TryParse(valArr(15).ToString.Replace("'", ""), ltmp)
                    If ltmp.Year < 1900 Then
                        ldate_expiry = "1900-01-01 00:00:00"
                    Else
                        ldate_expiry = ltmp.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    ldate_expiry = "1900-01-01 00:00:00"
                End Try

                Try
                    DateTime.TryParse(valArr(7).ToString.Replace("'", ""), ltmp)
                    If ltmp.Year < 1900 Then
                        ldate_start = "1900-01-01 00:00:00"
                    Else
                        ldate_start = ltmp.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    ldate_start = "1900-01-01 00:00:00"
                End Try

                Try
                    DateTime.TryParse(valArr(9).ToString.Replace("'", ""), ltmp)
                    If ltmp.Year < 1900 Then
                        ldate_end = "1900-01-01 00:00:00"
                    Else
                        ldate_end = ltmp.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    ldate_end = "1900-01-01 00:00:00"
                End Try

                Try
                    DateTime.TryParse(valArr(12).ToString.Replace("'", ""), ltmp)
                    If ltmp.Year < 1900 Then
                        ldate_created = "1900-01-01 00:00:00"
                    Else
                        ldate_created = ltmp.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    ldate_created = "1900-01-01 00:00:00"
                End Try

                Dim lrefuuid As String = valArr(4).ToString.Replace("'", "")
                ' A refuuid flagged by checkDontSync for customer_locker is skipped entirely, so
                ' its row stays deleted rather than being refreshed.
                If checkDontSync("customer_locker", "refuuid", lrefuuid) Then
                    Continue For
                End If
                ' Single quotes are removed from each field before it is concatenated into the SQL
                ' text. Dates go in as "yyyy-MM-dd HH:mm:ss" strings, and offline is fixed at '0'
                ' to mark the row as already matching the server.
                dbCmd.CommandText = "INSERT INTO customer_locker(lockerid, lockeruuid, customeruuid, itemuuid, refuuid, serialuuid, serialno, date_start, remark, date_end, insert_by, adminuuid, date_created, companyid, qty, date_expiry, locker_no, amount, imgPath, offline) values ('" & valArr(0).ToString.Replace("'", "") & "','" & valArr(1).ToString.Replace("'", "") & "','" & valArr(2).ToString.Replace("'", "") & "','" & valArr(3).ToString.Replace("'", "") & "','" & lrefuuid & "','" & valArr(5).ToString.Replace("'", "") & "','" & valArr(6).ToString.Replace("'", "") & "','" & ldate_start & "','" & valArr(8).ToString.Replace("'", "") & "','" & ldate_end & "','" & valArr(10).ToString.Replace("'", "") & "','" & valArr(11).ToString.Replace("'", "") & "','" & ldate_created & "','" & valArr(13).ToString.Replace("'", "") & "','" & valArr(14).ToString.Replace("'", "") & "','" & ldate_expiry & "','" & valArr(16).ToString.Replace("'", "") & "','" & valArr(17).ToString.Replace("'", "") & "','" & valArr(18).ToString.Replace("'", "") & "', '0')"
                dbCmd.ExecuteNonQuery()
            End If
        Next

        dbCmd.Connection.Close()
    End Sub
#End Region

#Region "POS Attachment"
  
    ''' <summary>
    ''' Posts every pos_attach row flagged offline '1', '2' or '3' to set_pos_attach, one request
    ''' per row. The server's reply is read but not examined, and the rows keep their offline values
    ''' afterwards.
    ''' </summary>
    Public Sub uploadPosAttach(ByRef tLabel As String)
        Dim dbCmd As System.Data.SqlClient.SqlCommand = Me.getCmd
        dbCmd.Connection.Open()

        Dim dbRead As System.Data.SqlClient.SqlDataReader
        Dim myStream As System.IO.Stream
        Dim myUrl As New Uri(varWELSALIXLink & "API/set_pos_attach.php")

        ' The offline flag values are compared as strings, and the three values are the ones
        ' uploadPosExt later resolves.
        dbCmd.CommandText = "select * from pos_attach where offline = '1' or offline= '2' or offline = '3';"

        dbRead = dbCmd.ExecuteReader
        Dim sValue As String = ""

        Dim l As Integer = 1
        Dim saval As String = tLabel

        While dbRead.Read
            tLabel = saval & vbCrLf & l
            l = l + 1

            Dim request As WebRequest = WebRequest.Create(myUrl)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' Field values are appended to the form body as they are, with no URL encoding. The
            ' row's own offline value is sent so the server receives the same flag.
            Dim postData As String = "key=" & apikey & "&attachuuid=" & dbRead.Item("attachuuid").ToString & "&posuuid=" & dbRead.Item("posuuid").ToString & "&companyid=" & dbRead.Item("companyid").ToString & "&attach_dtl=" & dbRead.Item("attach_dtl").ToString & "&offline=" & dbRead.Item("offline").ToString

            Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(postData)

            ' Resetting myStream makes the Close below throw, and that exception is caught,
            ' whenever GetRequestStream failed for this row. Without the reset, Close would reach
            ' the previous row's stream.
            myStream = Nothing

            ' Any network or server error for a row is swallowed, and the loop goes on with the
            ' next row.
            Try
                request.ContentLength = byteArray.Length
                myStream = request.GetRequestStream()
                myStream.Write(byteArray, 0, byteArray.Length)
                Dim response As WebResponse = request.GetResponse()

                Dim reading As New IO.StreamReader(response.GetResponseStream())
                Dim myData As String = (string_func_cls.Strip(reading.ReadToEnd().Trim)).Trim

            Catch ex As Exception

            End Try
            Try
                myStream.Close()
            Catch ex As Exception

            End Try

        End While
        dbRead.Close()
        dbCmd.Connection.Close()
    End Sub

#End Region
#Region "POS Attachment - Import Posting"
    ''' <summary>
    ''' Rebuilds pos_attach from get_pos_attach. Each record needs at least five "~~" fields,
    ''' indices 0 to 4.
    ''' </summary>
    Public Sub importPosAttach(ByRef tLabel As String)

        Dim dbCmd As System.Data.SqlClient.SqlCommand = Me.getCmd

        dbCmd.Connection.Open()

        Dim reading As System.IO.StreamReader
        Dim myUrl As New Uri(varWELSALIXLink & "API/get_pos_attach.php")
        Dim request As WebRequest = WebRequest.Create(myUrl)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postData As String = "key=" & apikey

        Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(postData)
        request.ContentLength = byteArray.Length

        Dim dataStream As System.IO.Stream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()

        reading = New IO.StreamReader(response.GetResponseStream())

        Dim myData As String = (string_func_cls.Strip(reading.ReadToEnd().Trim)).Trim
        Dim myArr() As String = Split(myData, "(^|^)")

        ' Unlike importCustomerLocker, this DELETE runs before the empty and expired checks. An
        ' empty or expired reply therefore leaves pos_attach empty.
        dbCmd.CommandText = "DELETE FROM pos_attach;"
        dbCmd.ExecuteNonQuery()

        If myData = "" Then
            Exit Sub
        ElseIf myData = "Your account expired." Then
            Exit Sub
        End If
     
        Dim i As Integer = 1

        Dim saval As String = tLabel

        ' The counter i is reported through tLabel in the same way as in importCustomerLocker.
        ' Only non-empty records advance it.
        For Each di As String In myArr
            If di = "" Then
            ElseIf di = "Your account expired." Then
                Exit For
            Else
                tLabel = saval & vbCrLf & i
                i = i + 1
                Dim valArr() As String
                valArr = Split(di, "~~")

                ' Each inserted row is stamped offline '0', so uploadPosAttach will not send it
                ' back.
                dbCmd.CommandText = "INSERT INTO pos_attach(attachid, attachuuid, posuuid, companyid, attach_dtl, offline) values ('" & valArr(0).ToString.Replace("'", "") & "','" & valArr(1).ToString.Replace("'", "") & "','" & valArr(2).ToString.Replace("'", "") & "','" & valArr(3).ToString.Replace("'", "") & "','" & valArr(4).ToString.Replace("'", "") & "', '0')"
                dbCmd.ExecuteNonQuery()
            End If
        Next

        dbCmd.Connection.Close()

    End Sub
#End Region

#Region "POS Extension - Upload Posting"

    ''' <summary>
    ''' Posts pending pos_ext rows to set_pos_ext, then settles their flags locally. Rows with '3'
    ''' are deleted, and rows with '1' or '2' are reset to 0.
    ''' </summary>
    Public Sub uploadPosExt(ByRef tLabel As String)
        Dim dbCmd As System.Data.SqlClient.SqlCommand = Me.getCmd
        dbCmd.Connection.Open()

        Dim dbRead As System.Data.SqlClient.SqlDataReader
        Dim myStream As System.IO.Stream
        Dim myUrl As New Uri(varWELSALIXLink & "API/set_pos_ext.php")

        dbCmd.CommandText = "select * from pos_ext where offline = '1' or offline= '2' or offline = '3';"

        dbRead = dbCmd.ExecuteReader
        Dim sValue As String = ""

        Dim l As Integer = 1
        Dim saval As String = tLabel


        While dbRead.Read
            tLabel = saval & vbCrLf & l
            l = l + 1

            Dim request As WebRequest = WebRequest.Create(myUrl)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim ldatetmp As DateTime
            Dim linstallment_next_reminder As String
            Try
                ' When TryParse fails, ldatetmp becomes DateTime.MinValue and the string sent is
                ' "0001-01-01 00:00:00", not empty. The Catch, which gives "", only fires on an
                ' exception such as a missing column.
                DateTime.TryParse(dbRead.Item("installment_next_reminder").ToString, ldatetmp)
                linstallment_next_reminder = ldatetmp.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                linstallment_next_reminder = ""
            End Try

            Dim linv_time_from As String
            Try
                ' ldatetmp is shared by the three date fields. This is harmless, because TryParse
                ' overwrites it on both success and failure.
                DateTime.TryParse(dbRead.Item("inv_time_from").ToString, ldatetmp)
                linv_time_from = ldatetmp.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                linv_time_from = ""
            End Try

            Dim linv_time_to As String
            Try
                DateTime.TryParse(dbRead.Item("inv_time_to").ToString, ldatetmp)
                linv_time_to = ldatetmp.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                linv_time_to = ""
            End Try

            ' The three time fields go out in "yyyy-MM-dd HH:mm:ss" form. Every other column is
            ' sent as its ToString value.
            Dim postData As String = "key=" & apikey & "&posuuid=" & dbRead.Item("posuuid").ToString & "&companyid=" & dbRead.Item("companyid").ToString & "&adminuuid=" & dbRead.Item("adminuuid").ToString & "&installment=" & dbRead.Item("installment").ToString & "&installment_remind_fre=" & dbRead.Item("installment_remind_fre").ToString & "&installment_next_reminder=" & linstallment_next_reminder & "&table_occupied=" & dbRead.Item("table_occupied").ToString & "&inventorylocation=" & dbRead.Item("inventorylocation").ToString & "&inv_time_from=" & linv_time_from & "&inv_time_to=" & linv_time_to & "&void_return=" & dbRead.Item("void_return").ToString & "&prepaid_credit=" & dbRead.Item("prepaid_credit").ToString & "&offline=" & dbRead.Item("offline").ToString

            Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(postData)

            myStream = Nothing

            ' As in uploadPosAttach, failures for a single row are ignored and the reply text is
            ' discarded.
            Try
                request.ContentLength = byteArray.Length
                myStream = request.GetRequestStream()
                myStream.Write(byteArray, 0, byteArray.Length)
                Dim response As WebResponse = request.GetResponse()

                Dim reading As New IO.StreamReader(response.GetResponseStream())
                Dim myData As String = (string_func_cls.Strip(reading.ReadToEnd().Trim)).Trim

            Catch ex As Exception

            End Try
            Try
                myStream.Close()
            Catch ex As Exception

            End Try

        End While
        ' The reader must be closed before the connection can run the cleanup commands below.
        dbRead.Close()
        ' The cleanup covers every row the reader returned, whether or not its post succeeded,
        ' because errors inside the loop are swallowed. Rows flagged '3' are removed, and rows
        ' flagged '1' or '2' are marked as synced.
        dbCmd.CommandText = "delete from pos_ext where offline = '3';"
        dbCmd.ExecuteNonQuery()
        dbCmd.CommandText = "update pos_ext set offline = 0 where offline = '1' or offline= '2';"
        dbCmd.ExecuteNonQuery()
        dbCmd.Connection.Close()
    End Sub
#End Region

#Region "POS Extension - Import Posting"
    ''' <summary>
    ''' Fetches the pos_ext record for one posuuid from the APIv2 endpoint. It only adds rows whose
    ''' posuuid is not already stored and never deletes or updates existing rows.
    ''' </summary>
    Public Sub importPosExt(ByRef tLabel As String, posuuid As String)
        Dim dbCmd As System.Data.SqlClient.SqlCommand = Me.getCmd

        dbCmd.Connection.Open()

        Dim reading As System.IO.StreamReader
        Dim myUrl As New Uri(varWELSALIXLink & "APIv2/get_pos_ext.php")
        Dim request As WebRequest = WebRequest.Create(myUrl)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postData As String = "key=" & apikey & "&posuuid=" & posuuid

        Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(postData)
        request.ContentLength = byteArray.Length

        Dim dataStream As System.IO.Stream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()

        reading = New IO.StreamReader(response.GetResponseStream())

        Dim myDataEncoded As String = (string_func_cls.Strip(reading.ReadToEnd().Trim)).Trim
        ' The cleaned reply goes through gUnZip_php before splitting. The empty and expired checks
        ' below test the text before that step, not the decoded text.
        Dim myData As String = gUnZip_php(myDataEncoded)
        Dim myArr() As String = Split(myData, "(^|^)")

        If myDataEncoded = "" Then
            Exit Sub
        ElseIf myDataEncoded = "Your account expired." Then
            Exit Sub
        End If

        Dim i As Integer = 1

        Dim saval As String = tLabel

        For Each di As String In myArr
            If di = "" Then
            ElseIf di = "Your account expired." Then
                Exit For
            Else
                tLabel = saval & vbCrLf & i
                i = i + 1
                Dim valArr() As String
                ' Records need at least 13 fields, indices 0 to 12. Field 2 holds the posuuid used
                ' for the duplicate check.
                valArr = Split(di, "~~")
                dbCmd.CommandText = "select count(posuuid) from pos_ext where posuuid = '" & valArr(2).ToString.Replace("'", "") & "';"
                ' A count of zero means no local row exists for this posuuid. Any existing row,
                ' even an outdated one, is left as it is.
                Dim dbCnt As Integer = CInt(dbCmd.ExecuteScalar)
                If dbCnt < 1 Then
                    'POS Ext
                    Dim ldatetmp As DateTime
                    Dim linstallment_next_reminder As String
                    Try
                        ' installment_next_reminder is stored date-only as "yyyy-MM-dd". The two
                        ' inventory times keep hours, minutes and seconds. All three fall back to
                        ' "1900-01-01" for a year before 1900, including the year-1 MinValue that
                        ' TryParse sets on failure.
                        DateTime.TryParse(valArr(6).ToString.Replace("'", ""), ldatetmp)
                        If ldatetmp.Year < 1900 Then
                            linstallment_next_reminder = "1900-01-01"
                        Else
                            linstallment_next_reminder = ldatetmp.ToString("yyyy-MM-dd")
                        End If
                    Catch ex As Exception
                        linstallment_next_reminder = "1900-01-01"
                    End Try

                    Dim linv_time_from As String
                    Try
                        DateTime.TryParse(valArr(9).ToString.Replace("'", ""), ldatetmp)
                        If ldatetmp.Year < 1900 Then
                            linv_time_from = "1900-01-01"
                        Else
                            linv_time_from = ldatetmp.ToString("yyyy-MM-dd HH:mm:ss")
                        End If
                    Catch ex As Exception
                        linv_time_from = "1900-01-01"
                    End Try

                    Dim linv_time_to As String
                    Try
                        DateTime.TryParse(valArr(10).ToString.Replace("'", ""), ldatetmp)
                        If ldatetmp.Year < 1900 Then
                            linv_time_to = "1900-01-01"
                        Else
                            linv_time_to = ldatetmp.ToString("yyyy-MM-dd HH:mm:ss")
                        End If
                    Catch ex As Exception
                        linv_time_to = "1900-01-01"
                    End Try

                    ' Val reads the leading number from field 5, so "3 weeks" gives 3 and text
                    ' with no leading digits gives 0. This keeps installment_remind_fre numeric.
                    ' The row is stamped offline '0'.
                    dbCmd.CommandText = "INSERT INTO pos_ext(pos_ext_id, companyid, posuuid, adminuuid, installment, installment_remind_fre, installment_next_reminder, table_occupied, inventorylocation, inv_time_from, inv_time_to, void_return, prepaid_credit, offline) values ('" & valArr(0).ToString.Replace("'", "") & "','" & valArr(1).ToString.Replace("'", "") & "','" & valArr(2).ToString.Replace("'", "") & "','" & valArr(3).ToString.Replace("'", "") & "','" & valArr(4).ToString.Replace("'", "") & "','" & Val(valArr(5).ToString.Replace("'", "")).ToString & "','" & linstallment_next_reminder & "','" & valArr(7).ToString.Replace("'", "") & "','" & valArr(8).ToString.Replace("'", "") & "','" & linv_time_from & "','" & linv_time_to & "','" & valArr(11).ToString.Replace("'", "") & "','" & valArr(12).ToString.Replace("'", "") & "','0')"
                    dbCmd.ExecuteNonQuery()
                End If
            End If
        Next

        ' The connection is closed here only on the normal path. The early Exit Sub branches above
        ' return before reaching it.
        dbCmd.Connection.Close()
    End Sub
#End Region
 
End Class
