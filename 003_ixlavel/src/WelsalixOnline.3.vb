' Keeps several local SQL tables in step with a remote web service through HTTP form POSTs, each
' carrying the apikey field. importvehicle pulls the server's vehicle list, passes it through
' string_func_cls.Strip and gUnZip_php, splits it into records and fields, and replaces the whole
' local vehicle table with it. The upload methods all follow one pattern: select rows whose
' offline column is 1, 2 or 3, then post each row on its own to a set_*.php endpoint under
' varWELSALIXLink. Each method opens its own connection through getCmd. Each also reports progress
' by rewriting the ByRef tLabel as the caller's text plus a running record count.
Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Downloads all vehicles and rebuilds the local vehicle table from them. Progress is written
    ''' into tLabel as the caller's original text, a line break and the 1-based number of the
    ''' current record. For example, "Vehicles" becomes "Vehicles" &amp; vbCrLf &amp; "3" on the
    ''' third record. An empty reply, or the exact text "Your account expired.", returns before
    ''' anything is deleted, so the local table is left as it was.
    ''' </summary>
    Public Sub importvehicle(ByRef tLabel As String)

        Dim cmd As SqlClient.SqlCommand

        cmd = getCmd()
        ' The connection stays open through the web request and is closed on each early exit and
        ' at the end.
        cmd.Connection.Open()


        Dim webRequest As System.Net.WebRequest

        ' varWELSALIXLink is joined directly to the path, so it must end with "/" to give a valid
        ' endpoint.
        Dim llgg_url As New Uri(varWELSALIXLink + "APIv2/get_vehicle.php")

        webRequest = CType(System.Net.WebRequest.Create(llgg_url), System.Net.WebRequest)

        webRequest.ContentType = "application/x-www-form-urlencoded"

        webRequest.Method = "POST"

        ' The body holds only the key, and ContentLength must equal this byte count before the
        ' request stream is written.
        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)

        webRequest.ContentLength = bytes.Length

        Dim os As System.IO.Stream = webRequest.GetRequestStream()

        os.Write(bytes, 0, bytes.Length)

        Try
            ' Closing the request stream finishes the body before GetResponse sends it. A close
            ' error is only shown in a message box, and the response is still requested.
            os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim webResponse As System.Net.WebResponse = webRequest.GetResponse()

        Dim sr As IO.StreamReader = New IO.StreamReader(webResponse.GetResponseStream())

        ' The reply is trimmed, run through string_func_cls.Strip and trimmed again. This stripped
        ' text, not the decompressed one, is what the empty and expiry checks below compare.
        Dim getstring1 As String = string_func_cls.Strip(sr.ReadToEnd.Trim()).Trim()

        ' gUnZip_php turns the stripped reply into the plain record text that is split next.
        Dim getstring As String = gUnZip_php(getstring1)

        ' Records are separated by the literal "(^|^)" and fields within a record by "~~". Empty
        ' pieces, such as one left by a trailing separator, are skipped in the loop.
        Dim strout() As String = Split(getstring, "(^|^)")

        If getstring1 = "" Then

            cmd.Connection.Close()
            Exit Sub

        ElseIf getstring1 = "Your account expired." Then

            cmd.Connection.Close()
            Exit Sub

        End If


        ' This removes every local vehicle row, including rows still flagged offline 1, 2 or 3 for
        ' uploadvehicle. Afterwards the table holds only what this reply inserts.
        cmd.CommandText = "DELETE FROM vehicle;"

        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO vehicle(vhcid, companyid, vhcuuid, customeruuid, regno, created_byuuid, model, " _
                  & "maker, mileage, color, remark, buyingprice, sellingprice, create_date, photo1, photo2, photo3, photo4, " _
                  & "photo5, photo6, photo7, photo8, photo9, photo10, vin, engine_no, road_tax_expiry, chassis_no, offline) " _
                  & "values (@vhcid, @companyid, @vhcuuid, @customeruuid, @regno, @created_byuuid, @model, " _
                  & "@maker, @mileage, @color, @remark, @buyingprice, @sellingprice, @create_date, @photo1, @photo2, " _
                  & "@photo3, @photo4, @photo5, @photo6, @photo7, @photo8, @photo9, @photo10, @vin, @engine_no, @road_tax_expiry, @chassis_no, @offline)"
        ' The parameters are created once with their SQL types and sizes, and Prepare compiles the
        ' statement. The loop then only sets values and executes. The names here must match the
        ' names looked up in the loop, or that lookup fails.
        cmd.Parameters.Clear()
        t_my_param(cmd, "@vhcid", SqlDbType.Int, 0)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@vhcuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@regno", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@created_byuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@model", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@maker", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@mileage", SqlDbType.Int, 0)
        t_my_param(cmd, "@color", SqlDbType.NVarChar, 80)
        t_my_param(cmd, "@remark", SqlDbType.NText, 3000)
        t_my_param(cmd, "@buyingprice", SqlDbType.Float, 0)
        t_my_param(cmd, "@sellingprice", SqlDbType.Float, 0)
        t_my_param(cmd, "@create_date", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@photo1", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo2", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo3", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo4", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo5", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo6", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo7", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo8", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo9", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@photo10", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@vin", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@engine_no", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@road_tax_expiry", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@chassis_no", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()

        ' n counts records for the progress text. tempLabel keeps the caller's original label, so
        ' each update replaces the count instead of appending to it.
        Dim n As Integer = 1
        Dim tempLabel As String = tLabel
        Dim dt_str As String
        Dim dt As Date
        For Each s As String In strout
            ' A record equal to the expiry message ends the loop. Rows inserted before it stay,
            ' because the table was already cleared.
            If s = "" Then
                Continue For
            ElseIf s = "Your account expired." Then
                Exit For
            End If
            tLabel = tempLabel & vbCrLf & n
            n = n + 1

            ' A record must split into at least 28 fields, indexes 0 to 27. Only the two date
            ' fields are read inside Try blocks, so a shorter record makes a later field read
            ' throw.
            Dim a() As String = Split(s, "~~")

            Try
                ' On failure TryParse resets dt to Date.MinValue (year 1), so no value carries
                ' over from the previous record. The Year < 1900 test turns that into the
                ' 1900-01-01 00:00:00 placeholder, and a parsed date is rewritten as yyyy-MM-dd
                ' HH:mm:ss. Single quotes are removed before parsing. The Catch covers a record
                ' too short to have field 13.
                Date.TryParse(a(13).ToString.Replace("'", ""), dt)
                If dt.Year < 1900 Then
                    dt_str = "1900-01-01 00:00:00"
                Else
                    dt_str = dt.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                dt_str = "1900-01-01 00:00:00"
            End Try

            Dim dt_str2 As String
            Dim dt2 As Date
            Try
                ' road_tax_expiry at field 26 follows the same rule, with its own variables and
                ' the same 1900 placeholder.
                Date.TryParse(a(26).ToString.Replace("'", ""), dt2)
                If dt2.Year < 1900 Then
                    dt_str2 = "1900-01-01 00:00:00"
                Else
                    dt_str2 = dt2.ToString("yyyy-MM-dd HH:mm:ss")
                End If

            Catch ex As Exception
                dt_str2 = "1900-01-01 00:00:00"
            End Try

            ' Val reads the leading number of the text and gives 0 for empty or non-numeric text.
            ' For example, "15000 km" gives 15000, so numeric columns never raise a parse error.
            ' Text fields are stored exactly as received.
            cmd.Parameters("@vhcid").Value = Val(a(0).ToString)
            cmd.Parameters("@companyid").Value = Val(a(1).ToString)
            cmd.Parameters("@vhcuuid").Value = a(2).ToString
            cmd.Parameters("@customeruuid").Value = a(3).ToString
            cmd.Parameters("@regno").Value = a(4).ToString
            cmd.Parameters("@created_byuuid").Value = a(5).ToString
            cmd.Parameters("@model").Value = a(6).ToString
            cmd.Parameters("@maker").Value = a(7).ToString
            cmd.Parameters("@mileage").Value = Val(a(8).ToString)
            cmd.Parameters("@color").Value = a(9).ToString
            cmd.Parameters("@remark").Value = a(10).ToString
            cmd.Parameters("@buyingprice").Value = Val(a(11).ToString)
            cmd.Parameters("@sellingprice").Value = Val(a(12).ToString)
            cmd.Parameters("@create_date").Value = dt_str
            cmd.Parameters("@photo1").Value = a(14).ToString
            cmd.Parameters("@photo2").Value = a(15).ToString
            cmd.Parameters("@photo3").Value = a(16).ToString
            cmd.Parameters("@photo4").Value = a(17).ToString
            cmd.Parameters("@photo5").Value = a(18).ToString
            cmd.Parameters("@photo6").Value = a(19).ToString
            cmd.Parameters("@photo7").Value = a(20).ToString
            cmd.Parameters("@photo8").Value = a(21).ToString
            cmd.Parameters("@photo9").Value = a(22).ToString
            cmd.Parameters("@photo10").Value = a(23).ToString
            cmd.Parameters("@vin").Value = a(24).ToString
            cmd.Parameters("@engine_no").Value = a(25).ToString
            cmd.Parameters("@road_tax_expiry").Value = dt_str2
            cmd.Parameters("@chassis_no").Value = a(27).ToString
            ' Imported rows get offline 0, which keeps them out of the upload queries that select
            ' offline 1, 2 or 3.
            cmd.Parameters("@offline").Value = 0
            cmd.ExecuteNonQuery()

        Next


        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Posts each customer_address row whose offline is 1, 2 or 3 to set_customer_address.php, one
    ''' request per row. Every column, including the row's offline value, is sent as a form field.
    ''' The local rows are not changed here, so the same rows match the select again on a later
    ''' call.
    ''' </summary>
    Public Sub uploadcustomer_address(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand

        cmd = getCmd()
        cmd.Connection.Open()

        Dim rd As SqlClient.SqlDataReader

        Dim llgg_url As New Uri(varWELSALIXLink + "API/set_customer_address.php")

        ' The reader stays open for the whole loop and holds the connection while each row is
        ' posted.
        cmd.CommandText = "select * from customer_address where offline = '1' or offline= '2' or offline = '3';"
        rd = cmd.ExecuteReader()

        Dim sitems As String = ""

        Dim n As Integer = 1
        Dim tempLabel As String = tLabel
        While (rd.Read())
            ' The progress text is rebuilt from tempLabel, as in importvehicle, to show the
            ' 1-based row number.
            tLabel = tempLabel & vbCrLf & n
            n = n + 1
            Dim webRequest As System.Net.WebRequest

            webRequest = CType(System.Net.WebRequest.Create(llgg_url), System.Net.WebRequest)

            webRequest.ContentType = "application/x-www-form-urlencoded"

            webRequest.Method = "POST"

            Dim bytes As Byte()

            ' The form body is a plain concatenation of column text. ToString turns a NULL column
            ' into an empty string, so every field name is sent even when its column is empty.
            bytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey _
                                                & "&custaddid=" & rd("custaddid").ToString _
                                                & "&customeruuid=" & rd("customeruuid").ToString _
                                                & "&custaddruuid=" & rd("custaddruuid").ToString _
                                                & "&companyid=" & rd("companyid").ToString _
                                                & "&addressname=" & rd("addressname").ToString _
                                                & "&address1=" & rd("address1").ToString _
                                                & "&address2=" & rd("address2").ToString _
                                                & "&address3=" & rd("address3").ToString _
                                                & "&phone=" & rd("phone").ToString _
                                                & "&fax=" & rd("fax").ToString _
                                                & "&email=" & rd("email").ToString _
                                                & "&address_type=" & rd("address_type").ToString _
                                                & "&offline=" & rd("offline").ToString)

            Dim os As System.IO.Stream = Nothing


            ' Errors while sending or reading the reply are caught here, so one failed row does
            ' not stop the rest from being posted.
            Try
                webRequest.ContentLength = bytes.Length

                os = webRequest.GetRequestStream()

                os.Write(bytes, 0, bytes.Length)

                Dim webresp As System.Net.WebResponse = webRequest.GetResponse()

                Dim sr As IO.StreamReader = New IO.StreamReader(webresp.GetResponseStream())

                Dim buka As String = string_func_cls.Strip(sr.ReadToEnd.Trim()).Trim()


            Catch ex As Exception

            End Try

            ' The request stream is closed only after the response has been read. A close error is
            ' shown in a message box, and the loop goes on to the next row.
            Try
                os.Close()


            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        ' The reader and the connection are closed only after the loop reaches its normal end.
        rd.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Performs the same per-row upload as uploadcustomer_address, for pos_payment_cvoucher rows
    ''' sent to set_pos_payment_cvoucher.php. Each request carries the key plus seven column fields,
    ''' the last being offline.
    ''' </summary>
    Public Sub uploadpos_payment_cvoucher(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand

        cmd = getCmd()
        cmd.Connection.Open()

        Dim rd As SqlClient.SqlDataReader

        Dim llgg_url As New Uri(varWELSALIXLink + "API/set_pos_payment_cvoucher.php")

        ' The same offline 1, 2 or 3 filter as the other uploads picks which payment rows are
        ' sent.
        cmd.CommandText = "select * from pos_payment_cvoucher where offline = '1' or offline= '2' or offline = '3';"
        rd = cmd.ExecuteReader()

        Dim sitems As String = ""

        Dim n As Integer = 1
        Dim tempLabel As String = tLabel
        While (rd.Read())
            tLabel = tempLabel & vbCrLf & n
            n = n + 1
            Dim webRequest As System.Net.WebRequest

            webRequest = CType(System.Net.WebRequest.Create(llgg_url), System.Net.WebRequest)

            webRequest.ContentType = "application/x-www-form-urlencoded"

            webRequest.Method = "POST"

            Dim bytes As Byte()

            bytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey _
                                                & "&cpaymentid=" & rd("cpaymentid").ToString _
                                                & "&cpvoucheruuid=" & rd("cpvoucheruuid").ToString _
                                                & "&companyid=" & rd("companyid").ToString _
                                                & "&posuuid=" & rd("posuuid").ToString _
                                                & "&cvoucheruuid=" & rd("cvoucheruuid").ToString _
                                                & "&cvoucherno=" & rd("cvoucherno").ToString _
                                                & "&offline=" & rd("offline").ToString)

            Dim os As System.IO.Stream = Nothing


            Try
                webRequest.ContentLength = bytes.Length

                os = webRequest.GetRequestStream()

                os.Write(bytes, 0, bytes.Length)

                Dim webresp As System.Net.WebResponse = webRequest.GetResponse()

                Dim sr As IO.StreamReader = New IO.StreamReader(webresp.GetResponseStream())

                Dim buka As String = string_func_cls.Strip(sr.ReadToEnd.Trim()).Trim()


            Catch ex As Exception
            End Try
            Try
                os.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        rd.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Performs the same per-row upload for crm_my_calls_source rows to
    ''' set_crm_my_calls_source.php. Each request sends the id, the source text, sourceuuid,
    ''' companyid and the offline value.
    ''' </summary>
    Public Sub uploadcrm_my_calls_source(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand

        cmd = getCmd()
        cmd.Connection.Open()

        Dim rd As SqlClient.SqlDataReader

        Dim llgg_url As New Uri(varWELSALIXLink + "API/set_crm_my_calls_source.php")

        cmd.CommandText = "select * from crm_my_calls_source where offline = '1' or offline= '2' or offline = '3';"
        rd = cmd.ExecuteReader()

        Dim sitems As String = ""

        Dim n As Integer = 1
        Dim tempLabel As String = tLabel
        While (rd.Read())
            tLabel = tempLabel & vbCrLf & n
            n = n + 1
            Dim webRequest As System.Net.WebRequest

            webRequest = CType(System.Net.WebRequest.Create(llgg_url), System.Net.WebRequest)

            webRequest.ContentType = "application/x-www-form-urlencoded"

            webRequest.Method = "POST"

            Dim bytes As Byte()

            bytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey _
                                                & "&crm_mycall_source_id=" & rd("crm_mycall_source_id").ToString _
                                                & "&mycall_source=" & rd("mycall_source").ToString _
                                                & "&sourceuuid=" & rd("sourceuuid").ToString _
                                                & "&companyid=" & rd("companyid").ToString _
                                                & "&offline=" & rd("offline").ToString)

            Dim os As System.IO.Stream = Nothing


            Try
                webRequest.ContentLength = bytes.Length

                os = webRequest.GetRequestStream()

                os.Write(bytes, 0, bytes.Length)

                Dim webresp As System.Net.WebResponse = webRequest.GetResponse()

                Dim sr As IO.StreamReader = New IO.StreamReader(webresp.GetResponseStream())

                Dim buka As String = string_func_cls.Strip(sr.ReadToEnd.Trim()).Trim()


            Catch ex As Exception
            End Try
            Try
                os.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        rd.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Works as the reverse of importvehicle: it posts each vehicle row flagged offline 1, 2 or 3
    ''' to set_vehicle.php. It sends the same 28 data columns plus offline, and formats the two date
    ''' columns before building the body.
    ''' </summary>
    Public Sub uploadvehicle(ByRef tLabel As String)
        Dim cmd As SqlClient.SqlCommand

        cmd = getCmd()
        cmd.Connection.Open()

        Dim rd As SqlClient.SqlDataReader

        Dim llgg_url As New Uri(varWELSALIXLink + "API/set_vehicle.php")

        cmd.CommandText = "select * from vehicle where offline = '1' or offline= '2' or offline = '3';"
        rd = cmd.ExecuteReader()

        Dim sitems As String = ""

        Dim n As Integer = 1
        Dim tempLabel As String = tLabel
        While (rd.Read())
            tLabel = tempLabel & vbCrLf & n
            n = n + 1
            Dim webRequest As System.Net.WebRequest

            webRequest = CType(System.Net.WebRequest.Create(llgg_url), System.Net.WebRequest)

            webRequest.ContentType = "application/x-www-form-urlencoded"

            webRequest.Method = "POST"


            Dim dt_str As String
            Dim dt As Date

            Try
                ' Unlike importvehicle, there is no 1900 floor here. A NULL or unparseable
                ' create_date leaves dt at Date.MinValue, so "0001-01-01 00:00:00" is sent. The
                ' Catch only guards the column lookup and the formatting.
                Date.TryParse(rd("create_date").ToString, dt)
                dt_str = dt.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_str = ""
            End Try

            Dim dt_str2 As String
            Dim dt2 As Date

            Try
                ' road_tax_expiry follows the same rule and is sent as "0001-01-01 00:00:00" when
                ' empty or unparseable.
                Date.TryParse(rd("road_tax_expiry").ToString, dt2)
                dt_str2 = dt2.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dt_str2 = ""
            End Try

            Dim bytes As Byte()

            ' Numeric columns such as buyingprice, sellingprice and mileage are sent with a plain
            ' ToString. Their text therefore follows the current culture's number format rather
            ' than a fixed one.
            bytes = System.Text.Encoding.ASCII.GetBytes("key=" & apikey _
                                                & "&vhcid=" & rd("vhcid").ToString _
                                                & "&companyid=" & rd("companyid").ToString _
                                                & "&vhcuuid=" & rd("vhcuuid").ToString _
                                                & "&customeruuid=" & rd("customeruuid").ToString _
                                                & "&regno=" & rd("regno").ToString _
                                                & "&created_byuuid=" & rd("created_byuuid").ToString _
                                                & "&model=" & rd("model").ToString _
                                                & "&maker=" & rd("maker").ToString _
                                                & "&mileage=" & rd("mileage").ToString _
                                                & "&color=" & rd("color").ToString _
                                                & "&remark=" & rd("remark").ToString _
                                                & "&buyingprice=" & rd("buyingprice").ToString _
                                                & "&sellingprice=" & rd("sellingprice").ToString _
                                                & "&create_date=" & dt_str _
                                                & "&photo1=" & rd("photo1").ToString _
                                                & "&photo2=" & rd("photo2").ToString _
                                                & "&photo3=" & rd("photo3").ToString _
                                                & "&photo4=" & rd("photo4").ToString _
                                                & "&photo5=" & rd("photo5").ToString _
                                                & "&photo6=" & rd("photo6").ToString _
                                                & "&photo7=" & rd("photo7").ToString _
                                                & "&photo8=" & rd("photo8").ToString _
                                                & "&photo9=" & rd("photo9").ToString _
                                                & "&photo10=" & rd("photo10").ToString _
                                                & "&vin=" & rd("vin").ToString _
                                                & "&engine_no=" & rd("engine_no").ToString _
                                                & "&road_tax_expiry=" & dt_str2 _
                                                & "&chassis_no=" & rd("chassis_no").ToString _
                                                & "&offline=" & rd("offline").ToString)

            Dim os As System.IO.Stream = Nothing


            Try
                webRequest.ContentLength = bytes.Length

                os = webRequest.GetRequestStream()

                os.Write(bytes, 0, bytes.Length)

                Dim webresp As System.Net.WebResponse = webRequest.GetResponse()

                Dim sr As IO.StreamReader = New IO.StreamReader(webresp.GetResponseStream())

                Dim buka As String = string_func_cls.Strip(sr.ReadToEnd.Trim()).Trim()


            Catch ex As Exception
            End Try
            Try
                os.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        ' Closing the reader and then the connection releases the connection used by the select
        ' after every row has been attempted.
        rd.Close()
        cmd.Connection.Close()
    End Sub


End Class
