' Keeps local SQL Server tables in step with a remote web service through form-encoded POST
' requests that carry the API key. The import routines post the key and read the reply. They strip
' and unpack it with gUnZip_php, split it into records on "(^|^)" and into fields on "~~", then
' write each record through one prepared, parameterized INSERT. The upload routines read local
' rows whose offline column is 1, 2 or 3 and post each row as a separate request. Each method gets
' a command from getCmd and opens its connection first, and only its last statement closes it. The
' two admin imports delete their table before refilling it, so pending local rows must be uploaded
' before the matching import runs.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Runtime.Serialization.Formatters.Binary

Imports System.Text
Imports System.Security.Permissions
Imports System.Net
Imports System.IO
Imports ixlavel.string_func
Imports ixlavel.tsql_mysql

Partial Public Class WelsalixOnline

#Region "Payment, Pos Log, Admin, Admin Group, Admin Group Matrix"
    ''' <summary>
    ''' Downloads POS payment records and appends them to pos_payment. Unlike the admin imports it
    ''' deletes nothing first, and nothing here checks for rows already present, so every record in
    ''' the reply is inserted again on each run.
    ''' </summary>
    Public Sub importPosPayment(ByRef tLabel As String)
        Dim myCommand As SqlCommand = getCmd()

        ' The connection is opened before any web traffic and stays open while waiting on the
        ' server.
        myCommand.Connection.Open()
        Dim myReader2 As System.IO.StreamReader

        Dim myUri_1 As New Uri(varWELSALIXLink & "APIv2/get_pospayment-bk-old.php")
        ' Create a new  WebRequest object to the mentioned URL.

        Dim myWebRequest_1 As WebRequest = WebRequest.Create(myUri_1)
        ' Set the ContentType property of the WebRequest.

        myWebRequest_1.ContentType = "application/x-www-form-urlencoded"
        ' Set the Method property of the request to POST.

        myWebRequest_1.Method = "POST"
        ' Create POST data and convert it to a byte array.

        Dim postData_1 As String = "key=" & apikey
        ' ContentLength below must equal the number of bytes written, so it is taken from the
        ' encoded array, not from the string length.
        Dim byteArray_1 As Byte() = Encoding.ASCII.GetBytes(postData_1)
        ' Set the ContentLength property of the WebRequest.

        myWebRequest_1.ContentLength = byteArray_1.Length
        ' Get the request stream.

        Dim dataStream_1 As Stream = myWebRequest_1.GetRequestStream()
        ' Write the data to the request stream.

        dataStream_1.Write(byteArray_1, 0, byteArray_1.Length)
        ' Close the Stream object.

        Try
            ' Closing the request stream finishes the body before GetResponse sends it; a failure
            ' here is shown in a message box and execution goes on.
            dataStream_1.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try      ' Get the response.

        ' GetResponse throws on a failed request or an error status, and nothing in this method
        ' catches it, so the exception reaches the caller.
        Dim myWebResponse_1 As WebResponse = myWebRequest_1.GetResponse()
        ' Get the stream containing content returned by the server.

        myReader2 = New System.IO.StreamReader(myWebResponse_1.GetResponseStream())
        Dim gString As String
        Dim gUnzip As String
        gString = myReader2.ReadToEnd.Trim
        gString = string_func_cls.Strip(gString).Trim
        ' The reply is unpacked before the empty and expiry checks below, and those checks test
        ' the stripped text gString, not the unpacked gUnzip.
        gUnzip = gUnZip_php(gString)

        ' An empty reply or the expiry text ends the import with nothing written.
        If gString = "" Then Exit Sub
        If gString = "Your account expired." Then Exit Sub

        ' A trailing record separator yields an empty last element, which the loop skips.
        Dim gLINE_A() As String = Split(gUnzip, "(^|^)")
        ' The 32 columns match fields 0 to 31 of each record in order (for example field 13 feeds
        ' cc_expiration and field 31 feeds rounding_adjustment), so a record with fewer than 32
        ' fields throws an index error that is not caught.
        myCommand.CommandText = "INSERT INTO pos_payment(pos_payment_id, transno, companyid, posid, posuuid, payment_type, amount, paidamount, cc_no, card_type, bank_name, check_no, cc_code, cc_expiration, cc_fname, cc_lname, cc_authorization, insertby, insertdate, discount, voucher, otax_type, otax_amount, s_charge_type, s_charge_amount,custom_voucher_no,custom_voucher_value,otax_value, s_charge_value,coupon_value,third_voucher_value,rounding_adjustment) values (@pos_payment_id, @transno, @companyid, @posid, @posuuid, @payment_type, @amount, @paidamount, @cc_no, @card_type, @bank_name, @check_no, @cc_code, @cc_expiration, @cc_fname, @cc_lname, @cc_authorization, @insertby, @insertdate, @discount, @voucher, @otax_type, @otax_amount, @s_charge_type, @s_charge_amount, @custom_voucher_no, @custom_voucher_value, @otax_value, @s_charge_value, @coupon_value, @third_voucher_value, @rounding_adjustment);"
        ' The parameter list starts empty so that only the names declared below are bound to the
        ' statement.
        myCommand.Parameters.Clear()
        ' Each parameter is declared once with its type and size, and the loop changes only
        ' values; SqlCommand.Prepare requires an explicit size on variable-length types, which is
        ' why every NVarChar gets one and the fixed types get 0.
        t_my_param(myCommand, "@pos_payment_id", SqlDbType.Int, 0)
        t_my_param(myCommand, "@transno", SqlDbType.NVarChar, 255)
        t_my_param(myCommand, "@companyid", SqlDbType.Int, 0)
        t_my_param(myCommand, "@posid", SqlDbType.Int, 0)
        t_my_param(myCommand, "@posuuid", SqlDbType.NVarChar, 255)
        t_my_param(myCommand, "@payment_type", SqlDbType.Int, 0)
        t_my_param(myCommand, "@amount", SqlDbType.Float, 0)
        t_my_param(myCommand, "@paidamount", SqlDbType.Float, 0)
        t_my_param(myCommand, "@cc_no", SqlDbType.NVarChar, 100)
        t_my_param(myCommand, "@card_type", SqlDbType.NVarChar, 20)
        t_my_param(myCommand, "@bank_name", SqlDbType.NVarChar, 255)
        t_my_param(myCommand, "@check_no", SqlDbType.NVarChar, 100)
        t_my_param(myCommand, "@cc_code", SqlDbType.NVarChar, 100)
        t_my_param(myCommand, "@cc_expiration", SqlDbType.DateTime, 0)
        t_my_param(myCommand, "@cc_fname", SqlDbType.NVarChar, 100)
        t_my_param(myCommand, "@cc_lname", SqlDbType.NVarChar, 100)
        t_my_param(myCommand, "@cc_authorization", SqlDbType.NVarChar, 100)
        t_my_param(myCommand, "@insertby", SqlDbType.Int, 0)
        t_my_param(myCommand, "@insertdate", SqlDbType.DateTime, 0)
        t_my_param(myCommand, "@discount", SqlDbType.Float, 0)
        t_my_param(myCommand, "@voucher", SqlDbType.Float, 0)
        t_my_param(myCommand, "@otax_type", SqlDbType.NVarChar, 20)
        t_my_param(myCommand, "@otax_amount", SqlDbType.Float, 0)
        t_my_param(myCommand, "@s_charge_type", SqlDbType.NVarChar, 15)
        t_my_param(myCommand, "@s_charge_amount", SqlDbType.Float, 0)
        t_my_param(myCommand, "@custom_voucher_no", SqlDbType.NVarChar, 50)
        t_my_param(myCommand, "@custom_voucher_value", SqlDbType.Float, 0)
        t_my_param(myCommand, "@otax_value", SqlDbType.Float, 0)
        t_my_param(myCommand, "@s_charge_value", SqlDbType.Float, 0)
        t_my_param(myCommand, "@coupon_value", SqlDbType.Float, 0)
        t_my_param(myCommand, "@third_voucher_value", SqlDbType.Float, 0)
        t_my_param(myCommand, "@rounding_adjustment", SqlDbType.Float, 0)
        ' Preparing once lets the server reuse the same plan for every record inserted in the
        ' loop.
        myCommand.Prepare()

        For Each gitem As String In gLINE_A
            If gitem = "" Then Continue For
            Dim gline_ As String() = Split(gitem, "~~")
            Dim dDate As Date
            Dim ggdate As String
            Try
                ' TryParse returns Date.MinValue (year 1) when it fails, so the year test maps "",
                ' "abc" and similar text to "1900-01-01 00:00:00". The Catch is reached only when
                ' field 13 does not exist.
                DateTime.TryParse(gline_(13).ToString.Replace("'", ""), dDate)
                If dDate.Year < 1900 Then
                    ggdate = "1900-01-01 00:00:00"
                Else
                    ggdate = dDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                ggdate = "1900-01-01 00:00:00"
            End Try

            ' Single quotes are removed from each field before binding. Values are bound as
            ' strings and converted to the declared SqlDbType when the command executes, so
            ' non-numeric text for an Int or Float column raises an error there.
            myCommand.Parameters("@pos_payment_id").Value = gline_(0).ToString.Replace("'", "")
            myCommand.Parameters("@transno").Value = gline_(1).ToString.Replace("'", "")
            myCommand.Parameters("@companyid").Value = gline_(2).ToString.Replace("'", "")
            ' IIf evaluates both branches, and an empty field becomes "0", for example "" → "0"
            ' and "7" → "7".
            myCommand.Parameters("@posid").Value = IIf(gline_(3).ToString.Replace("'", "") = "", "0", gline_(3).ToString.Replace("'", ""))
            myCommand.Parameters("@posuuid").Value = gline_(4).ToString.Replace("'", "")
            ' Val reads the leading number and gives 0 for empty or non-numeric text ("12abc" →
            ' 12), so this field never fails conversion.
            myCommand.Parameters("@payment_type").Value = Val(gline_(5).ToString.Replace("'", ""))
            myCommand.Parameters("@amount").Value = IIf(gline_(6).ToString.Replace("'", "") = "", "0", gline_(6).ToString.Replace("'", ""))
            myCommand.Parameters("@paidamount").Value = IIf(gline_(7).ToString.Replace("'", "") = "", "0", gline_(7).ToString.Replace("'", ""))
            myCommand.Parameters("@cc_no").Value = gline_(8).ToString.Replace("'", "")
            myCommand.Parameters("@card_type").Value = gline_(9).ToString.Replace("'", "")
            myCommand.Parameters("@bank_name").Value = gline_(10).ToString.Replace("'", "")
            myCommand.Parameters("@check_no").Value = gline_(11).ToString.Replace("'", "")
            myCommand.Parameters("@cc_code").Value = gline_(12).ToString.Replace("'", "")
            ' cc_expiration gets the normalized date built above, with its 1900 fallback.
            myCommand.Parameters("@cc_expiration").Value = ggdate
            myCommand.Parameters("@cc_fname").Value = gline_(14).ToString.Replace("'", "")
            myCommand.Parameters("@cc_lname").Value = gline_(15).ToString.Replace("'", "")
            myCommand.Parameters("@cc_authorization").Value = gline_(16).ToString.Replace("'", "")
            myCommand.Parameters("@insertby").Value = IIf(gline_(17).ToString.Replace("'", "") = "", "0", gline_(17).ToString.Replace("'", ""))
            ' insertdate is bound as raw text with no fallback, so an empty or unparseable value
            ' fails the DateTime conversion at execute time.
            myCommand.Parameters("@insertdate").Value = gline_(18).ToString.Replace("'", "")
            myCommand.Parameters("@discount").Value = IIf(gline_(19).ToString.Replace("'", "") = "", "0", gline_(19).ToString.Replace("'", ""))
            myCommand.Parameters("@voucher").Value = IIf(gline_(20).ToString.Replace("'", "") = "", "0", gline_(20).ToString.Replace("'", ""))
            myCommand.Parameters("@otax_type").Value = gline_(21).ToString.Replace("'", "")
            myCommand.Parameters("@otax_amount").Value = IIf(gline_(22).ToString.Replace("'", "") = "", "0", gline_(22).ToString.Replace("'", ""))
            myCommand.Parameters("@s_charge_type").Value = gline_(23).ToString.Replace("'", "")
            myCommand.Parameters("@s_charge_amount").Value = IIf(gline_(24).ToString.Replace("'", "") = "", "0", gline_(24).ToString.Replace("'", ""))
            myCommand.Parameters("@custom_voucher_no").Value = gline_(25).ToString.Replace("'", "")
            myCommand.Parameters("@custom_voucher_value").Value = IIf(gline_(26).ToString.Replace("'", "") = "", "0", gline_(26).ToString.Replace("'", ""))
            myCommand.Parameters("@otax_value").Value = IIf(gline_(27).ToString.Replace("'", "") = "", "0", gline_(27).ToString.Replace("'", ""))
            myCommand.Parameters("@s_charge_value").Value = IIf(gline_(28).ToString.Replace("'", "") = "", "0", gline_(28).ToString.Replace("'", ""))
            myCommand.Parameters("@coupon_value").Value = IIf(gline_(29).ToString.Replace("'", "") = "", "0", gline_(29).ToString.Replace("'", ""))
            myCommand.Parameters("@third_voucher_value").Value = IIf(gline_(30).ToString.Replace("'", "") = "", "0", gline_(30).ToString.Replace("'", ""))
            myCommand.Parameters("@rounding_adjustment").Value = IIf(gline_(31).ToString.Replace("'", "") = "", "0", gline_(31).ToString.Replace("'", ""))

            ' Each record is inserted on its own, outside any transaction, so an error partway
            ' through leaves the earlier records in the table.
            myCommand.ExecuteNonQuery()
        Next

        ' Closing here releases the connection opened at the start.
        myCommand.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends each locally changed admin group (offline 1, 2 or 3) to the server, one POST per row.
    ''' The reply is read into gString, and nothing in this method resets the offline flag.
    ''' </summary>
    Public Sub uploadAdminGroup(ByRef tLabel As String)
        Dim myCommand As SqlCommand = getCmd()
        myCommand.Connection.Open()
        Dim myReader As SqlDataReader
        Dim myUri As New Uri(varWELSALIXLink & "API/set_admin_group.php")

        ' Rows that an import wrote have offline 0, so only rows changed locally since then are
        ' picked up.
        myCommand.CommandText = "select * from admin_group where offline = '1' or offline= '2' or offline = '3';"
        ' The reader keeps the connection busy for the whole loop, and a web request runs between
        ' consecutive reads.
        myReader = myCommand.ExecuteReader

        Dim result1 As String = ""
        Dim iCount As Integer = 1
        Dim gLabel As String = tLabel
        Dim gString As String
        While myReader.Read
            ' A WebRequest can only be sent once, so each row needs a new one.
            Dim myWebRequest As WebRequest = WebRequest.Create(myUri)
            ' Set the ContentType property of the WebRequest.

            myWebRequest.ContentType = "application/x-www-form-urlencoded"
            ' Set the Method property of the request to POST.

            myWebRequest.Method = "POST"
            ' Create POST data and convert it to a byte array.

            Dim postData As String = "key=" & apikey & "&groupuuid=" & myReader("groupuuid").ToString & "&groupname=" & myReader("groupname").ToString & "&companyid=" & myReader("companyid").ToString & "&offline=" & myReader("offline").ToString & ""
            ' Field values go into the body unescaped, so a '&' inside a group name starts a new
            ' form field on the server side. Encoding.ASCII turns each non-ASCII character into
            ' '?', so "Café" is sent as "Caf?".
            Dim byteArray As Byte() = Encoding.ASCII.GetBytes(postData)
            ' Set the ContentLength property of the WebRequest.

            Dim dataStream As Stream = Nothing
            ' Any failure while sending one row or reading its reply is swallowed, and the loop
            ' moves on to the next row.
            Try
                myWebRequest.ContentLength = byteArray.Length
                ' Get the request stream.

                dataStream = myWebRequest.GetRequestStream()
                ' Write the data to the request stream.

                dataStream.Write(byteArray, 0, byteArray.Length)

                ' Get the response.

                Dim myWebResponse As WebResponse = myWebRequest.GetResponse()
                ' Open the stream using a StreamReader for easy access.

                Dim myReader2 As New System.IO.StreamReader(myWebResponse.GetResponseStream())
                ' Read the content.

                gString = myReader2.ReadToEnd.Trim
                ' gString is overwritten for each row, and the server's answer does not affect
                ' what happens next.
                gString = string_func_cls.Strip(gString).Trim

            Catch ex As Exception
            End Try
            Try
                ' If GetRequestStream failed, dataStream is still Nothing and Close throws; the
                ' catch shows that as a message box and the loop continues.
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' The reader must be closed before the connection that it holds.
        myReader.Close()
        myCommand.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces the whole admin_group table with the server's copy by deleting every row and then
    ''' inserting each record with offline 0. Rows still waiting to upload are lost, so
    ''' uploadAdminGroup has to run first for them to reach the server.
    ''' </summary>
    Public Sub importAdminGroup(ByRef tLabel As String)
        Dim myCommand As SqlCommand = getCmd()
        myCommand.Connection.Open()

        Dim myUri As New Uri(varWELSALIXLink & "APIv2/get_admin_group.php")
        ' Create a new  WebRequest object to the mentioned URL.

        Dim myWebRequest As WebRequest = WebRequest.Create(myUri)
        ' Set the ContentType property of the WebRequest.

        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        ' Set the Method property of the request to POST.

        myWebRequest.Method = "POST"
        ' Create POST data and convert it to a byte array.

        Dim postData As String = "key=" & apikey
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes(postData)
        ' Set the ContentLength property of the WebRequest.

        myWebRequest.ContentLength = byteArray.Length
        ' Get the request stream.

        Dim dataStream As Stream = myWebRequest.GetRequestStream()
        ' Write the data to the request stream.

        dataStream.Write(byteArray, 0, byteArray.Length)
        ' Close the Stream object.

        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try      ' Get the response.

        Dim myWebResponse As WebResponse = myWebRequest.GetResponse()
        ' Open the stream using a StreamReader for easy access.

        Dim myReader2 As New System.IO.StreamReader(myWebResponse.GetResponseStream())
        ' Read the content.

        Dim gUnzip As String
        Dim gString As String = myReader2.ReadToEnd.Trim
        gString = string_func_cls.Strip(gString).Trim
        gUnzip = gUnZip_php(gString)

        ' These exits come before the DELETE, so an empty or expired reply leaves the local table
        ' untouched.
        If gString = "" Then Exit Sub
        If gString = "Your account expired." Then Exit Sub
        Dim gLINE_A() As String = Split(gUnzip, "(^|^)")
        ' The delete and the inserts after it are not in a transaction, so an error partway
        ' through leaves the table partly filled.
        myCommand.CommandText = "DELETE FROM admin_group;"
        myCommand.ExecuteNonQuery()

        myCommand.CommandText = "INSERT INTO admin_group (groupid, groupuuid, groupname, companyid, offline) values (@groupid, @groupuuid, @groupname, @companyid, @offline)"
        myCommand.Parameters.Clear()
        t_my_param(myCommand, "@groupid", SqlDbType.Int, 0)
        t_my_param(myCommand, "@groupuuid", SqlDbType.NVarChar, 40)
        t_my_param(myCommand, "@groupname", SqlDbType.NVarChar, 255)
        t_my_param(myCommand, "@companyid", SqlDbType.Int, 0)
        t_my_param(myCommand, "@offline", SqlDbType.Int, 0)
        myCommand.Prepare()
        Dim iCount As Integer = 1
        Dim gLabel = tLabel
        For Each gitem As String In gLINE_A
            If gitem = "" Then Continue For
            ' A record equal to the expiry text shows a message and stops the loop, and groups
            ' inserted before it stay.
            If gitem = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else
                ' Progress is always rebuilt from the saved original label, so a label "Groups"
                ' becomes "Groups" + CRLF + "1", then "Groups" + CRLF + "2", without the counts
                ' piling up.
                tLabel = gLabel & vbCrLf & iCount
                iCount += 1
            End If

            Dim gLine_() As String = Split(gitem, "~~")
            ' Val makes a non-numeric id 0. Each record needs at least four fields (0 to 3), or an
            ' index error is thrown.
            myCommand.Parameters("@groupid").Value = Val(gLine_(0).ToString)
            myCommand.Parameters("@groupuuid").Value = gLine_(1).ToString
            myCommand.Parameters("@groupname").Value = gLine_(2).ToString
            myCommand.Parameters("@companyid").Value = Val(gLine_(3).ToString)
            ' Offline 0 marks the row as in step with the server, so uploadAdminGroup skips it
            ' until it changes locally.
            myCommand.Parameters("@offline").Value = 0
            myCommand.ExecuteNonQuery()
        Next
        myCommand.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends each locally changed admin group matrix row (offline 1, 2 or 3) to the server, one
    ''' POST per row, using the same pattern as uploadAdminGroup plus a formatted created_on.
    ''' </summary>
    Public Sub uploadAdminGroupMatrix(ByRef tLabel As String)
        Dim myCommand As SqlCommand = getCmd()
        myCommand.Connection.Open()
        Dim myReader As SqlDataReader
        Dim myUri As New Uri(varWELSALIXLink & "API/set_admin_group_matrix.php")

        myCommand.CommandText = "select * from admin_group_matrix where offline = '1' or offline= '2' or offline = '3';"
        myReader = myCommand.ExecuteReader

        Dim result1 As String = ""
        Dim iCount As Integer = 1
        Dim gLabel As String = tLabel
        Dim gString As String
        While myReader.Read
            Dim myWebRequest As WebRequest = WebRequest.Create(myUri)
            ' Set the ContentType property of the WebRequest.

            myWebRequest.ContentType = "application/x-www-form-urlencoded"
            ' Set the Method property of the request to POST.

            myWebRequest.Method = "POST"
            ' Create POST data and convert it to a byte array.
            Dim gDateadded As String
            Dim ddate As Date
            Try
                ' There is no year check here. A failed parse leaves ddate at Date.MinValue, so a
                ' NULL or unreadable created_on is sent as "0001-01-01 00:00:00", and the 1900
                ' fallback runs only if reading the column itself throws.
                DateTime.TryParse(myReader("created_on").ToString, ddate)
                gDateadded = ddate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                gDateadded = "1900-01-01 00:00:00"
            End Try
            ' The body carries aguuid, admin_uuid, groupuuid, companyid, created_on, created_by
            ' and offline, but not agid or admin_id, with the same unescaped joining and ASCII
            ' encoding as in uploadAdminGroup.
            Dim postData As String = "key=" & apikey & "&aguuid=" & myReader("aguuid").ToString & "&admin_uuid=" & myReader("admin_uuid").ToString & "&groupuuid=" & myReader("groupuuid").ToString & "&companyid=" & myReader("companyid").ToString & "&created_on=" & gDateadded & "&created_by=" & myReader("created_by").ToString & "&offline=" & myReader("offline").ToString & ""
            Dim byteArray As Byte() = Encoding.ASCII.GetBytes(postData)
            ' Set the ContentLength property of the WebRequest.

            Dim dataStream As Stream = Nothing
            ' A failure in sending this row or reading its reply is swallowed, and the loop
            ' continues with the next row.
            Try
                myWebRequest.ContentLength = byteArray.Length
                ' Get the request stream.

                dataStream = myWebRequest.GetRequestStream()
                ' Write the data to the request stream.

                dataStream.Write(byteArray, 0, byteArray.Length)

                ' Get the response.

                Dim myWebResponse As WebResponse = myWebRequest.GetResponse()
                ' Open the stream using a StreamReader for easy access.

                Dim myReader2 As New System.IO.StreamReader(myWebResponse.GetResponseStream())
                ' Read the content.

                gString = myReader2.ReadToEnd.Trim
                gString = string_func_cls.Strip(gString).Trim

            Catch ex As Exception
            End Try
            Try
                ' A dataStream left as Nothing after a failed GetRequestStream makes Close throw,
                ' which is shown as a message box.
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        myReader.Close()
        myCommand.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces the whole admin_group_matrix table with the server's copy by deleting every row and
    ''' then inserting each record with offline 0. uploadAdminGroupMatrix has to run first to keep
    ''' pending local rows.
    ''' </summary>
    Public Sub importAdminGroupMatrix(ByRef tLabel As String)
        Dim myCommand As SqlCommand = getCmd()
        myCommand.Connection.Open()

        Dim myUri As New Uri(varWELSALIXLink & "APIv2/get_admin_group_matrix.php")
        ' Create a new  WebRequest object to the mentioned URL.

        Dim myWebRequest As WebRequest = WebRequest.Create(myUri)
        ' Set the ContentType property of the WebRequest.

        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        ' Set the Method property of the request to POST.

        myWebRequest.Method = "POST"
        ' Create POST data and convert it to a byte array.

        Dim postData As String = "key=" & apikey
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes(postData)
        ' Set the ContentLength property of the WebRequest.

        myWebRequest.ContentLength = byteArray.Length
        ' Get the request stream.

        Dim dataStream As Stream = myWebRequest.GetRequestStream()
        ' Write the data to the request stream.

        dataStream.Write(byteArray, 0, byteArray.Length)
        ' Close the Stream object.

        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try      ' Get the response.

        Dim myWebResponse As WebResponse = myWebRequest.GetResponse()
        ' Open the stream using a StreamReader for easy access.

        Dim myReader2 As New System.IO.StreamReader(myWebResponse.GetResponseStream())
        ' Read the content.

        Dim gUnzip As String
        Dim gString As String = myReader2.ReadToEnd.Trim
        gString = string_func_cls.Strip(gString).Trim
        gUnzip = gUnZip_php(gString)

        ' These exits come before the DELETE, so an empty or expired reply leaves the table as it
        ' was.
        If gString = "" Then Exit Sub
        If gString = "Your account expired." Then Exit Sub
        Dim gLINE_A() As String = Split(gUnzip, "(^|^)")
        ' The delete and the inserts are not in a transaction, so an error on one record leaves
        ' the table holding only the records inserted before it.
        myCommand.CommandText = "DELETE FROM admin_group_matrix;"
        myCommand.ExecuteNonQuery()

        ' The nine columns come from fields 0 to 7 of each record, with offline set to 0, so a
        ' record with fewer than eight fields throws an index error.
        myCommand.CommandText = "INSERT INTO admin_group_matrix (agid, aguuid, admin_id, admin_uuid, groupuuid, companyid, created_on, created_by, offline) values (@agid, @aguuid, @admin_id, @admin_uuid, @groupuuid, @companyid, @created_on, @created_by, @offline)"
        myCommand.Parameters.Clear()
        t_my_param(myCommand, "@agid", SqlDbType.Int, 0)
        t_my_param(myCommand, "@aguuid", SqlDbType.NVarChar, 40)
        t_my_param(myCommand, "@admin_id", SqlDbType.NVarChar, 40)
        t_my_param(myCommand, "@admin_uuid", SqlDbType.NVarChar, 40)
        t_my_param(myCommand, "@groupuuid", SqlDbType.NVarChar, 40)
        t_my_param(myCommand, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(myCommand, "@created_on", SqlDbType.DateTime, 0)
        t_my_param(myCommand, "@created_by", SqlDbType.BigInt, 0)

        t_my_param(myCommand, "@offline", SqlDbType.Int, 0)
        myCommand.Prepare()
        Dim iCount As Integer = 1
        Dim gLabel = tLabel
        For Each gitem As String In gLINE_A
            If gitem = "" Then Continue For
            ' A record equal to the expiry text stops the import after a message, and the rows
            ' already inserted are kept.
            If gitem = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else
                ' Progress is rebuilt from the saved label each time, so the caller sees the label
                ' followed by the current record count.
                tLabel = gLabel & vbCrLf & iCount
                iCount += 1
            End If

            Dim gLine_() As String = Split(gitem, "~~")
            Dim ggdate As String = parseDatetime2(gLine_(6).ToString.Replace("'", ""))

            ' Val turns an empty or non-numeric id into 0 instead of failing.
            myCommand.Parameters("@agid").Value = Val(gLine_(0).ToString)
            myCommand.Parameters("@aguuid").Value = gLine_(1).ToString
            myCommand.Parameters("@admin_id").Value = gLine_(2).ToString
            myCommand.Parameters("@admin_uuid").Value = gLine_(3).ToString
            myCommand.Parameters("@groupuuid").Value = gLine_(4).ToString
            myCommand.Parameters("@companyid").Value = Val(gLine_(5).ToString)
            ' created_on is bound from the raw text of field 6 and converted to DateTime at
            ' execute time, so an empty or unparseable value raises an error there.
            myCommand.Parameters("@created_on").Value = gLine_(6).ToString
            myCommand.Parameters("@created_by").Value = Val(gLine_(7).ToString)
            ' Offline 0 keeps imported rows out of the upload query until they change locally.
            myCommand.Parameters("@offline").Value = 0
            myCommand.ExecuteNonQuery()
        Next
        ' Closing here releases the connection opened at the start of the method.
        myCommand.Connection.Close()
    End Sub
#End Region
End Class
