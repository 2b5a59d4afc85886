' Refreshes four local SQL Server tables of credit memo data from the online service: detail
' lines, detail serials, and two invoice-link tables. Each Sub posts the stored API key as a form
' field, reads the whole reply and passes it through Strip and gUnZip_php. The result is split
' into records on "(^|^)" and each record into fields on "~~". Unless the raw reply is empty or is
' the account-expired message, the Sub deletes every local row of its table and inserts one row
' per record through a single prepared command whose parameter values change on each pass. Every
' inserted row gets offline = 0, and the ByRef tLabel is rewritten with a running record count.
Imports System.IO
Imports System.IO.Ports
Imports System.Array
Imports System.Text
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text.Encoding
Imports System.Data.SqlServerCe
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports Microsoft.Win32
Imports DPFP
Imports DPFP.Capture
Imports DPFP.Processing
Imports DPFP.Verification
Imports System.Data.SqlClient
Imports System.Net.Mime.MediaTypeNames
Imports System.Management
Imports System.Web

Partial Public Class WelsalixOnline

    Sub importcreditmemodtl(ByRef tLabel As String)
        ' The command from getCmd carries the connection used by the delete and by every insert.
        ' It is opened here, before the web call, and closed only at the very end, so an exception
        ' anywhere in between leaves it open.
        Dim eCN As SqlClient.SqlCommand = getCmd()
        eCN.Connection.Open()
        Dim address As Uri = New Uri(varBMOLink & "APIv2/get_creditmemodtl.php")
        Dim request As WebRequest = WebRequest.Create(address)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postBytes As Byte()
        ' The body is only key= followed by apikey, encoded as ASCII. ContentLength is taken from
        ' the same byte array that is written below, so the two always agree.
        postBytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = postBytes.Length
        Dim requestStream As Stream = request.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)
        ' Only closing the request stream is guarded. A failure there is shown in a message box
        ' and the Sub still goes on to GetResponse. Errors from GetResponse or from reading the
        ' reply are not caught here and pass to the caller.
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim response As WebResponse
        response = request.GetResponse()

        Dim sr As StreamReader = New StreamReader(response.GetResponseStream())
        ' The reply is trimmed, run through string_func_cls.Strip and trimmed again before it is
        ' unzipped. Split with -1 keeps every piece, including the empty ones the loop later
        ' skips.
        Dim Read As String = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim
        Dim Read_unZip As String = gUnZip_php(Read)
        Dim aRy() As String = Split(Read_unZip, "(^|^)", -1)
        ' Both checks test the stripped raw reply, not the unzipped text, and they run before the
        ' DELETE. An empty reply or the expired message therefore leaves the existing local rows
        ' untouched.
        If Read = "" Then Exit Sub
        If Read = "Your account expired." Then Exit Sub

        ' The table is emptied before any insert, and no transaction spans the delete and the
        ' inserts. If an insert throws, the table keeps only the rows inserted up to that point.
        eCN.CommandText = "DELETE FROM creditmemodtl;"
        eCN.ExecuteNonQuery()

        ' The statement text and parameter list are set once here. The loop below only assigns new
        ' values to the same parameters before each ExecuteNonQuery.
        eCN.CommandText = "INSERT INTO creditmemodtl(creditmemodetailid, creditmemodetailuuid, companyid, cnuuid, locuuid, refdtluuid, itemuuid, itemqty, unituuid, datecreation, insertby, tax, itemcode, gluuid, refno, description, uprice, tax_uuid, tax_code, tax_amount, tax_value, tax_adjust, tax_type, tax_gluuid, subtotal, total, glacc, offline) values (@creditmemodetailid, @creditmemodetailuuid, @companyid, @cnuuid, @locuuid, @refdtluuid, @itemuuid, @itemqty, @unituuid, @datecreation, @insertby, @tax, @itemcode, @gluuid, @refno, @description, @uprice, @tax_uuid, @tax_code, @tax_amount, @tax_value, @tax_adjust, @tax_type, @tax_gluuid, @subtotal, @total, @glacc, @offline)"
        eCN.Parameters.Clear()
        t_my_param(eCN, "@creditmemodetailid", SqlDbType.Int, 0)
        t_my_param(eCN, "@creditmemodetailuuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@companyid", SqlDbType.Int, 0)
        t_my_param(eCN, "@cnuuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@locuuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@refdtluuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@itemuuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@itemqty", SqlDbType.Float, 0)
        t_my_param(eCN, "@unituuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(eCN, "@insertby", SqlDbType.Int, 0)
        t_my_param(eCN, "@tax", SqlDbType.NVarChar, 50)
        t_my_param(eCN, "@itemcode", SqlDbType.NVarChar, 100)
        t_my_param(eCN, "@gluuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@refno", SqlDbType.NVarChar, 100)
        t_my_param(eCN, "@description", SqlDbType.NVarChar, 255)
        t_my_param(eCN, "@uprice", SqlDbType.Float, 0)
        t_my_param(eCN, "@tax_uuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@tax_code", SqlDbType.NVarChar, 50)
        t_my_param(eCN, "@tax_amount", SqlDbType.NVarChar, 50)
        t_my_param(eCN, "@tax_value", SqlDbType.Float, 0)
        t_my_param(eCN, "@tax_adjust", SqlDbType.Float, 0)
        t_my_param(eCN, "@tax_type", SqlDbType.NVarChar, 50)
        t_my_param(eCN, "@tax_gluuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@subtotal", SqlDbType.Float, 0)
        t_my_param(eCN, "@total", SqlDbType.Float, 0)
        t_my_param(eCN, "@glacc", SqlDbType.NVarChar, 50)
        t_my_param(eCN, "@offline", SqlDbType.Int, 0)
        ' SqlCommand.Prepare needs a size on each variable-length parameter, and the NVarChar
        ' parameters are passed 40, 50, 100 or 255. Fixed-size types such as Int, Float and
        ' DateTime are passed 0.
        eCN.Prepare()


        ' i counts non-empty records from 1. tOrg keeps the caller's text, so each pass sets
        ' tLabel to that text, a new line and the count. For example, "Importing" becomes
        ' "Importing", a line break and "1", then the same with "2", instead of growing on every
        ' record.
        Dim i As Integer = 1
        Dim tOrg As String = tLabel


        For Each Str_aRy In aRy
            If Str_aRy = "" Then Continue For
            ' An expired message arriving as a record stops the loop, and the table keeps whatever
            ' rows were inserted before it.
            If Str_aRy = "Your account expired." Then Exit For
            tLabel = tOrg & vbNewLine & i
            i = i + 1

            ' Fields are positional. A record must carry at least 27 "~~"-separated fields,
            ' indexes 0 to 26. A shorter record throws at the first missing index outside the Try
            ' below.
            Dim fRow() As String = Split(Str_aRy, "~~", -1)

            Dim curr_date As Date
            Dim datecreation As String
            ' Apostrophes are removed before parsing. If TryParse fails, curr_date keeps its
            ' default year of 1, which fails the 1900 test, so an unreadable text such as "n/a"
            ' and any date before 1900 both become "1900-01-01 00:00:00". The Catch covers a
            ' record too short to have field 9. A parsed date is sent as yyyy-MM-dd HH:mm:ss text
            ' to the DateTime parameter.
            Try
                Date.TryParse(fRow(9).ToString.Replace("'", ""), curr_date)
                If curr_date.Year < 1900 Then
                    datecreation = "1900-01-01 00:00:00"
                Else
                    datecreation = curr_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecreation = "1900-01-01 00:00:00"
            End Try

            ' Numeric columns go through Val, which reads leading numeric characters and stops at
            ' the first other one. For example, "12.5" gives 12.5, "7abc" gives 7, and "" or "abc"
            ' gives 0. Text columns are stored exactly as received.
            eCN.Parameters("@creditmemodetailid").Value = Val(fRow(0).ToString)
            eCN.Parameters("@creditmemodetailuuid").Value = fRow(1).ToString
            eCN.Parameters("@companyid").Value = Val(fRow(2).ToString)
            eCN.Parameters("@cnuuid").Value = fRow(3).ToString
            eCN.Parameters("@locuuid").Value = fRow(4).ToString
            eCN.Parameters("@refdtluuid").Value = fRow(5).ToString
            eCN.Parameters("@itemuuid").Value = fRow(6).ToString
            eCN.Parameters("@itemqty").Value = Val(fRow(7).ToString)
            eCN.Parameters("@unituuid").Value = fRow(8).ToString
            eCN.Parameters("@datecreation").Value = datecreation
            eCN.Parameters("@insertby").Value = Val(fRow(10).ToString)
            eCN.Parameters("@tax").Value = fRow(11).ToString
            eCN.Parameters("@itemcode").Value = fRow(12).ToString
            eCN.Parameters("@gluuid").Value = fRow(13).ToString
            eCN.Parameters("@refno").Value = fRow(14).ToString
            eCN.Parameters("@description").Value = fRow(15).ToString
            eCN.Parameters("@uprice").Value = Val(fRow(16).ToString)
            eCN.Parameters("@tax_uuid").Value = fRow(17).ToString
            eCN.Parameters("@tax_code").Value = fRow(18).ToString
            eCN.Parameters("@tax_amount").Value = fRow(19).ToString
            eCN.Parameters("@tax_value").Value = Val(fRow(20).ToString)
            eCN.Parameters("@tax_adjust").Value = Val(fRow(21).ToString)
            eCN.Parameters("@tax_type").Value = fRow(22).ToString
            eCN.Parameters("@tax_gluuid").Value = fRow(23).ToString
            eCN.Parameters("@subtotal").Value = Val(fRow(24).ToString)
            eCN.Parameters("@total").Value = Val(fRow(25).ToString)
            eCN.Parameters("@glacc").Value = fRow(26).ToString
            ' Every row written by this import is marked offline = 0, whatever the server sent.
            eCN.Parameters("@offline").Value = 0

            eCN.ExecuteNonQuery()

        Next

        ' This line is reached only when the request, the delete and every insert succeeded.
        eCN.Connection.Close()
    End Sub

    ''' <summary>
    ''' Follows the same request, decode and delete-then-insert steps as importcreditmemodtl,
    ''' against get_creditmemodtl_serial.php and the creditmemodtl_serial table.
    ''' </summary>
    Sub importcreditmemodtl_serial(ByRef tLabel As String)
        Dim eCN As SqlClient.SqlCommand = getCmd()
        eCN.Connection.Open()
        Dim address As Uri = New Uri(varBMOLink & "APIv2/get_creditmemodtl_serial.php")
        Dim request As WebRequest = WebRequest.Create(address)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postBytes As Byte()
        postBytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = postBytes.Length
        Dim requestStream As Stream = request.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim response As WebResponse
        response = request.GetResponse()

        Dim sr As StreamReader = New StreamReader(response.GetResponseStream())
        Dim Read As String = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim
        Dim Read_unZip As String = gUnZip_php(Read)
        Dim aRy() As String = Split(Read_unZip, "(^|^)", -1)
        ' A reply that is only the expired message or is empty leaves creditmemodtl_serial as it
        ' was, even though gUnZip_php has already run on it.
        If Read = "" Then Exit Sub
        If Read = "Your account expired." Then Exit Sub

        eCN.CommandText = "DELETE FROM creditmemodtl_serial;"
        eCN.ExecuteNonQuery()

        ' Nine columns are filled: eight come from the record and offline is fixed at 0.
        eCN.CommandText = "INSERT INTO creditmemodtl_serial(cndtl_serial_id, cndtl_serial_uuid, cndtl_serial_cndtluuid, cndtl_serial_itemuuid, cndtl_serial_serialid, companyid, created_on, created_by, offline) values (@cndtl_serial_id, @cndtl_serial_uuid, @cndtl_serial_cndtluuid, @cndtl_serial_itemuuid, @cndtl_serial_serialid, @companyid, @created_on, @created_by, @offline)"
        eCN.Parameters.Clear()
        t_my_param(eCN, "@cndtl_serial_id", SqlDbType.Int, 0)
        t_my_param(eCN, "@cndtl_serial_uuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@cndtl_serial_cndtluuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@cndtl_serial_itemuuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@cndtl_serial_serialid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@companyid", SqlDbType.Int, 0)
        t_my_param(eCN, "@created_on", SqlDbType.DateTime, 0)
        t_my_param(eCN, "@created_by", SqlDbType.Int, 0)
        t_my_param(eCN, "@offline", SqlDbType.Int, 0)
        eCN.Prepare()


        Dim i As Integer = 1
        Dim tOrg As String = tLabel


        ' Records are inserted in the order the server sent them. Empty pieces, such as the one a
        ' trailing "(^|^)" leaves, are skipped and do not advance the counter.
        For Each Str_aRy In aRy
            If Str_aRy = "" Then Continue For
            If Str_aRy = "Your account expired." Then Exit For
            tLabel = tOrg & vbNewLine & i
            i = i + 1

            ' Each serial record needs at least 8 fields. Index 6 is the created_on date and index
            ' 7 is the creator id.
            Dim fRow() As String = Split(Str_aRy, "~~", -1)

            Dim curr_date As Date
            Dim created_on As String
            Try
                ' The date rule matches the detail import: an unreadable or pre-1900 created_on is
                ' stored as 1900-01-01 00:00:00.
                Date.TryParse(fRow(6).ToString.Replace("'", ""), curr_date)
                If curr_date.Year < 1900 Then
                    created_on = "1900-01-01 00:00:00"
                Else
                    created_on = curr_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                created_on = "1900-01-01 00:00:00"
            End Try

            ' The id, companyid and created_by go through Val, so a blank field stores 0 rather
            ' than failing. The uuid and serial fields are passed as text.
            eCN.Parameters("@cndtl_serial_id").Value = Val(fRow(0).ToString)
            eCN.Parameters("@cndtl_serial_uuid").Value = fRow(1).ToString
            eCN.Parameters("@cndtl_serial_cndtluuid").Value = fRow(2).ToString
            eCN.Parameters("@cndtl_serial_itemuuid").Value = fRow(3).ToString
            eCN.Parameters("@cndtl_serial_serialid").Value = fRow(4).ToString
            eCN.Parameters("@companyid").Value = Val(fRow(5).ToString)
            eCN.Parameters("@created_on").Value = created_on
            eCN.Parameters("@created_by").Value = Val(fRow(7).ToString)
            eCN.Parameters("@offline").Value = 0

            eCN.ExecuteNonQuery()

        Next

        ' The connection opened at the top is closed only after the last insert.
        eCN.Connection.Close()
    End Sub

    ''' <summary>
    ''' Fetches get_creditmemoinv.php into creditmemoinv. Each record has ten positional fields,
    ''' with the date at index 8 and insertby at index 9.
    ''' </summary>
    Sub importcreditmemoinv(ByRef tLabel As String)
        Dim eCN As SqlClient.SqlCommand = getCmd()
        eCN.Connection.Open()
        Dim address As Uri = New Uri(varBMOLink & "APIv2/get_creditmemoinv.php")
        Dim request As WebRequest = WebRequest.Create(address)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postBytes As Byte()
        postBytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = postBytes.Length
        Dim requestStream As Stream = request.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim response As WebResponse
        response = request.GetResponse()

        Dim sr As StreamReader = New StreamReader(response.GetResponseStream())
        Dim Read As String = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim
        Dim Read_unZip As String = gUnZip_php(Read)
        Dim aRy() As String = Split(Read_unZip, "(^|^)", -1)
        ' The same empty and expired checks guard the delete, so a failed or empty fetch never
        ' clears the table.
        If Read = "" Then Exit Sub
        If Read = "Your account expired." Then Exit Sub

        eCN.CommandText = "DELETE FROM creditmemoinv;"
        eCN.ExecuteNonQuery()

        ' Column order in the statement matches the field order of the record, with datecreation
        ' taken from the parsed date instead of field 8 directly.
        eCN.CommandText = "INSERT INTO creditmemoinv(creditmemoinvid, companyid, cnuuid, cninvuuid, cnno, invoiceuuid, remark, amount, datecreation, insertby, offline) values (@creditmemoinvid, @companyid, @cnuuid, @cninvuuid, @cnno, @invoiceuuid, @remark, @amount, @datecreation, @insertby, @offline)"
        eCN.Parameters.Clear()
        t_my_param(eCN, "@creditmemoinvid", SqlDbType.Int, 0)
        t_my_param(eCN, "@companyid", SqlDbType.Int, 0)
        t_my_param(eCN, "@cnuuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@cninvuuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@cnno", SqlDbType.NVarChar, 100)
        t_my_param(eCN, "@invoiceuuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@remark", SqlDbType.NVarChar, 100)
        t_my_param(eCN, "@amount", SqlDbType.Float, 0)
        t_my_param(eCN, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(eCN, "@insertby", SqlDbType.Int, 0)
        t_my_param(eCN, "@offline", SqlDbType.Int, 0)
        eCN.Prepare()


        Dim i As Integer = 1
        Dim tOrg As String = tLabel


        For Each Str_aRy In aRy
            If Str_aRy = "" Then Continue For
            If Str_aRy = "Your account expired." Then Exit For
            tLabel = tOrg & vbNewLine & i
            i = i + 1

            ' A record must have at least 10 fields. A missing field 8 is caught below, but a
            ' missing field 9 throws at insertby.
            Dim fRow() As String = Split(Str_aRy, "~~", -1)

            Dim curr_date As Date
            Dim datecreation As String
            ' An unparseable or pre-1900 datecreation is replaced by "1900-01-01 00:00:00".
            Try
                Date.TryParse(fRow(8).ToString.Replace("'", ""), curr_date)
                If curr_date.Year < 1900 Then
                    datecreation = "1900-01-01 00:00:00"
                Else
                    datecreation = curr_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecreation = "1900-01-01 00:00:00"
            End Try

            ' amount goes through Val, which only treats a period as a decimal point. A thousands
            ' separator stops the read, so "1,250.00" is stored as 1.
            eCN.Parameters("@creditmemoinvid").Value = Val(fRow(0).ToString)
            eCN.Parameters("@companyid").Value = Val(fRow(1).ToString)
            eCN.Parameters("@cnuuid").Value = fRow(2).ToString
            eCN.Parameters("@cninvuuid").Value = fRow(3).ToString
            eCN.Parameters("@cnno").Value = fRow(4).ToString
            eCN.Parameters("@invoiceuuid").Value = fRow(5).ToString
            eCN.Parameters("@remark").Value = fRow(6).ToString
            eCN.Parameters("@amount").Value = Val(fRow(7).ToString)
            eCN.Parameters("@datecreation").Value = datecreation
            eCN.Parameters("@insertby").Value = Val(fRow(9).ToString)
            eCN.Parameters("@offline").Value = 0

            eCN.ExecuteNonQuery()

        Next

        ' This line is reached only when all inserts have succeeded.
        eCN.Connection.Close()
    End Sub

    ''' <summary>
    ''' Mirrors importcreditmemoinv step for step. Only the endpoint, the target table
    ''' creditmemoinv_ap and the column cninv_apuuid taken from field 3 differ, with the same
    ''' ten-field layout.
    ''' </summary>
    Sub importcreditmemoinv_ap(ByRef tLabel As String)
        Dim eCN As SqlClient.SqlCommand = getCmd()
        eCN.Connection.Open()
        Dim address As Uri = New Uri(varBMOLink & "APIv2/get_creditmemoinv_ap.php")
        Dim request As WebRequest = WebRequest.Create(address)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim postBytes As Byte()
        postBytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = postBytes.Length
        Dim requestStream As Stream = request.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim response As WebResponse
        response = request.GetResponse()

        Dim sr As StreamReader = New StreamReader(response.GetResponseStream())
        Dim Read As String = string_func_cls.Strip(sr.ReadToEnd.Trim).Trim
        Dim Read_unZip As String = gUnZip_php(Read)
        Dim aRy() As String = Split(Read_unZip, "(^|^)", -1)
        If Read = "" Then Exit Sub
        If Read = "Your account expired." Then Exit Sub

        ' creditmemoinv_ap is cleared only after the reply passes the empty and expired checks,
        ' and the inserts then rebuild it in full.
        eCN.CommandText = "DELETE FROM creditmemoinv_ap;"
        eCN.ExecuteNonQuery()

        eCN.CommandText = "INSERT INTO creditmemoinv_ap(creditmemoinvid, companyid, cnuuid, cninv_apuuid, cnno, invoiceuuid, remark, amount, datecreation, insertby, offline) values (@creditmemoinvid, @companyid, @cnuuid, @cninv_apuuid, @cnno, @invoiceuuid, @remark, @amount, @datecreation, @insertby, @offline)"
        eCN.Parameters.Clear()
        t_my_param(eCN, "@creditmemoinvid", SqlDbType.Int, 0)
        t_my_param(eCN, "@companyid", SqlDbType.Int, 0)
        t_my_param(eCN, "@cnuuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@cninv_apuuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@cnno", SqlDbType.NVarChar, 100)
        t_my_param(eCN, "@invoiceuuid", SqlDbType.NVarChar, 40)
        t_my_param(eCN, "@remark", SqlDbType.NVarChar, 100)
        t_my_param(eCN, "@amount", SqlDbType.Float, 0)
        t_my_param(eCN, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(eCN, "@insertby", SqlDbType.Int, 0)
        t_my_param(eCN, "@offline", SqlDbType.Int, 0)
        eCN.Prepare()


        Dim i As Integer = 1
        Dim tOrg As String = tLabel


        For Each Str_aRy In aRy
            If Str_aRy = "" Then Continue For
            If Str_aRy = "Your account expired." Then Exit For
            tLabel = tOrg & vbNewLine & i
            i = i + 1

            ' The field layout is the same as for creditmemoinv: the date is at index 8 and
            ' insertby at index 9.
            Dim fRow() As String = Split(Str_aRy, "~~", -1)

            Dim curr_date As Date
            Dim datecreation As String
            Try
                ' Dates are normalised the same way: anything unreadable or earlier than 1900
                ' becomes the 1900-01-01 placeholder.
                Date.TryParse(fRow(8).ToString.Replace("'", ""), curr_date)
                If curr_date.Year < 1900 Then
                    datecreation = "1900-01-01 00:00:00"
                Else
                    datecreation = curr_date.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecreation = "1900-01-01 00:00:00"
            End Try

            ' The id, companyid, amount and insertby are numeric through Val, so non-numeric text
            ' is stored as 0. The remaining fields are passed through as text.
            eCN.Parameters("@creditmemoinvid").Value = Val(fRow(0).ToString)
            eCN.Parameters("@companyid").Value = Val(fRow(1).ToString)
            eCN.Parameters("@cnuuid").Value = fRow(2).ToString
            eCN.Parameters("@cninv_apuuid").Value = fRow(3).ToString
            eCN.Parameters("@cnno").Value = fRow(4).ToString
            eCN.Parameters("@invoiceuuid").Value = fRow(5).ToString
            eCN.Parameters("@remark").Value = fRow(6).ToString
            eCN.Parameters("@amount").Value = Val(fRow(7).ToString)
            eCN.Parameters("@datecreation").Value = datecreation
            eCN.Parameters("@insertby").Value = Val(fRow(9).ToString)
            eCN.Parameters("@offline").Value = 0

            eCN.ExecuteNonQuery()

        Next

        ' An exception in any insert skips this close and leaves creditmemoinv_ap holding only the
        ' rows written before the failure.
        eCN.Connection.Close()
    End Sub

End Class
