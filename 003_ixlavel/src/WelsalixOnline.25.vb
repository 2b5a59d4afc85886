' Keeps a local SQL Server database in step with a remote web API reached through varWELSALIXLink
' and authenticated by apikey. Permissions flow down: the server's list replaces the local
' grouppermission_function table. General ledger and tax detail rows flow up: rows whose offline
' flag is '1', '2' or '3' are posted, then flags '1' and '2' are reset to '0' and rows flagged '3'
' are deleted locally. Every routine gets its command from getCmd and opens and closes that
' command's connection itself. Each routine also rewrites the ByRef tLabel with a running row
' count to report progress.
Imports MySql.Data.MySqlClient
Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Returns False when the server reports an expired account or failed authentication, or when a
    ''' record cannot be inserted, and True once every record has been processed.
    ''' </summary>
    Public Function syncPermission(ByRef tLabel As String) As Boolean
        ' The local connection is opened before the web call so the delete and the inserts below
        ' can run on it.
        Dim command2 As SqlClient.SqlCommand = getCmd()
        command2.Connection.Open()


        Dim uriString As New System.Uri(varWELSALIXLink & "API/get_permission.php")
        Dim Request As System.Net.WebRequest
        Request = System.Net.WebRequest.Create(uriString)
        Request.ContentType = "application/x-www-form-urlencoded"
        Request.Method = "POST"

        ' The API key is the only form field sent, ASCII-encoded so that ContentLength matches the
        ' bytes written.
        Dim postData As String = "key=" & apikey
        Dim byteArray() As Byte = System.Text.Encoding.ASCII.GetBytes(postData)
        Request.ContentLength = byteArray.Length
        Dim dataStream As System.IO.Stream = Request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim Response As System.Net.WebResponse = Request.GetResponse()
        Dim sr2 As New System.IO.StreamReader(Response.GetResponseStream())
        ' The whole response is read as one string before being checked and split.
        Dim allPermission As String = string_func_cls.Strip((sr2.ReadToEnd.Trim)).Trim.ToString
        ' Only these two exact texts count as errors. In that case the function returns before the
        ' local table is cleared, so the existing permissions stay.
        If allPermission = "Your account expired." Or allPermission = "Authentication failed" Then
            clsTopMostMessageBox.Show("", allPermission, MessageBoxButtons.OK, MessageBoxIcon.Error)
            syncPermission = False
            Exit Function
        End If
        ' Every local permission row is removed before the downloaded ones are inserted, so the
        ' table ends up holding only what this response lists.
        command2.CommandText = "Delete from grouppermission_function"
        command2.ExecuteNonQuery()
        ' Records are separated by "(^|^)" and their fields by "~~". Empty pieces, such as the one
        ' after a trailing separator, are skipped below.
        Dim strPermission() As String = Split(allPermission, "(^|^)")
        Dim strInsert As String = ""
        Dim counter As Integer = 1
        ' The caller's original label text is kept so each pass can append the current count. For
        ' example, "Permissions" becomes "Permissions" & vbNewLine & "1", then the same with "2".
        Dim tLabel1 As String = tLabel

        For Each str As String In strPermission
            If str = "" Then Continue For
            ' If the expiry message appears among the records, processing stops there. The rows
            ' inserted so far are kept and the function still returns True.
            If str = "Your account expired." Then Exit For
            tLabel = tLabel1 & vbNewLine & counter
            counter = counter + 1
            ' Field 0 is the group permission id, field 1 the function id and field 3 the allow
            ' value. Field 2 is not read.
            Dim stringPermission() As String = Split(str, "~~")
            Try
                ' Records whose function id does not read as a non-zero number are skipped. For
                ' example, Val("") and Val("abc") both give 0.
                If Val(stringPermission(1)) <> 0 Then
                    command2.CommandText = "INSERT INTO grouppermission_function " &
                                           "(companyid,grouppermissionid,functionid,function_allow)values " &
                                           "(@companyid,@grouppermissionid,@functionid,@function_allow)"
                    command2.Parameters.Clear()
                    command2.Parameters.AddWithValue("@companyid", companyid)
                    command2.Parameters.AddWithValue("@grouppermissionid", stringPermission(0).ToString)
                    command2.Parameters.AddWithValue("@functionid", stringPermission(1).ToString)
                    ' A record with fewer than four fields throws an IndexOutOfRangeException
                    ' here, which the Catch below handles.
                    command2.Parameters.AddWithValue("@function_allow", stringPermission(3))
                    strInsert &= command2.CommandText & ";" & vbNewLine
                    command2.ExecuteNonQuery()

                End If
            Catch ex As Exception
                ' On any failure the function shows the function id of the failing record and
                ' stops. Rows already inserted stay in the table.
                command2.Connection.Close()
                MsgBox(stringPermission(1))
                syncPermission = False
                Exit Function
            End Try
        Next
        command2.Connection.Close()
        syncPermission = True
        Return syncPermission
    End Function
    ''' <summary>
    ''' Reads every pending general ledger row, packs the rows into batches of text records and
    ''' sends each batch through uploadGZippedData. Afterwards it marks the local rows as synced.
    ''' </summary>
    Public Sub syncPettyCashGL(ByRef tLabel As String)
        Dim command2 As SqlClient.SqlCommand = getCmd()
        command2.Connection.Open()
        ' COALESCE turns NULL columns into '' or 0, so the ToString calls below never meet DBNull.
        command2.CommandText = "Select coalesce(companyid,'') as companyid, refuuid, coalesce(refno,'') as refno, coalesce(refno2,'') as refno2, coalesce(refdate,'') as refdate, coalesce(dr,'') as dr, coalesce(cr,'') as cr, coalesce(balance,0) as balance, coalesce(glaccuuid,'') as glaccuuid, coalesce(description,'') as description, coalesce(qty,'') as qty,coalesce(uprice,'') as uprice ,coalesce(journaltype,'') as journaltype,coalesce(ispaid,'') as ispaid,coalesce(paidamount,'') as paidamount,coalesce(customeruuid,'') as customeruuid,coalesce(vendoruuid,'') as vendoruuid,coalesce(itemuuid,'') as itemuuid, coalesce(cashbook,'') as cashbook,coalesce(datedue,'') as datedue,coalesce(reconuuid,'') as reconuuid,coalesce(reconcile,'')  as reconcile,coalesce(reconcileby,'') as reconcileby, coalesce(reconcileon,'')  as reconcileon,coalesce(close_status,'')  as close_status,coalesce(closedate,'')  as closedate,coalesce(insertby,'')  as insertby,coalesce(inserton,'') as inserton,coalesce(updateby,'') as updateby,coalesce(updateon,'') as updateon,coalesce(custom_type,'') as custom_type,coalesce(glid,'') as glid, coalesce(gluuid,'') as gluuid, coalesce(parent_glid,'') as parent_glid, coalesce(parent_gluuid,'') as parent_gluuid, coalesce(reftype,'') as reftype, coalesce(refuuid2,'') as refuuid2, coalesce(refuuid3,'') as refuuid3, offline " &
                               " From generalledger where offline = '1' or offline = '2' or offline = '3';"
        Dim dr As SqlClient.SqlDataReader = command2.ExecuteReader

        Dim uriString As New System.Uri(varWELSALIXLink & "APIv2/set_general_ledger.php")
        Dim counter As Integer = 1
        Dim tLabel1 As String = tLabel
        Dim strInsert As String = ""
        ' A batch is sent every 20 rows. With 45 pending rows, uploads happen after rows 20 and
        ' 40, and the remaining 5 go after the loop.
        Dim itemPerRow As Integer = 20
        Dim itemCount As Integer = 0

        While dr.Read
            tLabel = tLabel1 & vbNewLine & counter
            counter = counter + 1
            Dim tBalance As String
            Dim tCustUUID As String

            Dim tGLAccUUID As String

            Dim ts1 As DateTime

            Dim refdate1 As String = dr("refdate").ToString
            Dim refdate As String
            ' When TryParse fails, ts1 holds DateTime.MinValue, so the date is sent as "0001-01-01
            ' 00:00:00".
            If refdate1 <> "" Then
                DateTime.TryParse(refdate1, ts1)
                refdate = ts1.ToString("yyyy-MM-dd HH:mm:ss")
                ts1 = Nothing
            Else
                refdate = ""
            End If

            Dim tRefNo As String

            tRefNo = dr("refno").ToString


            tCustUUID = dr("customeruuid").ToString
            tGLAccUUID = dr("itemuuid").ToString
            tBalance = dr("balance").ToString

            ' Records inside one batch are joined with "(^|^)", and there is no separator before
            ' the first record.
            If strInsert <> "" Then
                strInsert = strInsert & "(^|^)"
            End If

            ' Each record is a "~~"-separated list of name=value pairs, and each record repeats
            ' the API key. Single quotes are removed from most fields.
            strInsert = strInsert & "key=" & apikey &
                           "~~refuuid=" & dr("refuuid").ToString.Replace("'", "") &
                           "~~refno=" & tRefNo &
                           "~~refdate=" & refdate &
                           "~~dr=" & dr("dr").ToString.Replace("'", "") &
                           "~~cr=" & dr("cr").ToString.Replace("'", "") &
                           "~~balance=" & tBalance &
                           "~~glaccuuid=" & dr("glaccuuid").ToString.Replace("'", "") &
                           "~~description=" & dr("description").ToString.Replace("'", "") &
                           "~~qty=" & dr("qty").ToString.Replace("'", "") &
                           "~~uprice=" & dr("uprice").ToString.Replace("'", "") &
                           "~~journaltype=" & dr("journaltype").ToString.Replace("'", "") &
                           "~~customeruuid=" & tCustUUID &
                           "~~itemuuid=" & tGLAccUUID &
                           "~~insertby=" & dr("insertby").ToString.Replace("'", "") &
                           "~~inserton=" & refdate &
                           "~~custom_type=" & dr("custom_type").ToString.Replace("'", "") &
                           "~~glid=" & dr("glid").ToString.Replace("'", "") &
                           "~~gluuid=" & dr("gluuid").ToString.Replace("'", "") &
                           "~~parent_glid=" & dr("parent_glid").ToString.Replace("'", "") &
                           "~~parent_gluuid=" & dr("parent_gluuid").ToString.Replace("'", "") &
                           "~~reftype=" & dr("reftype").ToString.Replace("'", "") &
                           "~~refuuid2=" & dr("refuuid2").ToString.Replace("'", "") &
                           "~~refuuid3=" & dr("refuuid3").ToString.Replace("'", "") &
                           "~~offline=" & dr("offline").ToString.Replace("'", "")
            itemCount = itemCount + 1
            If itemCount = itemPerRow Then
                uploadGZippedData(uriString, strInsert)
                ' Clearing the buffer and the count starts the next batch empty.
                strInsert = ""
                itemCount = 0
            End If


        End While
        ' The reader must be closed before this connection is closed. The status updates use a
        ' fresh command from getCmd.
        dr.Close()
        command2.Connection.Close()
        ' This sends the final partial batch, if any rows are left over.
        If strInsert <> "" Then
            uploadGZippedData(uriString, strInsert)
        End If


        Dim command3 As SqlClient.SqlCommand = getCmd()
        command3.Connection.Open()
        ' Flags are reset only after all batches have been handed to uploadGZippedData.
        command3.CommandText = "update generalledger set offline = '0' where (offline = '1' or offline = '2');"
        command3.ExecuteNonQuery()
        ' Rows flagged '3' are removed locally once they have been sent.
        command3.CommandText = "delete from generalledger where (offline = '3');"
        command3.ExecuteNonQuery()
        command3.Connection.Close()

    End Sub

    ''' <summary>
    ''' Posts each pending tax detail row as its own form-encoded request and ignores the response
    ''' content. Afterwards it updates the local flags the same way the ledger sync does.
    ''' </summary>
    Public Sub uploadGLTaxDtl(ByRef tLabel As String)
        Dim command2 As SqlClient.SqlCommand = getCmd()
        command2.Connection.Open()

        Dim dr As SqlClient.SqlDataReader

        Dim uriString As New System.Uri(varWELSALIXLink & "API/set_generalledger_taxdtl.php")
        ' The same three offline states are selected as in the ledger upload.
        command2.CommandText = "select * from generalledger_taxdtl where offline = '1' or offline= '2' or offline = '3';"
        dr = command2.ExecuteReader
        Dim strInsert As String = ""
        Dim Counter As Integer = 1
        Dim tLabel1 As String = tLabel
        While dr.Read
            Dim Request As System.Net.WebRequest
            ' A WebRequest can be sent only once, so a new one is created for every row.
            Request = System.Net.WebRequest.Create(uriString)
            Request.ContentType = "application/x-www-form-urlencoded"
            Request.Method = "POST"

            Dim ts As DateTime
            Dim tInsertOn As String
            Dim tUpdateOn As String

            ts = Nothing
            Try
                ' On a failed parse, ts keeps DateTime.MinValue and the value is sent as
                ' "0001-01-01 00:00:00".
                DateTime.TryParse(dr("inserton").ToString, ts)
                tInsertOn = ts.ToString("yyyy-MM-dd HH:mm:ss")
                ts = Nothing
            Catch ex As Exception
                tInsertOn = "1900-01-01 00:00:00"
            End Try
            Try
                DateTime.TryParse(dr("updateon").ToString, ts)
                tUpdateOn = ts.ToString("yyyy-MM-dd HH:mm:ss")
                ts = Nothing
            Catch ex As Exception
                tUpdateOn = "1900-01-01 00:00:00"
            End Try

            ' Fields are joined with "&" as name=value pairs, and the key is sent with every row.
            Dim postData As String = "key=" & apikey &
                        "&gltaxid=" & dr("gltaxid").ToString &
                        "&companyid=" & dr("companyid").ToString &
                        "&gltaxuuid=" & dr("gltaxuuid").ToString &
                        "&gldocuuid=" & dr("gldocuuid").ToString &
                        "&glrefuuid=" & dr("glrefuuid").ToString &
                        "&gltaxglaccuuid=" & dr("gltaxglaccuuid").ToString &
                        "&gltaxcodeuuid=" & dr("gltaxcodeuuid").ToString &
                        "&gltaxamount=" & dr("gltaxamount").ToString &
                        "&gltaxtype=" & dr("gltaxtype").ToString &
                        "&gltaxvalue=" & dr("gltaxvalue").ToString &
                        "&gltaxadjust=" & dr("gltaxadjust").ToString &
                         "&business_register_number=" & dr("business_register_number").ToString &
                         "&business_name=" & dr("business_name").ToString &
                         "&bill_number_gst=" & (dr("bill_number_gst").ToString) &
                         "&insertby=" & (dr("insertby").ToString) &
                         "&inserton=" & (tInsertOn) &
                         "&updateby=" & (dr("updateby").ToString) &
                         "&updateon=" & (tUpdateOn) &
                         "&offline=" & (dr("offline").ToString)

            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            Dim postByteArray() As Byte = encoding.GetBytes(postData)
            Dim postStream As System.IO.Stream = Nothing

            ' Any failure while sending this row or reading its reply is caught, and the loop
            ' moves on to the next row.
            Try
                Request.ContentLength = postByteArray.Length
                postStream = Request.GetRequestStream()
                postStream.Write(postByteArray, 0, postByteArray.Length)

                Dim response As System.Net.WebResponse = Request.GetResponse()
                Dim sr As New System.IO.StreamReader(response.GetResponseStream())
                Dim strResult As String = string_func_cls.Strip((sr.ReadToEnd.Trim)).Trim.ToString

            Catch ex As Exception

            End Try
            Try
                postStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        ' Closing the reader frees the connection, so the same command can run the updates below
        ' on it.
        dr.Close()



        ' The flags are reset whether or not each individual post succeeded.
        command2.CommandText = "update generalledger_taxdtl set offline = '0' where (offline = '1' or offline = '2');"
        command2.ExecuteNonQuery()

        ' Rows flagged '3' are deleted locally after the loop has tried to send them.
        command2.CommandText = "delete from generalledger_taxdtl where (offline = '3');"
        command2.ExecuteNonQuery()
        command2.Connection.Close()
    End Sub
End Class
