' Downloads credit memo records from the remote service and replaces the local creditmemo and
' creditmemo_ap tables with them. Each method posts the API key as a form field and reads the
' whole response as text. It passes that text through string_func_cls.Strip and gUnZip_php, splits
' it into rows on "(^|^)" and splits each row into fields on "~~". It then deletes every row of
' its table and inserts the downloaded rows through one prepared, parameterised command whose
' values are reset for each row. The caller's label string is passed by reference and rewritten
' with a running row count, and each method opens the connection of the command from getCmd
' itself, so that connection must be closed on entry.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Data.SqlClient


Partial Public Class WelsalixOnline

    ' The other name of varWELSALIXLink: the same service address.
    Private ReadOnly Property varBMOLink As String
        Get
            Return varWELSALIXLink
        End Get
    End Property



#Region "API"
    ''' <summary>
    ''' Imports customer-side credit memos into creditmemo. Each row must carry at least 28 "~~"
    ''' fields (indexes 0 to 27), because every index is read directly.
    ''' </summary>
    Public Sub importcreditmemo(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        Dim n As Integer
        cmd.Connection.Open()
        Dim objStreamReader As StreamReader
        Dim strResult, strResult_temp As String
        Dim strCommand() As String
        Dim tlab As String

        ' The endpoint path is joined to the base address by plain string concatenation, so the
        ' base address must already end with its path separator.
        Dim uriString As New Uri(varBMOLink & "APIv2/get_creditmemo.php")
        Dim request As WebRequest
        Dim response As WebResponse
        request = WebRequest.Create(uriString)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' The body is the single form field key=apikey encoded as ASCII, so any non-ASCII
        ' character in the key is sent as '?'. ContentLength has to match this byte count before
        ' the request stream is opened.
        Dim bytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length

        ' Write the command bytes to the stream
        Dim os As Stream = request.GetRequestStream()
        os.Write(bytes, 0, bytes.Length)
        ' A failure while closing the request stream only shows a message box; execution still
        ' goes on to GetResponse.
        Try
            os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        objStreamReader = New StreamReader(response.GetResponseStream)

        ' The raw text is trimmed both before and after Strip. This trimmed text, not the decoded
        ' one, is what the empty and expiry checks below test.
        strResult_temp = string_func_cls.Strip(objStreamReader.ReadToEnd().Trim()).Trim
        strResult = gUnZip_php(strResult_temp)
        strCommand = Split(strResult, "(^|^)")

        ' Both early exits happen before the DELETE, so an empty or expired-account response
        ' leaves the existing local rows in place.
        If (strResult_temp = "") Then
            Exit Sub
        End If

        If (strResult_temp = "Your account expired.") Then
            Exit Sub
        End If

        ' Every existing row is removed, so after a full run the table holds exactly the rows from
        ' this download.
        cmd.CommandText = "DELETE FROM creditmemo;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO creditmemo(creditmemoid, companyid, branchuuid, cnuuid, cnno, cndate, invoiceno, invoiceuuid, customeruuid, totalamount, salesperson, currency_id, currencyrate, " & _
                              "currencyuuid, termid, attn, cntype, note, cncategory, refdtluuid, itemuuid, itemqty, datedelete, datecreation, dateupdate, insertby, updateby, refund, offline) " & _
                              "values (@creditmemoid, @companyid, @branchuuid, @cnuuid, @cnno, @cndate, @invoiceno, @invoiceuuid, @customeruuid, @totalamount, @salesperson, @currency_id, @currencyrate, " & _
                              "@currencyuuid, @termid, @attn, @cntype, @note, @cncategory, @refdtluuid, @itemuuid, @itemqty, @datedelete, @datecreation, @dateupdate, @insertby, @updateby, @refund, @offline)"
        ' The loop looks up each parameter by name, so every name it sets must be registered here
        ' with a matching spelling.
        cmd.Parameters.Clear()
        t_my_param(cmd, "@creditmemoid", SqlDbType.Int, 0)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@branchuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@cnuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@cnno", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@cndate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@invoiceno", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@invoiceuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@totalamount", SqlDbType.Float, 0)
        t_my_param(cmd, "@salesperson", SqlDbType.Int, 0)
        t_my_param(cmd, "@currency_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@currencyrate", SqlDbType.Float, 0)
        t_my_param(cmd, "@currencyuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@termid", SqlDbType.Int, 0)
        t_my_param(cmd, "@attn", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@cntype", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@note", SqlDbType.NText, 3000)
        t_my_param(cmd, "@cncategory", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@refdtluuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@itemqty", SqlDbType.Int, 0)
        t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        t_my_param(cmd, "@refund", SqlDbType.Int, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        ' Preparing once lets the same command run for every row with only the parameter values
        ' changing. The sizes given for the NVarChar and NText parameters are what Prepare needs
        ' for variable-length types.
        cmd.Prepare()
        n = 1

        ' The original label is kept so that each row rebuilds it from scratch rather than
        ' appending to the last value. For example, "Credit memo" becomes "Credit memo" + newline
        ' + "3" on the third row, not a growing list of numbers.
        tlab = tLabel
        Dim date1, date2, date3, date4 As String
        Dim tmpdate As DateTime
        For Each s As String In strCommand
            ' Empty fragments, such as the one produced after a trailing "(^|^)", are skipped
            ' without advancing the row counter.
            If (s = "") Then
                Continue For
            End If
            ' The expiry text appearing as a row stops the loop, but rows inserted before it stay
            ' in the table.
            If (s = "Your account expired.") Then
                Exit For
            End If
            tLabel = tlab & vbNewLine & CStr(n)
            n += 1

            ' Field layout: indexes 5, 22, 23 and 24 are dates, and numeric fields go through Val
            ' while text fields are stored as received.
            Dim s2() As String = Split(s, "~~")

            Try
                ' Apostrophes are removed before parsing. A failed TryParse sets tmpdate to
                ' DateTime.MinValue (year 1), which falls under 1900 and gives the 1900-01-01
                ' default, so a stale value from an earlier field is never carried over. The Catch
                ' covers a row too short to have this index.
                DateTime.TryParse(s2(5).ToString.Replace("'", ""), tmpdate)
                If (tmpdate.Year < 1900) Then
                    date1 = "1900-01-01 00:00:00"
                Else
                    date1 = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                date1 = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(s2(22).ToString.Replace("'", ""), tmpdate)
                If (tmpdate.Year < 1900) Then
                    date2 = "1900-01-01 00:00:00"
                Else
                    date2 = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                date2 = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(s2(23).ToString.Replace("'", ""), tmpdate)
                If (tmpdate.Year < 1900) Then
                    date3 = "1900-01-01 00:00:00"
                Else
                    date3 = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                date3 = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(s2(24).ToString.Replace("'", ""), tmpdate)
                If (tmpdate.Year < 1900) Then
                    date4 = "1900-01-01 00:00:00"
                Else
                    date4 = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                date4 = "1900-01-01 00:00:00"
            End Try

            ' Val reads the leading numeric part of the text and returns 0 when there is none. For
            ' example, "12abc" gives 12 and "" gives 0, so malformed numbers are stored as 0
            ' rather than raising an error.
            cmd.Parameters("@creditmemoid").Value = Val(s2(0).ToString)
            cmd.Parameters("@companyid").Value = Val(s2(1).ToString)
            cmd.Parameters("@branchuuid").Value = s2(2).ToString
            cmd.Parameters("@cnuuid").Value = s2(3).ToString
            cmd.Parameters("@cnno").Value = s2(4).ToString
            ' The normalised yyyy-MM-dd HH:mm:ss text built above is passed rather than the raw
            ' field.
            cmd.Parameters("@cndate").Value = date1
            cmd.Parameters("@invoiceno").Value = s2(6).ToString
            cmd.Parameters("@invoiceuuid").Value = s2(7).ToString
            cmd.Parameters("@customeruuid").Value = s2(8).ToString
            cmd.Parameters("@totalamount").Value = Val(s2(9).ToString)
            cmd.Parameters("@salesperson").Value = Val(s2(10).ToString)
            cmd.Parameters("@currency_id").Value = Val(s2(11).ToString)
            cmd.Parameters("@currencyrate").Value = Val(s2(12).ToString)
            cmd.Parameters("@currencyuuid").Value = s2(13).ToString
            cmd.Parameters("@termid").Value = Val(s2(14).ToString)

            cmd.Parameters("@attn").Value = s2(15).ToString
            cmd.Parameters("@cntype").Value = s2(16).ToString
            cmd.Parameters("@note").Value = s2(17).ToString
            cmd.Parameters("@cncategory").Value = s2(18).ToString
            cmd.Parameters("@refdtluuid").Value = s2(19).ToString
            cmd.Parameters("@itemuuid").Value = s2(20).ToString
            cmd.Parameters("@itemqty").Value = Val(s2(21).ToString)
            cmd.Parameters("@datedelete").Value = date2
            cmd.Parameters("@datecreation").Value = date3
            cmd.Parameters("@dateupdate").Value = date4

            cmd.Parameters("@insertby").Value = Val(s2(25).ToString)
            cmd.Parameters("@updateby").Value = Val(s2(26).ToString)
            cmd.Parameters("@refund").Value = Val(s2(27).ToString)

            ' Every row downloaded here is stored with offline set to 0.
            cmd.Parameters("@offline").Value = 0
            ' One INSERT runs per row. An exception here leaves the rows already inserted in
            ' place, because the table was emptied earlier.
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Imports credit memos into creditmemo_ap using the same request, decoding, delete and insert
    ''' sequence, but with a different endpoint, a different column set and a different field
    ''' layout.
    ''' </summary>
    Public Sub importcreditmemo_ap(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        Dim n As Integer
        cmd.Connection.Open()
        Dim objStreamReader As StreamReader
        Dim strResult, strResult_temp As String
        Dim strCommand() As String
        Dim tlab As String

        ' Same request and response handling as importcreditmemo; only this endpoint path differs.
        Dim uriString As New Uri(varBMOLink & "APIv2/get_creditmemo_ap.php")
        Dim request As WebRequest
        Dim response As WebResponse
        request = WebRequest.Create(uriString)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        Dim bytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length

        ' Write the command bytes to the stream
        Dim os As Stream = request.GetRequestStream()
        os.Write(bytes, 0, bytes.Length)
        Try
            os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        objStreamReader = New StreamReader(response.GetResponseStream)

        ' As in the other import, the empty and expiry checks below test this trimmed text, not
        ' the decoded string.
        strResult_temp = string_func_cls.Strip(objStreamReader.ReadToEnd().Trim()).Trim
        strResult = gUnZip_php(strResult_temp)
        strCommand = Split(strResult, "(^|^)")

        ' These exits come before the DELETE, so an empty or expired response keeps the current
        ' creditmemo_ap rows.
        If (strResult_temp = "") Then
            Exit Sub
        End If

        If (strResult_temp = "Your account expired.") Then
            Exit Sub
        End If

        ' The whole creditmemo_ap table is cleared before the inserts begin.
        cmd.CommandText = "DELETE FROM creditmemo_ap;"
        cmd.ExecuteNonQuery()

        ' The column order here differs from the field order in each row, so the parameters are
        ' matched by name below, not by position.
        cmd.CommandText = "INSERT INTO creditmemo_ap(creditmemoid, companyid, branchuuid, creditmemoapuuid, cnuuid, cnno, cndate, vendoruuid, totalamount, salesperson, currency_id, termid, attn, " &
                        "cntype, note, cncategory, datedelete, datecreation, dateupdate, insertby, updateby, billuuid, currencyuuid, currency_rate, offline) " &
                        "values (@creditmemoid, @companyid, @branchuuid, @creditmemoapuuid, @cnuuid, @cnno, @cndate, @vendoruuid, @totalamount, @salesperson, @currency_id, @termid, @attn, " &
                        "@cntype, @note, @cncategory, @datedelete, @datecreation, @dateupdate, @insertby, @updateby, @billuuid, @currencyuuid, @currency_rate, @offline)"
        ' As in the other import, the loop sets parameters by name, so each name used there must
        ' be registered here.
        cmd.Parameters.Clear()
        t_my_param(cmd, "@creditmemoid", SqlDbType.Int, 0)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@branchuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@creditmemoapuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@cnuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@cnno", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@cndate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@vendoruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@totalamount", SqlDbType.Float, 0)
        t_my_param(cmd, "@salesperson", SqlDbType.Int, 0)
        t_my_param(cmd, "@currency_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@termid", SqlDbType.Int, 0)
        t_my_param(cmd, "@attn", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@cntype", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@note", SqlDbType.NText, 3000)
        t_my_param(cmd, "@cncategory", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        t_my_param(cmd, "@billuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@currencyuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@currency_rate", SqlDbType.Float, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        ' The command is prepared once and then executed once per row with new values.
        cmd.Prepare()
        n = 1

        ' The unchanged label is kept so that each row produces the label + newline + row number.
        tlab = tLabel
        Dim date1, date2, date3, date4 As String
        Dim tmpdate As DateTime
        For Each s As String In strCommand
            ' Blank fragments are skipped and the expiry text ends the loop, exactly as in
            ' importcreditmemo.
            If (s = "") Then
                Continue For
            End If
            If (s = "Your account expired.") Then
                Exit For
            End If
            tLabel = tlab & vbNewLine & CStr(n)
            n += 1

            ' Field layout: indexes 6, 16, 17 and 18 are dates, and each row must have at least 24
            ' fields (indexes 0 to 23).
            Dim s2() As String = Split(s, "~~")

            Try
                ' A failed parse yields DateTime.MinValue, whose year 1 is below 1900, so the
                ' field becomes 1900-01-01 00:00:00. The same fallback applies when the index is
                ' missing.
                DateTime.TryParse(s2(6).ToString.Replace("'", ""), tmpdate)
                If (tmpdate.Year < 1900) Then
                    date1 = "1900-01-01 00:00:00"
                Else
                    date1 = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                date1 = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(s2(16).ToString.Replace("'", ""), tmpdate)
                If (tmpdate.Year < 1900) Then
                    date2 = "1900-01-01 00:00:00"
                Else
                    date2 = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                date2 = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(s2(17).ToString.Replace("'", ""), tmpdate)
                If (tmpdate.Year < 1900) Then
                    date3 = "1900-01-01 00:00:00"
                Else
                    date3 = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                date3 = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(s2(18).ToString.Replace("'", ""), tmpdate)
                If (tmpdate.Year < 1900) Then
                    date4 = "1900-01-01 00:00:00"
                Else
                    date4 = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                date4 = "1900-01-01 00:00:00"
            End Try


            ' Fields go through Val or are stored as text according to their position. Val turns
            ' non-numeric text into 0.
            cmd.Parameters("@creditmemoid").Value = Val(s2(0).ToString)
            cmd.Parameters("@companyid").Value = Val(s2(1).ToString)
            cmd.Parameters("@branchuuid").Value = s2(2).ToString
            cmd.Parameters("@creditmemoapuuid").Value = s2(3).ToString
            cmd.Parameters("@cnuuid").Value = s2(4).ToString
            cmd.Parameters("@cnno").Value = s2(5).ToString
            cmd.Parameters("@cndate").Value = date1
            cmd.Parameters("@vendoruuid").Value = s2(7).ToString
            cmd.Parameters("@totalamount").Value = Val(s2(8).ToString)
            cmd.Parameters("@salesperson").Value = Val(s2(9).ToString)
            cmd.Parameters("@currency_id").Value = Val(s2(10).ToString)
            cmd.Parameters("@termid").Value = Val(s2(11).ToString)
            cmd.Parameters("@attn").Value = s2(12).ToString
            cmd.Parameters("@cntype").Value = s2(13).ToString
            cmd.Parameters("@note").Value = s2(14).ToString
            cmd.Parameters("@cncategory").Value = s2(15).ToString
            cmd.Parameters("@datedelete").Value = date2
            cmd.Parameters("@datecreation").Value = date3
            cmd.Parameters("@dateupdate").Value = date4
            cmd.Parameters("@insertby").Value = Val(s2(19).ToString)
            cmd.Parameters("@updateby").Value = Val(s2(20).ToString)
            cmd.Parameters("@billuuid").Value = s2(21).ToString
            cmd.Parameters("@currency_rate").Value = s2(22).ToString
            cmd.Parameters("@currencyuuid").Value = Val(s2(23).ToString)

            ' Rows imported here are also stored with offline set to 0.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()
        Next

        ' The connection is closed here once every row has been inserted.
        cmd.Connection.Close()
    End Sub

#End Region

End Class
