' Downloads payment-type, voucher-category and voucher-serial data from the web service at
' varWELSALIXLink and replaces the matching local SQL tables with it. Each method takes a command
' from getCmd, opens its connection, and POSTs the apikey as form data to an API script. It then
' trims the reply, passes it through string_func_cls.Strip and gUnZip_php, and splits the
' decompressed text into records on "(^|^)" and into fields on "~~". If the stripped reply is
' empty or is the account-expired text, the method exits before any table is touched. Otherwise
' the target table is emptied with DELETE and refilled row by row, and the caller's tLabel is
' rewritten with a running row count where a method does so. importPaymentType also skips the
' rewrite when the server's hash matches the one saved through setLastHash, and
' importVoucherCategory runs two downloads in sequence.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Web
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports System.Drawing.Imaging
Imports System.Data.SqlServerCe
Partial Public Class WelsalixOnline
   ''' <summary>
   ''' Downloads POS payment types only when they changed since the last sync. The request carries
   ''' the hash stored under "importPaymentType", and a reply shaped as hash, "(^hash^)", rows lets
   ''' the method compare hashes. Every Return in this method returns True, whether nothing changed,
   ''' the reply was empty or the rewrite completed.
   ''' </summary>
   Public Function importPaymentType(ByRef tLabel As String)

      ' The connection stays open across the HTTP call and is closed explicitly before each Return
      ' below.
      Dim trans_cmd As SqlCommand = getCmd()
      trans_cmd.Connection.Open()

      Dim myHttpWebRequest As WebRequest
      Dim postStream As Stream
      Dim myHttpWebResponse As WebResponse
      Dim myStreamReader As StreamReader
      Dim myPostReq As Byte()

      'last hash
      Dim myUriString = New Uri(varWELSALIXLink & "APIv2/get_pos_payment_type.php")
      myHttpWebRequest = WebRequest.Create(myUriString)
      myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
      myHttpWebRequest.Method = "POST"

      ' getLastHash and setLastHash both use the key "importPaymentType", which ties the stored
      ' hash to this method.
      Dim last_hash As String = getLastHash("importPaymentType")
      myPostReq = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&last_hash=" + last_hash)
      ' ContentLength comes from this byte array, and the same bytes are written to the request
      ' stream below, so both must change together.
      myHttpWebRequest.ContentLength = myPostReq.Length

      postStream = myHttpWebRequest.GetRequestStream
      postStream.Write(myPostReq, 0, myPostReq.Length)
      ' A failure while closing the request stream is only shown in a message box; execution still
      ' goes on to GetResponse.
      Try
         postStream.Close()
      Catch ex As Exception
         MsgBox(ex.Message)
      End Try
      myHttpWebResponse = myHttpWebRequest.GetResponse
      myStreamReader = New StreamReader(myHttpWebResponse.GetResponseStream())

      ' The expiry and empty checks below test this stripped text, while the rows come from the
      ' gUnZip_php result.
      Dim lgb_tsql As String = myStreamReader.ReadToEnd().Trim
      Dim gunzip_mysql As String = string_func_cls.Strip(lgb_tsql).Trim
      Dim tsql As String = gUnZip_php(gunzip_mysql)

      ' Either condition leaves pos_payment_type untouched.
      If gunzip_mysql = "" Or gunzip_mysql = "Your account expired." Then
         trans_cmd.Connection.Close()
         Return True
      End If
      ' Example: a decompressed reply "H2(^hash^)rows" with stored hash "H1" saves "H2" and keeps
      ' "rows". With stored hash "H2", the method returns before any delete. A reply without the
      ' marker is used whole, and the stored hash is left as it is.
      If tsql.Contains("(^hash^)") Then
         Dim z() = Split(tsql, "(^hash^)")
         Dim hash_old As String = z(0)
         If hash_old = last_hash Then
            trans_cmd.Connection.Close()
            Return True
         Else
            ' The new hash is saved before the table is rewritten.
            setLastHash(hash_old, "importPaymentType")
            tsql = z(1)
         End If

      End If

      ' Empty pieces, such as the one after a trailing separator, are skipped in the loop below.
      Dim data_pos_advertisement() As String = Split(tsql, "(^|^)")


      ' Full replace: every existing row is deleted first, so the table ends up holding only what
      ' this reply contained.
      trans_cmd.CommandText = "DELETE from pos_payment_type"
      trans_cmd.ExecuteNonQuery()

      ' Parameters are created once with fixed types and the statement is prepared, so the loop
      ' only reassigns values. @b is sized to 50 characters.
      trans_cmd.CommandText = "INSERT INTO pos_payment_type (payment_type_id, payment_type) values (@a,@b)"
      trans_cmd.Parameters.Clear()
      tsql_mysql.t_my_param(trans_cmd, "@a", SqlDbType.Int, 0)
      tsql_mysql.t_my_param(trans_cmd, "@b", SqlDbType.NVarChar, 50)
      trans_cmd.Prepare()
      Dim i As Integer = 1
      ' old_tLabel keeps the caller's text so each pass writes it plus a newline and the running
      ' count. For example, "Importing" becomes "Importing" & vbCrLf & "3" after the third record,
      ' instead of growing longer with every record.
      Dim old_tLabel As String = tLabel
      For Each detail In data_pos_advertisement
         If detail = "" Then Continue For
         ' An expiry marker inside the body stops the loop but keeps the rows already inserted.
         If detail = "Your account expired." Then Exit For
         tLabel = old_tLabel & vbCrLf & i
         i += 1
         ' Field 0 goes to payment_type_id and field 1 to payment_type; any further fields are
         ' ignored.
         Dim data() As String = Split(detail, "~~")
         trans_cmd.Parameters("@a").Value = data(0)
         trans_cmd.Parameters("@b").Value = data(1)
         trans_cmd.ExecuteNonQuery()
      Next
      trans_cmd.Connection.Close()

      Return True
   End Function

   ''' <summary>
   ''' Downloads the full payment_type table with no hash check and rewrites it whenever the reply
   ''' is non-empty and not the expiry text.
   ''' </summary>
   Public Sub ImportPaymentType_table(ByRef tLabel As String)

      Dim myHttpWebRequest As WebRequest
      Dim postStream As Stream
      Dim myHttpWebResponse As WebResponse
      Dim myStreamReader As StreamReader
      Dim myPostReq As Byte()

      Dim trans_cmd As SqlCommand = getCmd()
      trans_cmd.Connection.Open()


      Dim myUriString = New Uri(varWELSALIXLink & "APIv2/get_full_payment_type.php")

      myHttpWebRequest = WebRequest.Create(myUriString)

      myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
      myHttpWebRequest.Method = "POST"


      myPostReq = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
      myHttpWebRequest.ContentLength = myPostReq.Length

      postStream = myHttpWebRequest.GetRequestStream
      postStream.Write(myPostReq, 0, myPostReq.Length)
      Try
         postStream.Close()
      Catch ex As Exception
         MsgBox(ex.Message)
      End Try

      myHttpWebResponse = myHttpWebRequest.GetResponse
      myStreamReader = New StreamReader(myHttpWebResponse.GetResponseStream())

      Dim lgb_tsql As String = myStreamReader.ReadToEnd().Trim
      Dim gunzip_mysql As String = string_func_cls.Strip(lgb_tsql).Trim
      Dim tsql As String = gUnZip_php(gunzip_mysql)

      ' Splitting happens before the empty checks; the array goes unused when one of them exits.
      Dim data() As String = Split(tsql, "(^|^)")

      If gunzip_mysql = "" Then
         trans_cmd.Connection.Close()
         Exit Sub
      End If
      If gunzip_mysql = "Your account expired." Then
         trans_cmd.Connection.Close()
         Exit Sub
      End If

      ' Full replace of payment_type with the rows of this reply.
      trans_cmd.CommandText = "DELETE FROM payment_type"
      trans_cmd.ExecuteNonQuery()

      trans_cmd.CommandText = "INSERT INTO payment_type(payment_type_id, name,days_to_payment, payment_times, months_to_add) values (@payment_type_id, @name, @days_to_payment, @payment_times, @months_to_add)"
      trans_cmd.Parameters.Clear()
      tsql_mysql.t_my_param(trans_cmd, "@payment_type_id", SqlDbType.Int, 0)
      tsql_mysql.t_my_param(trans_cmd, "@name", SqlDbType.NVarChar, 50)
      tsql_mysql.t_my_param(trans_cmd, "@days_to_payment", SqlDbType.Int, 0)
      tsql_mysql.t_my_param(trans_cmd, "@payment_times", SqlDbType.Int, 0)
      tsql_mysql.t_my_param(trans_cmd, "@months_to_add", SqlDbType.Int, 0)
      trans_cmd.Prepare()
      Dim i As Integer = 1
      Dim old_tLabel As String = tLabel
      For Each detail In data

         If detail = "" Then Continue For
         If detail = "Your account expired." Then Exit For
         tLabel = old_tLabel & vbCrLf & i
         i += 1

         ' Fields are read in order through ix as payment_type_id, name, days_to_payment,
         ' payment_times and months_to_add; fields past the fifth are ignored.
         Dim row() As String = Split(detail, "~~")
         Dim ix As Integer = 0

         trans_cmd.Parameters("@payment_type_id").Value = row(ix) : ix += 1
         trans_cmd.Parameters("@name").Value = row(ix) : ix += 1
         trans_cmd.Parameters("@days_to_payment").Value = row(ix) : ix += 1
         trans_cmd.Parameters("@payment_times").Value = row(ix) : ix += 1
         trans_cmd.Parameters("@months_to_add").Value = row(ix) : ix += 1
         trans_cmd.ExecuteNonQuery()
      Next
      trans_cmd.Connection.Close()

   End Sub
   ''' <summary>
   ''' Refreshes this location's voucher categories, then its voucher serials, and both requests
   ''' send apikey and locuuid. Returns True when either reply is empty or is the expiry text, 1
   ''' after any exception once its message is shown, and 0 after both steps finish. Only the
   ''' category step updates tLabel.
   ''' </summary>
   Public Function importVoucherCategory(ByRef tLabel As String)
      Dim trans_cmd As SqlCommand = getCmd()
      trans_cmd.Connection.Open()
      Try

         'category
         Dim myUriString = New Uri(varWELSALIXLink & "APIv2/get_voucher_category.php")
         Dim myHttpWebRequest_voucher As WebRequest = WebRequest.Create(myUriString)
         Dim postStream1 As Stream
         Dim myHttpWebResponse_voucher As WebResponse
         Dim myStreamReader_voucher As StreamReader
         Dim myPostReq1 As Byte()

         myHttpWebRequest_voucher.ContentType = "application/x-www-form-urlencoded"
         myHttpWebRequest_voucher.Method = "POST"
         myPostReq1 = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&locuuid=" & locuuid)
         myHttpWebRequest_voucher.ContentLength = myPostReq1.Length

         postStream1 = myHttpWebRequest_voucher.GetRequestStream
         postStream1.Write(myPostReq1, 0, myPostReq1.Length)
         Try
            postStream1.Close()
         Catch ex As Exception
            MsgBox(ex.Message)
         End Try
         myHttpWebResponse_voucher = myHttpWebRequest_voucher.GetResponse
         myStreamReader_voucher = New StreamReader(myHttpWebResponse_voucher.GetResponseStream())
         Dim lgb_tsql As String = myStreamReader_voucher.ReadToEnd().Trim
         Dim gunzip_mysql As String = string_func_cls.Strip(lgb_tsql).Trim
         Dim tsql As String = gUnZip_php(gunzip_mysql)

         Dim data() As String = Split(tsql, "(^|^)")
         ' Both conditions return before itemcategory_voucher is deleted, so existing categories
         ' stay.
         If gunzip_mysql = "" Or gunzip_mysql = "Your account expired." Then
            trans_cmd.Connection.Close()
            Return True
         End If
         ' Category rows are replaced wholesale.
         trans_cmd.CommandText = "Delete from itemcategory_voucher"
         trans_cmd.ExecuteNonQuery()
         Dim i As Integer = 1
         Dim old_tLabel As String = tLabel
         For Each detail In data
            If detail = "" Then Continue For
            If detail = "Your account expired." Then Exit For
            tLabel = old_tLabel & vbCrLf & i
            i += 1
            Dim row() As String = Split(detail, "~~")
            ' The command text and parameter list are rebuilt for every row with AddWithValue, so
            ' each value is sent as a string and left to the database to convert to the column
            ' type.
            trans_cmd.CommandText = "Insert into itemcategory_voucher (categoryuuid,category ,categoryid,description,companyid, pos_display, online_only,branch_prepaid_only,pin,locuuid,instruction) values (@categoryuuid,@category ,@categoryid,@description,@companyid, @pos_display, @online_only,@branch_prepaid_only,@pin,@locuuid,@instruction);"
            trans_cmd.Parameters.Clear()

            ' Every field has its single quotes removed before storage, so the stored text never
            ' contains them.
            Dim online_only As String = row(6).ToString.Replace("'", "")

            ' Fields map by position, from 0 categoryuuid through 10 instruction. A row with fewer
            ' than 11 fields throws, and the outer Catch reports it and returns 1.
            trans_cmd.Parameters.AddWithValue("@categoryuuid", row(0).ToString.Replace("'", ""))
            trans_cmd.Parameters.AddWithValue("@category", row(1).ToString.Replace("'", ""))
            trans_cmd.Parameters.AddWithValue("@categoryid", row(2).ToString.Replace("'", ""))
            trans_cmd.Parameters.AddWithValue("@description", row(3).ToString.Replace("'", ""))
            trans_cmd.Parameters.AddWithValue("@companyid", row(4).ToString.Replace("'", ""))
            trans_cmd.Parameters.AddWithValue("@pos_display", row(5).ToString.Replace("'", ""))
            trans_cmd.Parameters.AddWithValue("@online_only", online_only)
            trans_cmd.Parameters.AddWithValue("@branch_prepaid_only", row(7).ToString.Replace("'", ""))
            trans_cmd.Parameters.AddWithValue("@pin", row(8).ToString.Replace("'", ""))
            trans_cmd.Parameters.AddWithValue("@locuuid", row(9).ToString.Replace("'", ""))
            trans_cmd.Parameters.AddWithValue("@instruction", row(10).ToString.Replace("'", ""))
            trans_cmd.ExecuteNonQuery()
         Next

         ' inventory vouchers
         myUriString = New Uri(varWELSALIXLink & "APIv2/get_vouchers.php")
         Dim myHttpWebRequest As WebRequest
         Dim postStream As Stream
         Dim myHttpWebResponse As WebResponse
         Dim myStreamReader As StreamReader
         Dim myPostReq As Byte()

         myHttpWebRequest = WebRequest.Create(myUriString)
         myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
         myHttpWebRequest.Method = "POST"

         myPostReq = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&locuuid=" & locuuid)
         myHttpWebRequest.ContentLength = myPostReq.Length

         postStream = myHttpWebRequest.GetRequestStream
         postStream.Write(myPostReq, 0, myPostReq.Length)
         Try
            postStream.Close()
         Catch ex As Exception
            MsgBox(ex.Message)
         End Try
         myHttpWebResponse = myHttpWebRequest.GetResponse
         myStreamReader = New StreamReader(myHttpWebResponse.GetResponseStream())
         Dim lgb_tsql1 As String = myStreamReader.ReadToEnd().Trim
         Dim gunzip_mysql1 As String = string_func_cls.Strip(lgb_tsql1).Trim
         Dim tsql1 As String = gUnZip_php(gunzip_mysql1)
         ' Returning here skips the serial step but keeps the categories inserted above.
         If gunzip_mysql1 = "" Or gunzip_mysql1 = "Your account expired." Then
            trans_cmd.Connection.Close()
            Return True
         End If
         ' Without the perm_Item_serial_online permission, the serial reply is downloaded but
         ' discarded, and inventory_barcode is left as it was.
         If getPermission(perm_Item_serial_online) Then
            trans_cmd.CommandText = "Delete from inventory_barcode"
            trans_cmd.ExecuteNonQuery()
            Dim data1() As String = Split(tsql1, "(^|^)")

            For Each detail In data1
               If detail = "" Then Continue For
               If detail = "Your account expired." Then Exit For
               Dim row() As String = Split(detail, "~~")
               trans_cmd.CommandText = "Insert into inventory_barcode (serial_id, serialuuid, balanceuuid, companyid, itemuuid, serial, mfgcode, imei, insertion_date, updated_date, pin, dtluuid, type, recvuuid, customeruuid ,  activedate, expirydate, mfg_expirydate, parent_serialuuid, remark, insert_by, [status], date_issue, waranty_expirydate, offline) values (@serial_id, @serialuuid, @balanceuuid, @companyid, @itemuuid, @serial, @mfgcode, @imei, @insertion_date, @updated_date, @pin, @dtluuid, @type, @recvuuid, @customeruuid ,  @activedate, @expirydate, @mfg_expirydate, @parent_serialuuid, @remark, @insert_by, @status, @date_issue, @waranty_expirydate, @offline);"
               ' The INSERT text is handed to tsql_mysql.t_my_insert, and its result is what
               ' actually executes.
               trans_cmd.CommandText = tsql_mysql.t_my_insert(trans_cmd.CommandText)

               Dim dt1 As New Date
               Dim dt2 As New Date
               Dim dt3 As New Date
               Dim dt4 As New Date
               Dim dt5 As New Date
               Dim aa_ As String

               ' Each date column is normalized to "yyyy-MM-dd HH:mm:ss". When TryParse fails, the
               ' Date is left at its minimum, year 1, which is below 1900, so the stored value
               ' becomes "1900-01-01 00:00:00". A missing field throws IndexOutOfRangeException
               ' and lands in the Catch with the same result.
               Try
                  Date.TryParse(row(15).ToString.Replace("'", ""), dt1)
                  aa_ = dt1.ToString("yyyy-MM-dd HH:mm:ss")
                  If dt1.Year < 1900 Then
                     aa_ = "1900-01-01 00:00:00"
                  End If
               Catch ex As Exception
                  aa_ = "1900-01-01 00:00:00"
               End Try
               Dim expirydate_ As String
               Try
                  Date.TryParse(row(16).ToString.Replace("'", ""), dt2)
                  expirydate_ = dt2.ToString("yyyy-MM-dd HH:mm:ss")
                  If dt2.Year < 1900 Then
                     expirydate_ = "1900-01-01 00:00:00"
                  End If
               Catch ex As Exception
                  expirydate_ = "1900-01-01 00:00:00"
               End Try
               Dim mfg_expirydate_ As String
               Try
                  Date.TryParse(row(17).ToString.Replace("'", ""), dt3)
                  mfg_expirydate_ = dt3.ToString("yyyy-MM-dd HH:mm:ss")
                  If dt3.Year < 1900 Then
                     mfg_expirydate_ = "1900-01-01 00:00:00"
                  End If
               Catch ex As Exception
                  mfg_expirydate_ = "1900-01-01 00:00:00"
               End Try
               Dim date_issue_ As String
               Try
                  Date.TryParse(row(22).ToString.Replace("'", ""), dt4)
                  date_issue_ = dt4.ToString("yyyy-MM-dd HH:mm:ss")
                  If dt4.Year < 1900 Then
                     date_issue_ = "1900-01-01 00:00:00"
                  End If
               Catch ex As Exception
                  date_issue_ = "1900-01-01 00:00:00"
               End Try
               Dim updated_date_ As String
               Try
                  ' dt4 is reused here; TryParse overwrites it even on failure, so the date_issue
                  ' value cannot carry into updated_date.
                  Date.TryParse(row(9).ToString.Replace("'", ""), dt4)
                  updated_date_ = dt4.ToString("yyyy-MM-dd HH:mm:ss")
                  If dt4.Year < 1900 Then
                     updated_date_ = "1900-01-01 00:00:00"
                  End If
               Catch ex As Exception
                  updated_date_ = "1900-01-01 00:00:00"
               End Try
               Dim waranty_expirydate_ As String
               Try
                  Date.TryParse(row(23).ToString.Replace("'", ""), dt5)
                  waranty_expirydate_ = dt5.ToString("yyyy-MM-dd HH:mm:ss")
                  If dt5.Year < 1900 Then
                     waranty_expirydate_ = "1900-01-01 00:00:00"
                  End If
               Catch ex As Exception
                  waranty_expirydate_ = "1900-01-01 00:00:00"
               End Try
               trans_cmd.Parameters.Clear()
               ' Columns map by position from fields 0 to 23. insertion_date (field 8) is stored
               ' as raw text, unlike the normalized dates, and the fields read without a Try throw
               ' on a short row.
               trans_cmd.Parameters.AddWithValue("@serial_id", row(0).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@serialuuid", row(1).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@balanceuuid", row(2).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@companyid", row(3).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@itemuuid", row(4).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@serial", row(5).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@mfgcode", row(6).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@imei", row(7).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@insertion_date", row(8).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@updated_date", updated_date_)
               trans_cmd.Parameters.AddWithValue("@pin", row(10).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@dtluuid", row(11).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@type", row(12).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@recvuuid", row(13).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@customeruuid", row(14).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@activedate", aa_)
               trans_cmd.Parameters.AddWithValue("@expirydate", expirydate_)
               trans_cmd.Parameters.AddWithValue("@mfg_expirydate", mfg_expirydate_)
               trans_cmd.Parameters.AddWithValue("@parent_serialuuid", row(18).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@remark", row(19).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@insert_by", row(20).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@status", row(21).ToString.Replace("'", ""))
               trans_cmd.Parameters.AddWithValue("@date_issue", date_issue_)
               trans_cmd.Parameters.AddWithValue("@waranty_expirydate", waranty_expirydate_)
               ' Every imported serial row gets offline set to "0".
               trans_cmd.Parameters.AddWithValue("@offline", "0")
               trans_cmd.ExecuteNonQuery()

            Next
         End If
         trans_cmd.Connection.Close()

      Catch ex As Exception
         MsgBox(ex.Message)
         trans_cmd.Connection.Close()
         Return 1
      End Try

      Return 0
   End Function
End Class
