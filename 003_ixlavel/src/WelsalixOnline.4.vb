' Downloads accounts-payable and accounts-receivable debit notes from the remote web API and
' rebuilds the local apdebitnote and ardebitnote tables from them, and reads whether branch
' configuration is switched on for the current company. Each import method posts the API key,
' strips and unzips the reply with gUnZip_php, and splits it into rows on "(^|^)" and fields on
' "~~". It then empties the target table and inserts every row through one prepared, parameterized
' command that is reused for each row. Date fields become "yyyy-MM-dd HH:mm:ss" strings, and
' 1900-01-01 is used for missing or unreadable dates. The ByRef label is rewritten on each row so
' the caller can show progress.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Net
Imports System.Text
Partial Public Class WelsalixOnline

    ''' <summary>
    ''' tLabel comes back as the caller's original text plus a newline and the number of the last
    ''' row processed. The connection is opened here and closed on both early exits and after the
    ''' loop.
    ''' </summary>
    Public Sub importApdebitnote(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim get_list_str As String
        Dim request As WebRequest
        Dim response As WebResponse
        Dim dataStream As Stream
        Dim byteArray() As Byte
        Dim readers As StreamReader
        Dim lists As String
        Dim row_detail() As String
        ' The base link is joined by plain string concatenation, so it must already end with the
        ' separator that comes before "APIv2/".
        Dim u_link As New Uri(varWELSALIXLink & "APIv2/get_apdebitnote.php")
        request = WebRequest.Create(u_link)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The key is the only form field and is ASCII-encoded without URL encoding, so
        ' ContentLength is the byte count. For example, a 10-character key gives "key=" plus 10,
        ' which is 14 bytes.
        byteArray = Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = byteArray.Length
        ' The body must be fully written and the stream closed before GetResponse sends the
        ' request.
        dataStream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        response = request.GetResponse()
        readers = New StreamReader(response.GetResponseStream())
        ' The reply is trimmed, passed through Strip and trimmed again, and this text is what the
        ' checks below test before anything is deleted.
        lists = string_func_cls.Strip(readers.ReadToEnd().Trim()).Trim()
        get_list_str = gUnZip_php(lists)
        ' Unzipping and splitting happen before the checks. The empty and expiry checks look at
        ' the stripped raw text, not at the unzipped rows.
        row_detail = Split(get_list_str, "(^|^)")
        ' An empty reply or the expiry message leaves the existing table untouched, because the
        ' method returns before the DELETE runs.
        If lists = "" Then
            cmd.Connection.Close()
            Exit Sub
        End If
        If lists = "Your account expired." Then
            cmd.Connection.Close()
            Exit Sub
        End If
        ' The import is a full replace, not a merge. No transaction wraps the delete and the
        ' inserts, so each statement commits on its own.
        cmd.CommandText = "DELETE FROM apdebitnote;"
        cmd.ExecuteNonQuery()
        ' Parameters are matched by name, so their declaration order below (currency_rate before
        ' dntype) does not need to follow the column list.
        cmd.CommandText = "INSERT INTO apdebitnote(dnid ,dnuuid ,companyid ,branchuuid ,vendoruuid, dndate ,dnno ,salesperson ,totalamount ,paidamount, duedate ,remark ,datedelete ,datecreation ,dateupdate, insertby ,updateby ,termid ,currency_id ,currencyuuid, dntype, currency_rate, offline) values (@dnid, @dnuuid, @companyid, @branchuuid, @vendoruuid, @dndate, @dnno, @salesperson, @totalamount, @paidamount, @duedate, @remark, @datedelete, @datecreation, @dateupdate, @insertby, @updateby, @termid, @currency_id, @currencyuuid, @dntype, @currency_rate, @offline)"
        cmd.Parameters.Clear()
        ' Every parameter is declared once with its type and size so that Prepare can compile the
        ' statement a single time. The loop only assigns Value. SqlClient needs a size for the
        ' variable-length types before it can prepare.
        t_my_param(cmd, "@dnid", SqlDbType.Int, 0)
        t_my_param(cmd, "@dnuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@branchuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@vendoruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@dndate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@dnno", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@salesperson", SqlDbType.Int, 0)
        t_my_param(cmd, "@totalamount", SqlDbType.Float, 0)
        t_my_param(cmd, "@paidamount", SqlDbType.Float, 0)
        t_my_param(cmd, "@duedate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@remark", SqlDbType.NText, 3000)
        t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        t_my_param(cmd, "@termid", SqlDbType.Int, 0)
        t_my_param(cmd, "@currency_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@currencyuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@currency_rate", SqlDbType.Float, 0)
        t_my_param(cmd, "@dntype", SqlDbType.NVarChar, 20)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        Dim i As Integer = 1
        Dim c_label As String = tLabel
        Dim c_dndate, c_duedate, c_datedelete, c_datecreation, c_dateupdate As String
        Dim c_date As Date
        ' Empty segments are skipped, such as the empty element that Split produces after a
        ' trailing "(^|^)".
        For Each det In row_detail
            If det = "" Then
                Continue For
            End If
            ' An expiry message that arrives inside the row data stops the loop. Rows inserted
            ' before it stay in the table.
            If det = "Your account expired." Then
                Exit For
            End If
            ' The label is always built from the saved c_label, so counts do not pile up. For
            ' example, "Importing" becomes "Importing" + newline + "1", then "Importing" + newline
            ' + "2".
            tLabel = c_label & vbNewLine & i
            i = i + 1
            Dim rd() As String
            ' AP rows are read by fixed index from 0 to 21. A row with fewer than 22 fields throws
            ' once an index outside a Try is out of range.
            rd = Split(det, "~~")
            Try
                ' The Boolean result of TryParse is ignored. On failure c_date becomes
                ' Date.MinValue (year 1), so the year test below sends it to 1900-01-01. Single
                ' quotes are removed first, so a quoted date still parses. Parsing follows the
                ' current culture.
                Date.TryParse(rd(5).ToString.Replace("'", ""), c_date)
                If c_date.Year < 1900 Then
                    c_dndate = "1900-01-01 00:00:00"
                Else
                    c_dndate = c_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                c_dndate = "1900-01-01 00:00:00"
            End Try
            Try
                ' This is the same parse-and-clamp pattern as above. Any parsed year below 1900 is
                ' also forced to 1900-01-01, not only a failed parse.
                Date.TryParse(rd(10).ToString.Replace("'", ""), c_date)
                If c_date.Year < 1900 Then
                    c_duedate = "1900-01-01 00:00:00"
                Else
                    c_duedate = c_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                c_duedate = "1900-01-01 00:00:00"
            End Try
            Try
                Date.TryParse(rd(12).ToString.Replace("'", ""), c_date)
                If c_date.Year < 1900 Then
                    c_datedelete = "1900-01-01 00:00:00"
                Else
                    c_datedelete = c_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                c_datedelete = "1900-01-01 00:00:00"
            End Try
            Try
                Date.TryParse(rd(13).ToString.Replace("'", ""), c_date)
                If c_date.Year < 1900 Then
                    c_datecreation = "1900-01-01 00:00:00"
                Else
                    c_datecreation = c_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                c_datecreation = "1900-01-01 00:00:00"
            End Try
            Try
                Date.TryParse(rd(14).ToString.Replace("'", ""), c_date)
                If c_date.Year < 1900 Then
                    c_dateupdate = "1900-01-01 00:00:00"
                Else
                    c_dateupdate = c_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                c_dateupdate = "1900-01-01 00:00:00"
            End Try
            ' Val reads the leading numeric part and returns 0 when there is none. For example,
            ' "12abc" gives 12 and an empty field gives 0, so bad numbers become 0 instead of
            ' raising an error.
            cmd.Parameters("@dnid").Value = Val(rd(0).ToString)
            cmd.Parameters("@dnuuid").Value = (rd(1).ToString)
            cmd.Parameters("@companyid").Value = Val(rd(2).ToString)
            cmd.Parameters("@branchuuid").Value = (rd(3).ToString)
            cmd.Parameters("@vendoruuid").Value = (rd(4).ToString)
            ' The formatted date string is assigned to a DateTime parameter, and SqlClient
            ' converts it when the command runs.
            cmd.Parameters("@dndate").Value = (c_dndate)
            cmd.Parameters("@dnno").Value = (rd(6).ToString)
            cmd.Parameters("@salesperson").Value = Val(rd(7).ToString)
            cmd.Parameters("@totalamount").Value = Val(rd(8).ToString)
            cmd.Parameters("@paidamount").Value = Val(rd(9).ToString)
            cmd.Parameters("@duedate").Value = (c_duedate)
            cmd.Parameters("@remark").Value = (rd(11).ToString)
            cmd.Parameters("@datedelete").Value = (c_datedelete)
            cmd.Parameters("@datecreation").Value = (c_datecreation)
            cmd.Parameters("@dateupdate").Value = (c_dateupdate)
            cmd.Parameters("@insertby").Value = Val(rd(15).ToString)
            cmd.Parameters("@updateby").Value = Val(rd(16).ToString)
            cmd.Parameters("@termid").Value = Val(rd(17).ToString)
            cmd.Parameters("@currency_id").Value = Val(rd(18).ToString)
            cmd.Parameters("@currencyuuid").Value = (rd(19).ToString)
            cmd.Parameters("@dntype").Value = (rd(20).ToString)
            cmd.Parameters("@currency_rate").Value = Val(rd(21).ToString)
            ' Every imported row is written with offline = 0.
            cmd.Parameters("@offline").Value = 0
            ' Each row is one round trip to the server, using the same prepared command.
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' This follows the same flow as importApdebitnote, but with a longer row layout of 31 fields
    ''' (indexes 0 to 30). It adds attn, termcon, billdate, invoiceuuid, the three address lines and
    ''' the rounding fields, which shifts most indexes after 6.
    ''' </summary>
    Public Sub importardebitnote(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim get_list_str As String
        Dim request As WebRequest
        Dim response As WebResponse
        Dim dataStream As Stream
        Dim byteArray() As Byte
        Dim readers As StreamReader
        Dim lists As String
        Dim row_detail() As String
        Dim u_link As New Uri(varWELSALIXLink & "APIv2/get_ardebitnote.php")
        request = WebRequest.Create(u_link)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        byteArray = Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = byteArray.Length
        dataStream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        response = request.GetResponse()
        readers = New StreamReader(response.GetResponseStream())
        lists = string_func_cls.Strip(readers.ReadToEnd().Trim()).Trim()
        get_list_str = gUnZip_php(lists)
        ' Rows are split on the same "(^|^)" delimiter as the AP import. The empty and expiry
        ' checks below again test the raw stripped text.
        row_detail = Split(get_list_str, "(^|^)")
        If lists = "" Then
            cmd.Connection.Close()
            Exit Sub
        End If

        If lists = "Your account expired." Then
            cmd.Connection.Close()
            Exit Sub
        End If

        ' Every existing AR debit note is removed before the new set is inserted.
        cmd.CommandText = "DELETE FROM ardebitnote;"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "INSERT INTO ardebitnote(dnid, dnuuid, companyid, branchuuid, customeruuid, dndate, dnno, attn, salesperson, totalamount, paidamount, duedate, termcon, remark, datedelete, datecreation, dateupdate, billdate, insertby, updateby, termid, currency_id, currency_rate, currencyuuid, dntype, invoiceuuid, add1, add2, add3, rounding_enable, rounding_value, offline) values (@dnid, @dnuuid, @companyid, @branchuuid, @customeruuid, @dndate, @dnno, @attn, @salesperson, @totalamount, @paidamount, @duedate, @termcon, @remark, @datedelete, @datecreation, @dateupdate, @billdate, @insertby, @updateby, @termid, @currency_id, @currency_rate, @currencyuuid, @dntype, @invoiceuuid, @add1, @add2, @add3, @rounding_enable, @rounding_value, @offline)"
        cmd.Parameters.Clear()
        t_my_param(cmd, "@dnid", SqlDbType.Int, 0)
        t_my_param(cmd, "@dnuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@branchuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@dndate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@dnno", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@attn", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@salesperson", SqlDbType.Int, 0)
        t_my_param(cmd, "@totalamount", SqlDbType.Float, 0)
        t_my_param(cmd, "@paidamount", SqlDbType.Float, 0)
        t_my_param(cmd, "@duedate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@termcon", SqlDbType.NText, 3000)
        t_my_param(cmd, "@remark", SqlDbType.NText, 3000)
        t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@billdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        t_my_param(cmd, "@termid", SqlDbType.Int, 0)
        t_my_param(cmd, "@currency_id", SqlDbType.Int, 0)
        ' currency_rate is declared before currencyuuid here, matching the AR field order where
        ' rate is index 22 and uuid is 23. In the AP layout the order is reversed.
        t_my_param(cmd, "@currency_rate", SqlDbType.Float, 0)
        t_my_param(cmd, "@currencyuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@dntype", SqlDbType.NVarChar, 20)
        t_my_param(cmd, "@invoiceuuid", SqlDbType.NVarChar, 20)
        t_my_param(cmd, "@add1", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@add2", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@add3", SqlDbType.NVarChar, 100)
        ' rounding_enable is passed through as its raw text field, with a declared size of 1.
        t_my_param(cmd, "@rounding_enable", SqlDbType.NVarChar, 1)
        t_my_param(cmd, "@rounding_value", SqlDbType.Float, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        Dim i As Integer = 1
        Dim c_label As String = tLabel
        Dim c_dndate, c_duedate, c_datedelete, c_datecreation, c_dateupdate, c_billdate As String
        Dim c_date As Date
        For Each det In row_detail
            If det = "" Then
                Continue For
            End If
            If det = "Your account expired." Then
                Exit For
            End If
            tLabel = c_label & vbNewLine & i
            i = i + 1
            Dim rd() As String
            ' A row needs at least 31 fields. Otherwise the first unprotected index past the end
            ' throws and ends the import partway through.
            rd = Split(det, "~~")
            Try
                Date.TryParse(rd(5).ToString.Replace("'", ""), c_date)
                If c_date.Year < 1900 Then
                    c_dndate = "1900-01-01 00:00:00"
                Else
                    c_dndate = c_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                c_dndate = "1900-01-01 00:00:00"
            End Try
            Try
                ' Due date is index 11 here, one later than in the AP layout, because attn sits at
                ' index 7.
                Date.TryParse(rd(11).ToString.Replace("'", ""), c_date)
                If c_date.Year < 1900 Then
                    c_duedate = "1900-01-01 00:00:00"
                Else
                    c_duedate = c_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                c_duedate = "1900-01-01 00:00:00"
            End Try
            Try
                Date.TryParse(rd(14).ToString.Replace("'", ""), c_date)
                If c_date.Year < 1900 Then
                    c_datedelete = "1900-01-01 00:00:00"
                Else
                    c_datedelete = c_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                c_datedelete = "1900-01-01 00:00:00"
            End Try
            Try
                Date.TryParse(rd(15).ToString.Replace("'", ""), c_date)
                If c_date.Year < 1900 Then
                    c_datecreation = "1900-01-01 00:00:00"
                Else
                    c_datecreation = c_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                c_datecreation = "1900-01-01 00:00:00"
            End Try
            Try
                Date.TryParse(rd(16).ToString.Replace("'", ""), c_date)
                If c_date.Year < 1900 Then
                    c_dateupdate = "1900-01-01 00:00:00"
                Else
                    c_dateupdate = c_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                c_dateupdate = "1900-01-01 00:00:00"
            End Try
            Try
                ' billdate (index 17) exists only in the AR layout and gets the same 1900-01-01
                ' fallback.
                Date.TryParse(rd(17).ToString.Replace("'", ""), c_date)
                If c_date.Year < 1900 Then
                    c_billdate = "1900-01-01 00:00:00"
                Else
                    c_billdate = c_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                c_billdate = "1900-01-01 00:00:00"
            End Try
            cmd.Parameters("@dnid").Value = Val(rd(0).ToString)
            cmd.Parameters("@dnuuid").Value = (rd(1).ToString)
            cmd.Parameters("@companyid").Value = Val(rd(2).ToString)
            cmd.Parameters("@branchuuid").Value = (rd(3).ToString)
            cmd.Parameters("@customeruuid").Value = (rd(4).ToString)
            cmd.Parameters("@dndate").Value = (c_dndate)
            cmd.Parameters("@dnno").Value = (rd(6).ToString)
            cmd.Parameters("@attn").Value = (rd(7).ToString)
            cmd.Parameters("@salesperson").Value = Val(rd(8).ToString)
            cmd.Parameters("@totalamount").Value = Val(rd(9).ToString)
            ' The amount fields go through Val, so a non-numeric amount is stored as 0.
            cmd.Parameters("@paidamount").Value = Val(rd(10).ToString)
            cmd.Parameters("@duedate").Value = (c_duedate)
            cmd.Parameters("@termcon").Value = (rd(12).ToString)
            cmd.Parameters("@remark").Value = (rd(13).ToString)
            cmd.Parameters("@datedelete").Value = (c_datedelete)
            cmd.Parameters("@datecreation").Value = (c_datecreation)
            cmd.Parameters("@dateupdate").Value = (c_dateupdate)
            cmd.Parameters("@billdate").Value = (c_billdate)
            cmd.Parameters("@insertby").Value = Val(rd(18).ToString)
            cmd.Parameters("@updateby").Value = Val(rd(19).ToString)
            cmd.Parameters("@termid").Value = Val(rd(20).ToString)
            cmd.Parameters("@currency_id").Value = Val(rd(21).ToString)
            cmd.Parameters("@currency_rate").Value = Val(rd(22).ToString)
            cmd.Parameters("@currencyuuid").Value = (rd(23).ToString)
            cmd.Parameters("@dntype").Value = (rd(24).ToString)
            cmd.Parameters("@invoiceuuid").Value = (rd(25).ToString)
            cmd.Parameters("@add1").Value = (rd(26).ToString)
            cmd.Parameters("@add2").Value = (rd(27).ToString)
            cmd.Parameters("@add3").Value = (rd(28).ToString)
            ' rounding_enable is copied as a string, while rounding_value goes through Val to
            ' become a number.
            cmd.Parameters("@rounding_enable").Value = (rd(29).ToString)
            cmd.Parameters("@rounding_value").Value = Val(rd(30).ToString)
            cmd.Parameters("@offline").Value = 0
            ' Each AR row is sent with offline set to 0 on the same prepared command.
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns True only when companyinfo.branch_config for the current companyid evaluates to 1.
    ''' Every other outcome, including any exception, returns False.
    ''' </summary>
    Public Function getBranchConfig() As Boolean
        Try
            Dim cmd As SqlClient.SqlCommand
            cmd = getCmd()
            ' A connection string that contains "=,1433", meaning a setting whose value begins
            ' directly with the port, makes the function return False without opening a
            ' connection.
            If cmd.Connection.ConnectionString.Contains("=,1433") Then
                getBranchConfig = False
                Exit Function
            End If
            cmd.Connection.Open()
            Dim result As Integer
            cmd.CommandText = "Select branch_config from companyinfo where companyid=@companyid"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@companyid", companyid)
            ' When no row matches, ExecuteScalar returns Nothing and ToString throws, so the Catch
            ' returns False. A DBNull value becomes "", Val gives 0, and the result is False. A
            ' value of "1" gives True, and "2" gives False.
            result = CInt(Val(cmd.ExecuteScalar.ToString))
            cmd.Connection.Close()

            If result = 1 Then
                getBranchConfig = True
            Else
                getBranchConfig = False
            End If
            Exit Function
        Catch ex As Exception
            getBranchConfig = False
        End Try
    End Function

End Class
