' Synchronises vendor data between a local SQL Server database and a remote HTTP API rooted at
' varWELSALIXLink. importVendor posts the API key and current branch UUID, decompresses the reply,
' splits it into records on "(^|^)" and fields on "~~", empties the local vendor table and
' re-inserts every record through one prepared, parameterised INSERT. uploadVendorItem reads
' vendor_item rows whose offline flag is 1, 2 or 3, serialises each as "name=value" pairs joined
' by "~~", joins records with "(^|^)" and hands batches of 20 to uploadGZippedData. Both methods
' report progress by rewriting the ByRef tLabel with a running row count, and both open the
' connection from getCmd themselves and close it before returning normally.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web
Imports MySql.Data.MySqlClient

Partial Public Class WelsalixOnline

#Region "4new"

    ''' <summary>
    ''' Replaces the whole local vendor table with the server's copy. The table is only touched
    ''' after a non-empty, non-expired reply arrives, so those two replies leave existing rows
    ''' intact.
    ''' </summary>
    Public Sub importVendor(ByRef tLabel As String)
        Dim scmd As SqlCommand = getCmd()
        scmd.Connection.Open()
        Dim resp As String

        ' All requests in this class share the varWELSALIXLink base; only the script path differs
        ' per method.
        Dim uriString = varWELSALIXLink + "APIv2/get_vendor.php"

        Dim uri As New Uri(uriString)

        Dim myReq As System.Net.WebRequest = System.Net.WebRequest.Create(uri)

        myReq.ContentType = "application/x-www-form-urlencoded"
        myReq.Method = "POST"
        ' The form body carries the API key and the branch UUID as the values stand, with no URL
        ' encoding applied. ContentLength is set from the ASCII byte count before the request
        ' stream is obtained, because it has to be known before any body bytes are written.
        Dim postData As String = "key=" + apikey + "&branchuuid=" + currentBranchUUID
        Dim byteData As Byte() = System.Text.Encoding.ASCII.GetBytes(postData)
        myReq.ContentLength = byteData.Length
        Dim postStream As Stream = myReq.GetRequestStream()
        postStream.Write(byteData, 0, byteData.Length)
        ' A failure while closing the request stream is only shown in a message box; execution
        ' still goes on to GetResponse.
        Try
            postStream.Close()
        Catch ux As Exception
            MsgBox(ux.Message)
        End Try

        Dim myResp As System.Net.WebResponse = myReq.GetResponse()
        Dim sr As StreamReader = New StreamReader(myResp.GetResponseStream())
        ' The raw reply is trimmed, passed through string_func_cls.Strip and trimmed again before
        ' decompression.
        resp = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()

        Dim dunzip As String = gUnZip_php(resp)
        ' VB's Split treats "(^|^)" as one literal delimiter, so each element is one vendor
        ' record.
        Dim tdata() As String = Split(dunzip, "(^|^)")

        ' These checks look at the raw reply, not the decompressed text, and return before the
        ' DELETE, so an empty or expired-account reply keeps the current vendor rows.
        If resp = "" Then
            scmd.Connection.Close()
            Return
        End If
        If resp = "Your account expired." Then
            scmd.Connection.Close()
            Return
        End If

        ' The delete and the inserts that follow run without a transaction, so an exception
        ' part-way through the loop leaves the table holding only the rows inserted before it.
        scmd.CommandText = "DELETE FROM vendor;"
        scmd.ExecuteNonQuery()

        ' Column order follows the record's field indexes 0 to 64; offline is the only column not
        ' taken from the server data.
        scmd.CommandText = "INSERT INTO vendor (vendorid, vendor_uuid, vendortermsid, vendortermsuuid, companyid, vendorcode, paycomname, paysalutation, payfname, paymname, paylname, paysuffix, payadd, payadd2, payadd3, paycity, paystate, paypostcode, paycountry, paymailstop, paywebadd, payfederalid, ordercomname, ordername, orderadd, orderadd2, ordercity, orderstate, orderpostcode, ordercountry, ordermailstop, paymenttype, bankrouting, bankacc, approved, glaccuuid, insertby, adminuuid, datecreation, dateupdate, datedelete, insertdate, approvedate, terminateddate, terminateby, terminatereason, terminatebyuuid, updateby, updatebyuuid, paynon, noreturnaccepted, leadtime, defaultshippingmethod, defaultbilldesc, customeracc, reason_approved, vendor_desc, refid, taxid, hub_vendor_type, last_po_no, last_po_date, brn, dategststatusverified, branchuuid, offline ) values (@vendorid, @vendor_uuid, @vendortermsid, @vendortermsuuid, @companyid, @vendorcode, @paycomname, @paysalutation, @payfname, @paymname, @paylname, @paysuffix, @payadd, @payadd2, @payadd3, @paycity, @paystate, @paypostcode, @paycountry, @paymailstop, @paywebadd, @payfederalid, @ordercomname, @ordername, @orderadd, @orderadd2, @ordercity, @orderstate, @orderpostcode, @ordercountry, @ordermailstop, @paymenttype, @bankrouting, @bankacc, @approved, @glaccuuid, @insertby, @adminuuid, @datecreation, @dateupdate, @datedelete, @insertdate, @approvedate, @terminateddate, @terminateby, @terminatereason, @terminatebyuuid, @updateby, @updatebyuuid, @paynon, @noreturnaccepted, @leadtime, @defaultshippingmethod, @defaultbilldesc, @customeracc, @reason_approved, @vendor_desc, @refid, @taxid, @hub_vendor_type, @last_po_no, @last_po_date, @brn, @dategststatusverified, @branchuuid, @offline)"

        ' Parameters are declared once with type and size through t_my_param, with 0 passed as the
        ' size for Int and DateTime, so that each loop pass only has to assign values.
        scmd.Parameters.Clear()

        t_my_param(scmd, "@vendorid", SqlDbType.Int, 0)
        t_my_param(scmd, "@vendor_uuid", SqlDbType.NVarChar, 40)
        t_my_param(scmd, "@vendortermsid", SqlDbType.Int, 0)
        t_my_param(scmd, "@vendortermsuuid", SqlDbType.NVarChar, 40)
        t_my_param(scmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(scmd, "@vendorcode", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@paycomname", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@paysalutation", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@payfname", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@paymname", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@paylname", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@paysuffix", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@payadd", SqlDbType.NVarChar, 255)
        t_my_param(scmd, "@payadd2", SqlDbType.NVarChar, 255)
        t_my_param(scmd, "@payadd3", SqlDbType.NVarChar, 255)
        t_my_param(scmd, "@paycity", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@paystate", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@paypostcode", SqlDbType.NVarChar, 10)
        t_my_param(scmd, "@paycountry", SqlDbType.NVarChar, 20)
        t_my_param(scmd, "@paymailstop", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@paywebadd", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@payfederalid", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@ordercomname", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@ordername", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@orderadd", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@orderadd2", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@ordercity", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@orderstate", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@orderpostcode", SqlDbType.NVarChar, 10)
        t_my_param(scmd, "@ordercountry", SqlDbType.NVarChar, 20)
        t_my_param(scmd, "@ordermailstop", SqlDbType.NVarChar, 100)
        t_my_param(scmd, "@paymenttype", SqlDbType.NVarChar, 10)
        t_my_param(scmd, "@bankrouting", SqlDbType.NVarChar, 20)
        t_my_param(scmd, "@bankacc", SqlDbType.NVarChar, 20)
        t_my_param(scmd, "@approved", SqlDbType.Int, 0)
        t_my_param(scmd, "@glaccuuid", SqlDbType.NVarChar, 40)
        t_my_param(scmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(scmd, "@adminuuid", SqlDbType.NVarChar, 40)
        t_my_param(scmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(scmd, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(scmd, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(scmd, "@insertdate", SqlDbType.DateTime, 0)
        t_my_param(scmd, "@approvedate", SqlDbType.DateTime, 0)
        t_my_param(scmd, "@terminateddate", SqlDbType.DateTime, 0)
        t_my_param(scmd, "@terminateby", SqlDbType.Int, 0)
        t_my_param(scmd, "@terminatereason", SqlDbType.NVarChar, 200)
        t_my_param(scmd, "@terminatebyuuid", SqlDbType.NVarChar, 40)
        t_my_param(scmd, "@updateby", SqlDbType.Int, 0)
        t_my_param(scmd, "@updatebyuuid", SqlDbType.NVarChar, 40)
        t_my_param(scmd, "@paynon", SqlDbType.Int, 0)
        t_my_param(scmd, "@noreturnaccepted", SqlDbType.Int, 0)
        t_my_param(scmd, "@leadtime", SqlDbType.NVarChar, 255)
        t_my_param(scmd, "@defaultshippingmethod", SqlDbType.Int, 0)
        t_my_param(scmd, "@defaultbilldesc", SqlDbType.NVarChar, 255)
        t_my_param(scmd, "@customeracc", SqlDbType.NVarChar, 255)
        t_my_param(scmd, "@reason_approved", SqlDbType.NVarChar, 255)
        ' vendor_desc is the only NText parameter; every other text column is NVarChar with the
        ' size given here.
        t_my_param(scmd, "@vendor_desc", SqlDbType.NText, 3000)
        t_my_param(scmd, "@refid", SqlDbType.Int, 0)
        t_my_param(scmd, "@taxid", SqlDbType.NVarChar, 50)
        t_my_param(scmd, "@hub_vendor_type", SqlDbType.NVarChar, 50)
        t_my_param(scmd, "@last_po_no", SqlDbType.NVarChar, 30)
        t_my_param(scmd, "@last_po_date", SqlDbType.DateTime, 0)
        t_my_param(scmd, "@brn", SqlDbType.NVarChar, 50)
        t_my_param(scmd, "@dategststatusverified", SqlDbType.DateTime, 0)
        t_my_param(scmd, "@branchuuid", SqlDbType.NVarChar, 40)
        t_my_param(scmd, "@offline", SqlDbType.Int, 0)
        ' The command is prepared once, before the loop, and then reused for every record.
        scmd.Prepare()

        ' x is a 1-based record counter, and tmplabel keeps the caller's original text so the
        ' label does not grow with each row. For example, "Vendors" becomes "Vendors" + newline +
        ' "1", then "Vendors" + newline + "2".
        Dim x As Integer = 1
        Dim tmplabel As String = tLabel
        For Each s As String In tdata
            ' Empty segments are skipped, such as the one produced by a trailing "(^|^)". If the
            ' expiry message appears as a record, the loop stops and rows already inserted stay in
            ' the table.
            If s = "" Then
                Continue For
            End If
            If s = "Your account expired." Then
                Exit For
            End If
            tLabel = tmplabel + vbNewLine & x
            x += 1
            ' A record must split into at least 65 fields. Missing date fields are caught below,
            ' but a short record raises an out-of-range exception at the unguarded parameter
            ' assignments, which ends the import with the connection still open.
            Dim rowdata() As String = Split(s, "~~")

            ' Every date field is normalised the same way. Single quotes are stripped and the text
            ' is parsed with TryParse; a failed parse leaves tryparsedate at DateTime.MinValue
            ' (year 1), which is below 1900 and becomes the "1900-01-01 00:00:00" placeholder. For
            ' example, "2021-03-05 14:07:09" passes through unchanged and "0000-00-00 00:00:00"
            ' becomes the placeholder. Because TryParse resets its output on failure, reusing
            ' tryparsedate cannot carry an earlier record's date forward. The Catch handles a
            ' missing field.
            Dim format As String = "yyyy-MM-dd HH:mm:ss"
            Dim tryparsedate As DateTime
            Dim datecreation, dateupdate, datedelete, insertdate, approvedate,
                terminateddate, last_po_date, dategststatusverified As String
            Try
                ' Field 38 is datecreation; the next five blocks read fields 39 to 43 in column
                ' order.
                DateTime.TryParse(rowdata(38).ToString.Replace("'", ""), tryparsedate)
                If tryparsedate.Year < 1900 Then
                    datecreation = "1900-01-01 00:00:00"

                Else
                    datecreation = tryparsedate.ToString(format)
                End If
            Catch ex As Exception
                datecreation = "1900-01-01 00:00:00"

            End Try

            Try
                DateTime.TryParse(rowdata(39).ToString.Replace("'", ""), tryparsedate)
                If tryparsedate.Year < 1900 Then
                    dateupdate = "1900-01-01 00:00:00"

                Else
                    dateupdate = tryparsedate.ToString(format)
                End If
            Catch ex As Exception
                dateupdate = "1900-01-01 00:00:00"

            End Try

            Try
                DateTime.TryParse(rowdata(40).ToString.Replace("'", ""), tryparsedate)
                If tryparsedate.Year < 1900 Then
                    datedelete = "1900-01-01 00:00:00"

                Else
                    datedelete = tryparsedate.ToString(format)
                End If
            Catch ex As Exception
                datedelete = "1900-01-01 00:00:00"

            End Try

            Try
                DateTime.TryParse(rowdata(41).ToString.Replace("'", ""), tryparsedate)
                If tryparsedate.Year < 1900 Then
                    insertdate = "1900-01-01 00:00:00"

                Else
                    insertdate = tryparsedate.ToString(format)
                End If
            Catch ex As Exception
                insertdate = "1900-01-01 00:00:00"

            End Try

            Try
                DateTime.TryParse(rowdata(42).ToString.Replace("'", ""), tryparsedate)
                If tryparsedate.Year < 1900 Then
                    approvedate = "1900-01-01 00:00:00"

                Else
                    approvedate = tryparsedate.ToString(format)
                End If
            Catch ex As Exception
                approvedate = "1900-01-01 00:00:00"

            End Try

            Try
                DateTime.TryParse(rowdata(43).ToString.Replace("'", ""), tryparsedate)
                If tryparsedate.Year < 1900 Then
                    terminateddate = "1900-01-01 00:00:00"

                Else
                    terminateddate = tryparsedate.ToString(format)
                End If
            Catch ex As Exception
                terminateddate = "1900-01-01 00:00:00"

            End Try

            Try
                ' The last two dates sit at fields 61 and 63, between last_po_no (60), brn (62)
                ' and branchuuid (64), so they are read separately from the 38 to 43 run.
                DateTime.TryParse(rowdata(61).ToString.Replace("'", ""), tryparsedate)
                If tryparsedate.Year < 1900 Then
                    last_po_date = "1900-01-01 00:00:00"

                Else
                    last_po_date = tryparsedate.ToString(format)
                End If
            Catch ex As Exception
                last_po_date = "1900-01-01 00:00:00"

            End Try

            Try
                DateTime.TryParse(rowdata(63).ToString.Replace("'", ""), tryparsedate)
                If tryparsedate.Year < 1900 Then
                    dategststatusverified = "1900-01-01 00:00:00"

                Else
                    dategststatusverified = tryparsedate.ToString(format)
                End If
            Catch ex As Exception
                dategststatusverified = "1900-01-01 00:00:00"

            End Try

            ' Integer columns go through Val, which reads the leading numeric part and gives 0
            ' when there is none. For example, "12abc" gives 12 and "" gives 0.
            scmd.Parameters("@vendorid").Value = Val(rowdata(0).ToString())
            scmd.Parameters("@vendor_uuid").Value = rowdata(1).ToString()
            scmd.Parameters("@vendortermsid").Value = Val(rowdata(2).ToString())
            scmd.Parameters("@vendortermsuuid").Value = rowdata(3).ToString()
            scmd.Parameters("@companyid").Value = Val(rowdata(4).ToString())
            scmd.Parameters("@vendorcode").Value = rowdata(5).ToString()
            scmd.Parameters("@paycomname").Value = rowdata(6).ToString()
            scmd.Parameters("@paysalutation").Value = rowdata(7).ToString()
            scmd.Parameters("@payfname").Value = rowdata(8).ToString()
            scmd.Parameters("@paymname").Value = rowdata(9).ToString()
            scmd.Parameters("@paylname").Value = rowdata(10).ToString()
            scmd.Parameters("@paysuffix").Value = rowdata(11).ToString()
            scmd.Parameters("@payadd").Value = rowdata(12).ToString()
            scmd.Parameters("@payadd2").Value = rowdata(13).ToString()
            scmd.Parameters("@payadd3").Value = rowdata(14).ToString()
            scmd.Parameters("@paycity").Value = rowdata(15).ToString()
            scmd.Parameters("@paystate").Value = rowdata(16).ToString()
            scmd.Parameters("@paypostcode").Value = rowdata(17).ToString()
            scmd.Parameters("@paycountry").Value = rowdata(18).ToString()
            scmd.Parameters("@paymailstop").Value = rowdata(19).ToString()
            scmd.Parameters("@paywebadd").Value = rowdata(20).ToString()
            scmd.Parameters("@payfederalid").Value = rowdata(21).ToString()
            scmd.Parameters("@ordercomname").Value = rowdata(22).ToString()
            scmd.Parameters("@ordername").Value = rowdata(23).ToString()
            scmd.Parameters("@orderadd").Value = rowdata(24).ToString()
            scmd.Parameters("@orderadd2").Value = rowdata(25).ToString()
            scmd.Parameters("@ordercity").Value = rowdata(26).ToString()
            scmd.Parameters("@orderstate").Value = rowdata(27).ToString()
            scmd.Parameters("@orderpostcode").Value = rowdata(28).ToString()
            scmd.Parameters("@ordercountry").Value = rowdata(29).ToString()
            scmd.Parameters("@ordermailstop").Value = rowdata(30).ToString()
            scmd.Parameters("@paymenttype").Value = rowdata(31).ToString()
            scmd.Parameters("@bankrouting").Value = rowdata(32).ToString()
            scmd.Parameters("@bankacc").Value = rowdata(33).ToString()
            scmd.Parameters("@approved").Value = Val(rowdata(34).ToString())
            scmd.Parameters("@glaccuuid").Value = rowdata(35).ToString()
            scmd.Parameters("@insertby").Value = Val(rowdata(36).ToString())
            scmd.Parameters("@adminuuid").Value = rowdata(37).ToString()
            ' The normalised dates are assigned as "yyyy-MM-dd HH:mm:ss" strings to DateTime
            ' parameters, so the provider converts them back on execution.
            scmd.Parameters("@datecreation").Value = datecreation
            scmd.Parameters("@dateupdate").Value = dateupdate
            scmd.Parameters("@datedelete").Value = datedelete
            scmd.Parameters("@insertdate").Value = insertdate
            scmd.Parameters("@approvedate").Value = approvedate
            scmd.Parameters("@terminateddate").Value = terminateddate
            scmd.Parameters("@terminateby").Value = Val(rowdata(44).ToString())
            scmd.Parameters("@terminatereason").Value = rowdata(45).ToString()
            scmd.Parameters("@terminatebyuuid").Value = rowdata(46).ToString()
            scmd.Parameters("@updateby").Value = Val(rowdata(47).ToString())
            scmd.Parameters("@updatebyuuid").Value = rowdata(48).ToString()
            scmd.Parameters("@paynon").Value = Val(rowdata(49).ToString())
            scmd.Parameters("@noreturnaccepted").Value = Val(rowdata(50).ToString())
            scmd.Parameters("@leadtime").Value = rowdata(51).ToString()
            scmd.Parameters("@defaultshippingmethod").Value = Val(rowdata(52).ToString())
            scmd.Parameters("@defaultbilldesc").Value = rowdata(53).ToString()
            scmd.Parameters("@customeracc").Value = rowdata(54).ToString()
            scmd.Parameters("@reason_approved").Value = rowdata(55).ToString()
            scmd.Parameters("@vendor_desc").Value = rowdata(56).ToString()
            scmd.Parameters("@refid").Value = Val(rowdata(57).ToString())
            scmd.Parameters("@taxid").Value = rowdata(58).ToString()
            scmd.Parameters("@hub_vendor_type").Value = rowdata(59).ToString()
            scmd.Parameters("@last_po_no").Value = rowdata(60).ToString()
            scmd.Parameters("@last_po_date").Value = last_po_date
            scmd.Parameters("@brn").Value = rowdata(62).ToString()
            scmd.Parameters("@dategststatusverified").Value = dategststatusverified
            scmd.Parameters("@branchuuid").Value = rowdata(64).ToString()
            ' Rows written from server data are always stored with offline 0, so
            ' uploadVendorItem's offline filter does not pick them up.
            scmd.Parameters("@offline").Value = 0
            ' One INSERT is executed per record, reusing the prepared statement.
            scmd.ExecuteNonQuery()
        Next
        scmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Pushes locally changed vendor_item rows to the server in batches. The offline column is sent
    ''' along with each row, and this method does not reset it afterwards.
    ''' </summary>
    Public Sub uploadVendorItem(ByRef tLabel As String)

        Dim scmd As SqlCommand = getCmd()
        scmd.Connection.Open()

        Dim uri As New Uri(varWELSALIXLink + "APIv2/set_vendor_item.php")


        ' Offline values 1, 2 and 3 are compared as strings; every other value, including 0 as
        ' written by imports, is left out.
        scmd.CommandText = "select * from vendor_item where offline = '1' or offline= '2' or offline = '3';"
        Dim dr As SqlDataReader

        ' The reader stays open for the whole loop, and batches are uploaded while it is still
        ' reading.
        dr = scmd.ExecuteReader()


        Dim tmpdata As String = ""
        Dim x As Integer = 1
        Dim tmplabel As String = tLabel

        Dim tosend As String = ""
        Dim batchcount As Integer = 20

        Dim countrow As Integer = 0
        Do While dr.Read()
            ' Progress is shown the same way as in importVendor: the original label plus a newline
            ' and the 1-based row number.
            tLabel = tmplabel + vbNewLine & x
            x += 1

            Dim tmpfromdate As DateTime
            Dim fromdate As String
            ' A null or unparsable fromdate leaves tmpfromdate at DateTime.MinValue, which is sent
            ' as "0001-01-01 00:00:00". The empty-string fallback applies only if an exception is
            ' thrown. todate below follows the same rule.
            Try
                DateTime.TryParse(dr("fromdate").ToString(), tmpfromdate)
                fromdate = tmpfromdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                fromdate = ""
            End Try

            Dim tmptodate As DateTime
            Dim todate As String
            Try
                DateTime.TryParse(dr("todate").ToString(), tmptodate)
                todate = tmptodate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                todate = ""
            End Try

            ' The "(^|^)" separator goes before every record except the first in a batch, because
            ' tosend is reset to "" after each upload.
            If tosend <> "" Then
                tosend = tosend + "(^|^)"
            End If

            ' Each record repeats the API key and joins its fields with "~~" in this fixed order.
            ' Values are concatenated without encoding, so a value containing "~~" or "(^|^)"
            ' would change how the record splits.
            tosend = tosend + "key=" + apikey + "~~" +
                    "priceid=" + dr("priceid").ToString() + "~~" +
                    "vendoritemuuid=" + dr("vendoritemuuid").ToString() + "~~" +
                    "itemuuid=" + dr("itemuuid").ToString() + "~~" +
                    "vendoruuid=" + dr("vendoruuid").ToString() + "~~" +
                    "companyid=" + dr("companyid").ToString() + "~~" +
                    "price=" + dr("price").ToString() + "~~" +
                    "currency=" + dr("currency").ToString() + "~~" +
                    "fromdate=" + fromdate + "~~" +
                    "todate=" + todate + "~~" +
                    "currencyuuid=" + dr("currencyuuid").ToString() + "~~" +
                    "offline=" + dr("offline").ToString()

            ' A batch is sent when countrow reaches 20. For example, 45 rows give uploads after
            ' rows 20 and 40, and the last 5 are sent after the loop.
            countrow = countrow + 1
            If countrow = batchcount Then
                uploadGZippedData(uri, tosend)
                tosend = ""
                countrow = 0
            End If


        Loop

        ' The reader and connection are closed before the final partial batch is sent; when no
        ' rows match, tosend stays empty and nothing is uploaded.
        dr.Close()
        scmd.Connection.Close()
        If tosend <> "" Then
            uploadGZippedData(uri, tosend)
        End If

    End Sub

#End Region

End Class
