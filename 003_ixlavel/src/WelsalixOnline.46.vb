' Moves data between the local SQL Server database and the web API whose base address is held in
' varWELSALIXLink, using form-encoded POST requests authenticated with apikey. uploadVendor reads
' vendor rows whose offline flag is 1, 2 or 3 and posts each row as a separate request to
' set_vendor.php. importvehicle_doc downloads every vehicle document from get_vehicle_doc.php,
' decodes the reply through gUnZip_php, and replaces the local vehicle_doc table with it. Both
' open the connection of the command from getCmd and close it when they finish. Both also write a
' running record count into the ByRef tLabel.
Imports System.IO

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Sends one request per selected vendor row. A failure while posting a row is caught, so the
    ''' loop moves on to the next row.
    ''' </summary>
    Public Sub uploadVendor(ByRef tLabel As String)
        Dim comm As SqlClient.SqlCommand = getCmd()
        comm.Connection.Open()

        Dim reader As SqlClient.SqlDataReader
        ' Built once and reused, because every row posts to the same endpoint.
        Dim uploadUri As New Uri(varWELSALIXLink & "API/set_vendor.php")

        ' Rows with any other offline value, such as 0 or NULL, are not sent. This method never
        ' changes the flag, so the same rows are selected again on the next call.
        comm.CommandText = "select * from vendor where offline = '1' or offline= '2' or offline = '3';"
        reader = comm.ExecuteReader
        Dim result As String = ""
        Dim recCount As Integer = 1
        ' Keeps the caller's original text so that each pass appends only the current count. For
        ' example, on the third row the label becomes the original text, a line break, and "3",
        ' with no earlier counts kept. Because tLabel is ByRef, the caller sees the last value
        ' once the method returns.
        Dim tLabel2 As String = tLabel
        While reader.Read()
            tLabel = tLabel2 & vbCrLf & recCount
            recCount = recCount + 1

            ' A new WebRequest is created for every row, because one request object serves only a
            ' single request and response.
            Dim webRequest As System.Net.WebRequest = System.Net.WebRequest.Create(uploadUri)
            webRequest.ContentType = "application/x-www-form-urlencoded"
            webRequest.Method = "POST"
            Dim datecreation = ""
            Try
                Dim date_chk As DateTime
                ' If TryParse fails, date_chk is left as DateTime.MinValue, so a NULL or
                ' unparseable column is posted as "0001-01-01 00:00:00" rather than as an empty
                ' string. The Catch only runs for exceptions such as a missing column. The same
                ' pattern repeats for the seven date columns below.
                DateTime.TryParse(reader.Item("datecreation").ToString, date_chk)
                datecreation = date_chk.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try

            Dim dateupdate = ""
            Try
                Dim date_chk As DateTime
                DateTime.TryParse(reader.Item("dateupdate").ToString, date_chk)
                dateupdate = date_chk.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = ""
            End Try

            Dim datedelete = ""
            Try
                Dim date_chk As DateTime
                DateTime.TryParse(reader.Item("datedelete").ToString, date_chk)
                datedelete = date_chk.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = ""
            End Try

            Dim insertdate = ""
            Try
                Dim date_chk As DateTime
                DateTime.TryParse(reader.Item("insertdate").ToString, date_chk)
                insertdate = date_chk.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                insertdate = ""
            End Try

            Dim approvedate = ""
            Try
                Dim date_chk As DateTime
                DateTime.TryParse(reader.Item("approvedate").ToString, date_chk)
                approvedate = date_chk.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                approvedate = ""
            End Try

            Dim terminateddate = ""
            Try
                Dim date_chk As DateTime
                DateTime.TryParse(reader.Item("terminateddate").ToString, date_chk)
                terminateddate = date_chk.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                terminateddate = ""
            End Try

            Dim last_po_date = ""
            Try
                Dim date_chk As DateTime
                DateTime.TryParse(reader.Item("last_po_date").ToString, date_chk)
                last_po_date = date_chk.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                last_po_date = ""
            End Try

            Dim dategststatusverified = ""
            Try
                Dim date_chk As DateTime
                DateTime.TryParse(reader.Item("dategststatusverified").ToString, date_chk)
                dategststatusverified = date_chk.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dategststatusverified = ""
            End Try

            ' ASCII encoding turns any character outside the ASCII range into '?' in the request
            ' body.
            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            ' Column values are concatenated as they are, with no URL encoding. Each key matches
            ' its column name, except the eight date fields, which use the strings preformatted
            ' above. The row's own offline value is forwarded unchanged.
            Dim postData As String = "key=" & apikey & _
                "&vendorid=" & reader.Item("vendorid").ToString & _
                "&vendor_uuid=" & reader.Item("vendor_uuid").ToString & _
                "&vendortermsid=" & reader.Item("vendortermsid").ToString & _
                "&vendortermsuuid=" & reader.Item("vendortermsuuid").ToString & _
                "&companyid=" & reader.Item("companyid").ToString & _
                "&vendorcode=" & reader.Item("vendorcode").ToString & _
                "&paycomname=" & reader.Item("paycomname").ToString & _
                "&paysalutation=" & reader.Item("paysalutation").ToString & _
                "&payfname=" & reader.Item("payfname").ToString & _
                "&paymname=" & reader.Item("paymname").ToString & _
                "&paylname=" & reader.Item("paylname").ToString & _
                "&paysuffix=" & reader.Item("paysuffix").ToString & _
                "&payadd=" & reader.Item("payadd").ToString & _
                "&payadd2=" & reader.Item("payadd2").ToString & _
                "&payadd3=" & reader.Item("payadd3").ToString & _
                "&paycity=" & reader.Item("paycity").ToString & _
                "&paystate=" & reader.Item("paystate").ToString & _
                "&paypostcode=" & reader.Item("paypostcode").ToString & _
                "&paycountry=" & reader.Item("paycountry").ToString & _
                "&paymailstop=" & reader.Item("paymailstop").ToString & _
                "&paywebadd=" & reader.Item("paywebadd").ToString & _
                "&payfederalid=" & reader.Item("payfederalid").ToString & _
                "&ordercomname=" & reader.Item("ordercomname").ToString & _
                "&ordername=" & reader.Item("ordername").ToString & _
                "&orderadd=" & reader.Item("orderadd").ToString & _
                "&orderadd2=" & reader.Item("orderadd2").ToString & _
                "&ordercity=" & reader.Item("ordercity").ToString & _
                "&orderstate=" & reader.Item("orderstate").ToString & _
                "&orderpostcode=" & reader.Item("orderpostcode").ToString & _
                "&ordercountry=" & reader.Item("ordercountry").ToString & _
                "&ordermailstop=" & reader.Item("ordermailstop").ToString & _
                "&paymenttype=" & reader.Item("paymenttype").ToString & _
                "&bankrouting=" & reader.Item("bankrouting").ToString & _
                "&bankacc=" & reader.Item("bankacc").ToString & _
                "&approved=" & reader.Item("approved").ToString & _
                "&glaccuuid=" & reader.Item("glaccuuid").ToString & _
                "&insertby=" & reader.Item("insertby").ToString & _
                "&adminuuid=" & reader.Item("adminuuid").ToString & _
                "&datecreation=" & datecreation & _
                "&dateupdate=" & dateupdate & _
                "&datedelete=" & datedelete & _
                "&insertdate=" & insertdate & _
                "&approvedate=" & approvedate & _
                "&terminateddate=" & terminateddate & _
                "&terminateby=" & reader.Item("terminateby").ToString & _
                "&terminatereason=" & reader.Item("terminatereason").ToString & _
                "&terminatebyuuid=" & reader.Item("terminatebyuuid").ToString & _
                "&updateby=" & reader.Item("updateby").ToString & _
                "&updatebyuuid=" & reader.Item("updatebyuuid").ToString & _
                "&paynon=" & reader.Item("paynon").ToString & _
                "&noreturnaccepted=" & reader.Item("noreturnaccepted").ToString & _
                "&leadtime=" & reader.Item("leadtime").ToString & _
                "&defaultshippingmethod=" & reader.Item("defaultshippingmethod").ToString & _
                "&defaultbilldesc=" & reader.Item("defaultbilldesc").ToString & _
                "&customeracc=" & reader.Item("customeracc").ToString & _
                "&reason_approved=" & reader.Item("reason_approved").ToString & _
                "&vendor_desc=" & reader.Item("vendor_desc").ToString & _
                "&refid=" & reader.Item("refid").ToString & _
                "&taxid=" & reader.Item("taxid").ToString & _
                "&hub_vendor_type=" & reader.Item("hub_vendor_type").ToString & _
                "&last_po_no=" & reader.Item("last_po_no").ToString & _
                "&last_po_date=" & last_po_date & _
                "&brn=" & reader.Item("brn").ToString & _
                "&dategststatusverified=" & dategststatusverified & _
                "&branchuuid=" & reader.Item("branchuuid").ToString & _
                "&offline=" & reader.Item("offline").ToString
            Dim byteData As Byte() = encoding.GetBytes(postData)
            Dim postStream As Stream = Nothing

            Try
                ' ContentLength must be set before GetRequestStream is called. With ASCII it
                ' equals the string length, since each character becomes one byte.
                webRequest.ContentLength = byteData.Length
                postStream = webRequest.GetRequestStream()
                postStream.Write(byteData, 0, byteData.Length)

                ' GetResponse completes the exchange, and a non-success HTTP status throws here.
                ' The exception lands in the empty Catch below, which keeps the loop running.
                Dim webResponse As System.Net.WebResponse = webRequest.GetResponse()
                Dim responseStream As StreamReader = New StreamReader(webResponse.GetResponseStream())
                Dim response_text As String = string_func_cls.Strip(responseStream.ReadToEnd.Trim).Trim
            Catch exception As Exception
            End Try

            ' The Close sits outside the first Try so that it is still attempted after a failure.
            ' If GetRequestStream threw, postStream is still Nothing, and the resulting exception
            ' is shown in a MsgBox.
            Try
                postStream.Close()
            Catch exception As Exception
                MsgBox(exception.Message)
            End Try
        End While
        ' The reader is closed before its connection, and the connection is closed only after
        ' every row has been posted.
        reader.Close()
        comm.Connection.Close()
    End Sub

    'database to vehicle_doc
    Public Sub importvehicle_doc(ByRef tLabel As String)
        Dim comm As SqlClient.SqlCommand = getCmd()

        comm.Connection.Open()
        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_vehicle_doc.php")

        Dim request As System.Net.WebRequest
        request = System.Net.WebRequest.Create(uri)

        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' The request body carries only the API key, so the server decides which rows are
        ' returned.
        Dim byteData As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)

        request.ContentLength = byteData.Length
        Dim postStream As Stream = request.GetRequestStream()
        postStream.Write(byteData, 0, byteData.Length)

        ' The request stream is closed before GetResponse so that the body is complete before the
        ' response is requested.
        Try
            postStream.Close()
        Catch exception As Exception
            MsgBox(exception.Message)
        End Try

        Dim response As System.Net.WebResponse = request.GetResponse()
        Dim responseStream As StreamReader = _
          New StreamReader(response.GetResponseStream())
        Dim response_text As String = string_func_cls.Strip(responseStream.ReadToEnd.Trim).Trim

        ' The split works on the text decoded by gUnZip_php, while the two checks below test the
        ' raw response text.
        Dim result_array As String() = Split(gUnZip_php(response_text), "(^|^)")
        ' An empty or expired-account reply returns before the DELETE, so the existing local rows
        ' are left untouched.
        If response_text = "" Then
            Exit Sub
        End If
        If response_text = "Your account expired." Then
            Exit Sub
        End If

        ' The table is emptied only after the reply passed both checks. No transaction is shown
        ' here, so if a later insert throws, the table holds only the rows inserted before that
        ' point.
        comm.CommandText = "DELETE FROM vehicle_doc;"
        comm.ExecuteNonQuery()

        ' One command is reused for every row. Its parameters are declared once below, and only
        ' their values change inside the loop.
        comm.CommandText = "INSERT INTO vehicle_doc(vehicle_doc_id,vehicle__docuuid,vhcuuid ,companyid ,refuuid, refuuid1,created_date,mileage, next_serv_date, next_serv_remark, next_serv_mileage, offline) values (@vehicle_doc_id, @vehicle__docuuid, @vhcuuid, @companyid, @refuuid, @refuuid1, @created_date,@mileage, @next_serv_date, @next_serv_remark, @next_serv_mileage, @offline)"
        comm.Parameters.Clear()
        t_my_param(comm, "@vehicle_doc_id", SqlDbType.Int, 0)
        t_my_param(comm, "@vehicle__docuuid", SqlDbType.NVarChar, 40)
        t_my_param(comm, "@vhcuuid", SqlDbType.NVarChar, 40)
        t_my_param(comm, "@companyid", SqlDbType.Int, 0)
        t_my_param(comm, "@refuuid", SqlDbType.NVarChar, 40)
        t_my_param(comm, "@refuuid1", SqlDbType.NVarChar, 40)
        t_my_param(comm, "@created_date", SqlDbType.DateTime, 0)
        t_my_param(comm, "@mileage", SqlDbType.Int, 0)
        t_my_param(comm, "@next_serv_date", SqlDbType.DateTime, 0)
        t_my_param(comm, "@next_serv_remark", SqlDbType.NVarChar, 255)
        t_my_param(comm, "@next_serv_mileage", SqlDbType.Int, 0)
        t_my_param(comm, "@offline", SqlDbType.Int, 0)

        ' Prepare is called after all parameters exist, so that each loop pass only rebinds
        ' values.
        comm.Prepare()
        Dim recCount As Integer = 1
        Dim tLabel2 As String = tLabel
        For Each one_line As String In result_array
            ' Empty entries, such as the one left after a trailing separator, are skipped and not
            ' counted.
            If one_line = "" Then
                Continue For
            End If
            ' An expired-account marker inside the decoded data stops the loop. Rows inserted
            ' before it remain in the table.
            If one_line = "Your account expired." Then
                Exit For
            End If
            tLabel = tLabel2 & vbCrLf & recCount
            recCount = recCount + 1
            ' Indexes 0 to 10 are read, so each line needs at least eleven fields. If a line is
            ' short, indexes 6 and 8 fall back to the 1900 date inside their Try blocks. The other
            ' indexes throw at the assignments below, and that exception leaves the method.
            Dim item As String() = Split(one_line, "~~")

            Dim created_date As String
            Try
                Dim date_chk As DateTime
                ' Single quotes are stripped before parsing. A failed parse leaves
                ' DateTime.MinValue, whose year 1 is below 1900, so it is stored as "1900-01-01
                ' 00:00:00", the same as any genuinely older date.
                DateTime.TryParse(item(6).ToString.Replace("'", ""), date_chk)
                If date_chk.Year < 1900 Then
                    created_date = "1900-01-01 00:00:00"
                Else
                    created_date = date_chk.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                created_date = "1900-01-01 00:00:00"
            End Try

            Dim next_serv_date As String
            Try
                Dim date_chk As DateTime
                DateTime.TryParse(item(8).ToString.Replace("'", ""), date_chk)
                If date_chk.Year < 1900 Then
                    next_serv_date = "1900-01-01 00:00:00"
                Else
                    next_serv_date = date_chk.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                next_serv_date = "1900-01-01 00:00:00"
            End Try

            ' Val reads only the leading numeric part of the text. For example, "42" gives 42,
            ' "12abc" gives 12, and "" or "abc" gives 0. The Double result is then bound to an Int
            ' parameter.
            comm.Parameters("@vehicle_doc_id").Value = Val(item(0).ToString())
            comm.Parameters("@vehicle__docuuid").Value = item(1).ToString()
            comm.Parameters("@vhcuuid").Value = item(2).ToString()
            comm.Parameters("@companyid").Value = Val(item(3).ToString())
            comm.Parameters("@refuuid").Value = item(4).ToString()
            comm.Parameters("@refuuid1").Value = item(5).ToString()
            ' The yyyy-MM-dd HH:mm:ss strings are bound to DateTime parameters and converted when
            ' the command executes.
            comm.Parameters("@created_date").Value = created_date
            comm.Parameters("@mileage").Value = Val(item(7).ToString())
            comm.Parameters("@next_serv_date").Value = next_serv_date
            comm.Parameters("@next_serv_remark").Value = item(9).ToString()
            comm.Parameters("@next_serv_mileage").Value = Val(item(10).ToString())
            ' Offline is always stored as 0, whatever the server sent, because no field index is
            ' read for it.
            comm.Parameters("@offline").Value = 0

            comm.ExecuteNonQuery()
        Next

        ' The connection is closed only after every line has been processed.
        comm.Connection.Close()

    End Sub

End Class
