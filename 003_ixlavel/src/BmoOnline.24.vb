' Pulls delivery orders, their detail lines and their service entries from the online server and
' inserts them into the local deliveryorder, deliveryorderdetail and deliveryorderservice tables.
' Each of the three methods posts the API key and the caller's douuid_multi text to its own
' endpoint under varBMOLink, reads the reply, passes it through gUnZip_php, and splits the result
' into records on "(^|^)" and fields on "~~". Each call builds one prepared INSERT command and
' reuses it for every record. Text fields are copied as they arrive, numeric fields go through Val
' and date fields through parseDatetime2. Each method is called on its own, so the caller chooses
' the order in which headers, detail lines and services are fetched.
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Data.SqlServerCe

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Imports the delivery order headers named in douuid_multi. It writes one deliveryorder row
    ''' per record in the server reply, and every inserted row is marked with offline = 0.
    ''' </summary>
    Public Sub importDeliveryOrderViadouuid(douuid_multi As String)
        ' The connection is opened before the request is sent. It is closed only after the insert
        ' loop finishes.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()


        Dim URLAuth As New System.Uri(varBMOLink + "APIv2/get_deliveryorder_multi.php")
        Dim WReq As WebRequest = Net.WebRequest.Create(URLAuth)
        WReq.ContentType = "application/x-www-form-urlencoded"
        WReq.Method = "POST"

        ' douuid_multi is appended unchanged, so the caller must pass it already in the form the
        ' endpoint expects.
        Dim PostData As String = "key=" + apikey + "&douuid_multi=" + douuid_multi

        ' The body is sent as ASCII. Any character outside that range is encoded as '?'.
        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(PostData)

        ' ContentLength must equal the byte count written below and must be set before
        ' GetRequestStream is called.
        WReq.ContentLength = bytes.Length

        Dim os As Stream = WReq.GetRequestStream()
        os.Write(bytes, 0, bytes.Length)
        ' Closing the stream completes the request body. If closing fails, the message is shown
        ' and the method still goes on to GetResponse.
        Try
            os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' GetResponse sends the request. An HTTP error status raises a WebException, which leaves
        ' this method.
        Dim WResp As WebResponse = WReq.GetResponse()

        Dim sr As New StreamReader(WResp.GetResponseStream())

        ' The raw reply is trimmed, passed through string_func_cls.Strip, and trimmed again before
        ' any comparison.
        Dim get_string As String = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim

        Dim outp As String
        ' outp is computed before the empty and expired checks. Those two checks test the raw
        ' get_string, and only the authentication check tests outp.
        outp = gUnZip_php(get_string)

        ' An empty reply ends the import without a message.
        If get_string = "" Then

            Exit Sub
        End If

        ' An expiry notice sent as the whole raw reply also ends the import silently. The in-loop
        ' check below shows a message instead.
        If get_string = "Your account expired." Then

            Exit Sub
        End If

        If outp = "Authentication failed" Then
            MsgBox(outp)
            Exit Sub
        End If
        Dim arr_result() As String
        ' For example, "1~~a(^|^)2~~b(^|^)" splits into "1~~a", "2~~b" and "". The empty last
        ' element is skipped inside the loop.
        arr_result = Split(outp, "(^|^)")

        ' The statement has 43 columns. The first 42 come from reply fields 0 to 41 in the same
        ' order, and offline is always set locally.
        cmd.CommandText = "INSERT INTO deliveryorder (doid, douuid, companyid, customeruuid, dono, invoiceno, invoiceuuid, sono, souuid, csno, csuuid, purchaseorder, branchuuid, dodate, currency_id, personid, attn, custaddruuid, surcharge, tax, termcon, [status], remark, hidden_remark, termid, dotype, datecreation, dateupdate, datedelete, insertby, updateby, tax_jvuuid, quoteno, quoteuuid, comname, add1, add2, add3, deliverby1, deliverby2, deliverby3, deliverdate, offline ) values (@doid, @douuid, @companyid, @customeruuid, @dono, @invoiceno, @invoiceuuid, @sono, @souuid, @csno, @csuuid, @purchaseorder, @branchuuid, @dodate, @currency_id, @personid, @attn, @custaddruuid, @surcharge, @tax, @termcon, @status, @remark, @hidden_remark, @termid, @dotype, @datecreation, @dateupdate, @datedelete, @insertby, @updateby, @tax_jvuuid, @quoteno, @quoteuuid, @comname, @add1, @add2, @add3, @deliverby1, @deliverby2, @deliverby3, @deliverdate, @offline)"

        ' t_my_insert rewrites the statement text. The values are still bound by the parameter
        ' names added below, so those names must stay in step with the placeholders.
        cmd.CommandText = t_my_insert(cmd.CommandText)

        ' The parameter list starts empty, so each name below is added exactly once. The lookups
        ' by name inside the loop depend on these exact spellings.
        cmd.Parameters.Clear()
        ' Each call passes the parameter name, the SQL type and a size. The size is 0 for
        ' fixed-width types and the column length for NVarChar.
        t_my_param(cmd, "@doid", SqlDbType.Int, 0)
        t_my_param(cmd, "@douuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@dono", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@invoiceno", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@invoiceuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@sono", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@souuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@csno", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@csuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@purchaseorder", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@branchuuid", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@dodate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@currency_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@personid", SqlDbType.Int, 0)
        t_my_param(cmd, "@attn", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@custaddruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@surcharge", SqlDbType.Float, 0)
        t_my_param(cmd, "@tax", SqlDbType.Float, 0)
        t_my_param(cmd, "@termcon", SqlDbType.NVarChar, 4000)
        t_my_param(cmd, "@status", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@remark", SqlDbType.NVarChar, 4000)
        t_my_param(cmd, "@hidden_remark", SqlDbType.NVarChar, 4000)
        t_my_param(cmd, "@termid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@dotype", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        t_my_param(cmd, "@tax_jvuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@quoteno", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@quoteuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@comname", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@add1", SqlDbType.NVarChar, 200)
        t_my_param(cmd, "@add2", SqlDbType.NVarChar, 200)
        t_my_param(cmd, "@add3", SqlDbType.NVarChar, 200)
        t_my_param(cmd, "@deliverby1", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@deliverby2", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@deliverby3", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@deliverdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)


        ' The command is prepared once here. The loop afterwards only changes parameter values
        ' before each execution.
        cmd.Prepare()

        Dim i As Integer

        i = 1

        ' Records are inserted one at a time with no surrounding transaction. If a record fails,
        ' the records before it stay in the table.
        For Each row In arr_result

            If row = "" Then Continue For

            ' An expiry notice found as a record stops the loop. Records already inserted are
            ' kept, and the connection is still closed afterwards.
            If row = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            i = i + 1
            Dim arr_column() As String
            ' A record must split into at least 42 fields. A shorter record raises
            ' IndexOutOfRangeException at the first missing index and ends the method.
            arr_column = Split(row, "~~")

            '//0 doid
            '//1 douuid
            '//2 companyid
            '//3 customeruuid
            '//4 dono
            '//5 invoiceno
            '//6 invoiceuuid
            '//7 sono
            '//8 souuid
            '//9 csno
            '//10 csuuid
            '//11 purchaseorder
            '//12 branchuuid
            '//13 dodate
            '//14 currency_id
            '//15 personid
            '//16 attn
            '//17 custaddruuid
            '//18 surcharge
            '//19 tax
            '//20 termcon
            '//21 status
            '//22 remark
            '//23 hidden_remark
            '//24 termid
            '//25 dotype
            '//26 datecreation
            '//27 dateupdate
            '//28 datedelete
            '//29 insertby
            '//30 updateby
            '//31 tax_jvuuid
            '//32 quoteno
            '//33 quoteuuid
            '//34 comname
            '//35 add1
            '//36 add2
            '//37 add3
            '//38 deliverby1
            '//39 deliverby2
            '//40 deliverby3 
            '//41 deliverdate

            Dim dodateStr As String
            ' Single quotes are removed before parseDatetime2 converts the text. Its string result
            ' is bound to a DateTime parameter.
            dodateStr = parseDatetime2(arr_column(13).ToString().Replace("'", ""))

            Dim datecreationStr As String
            datecreationStr = parseDatetime2(arr_column(26).ToString().Replace("'", ""))

            Dim dateupdateStr As String
            dateupdateStr = parseDatetime2(arr_column(27).ToString().Replace("'", ""))

            Dim datedeleteStr As String
            datedeleteStr = parseDatetime2(arr_column(28).ToString().Replace("'", ""))

            Dim deliverdateStr As String
            deliverdateStr = parseDatetime2(arr_column(41).ToString().Replace("'", ""))

            ' Val reads leading numeric characters, so Val("15") gives 15, Val("12abc") gives 12
            ' and Val("") gives 0. Blank numeric fields are therefore stored as 0.
            cmd.Parameters("@doid").Value = Val(arr_column(0).ToString())
            cmd.Parameters("@douuid").Value = arr_column(1).ToString()
            cmd.Parameters("@companyid").Value = Val(arr_column(2).ToString())
            cmd.Parameters("@customeruuid").Value = arr_column(3).ToString()
            cmd.Parameters("@dono").Value = arr_column(4).ToString()
            cmd.Parameters("@invoiceno").Value = arr_column(5).ToString()
            cmd.Parameters("@invoiceuuid").Value = arr_column(6).ToString()
            cmd.Parameters("@sono").Value = arr_column(7).ToString()
            cmd.Parameters("@souuid").Value = arr_column(8).ToString()
            cmd.Parameters("@csno").Value = arr_column(9).ToString()
            cmd.Parameters("@csuuid").Value = arr_column(10).ToString()
            cmd.Parameters("@purchaseorder").Value = arr_column(11).ToString()
            cmd.Parameters("@branchuuid").Value = arr_column(12).ToString()
            ' The date parameters receive the strings from parseDatetime2, and ADO.NET converts
            ' them when the command executes.
            cmd.Parameters("@dodate").Value = dodateStr
            cmd.Parameters("@currency_id").Value = Val(arr_column(14).ToString())
            cmd.Parameters("@personid").Value = Val(arr_column(15).ToString())
            cmd.Parameters("@attn").Value = arr_column(16).ToString()
            cmd.Parameters("@custaddruuid").Value = arr_column(17).ToString()
            cmd.Parameters("@surcharge").Value = Val(arr_column(18).ToString())
            cmd.Parameters("@tax").Value = Val(arr_column(19).ToString())
            cmd.Parameters("@termcon").Value = arr_column(20).ToString()
            cmd.Parameters("@status").Value = arr_column(21).ToString()
            cmd.Parameters("@remark").Value = arr_column(22).ToString()
            cmd.Parameters("@hidden_remark").Value = arr_column(23).ToString()
            cmd.Parameters("@termid").Value = Val(arr_column(24).ToString())
            cmd.Parameters("@dotype").Value = arr_column(25).ToString()
            cmd.Parameters("@datecreation").Value = datecreationStr
            cmd.Parameters("@dateupdate").Value = dateupdateStr
            cmd.Parameters("@datedelete").Value = datedeleteStr
            cmd.Parameters("@insertby").Value = Val(arr_column(29).ToString())
            cmd.Parameters("@updateby").Value = Val(arr_column(30).ToString())
            cmd.Parameters("@tax_jvuuid").Value = arr_column(31).ToString()
            cmd.Parameters("@quoteno").Value = arr_column(32).ToString()
            cmd.Parameters("@quoteuuid").Value = arr_column(33).ToString()
            cmd.Parameters("@comname").Value = arr_column(34).ToString()
            cmd.Parameters("@add1").Value = arr_column(35).ToString()
            cmd.Parameters("@add2").Value = arr_column(36).ToString()
            cmd.Parameters("@add3").Value = arr_column(37).ToString()
            cmd.Parameters("@deliverby1").Value = arr_column(38).ToString()
            cmd.Parameters("@deliverby2").Value = arr_column(39).ToString()
            cmd.Parameters("@deliverby3").Value = arr_column(40).ToString()
            cmd.Parameters("@deliverdate").Value = deliverdateStr
            ' Every imported header is stored with offline = 0.
            cmd.Parameters("@offline").Value = 0

            ' Nothing here checks for existing rows, so importing the same douuid twice adds
            ' another row unless the table rejects it. A rejected row raises SqlException.
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' Imports the detail lines for the headers named in douuid_multi. It follows the same request,
    ''' check and split steps as the header import and writes one deliveryorderdetail row per
    ''' record.
    ''' </summary>
    Public Sub importDeliveryOrderDetailViadouuid(douuid_multi As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' This endpoint is different, but the body carries the same key and douuid_multi, so one
        ' list can drive both the header import and the detail import.
        Dim URLAuth As New System.Uri(varBMOLink + "APIv2/get_deliveryorderdetail_multi.php")
        Dim WReq As WebRequest = Net.WebRequest.Create(URLAuth)
        WReq.ContentType = "application/x-www-form-urlencoded"
        WReq.Method = "POST"

        Dim PostData As String = "key=" + apikey + "&douuid_multi=" + douuid_multi

        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(PostData)

        WReq.ContentLength = bytes.Length

        Dim os As Stream = WReq.GetRequestStream()
        os.Write(bytes, 0, bytes.Length)
        Try
            os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim WResp As WebResponse = WReq.GetResponse()

        Dim sr As New StreamReader(WResp.GetResponseStream())

        Dim get_string As String = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim

        Dim outp As String
        ' As in the header import, the empty and expired checks below test get_string, and only
        ' the authentication check uses outp.
        outp = gUnZip_php(get_string)

        If get_string = "" Then
            Exit Sub
        End If

        If get_string = "Your account expired." Then
            Exit Sub
        End If

        If outp = "Authentication failed" Then
            MsgBox(outp)
            Exit Sub
        End If

        Dim arr_result() As String
        ' Records are separated by "(^|^)" and fields by "~~". Empty elements, including one left
        ' by a trailing separator, are skipped in the loop.
        arr_result = Split(outp, "(^|^)")

        ' The statement has 38 columns: 37 from reply fields 0 to 36, plus offline. Unlike the
        ' header import, this text is not passed through t_my_insert.
        cmd.CommandText = "INSERT INTO deliveryorderdetail (dodetailid, dodtluuid, companyid, doid, douuid, itemid, itemuuid, orderno, locid, locuuid, itemqty, itemprice, priceuuid, itemdesc, remark, discount, discount1, discount2, discounttype, up_net, serial_id, datecreation, insertby, documentno, documentuuid, salesperson, dodetail_parentid, documenttype, unituuid, pono, tax_code, tax_amount, tax_value, tax_adjust, tax_type, tax_gluuid, unitname, offline ) values (@dodetailid, @dodtluuid, @companyid, @doid, @douuid, @itemid, @itemuuid, @orderno, @locid, @locuuid, @itemqty, @itemprice, @priceuuid, @itemdesc, @remark, @discount, @discount1, @discount2, @discounttype, @up_net, @serial_id, @datecreation, @insertby, @documentno, @documentuuid, @salesperson, @dodetail_parentid, @documenttype, @unituuid, @pono, @tax_code, @tax_amount, @tax_value, @tax_adjust, @tax_type, @tax_gluuid, @unitname, @offline)"
        cmd.Parameters.Clear()

        t_my_param(cmd, "@dodetailid", SqlDbType.Int, 0)
        t_my_param(cmd, "@dodtluuid", SqlDbType.NVarChar, 40)
        ' companyid is declared BigInt here but Int in the header import. Both receive the result
        ' of Val.
        t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@doid", SqlDbType.Int, 0)
        t_my_param(cmd, "@douuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@itemid", SqlDbType.Int, 0)
        t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@orderno", SqlDbType.Int, 0)
        t_my_param(cmd, "@locid", SqlDbType.Int, 0)
        t_my_param(cmd, "@locuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@itemqty", SqlDbType.Float, 0)
        t_my_param(cmd, "@itemprice", SqlDbType.Float, 0)
        t_my_param(cmd, "@priceuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@itemdesc", SqlDbType.NVarChar, 200)
        t_my_param(cmd, "@remark", SqlDbType.NVarChar, 4000)
        t_my_param(cmd, "@discount", SqlDbType.Float, 0)
        t_my_param(cmd, "@discount1", SqlDbType.Float, 0)
        t_my_param(cmd, "@discount2", SqlDbType.Float, 0)
        t_my_param(cmd, "@discounttype", SqlDbType.NVarChar, 100)
        t_my_param(cmd, "@up_net", SqlDbType.Float, 0)
        t_my_param(cmd, "@serial_id", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(cmd, "@documentno", SqlDbType.NVarChar, 30)
        t_my_param(cmd, "@documentuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@salesperson", SqlDbType.Int, 0)
        t_my_param(cmd, "@dodetail_parentid", SqlDbType.Int, 0)
        t_my_param(cmd, "@documenttype", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@unituuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@pono", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@tax_code", SqlDbType.NVarChar, 50)
        ' tax_amount is declared as text, and field 31 is copied without Val. tax_value and
        ' tax_adjust are numeric.
        t_my_param(cmd, "@tax_amount", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@tax_value", SqlDbType.Float, 0)
        t_my_param(cmd, "@tax_adjust", SqlDbType.Float, 0)
        t_my_param(cmd, "@tax_type", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@tax_gluuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@unitname", SqlDbType.NVarChar, 50)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        ' The command is prepared once and executed once per detail record.
        cmd.Prepare()

        Dim i As Integer
        i = 1

        For Each row In arr_result

            If row = "" Then Continue For

            ' An expiry record stops the loop. Detail rows inserted before it stay in the table.
            If row = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            i = i + 1
            Dim arr_column() As String
            ' A record needs at least 37 fields. With fewer, IndexOutOfRangeException is raised
            ' once a missing index is read.
            arr_column = Split(row, "~~")

            '//0 dodetailid
            '//1 dodtluuid
            '//2 companyid
            '//3 doid
            '//4 douuid
            '//5 itemid
            '//6 itemuuid
            '//7 orderno
            '//8 locid
            '//9 locuuid
            '//10 itemqty
            '//11 itemprice
            '//12 priceuuid
            '//13 itemdesc
            '//14 remark
            '//15 discount
            '//16 discount1
            '//17 discount2
            '//18 discounttype
            '//19 up_net
            '//20 serial_id
            '//21 datecreation
            '//22 insertby
            '//23 documentno
            '//24 documentuuid
            '//25 salesperson
            '//26 dodetail_parentid
            '//27 documenttype
            '//28 unituuid
            '//29 pono
            '//30 tax_code
            '//31 tax_amount
            '//32 tax_value
            '//33 tax_adjust
            '//34 tax_type
            '//35 tax_gluuid
            '//36 unitname

            Dim datecreationStr As String
            ' datecreation is the only date in a detail record. Quotes are removed before it is
            ' passed to parseDatetime2.
            datecreationStr = parseDatetime2(arr_column(21).ToString().Replace("'", ""))

            cmd.Parameters("@dodetailid").Value = Val(arr_column(0).ToString())
            cmd.Parameters("@dodtluuid").Value = arr_column(1).ToString()
            cmd.Parameters("@companyid").Value = Val(arr_column(2).ToString())
            ' doid and douuid come from the reply as they stand and tie each line to its header.
            ' This method does not check that the header exists locally.
            cmd.Parameters("@doid").Value = Val(arr_column(3).ToString())
            cmd.Parameters("@douuid").Value = arr_column(4).ToString()
            cmd.Parameters("@itemid").Value = Val(arr_column(5).ToString())
            cmd.Parameters("@itemuuid").Value = arr_column(6).ToString()
            cmd.Parameters("@orderno").Value = Val(arr_column(7).ToString())
            cmd.Parameters("@locid").Value = Val(arr_column(8).ToString())
            cmd.Parameters("@locuuid").Value = arr_column(9).ToString()
            cmd.Parameters("@itemqty").Value = Val(arr_column(10).ToString())
            cmd.Parameters("@itemprice").Value = Val(arr_column(11).ToString())
            cmd.Parameters("@priceuuid").Value = arr_column(12).ToString()
            cmd.Parameters("@itemdesc").Value = arr_column(13).ToString()
            cmd.Parameters("@remark").Value = arr_column(14).ToString()
            cmd.Parameters("@discount").Value = Val(arr_column(15).ToString())
            cmd.Parameters("@discount1").Value = Val(arr_column(16).ToString())
            cmd.Parameters("@discount2").Value = Val(arr_column(17).ToString())
            cmd.Parameters("@discounttype").Value = arr_column(18).ToString()
            cmd.Parameters("@up_net").Value = Val(arr_column(19).ToString())
            cmd.Parameters("@serial_id").Value = Val(arr_column(20).ToString())
            cmd.Parameters("@datecreation").Value = datecreationStr
            cmd.Parameters("@insertby").Value = Val(arr_column(22).ToString())
            cmd.Parameters("@documentno").Value = arr_column(23).ToString()
            cmd.Parameters("@documentuuid").Value = arr_column(24).ToString()
            cmd.Parameters("@salesperson").Value = Val(arr_column(25).ToString())
            ' A blank dodetail_parentid becomes 0 through Val.
            cmd.Parameters("@dodetail_parentid").Value = Val(arr_column(26).ToString())
            cmd.Parameters("@documenttype").Value = arr_column(27).ToString()
            cmd.Parameters("@unituuid").Value = arr_column(28).ToString()
            cmd.Parameters("@pono").Value = arr_column(29).ToString()
            cmd.Parameters("@tax_code").Value = arr_column(30).ToString()
            ' The tax amount text is stored exactly as received.
            cmd.Parameters("@tax_amount").Value = arr_column(31).ToString()
            cmd.Parameters("@tax_value").Value = Val(arr_column(32).ToString())
            cmd.Parameters("@tax_adjust").Value = Val(arr_column(33).ToString())
            cmd.Parameters("@tax_type").Value = arr_column(34).ToString()
            cmd.Parameters("@tax_gluuid").Value = arr_column(35).ToString()
            cmd.Parameters("@unitname").Value = arr_column(36).ToString()
            ' Every imported detail line is stored with offline = 0.
            cmd.Parameters("@offline").Value = 0
            ' Each record becomes one insert with no duplicate check, so repeating an import adds
            ' repeated lines unless the table rejects them.
            cmd.ExecuteNonQuery()

        Next

        ' The connection is closed once all records have been processed.
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Imports the service entries for the delivery orders named in douuid_multi. Each record
    ''' becomes one deliveryorderservice row, using the same request and parsing steps as the two
    ''' methods above.
    ''' </summary>
    Public Sub importDeliveryOrderServiceViadouuid(douuid_multi As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' The body sent to this endpoint is built the same way as in the header and detail
        ' imports.
        Dim URLAuth As New System.Uri(varBMOLink + "APIv2/get_deliveryorderservice_multi.php")
        Dim WReq As WebRequest = Net.WebRequest.Create(URLAuth)
        WReq.ContentType = "application/x-www-form-urlencoded"
        WReq.Method = "POST"

        Dim PostData As String = "key=" + apikey + "&douuid_multi=" + douuid_multi

        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(PostData)

        WReq.ContentLength = bytes.Length

        Dim os As Stream = WReq.GetRequestStream()
        os.Write(bytes, 0, bytes.Length)
        Try
            os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim WResp As WebResponse = WReq.GetResponse()

        Dim sr As New StreamReader(WResp.GetResponseStream())

        Dim get_string As String = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim

        Dim outp As String
        outp = gUnZip_php(get_string)

        ' An empty raw reply ends the import without inserting anything and without a message.
        If get_string = "" Then

            Exit Sub
        End If

        If get_string = "Your account expired." Then

            Exit Sub
        End If

        ' Only this check compares the output of gUnZip_php, and it shows the message before
        ' returning.
        If outp = "Authentication failed" Then
            MsgBox(outp)
            Exit Sub
        End If
        Dim arr_result() As String
        arr_result = Split(outp, "(^|^)")

        ' The statement has nine columns: eight from reply fields 0 to 7, plus offline. It is used
        ' without t_my_insert.
        cmd.CommandText = "INSERT INTO deliveryorderservice (serviceid, serviceuuid, companyid, admin_id, username, dodetailid, douuid, dodtluuid, offline ) values (@serviceid, @serviceuuid, @companyid, @admin_id, @username, @dodetailid, @douuid, @dodtluuid, @offline)"
        cmd.Parameters.Clear()

        t_my_param(cmd, "@serviceid", SqlDbType.Int, 0)
        t_my_param(cmd, "@serviceuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)
        t_my_param(cmd, "@admin_id", SqlDbType.Int, 0)
        t_my_param(cmd, "@username", SqlDbType.NVarChar, 200)
        t_my_param(cmd, "@dodetailid", SqlDbType.Int, 0)
        t_my_param(cmd, "@douuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@dodtluuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)


        ' The command is prepared once, and each service record only changes the parameter values.
        cmd.Prepare()

        Dim i As Integer

        i = 1

        For Each row In arr_result

            If row = "" Then Continue For

            ' An expiry record stops the loop. Service rows inserted before it are kept.
            If row = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If


            i = i + 1
            Dim arr_column() As String
            ' A record needs at least 8 fields, or reading a missing index raises
            ' IndexOutOfRangeException.
            arr_column = Split(row, "~~")

            '//0 serviceid
            '//1 serviceuuid
            '//2 companyid
            '//3 admin_id
            '//4 username
            '//5 dodetailid
            '//6 douuid
            '//7 dodtluuid


            cmd.Parameters("@serviceid").Value = Val(arr_column(0).ToString())
            cmd.Parameters("@serviceuuid").Value = arr_column(1).ToString()
            cmd.Parameters("@companyid").Value = Val(arr_column(2).ToString())
            cmd.Parameters("@admin_id").Value = Val(arr_column(3).ToString())
            cmd.Parameters("@username").Value = arr_column(4).ToString()
            ' dodetailid and dodtluuid link the entry to a detail line, and douuid links it to the
            ' header. All three are taken from the reply without local checks.
            cmd.Parameters("@dodetailid").Value = Val(arr_column(5).ToString())
            cmd.Parameters("@douuid").Value = arr_column(6).ToString()
            cmd.Parameters("@dodtluuid").Value = arr_column(7).ToString()
            ' Every imported service entry is stored with offline = 0.
            cmd.Parameters("@offline").Value = 0

            ' There is one insert per record and no existence check, so repeating the same import
            ' adds another row unless the table rejects it.
            cmd.ExecuteNonQuery()
        Next

        ' The connection opened at the start is closed here, after the loop ends normally or
        ' through Exit For.
        cmd.Connection.Close()

    End Sub

End Class
