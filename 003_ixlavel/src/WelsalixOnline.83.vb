' Keeps cash sales data in step between the local SQL Server database and the remote web API, in
' both directions. The import method posts a list of csuuid values, strips and unzips the reply,
' splits it into records on "(^|^)" and fields on "~~", and inserts each record into
' cashsalesdetail through one prepared command. The two upload methods read rows whose offline
' flag is 1, 2 or 3, write each one as "name=value" pairs joined by "~~", and send them twenty at
' a time through uploadGZippedData. They then reset the flags, and the detail upload also deletes
' rows flagged 3. Each method opens its own connection from getCmd and closes it at the end.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Text

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Downloads cash sales detail lines for the csuuid values in csuuid_multi and inserts each
    ''' returned line as a new local row. Rows inserted before a failure stay in the table, because
    ''' each insert runs on its own.
    ''' </summary>
    Sub importCashSalesDetailViacsuuid(ByVal csuuid_multi As String)
        Dim varCmd As SqlClient.SqlCommand = getCmd()
        ' The connection is opened before the web call, so it is already open when the prepared
        ' insert and the row loop run.
        varCmd.Connection.Open()

        Dim url As New Uri(varWELSALIXLink & "APIv2/get_cashsalesdetail_multi.php")
        Dim request As WebRequest = WebRequest.Create(url)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The body is form-encoded: the API key and the csuuid list go in as two fields, and ASCII
        ' encoding means one byte per character.
        Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey & "&csuuid_multi=" & csuuid_multi)
        ' ContentLength must equal the number of bytes written below, or the request cannot be
        ' completed.
        request.ContentLength = postBytes.Length
        Dim requestStream As Stream = request.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)
        ' A failure while closing the request stream only shows a message box. Execution still
        ' goes on to GetResponse.
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim sr As New StreamReader(response.GetResponseStream())
        ' The raw reply is trimmed, passed through string_func_cls.Strip and then through
        ' gUnZip_php. The status checks below compare against different stages of this processing.
        Dim final_string = sr.ReadToEnd().Trim()
        Dim final_string_s As String = string_func_cls.Strip(final_string).Trim
        Dim final_string2 = gUnZip_php(final_string_s)

        ' An empty stripped reply means there is nothing to import, so the method returns before
        ' any SQL is prepared.
        If final_string_s = "" Then
            Exit Sub
        End If

        ' The expiry notice is compared on the stripped text, not on the unzipped text.
        If final_string_s = "Your account expired." Then
            Exit Sub
        End If

        ' The authentication message is compared on the unzipped text and is the only early exit
        ' here that tells the user.
        If final_string2 = "Authentication failed" Then
            MsgBox(final_string2)
            Exit Sub
        End If

        ' Each element is one detail record. A separator at the start or end gives an empty
        ' element, which the loop skips.
        Dim return_data() As String = Split(final_string2, "(^|^)")

        ' The column list and the values list must stay in the same order. Both are matched by
        ' name to the parameters added below.
        varCmd.CommandText = "INSERT INTO cashsalesdetail " & _
                 "(csdtlid, companyid, csuuid, itemdesc, remark, orderno, itemuuid, locuuid, onhand_quantity, " & _
                 "quantity, unituuid, price, cost, discount, discount1, discount2, " & _
                 "discounttype, up_net, glacc, balancename, balanceuuid, priceuuid, headerid, serial_id, datecreation, insertby, [status], dono, douuid, csdetail_parentid, csdtluuid, recurref, itemcost, tax_code, tax_amount, tax_value, tax_adjust, tax_type, tax_gluuid, subtotal, total, nextrecurrdate, offline) " & _
                 "values " & _
                 "(@csdtlid, @companyid, @csuuid, @itemdesc, @remark, @orderno, @itemuuid, @locuuid, @onhand_quantity, " & _
                 "@quantity, @unituuid, @price, @cost, @discount, @discount1, @discount2, " & _
                 "@discounttype, @up_net, @glacc, @balancename, @balanceuuid, @priceuuid, @headerid, @serial_id, @datecreation, @insertby, @status, @dono, @douuid, @csdetail_parentid, @csdtluuid, @recurref, @itemcost, @tax_code, @tax_amount, @tax_value, @tax_adjust, @tax_type, @tax_gluuid, @subtotal, @total, @nextrecurrdate, @offline)"
        ' tsql_mysql.t_my_insert rewrites the command text before parameters are attached. The
        ' parameter names must still match the ones added below.
        varCmd.CommandText = tsql_mysql.t_my_insert(varCmd.CommandText)

        ' Clears parameters left on the command by any earlier use, so that only the names below
        ' exist.
        varCmd.Parameters.Clear()
        ' Each call registers one parameter by name, type and size; 0 is passed where size does
        ' not apply. The loop later sets values by these exact names, so a missing registration
        ' makes that lookup fail.
        Call tsql_mysql.t_my_param(varCmd, "@csdtlid", SqlDbType.Int, 0)
        Call tsql_mysql.t_my_param(varCmd, "@companyid", SqlDbType.Int, 0)
        Call tsql_mysql.t_my_param(varCmd, "@csuuid", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(varCmd, "@itemdesc", SqlDbType.NVarChar, 4000)
        Call tsql_mysql.t_my_param(varCmd, "@remark", SqlDbType.NVarChar, 4000)
        Call tsql_mysql.t_my_param(varCmd, "@orderno", SqlDbType.Int, 0)
        Call tsql_mysql.t_my_param(varCmd, "@itemuuid", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(varCmd, "@locuuid", SqlDbType.NVarChar, 40)
        ' Quantities, prices, discounts, costs, tax value/adjust and totals are Float. tax_amount,
        ' by contrast, is stored as NVarChar.
        Call tsql_mysql.t_my_param(varCmd, "@onhand_quantity", SqlDbType.Float, 0)
        Call tsql_mysql.t_my_param(varCmd, "@quantity", SqlDbType.Float, 0)
        Call tsql_mysql.t_my_param(varCmd, "@unituuid", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(varCmd, "@price", SqlDbType.Float, 0)
        Call tsql_mysql.t_my_param(varCmd, "@cost", SqlDbType.Float, 0)
        Call tsql_mysql.t_my_param(varCmd, "@discount", SqlDbType.Float, 0)
        Call tsql_mysql.t_my_param(varCmd, "@discount1", SqlDbType.Float, 0)
        Call tsql_mysql.t_my_param(varCmd, "@discount2", SqlDbType.Float, 0)
        Call tsql_mysql.t_my_param(varCmd, "@discounttype", SqlDbType.NVarChar, 100)
        Call tsql_mysql.t_my_param(varCmd, "@up_net", SqlDbType.Float, 0)
        Call tsql_mysql.t_my_param(varCmd, "@glacc", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(varCmd, "@balancename", SqlDbType.NVarChar, 100)
        Call tsql_mysql.t_my_param(varCmd, "@balanceuuid", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(varCmd, "@priceuuid", SqlDbType.NVarChar, 40)
        ' headerid and serial_id are BigInt, while csdtlid, companyid, orderno, insertby and
        ' csdetail_parentid are Int.
        Call tsql_mysql.t_my_param(varCmd, "@headerid", SqlDbType.BigInt, 0)
        Call tsql_mysql.t_my_param(varCmd, "@serial_id", SqlDbType.BigInt, 0)
        Call tsql_mysql.t_my_param(varCmd, "@datecreation", SqlDbType.DateTime, 0)
        Call tsql_mysql.t_my_param(varCmd, "@insertby", SqlDbType.Int, 0)
        Call tsql_mysql.t_my_param(varCmd, "@status", SqlDbType.NVarChar, 100)
        Call tsql_mysql.t_my_param(varCmd, "@dono", SqlDbType.NVarChar, 100)
        Call tsql_mysql.t_my_param(varCmd, "@douuid", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(varCmd, "@csdetail_parentid", SqlDbType.Int, 0)
        Call tsql_mysql.t_my_param(varCmd, "@csdtluuid", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(varCmd, "@recurref", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(varCmd, "@itemcost", SqlDbType.Float, 0)
        Call tsql_mysql.t_my_param(varCmd, "@tax_code", SqlDbType.NVarChar, 50)
        Call tsql_mysql.t_my_param(varCmd, "@tax_amount", SqlDbType.NVarChar, 50)
        Call tsql_mysql.t_my_param(varCmd, "@tax_value", SqlDbType.Float, 0)
        Call tsql_mysql.t_my_param(varCmd, "@tax_adjust", SqlDbType.Float, 0)
        Call tsql_mysql.t_my_param(varCmd, "@tax_type", SqlDbType.NVarChar, 50)
        Call tsql_mysql.t_my_param(varCmd, "@tax_gluuid", SqlDbType.NVarChar, 40)
        Call tsql_mysql.t_my_param(varCmd, "@subtotal", SqlDbType.Float, 0)
        Call tsql_mysql.t_my_param(varCmd, "@total", SqlDbType.Float, 0)
        Call tsql_mysql.t_my_param(varCmd, "@nextrecurrdate", SqlDbType.DateTime, 0)
        Call tsql_mysql.t_my_param(varCmd, "@offline", SqlDbType.Int, 0)
        ' The command is prepared once and then executed for every record, with only the parameter
        ' values changing.
        varCmd.Prepare()

        Dim a As Integer = 1
        For Each importData In return_data
            ' Skips empty records produced by stray separators so that they never reach the field
            ' indexing below.
            If importData = "" Then
                Continue For
            End If
            ' An expiry notice can also arrive as a record of its own. It stops the loop, and the
            ' rows already inserted are kept.
            If importData = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            a += 1

            Dim str_split() As String
            ' Fields are positional, not named: index 0 is csdtlid through index 41
            ' nextrecurrdate, which is 42 fields in all. A record with fewer fields throws at the
            ' first index past its end.
            str_split = Split(importData, "~~")

            ' Single quotes are removed before CDate converts the text. Fields 24 and 41 are the
            ' only date fields, and an unparsable value throws here before any parameter of this
            ' record is set.
            Dim datecreation = parseDatetime2(CDate(str_split(24).ToString().Replace("'", "")))
            Dim nextrecurrdate = parseDatetime2(CDate(str_split(41).ToString().Replace("'", "")))

            ' Val reads only the leading numeric part of the text, so "12.5x" gives 12.5 and ""
            ' gives 0. A malformed numeric field therefore becomes 0 and does not throw.
            varCmd.Parameters("@csdtlid").Value = Val(str_split(0).ToString())
            varCmd.Parameters("@companyid").Value = Val(str_split(1).ToString())
            ' Text fields are stored exactly as received, without trimming or length checks
            ' against the declared NVarChar sizes.
            varCmd.Parameters("@csuuid").Value = str_split(2).ToString()
            varCmd.Parameters("@itemdesc").Value = str_split(3).ToString()
            varCmd.Parameters("@remark").Value = str_split(4).ToString()
            varCmd.Parameters("@orderno").Value = Val(str_split(5).ToString())
            varCmd.Parameters("@itemuuid").Value = str_split(6).ToString()
            varCmd.Parameters("@locuuid").Value = str_split(7).ToString()
            varCmd.Parameters("@onhand_quantity").Value = Val(str_split(8).ToString())
            varCmd.Parameters("@quantity").Value = Val(str_split(9).ToString())
            varCmd.Parameters("@unituuid").Value = str_split(10).ToString()
            varCmd.Parameters("@price").Value = Val(str_split(11).ToString())
            varCmd.Parameters("@cost").Value = Val(str_split(12).ToString())
            varCmd.Parameters("@discount").Value = Val(str_split(13).ToString())
            varCmd.Parameters("@discount1").Value = Val(str_split(14).ToString())
            varCmd.Parameters("@discount2").Value = Val(str_split(15).ToString())
            varCmd.Parameters("@discounttype").Value = str_split(16).ToString()
            varCmd.Parameters("@up_net").Value = Val(str_split(17).ToString())
            varCmd.Parameters("@glacc").Value = str_split(18).ToString()
            varCmd.Parameters("@balancename").Value = str_split(19).ToString()
            varCmd.Parameters("@balanceuuid").Value = str_split(20).ToString()
            varCmd.Parameters("@priceuuid").Value = str_split(21).ToString()
            varCmd.Parameters("@headerid").Value = Val(str_split(22).ToString())
            varCmd.Parameters("@serial_id").Value = Val(str_split(23).ToString())
            ' The date parameters take the values converted above, not the raw fields 24 and 41.
            varCmd.Parameters("@datecreation").Value = datecreation
            varCmd.Parameters("@insertby").Value = Val(str_split(25).ToString())
            varCmd.Parameters("@status").Value = str_split(26).ToString()
            varCmd.Parameters("@dono").Value = str_split(27).ToString()
            varCmd.Parameters("@douuid").Value = str_split(28).ToString()
            varCmd.Parameters("@csdetail_parentid").Value = Val(str_split(29).ToString())
            varCmd.Parameters("@csdtluuid").Value = str_split(30).ToString()
            varCmd.Parameters("@recurref").Value = str_split(31).ToString()
            varCmd.Parameters("@itemcost").Value = Val(str_split(32).ToString())
            varCmd.Parameters("@tax_code").Value = str_split(33).ToString()
            varCmd.Parameters("@tax_amount").Value = str_split(34).ToString()
            varCmd.Parameters("@tax_value").Value = Val(str_split(35).ToString())
            varCmd.Parameters("@tax_adjust").Value = Val(str_split(36).ToString())
            varCmd.Parameters("@tax_type").Value = str_split(37).ToString()
            varCmd.Parameters("@tax_gluuid").Value = str_split(38).ToString()
            varCmd.Parameters("@subtotal").Value = Val(str_split(39).ToString())
            varCmd.Parameters("@total").Value = Val(str_split(40).ToString())
            varCmd.Parameters("@nextrecurrdate").Value = nextrecurrdate
            ' Imported rows are marked offline 0. The upload methods only select flags 1, 2 and 3,
            ' so these rows are not sent back to the server.
            varCmd.Parameters("@offline").Value = 0

            ' Each record is inserted on its own, with no surrounding transaction.
            varCmd.ExecuteNonQuery()
        Next
        ' The connection is closed only on this normal path.
        varCmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Uploads every cashsales row flagged offline 1, 2 or 3 to set_cashsales.php, then resets
    ''' flags 1 and 2 to 0. tLabel is ByRef: it becomes the incoming text plus a newline and the
    ''' current row number. With three rows it ends as the original text followed by "3".
    ''' </summary>
    Sub uploadCashSales(ByRef tLabel As String)
        Dim varCmd As SqlClient.SqlCommand = getCmd()
        varCmd.Connection.Open()

        Dim dr As SqlDataReader
        Dim url As New Uri(varWELSALIXLink & "APIv2/set_cashsales.php")

        ' Offline values 1, 2 and 3 mark rows still to be sent. Rows imported from the server
        ' carry 0, so they are never selected.
        varCmd.CommandText = "select * from cashsales where offline = '1' or offline= '2' or offline = '3';"
        dr = varCmd.ExecuteReader()

        Dim postData As String = ""
        Dim a As Integer = 1
        Dim cur_tlabel As String = tLabel
        Dim final_string As String = ""
        ' Batch size: every 20 serialized rows are sent in one upload call.
        Dim tot_record As Integer = 20
        Dim cur_record As Integer = 0
        While dr.Read()
            tLabel = cur_tlabel & vbNewLine & a
            a += 1

            Dim csdate As String
            ' If the column is null, DBNull.ToString() gives "" and TryParse fails, which leaves
            ' tmp_date at DateTime.MinValue. The date is then sent as "0001-01-01 00:00:00", not
            ' as "", so the Catch is rarely reached.
            Try
                Dim tmp_date As DateTime
                DateTime.TryParse(dr.Item("csdate").ToString(), tmp_date)
                csdate = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                csdate = ""
            End Try
            Dim datecreation As String
            Try
                Dim tmp_date As DateTime
                DateTime.TryParse(dr.Item("datecreation").ToString(), tmp_date)
                datecreation = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try
            Dim dateupdate As String
            Try
                Dim tmp_date As DateTime
                DateTime.TryParse(dr.Item("dateupdate").ToString(), tmp_date)
                dateupdate = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = ""
            End Try
            Dim datedelete As String
            Try
                Dim tmp_date As DateTime
                DateTime.TryParse(dr.Item("datedelete").ToString(), tmp_date)
                datedelete = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = ""
            End Try

            ' Records are joined with "(^|^)", the same separator the import side splits on. It is
            ' placed only between records, never before the first one.
            If Not final_string = "" Then
                final_string = final_string & "(^|^)"
            End If

            ' Each record repeats key=apikey and then lists "name=value" fields joined by "~~".
            ' Values are written as ToString() gives them, so decimals and booleans follow the
            ' current culture's formatting.
            final_string = final_string & "key=" & apikey & _
                                        "~~csid=" & dr.Item("csid").ToString() & _
                                        "~~csuuid=" & dr.Item("csuuid").ToString() & _
                                        "~~companyid=" & dr.Item("companyid").ToString() & _
                                        "~~customeruuid=" & dr.Item("customeruuid").ToString() & _
                                        "~~branchuuid=" & dr.Item("branchuuid").ToString() & _
                                        "~~bankacc=" & dr.Item("bankacc").ToString() & _
                                        "~~csdate=" & csdate & _
                                        "~~csno=" & dr.Item("csno").ToString() & _
                                        "~~attn=" & dr.Item("attn").ToString() & _
                                        "~~country=" & dr.Item("country").ToString() & _
                                        "~~state=" & dr.Item("state").ToString() & _
                                        "~~city=" & dr.Item("city").ToString() & _
                                        "~~postcode=" & dr.Item("postcode").ToString() & _
                                        "~~addr1=" & dr.Item("addr1").ToString() & _
                                        "~~addr2=" & dr.Item("addr2").ToString() & _
                                        "~~addr3=" & dr.Item("addr3").ToString() & _
                                        "~~addr4=" & dr.Item("addr4").ToString() & _
                                        "~~tel=" & dr.Item("tel").ToString() & _
                                        "~~fax=" & dr.Item("fax").ToString() & _
                                        "~~pono=" & dr.Item("pono").ToString() & _
                                        "~~salesperson=" & dr.Item("salesperson").ToString() & _
                                        "~~currency_id=" & dr.Item("currency_id").ToString() & _
                                        "~~currency_rate=" & dr.Item("currency_rate").ToString() & _
                                        "~~payment_type=" & dr.Item("payment_type").ToString() & _
                                        "~~chequeno=" & dr.Item("chequeno").ToString() & _
                                        "~~card_type=" & dr.Item("card_type").ToString() & _
                                        "~~bank_name=" & dr.Item("bank_name").ToString() & _
                                        "~~bank_charge=" & dr.Item("bank_charge").ToString() & _
                                        "~~bank_charge_acc=" & dr.Item("bank_charge_acc").ToString() & _
                                        "~~status=" & dr.Item("status").ToString() & _
                                        "~~termcon=" & dr.Item("termcon").ToString() & _
                                        "~~surcharge=" & dr.Item("surcharge").ToString() & _
                                        "~~surcharge_percent=" & dr.Item("surcharge_percent").ToString() & _
                                        "~~surcharge_tax_rate=" & dr.Item("surcharge_tax_rate").ToString() & _
                                        "~~tax=" & dr.Item("tax").ToString() & _
                                        "~~totalamount=" & dr.Item("totalamount").ToString() & _
                                        "~~totalpayamount=" & dr.Item("totalpayamount").ToString() & _
                                        "~~unappliedamount=" & dr.Item("unappliedamount").ToString() & _
                                        "~~refundamount=" & dr.Item("refundamount").ToString() & _
                                        "~~remark=" & dr.Item("remark").ToString() & _
                                        "~~rounding_enable=" & dr.Item("rounding_enable").ToString() & _
                                        "~~rounding_value=" & dr.Item("rounding_value").ToString() & _
                                        "~~discount_by=" & dr.Item("discount_by").ToString() & _
                                        "~~cs_lock=" & dr.Item("cs_lock").ToString() & _
                                        "~~datedelete=" & datedelete & _
                                        "~~datecreation=" & datecreation & _
                                        "~~dateupdate=" & dateupdate & _
                                        "~~insertby=" & dr.Item("insertby").ToString() & _
                                        "~~updateby=" & dr.Item("updateby").ToString() & _
                                        "~~offline=" & dr.Item("offline").ToString()
            ' Counts records in the current batch. For example, 45 rows give uploads of 20 and 20
            ' here, and the final 5 are sent after the loop.
            cur_record = cur_record + 1

            If cur_record = tot_record Then
                uploadGZippedData(url, final_string)
                final_string = ""
                cur_record = 0
            End If
        End While
        ' The reader must be closed before ExecuteNonQuery runs on the same command and
        ' connection, since a connection allows only one open reader by default.
        dr.Close()

        ' Sends the last partial batch. It is skipped when the row count is an exact multiple of
        ' 20, because that batch was already sent inside the loop.
        If Not final_string = "" Then
            uploadGZippedData(url, final_string)
        End If

        ' Runs only after every batch has been handed to uploadGZippedData. It resets flags 1 and
        ' 2 to 0, and this statement does not touch rows flagged 3.
        varCmd.CommandText = "update cashsales set offline = '0' where (offline = '1' or offline = '2')"
        varCmd.ExecuteNonQuery()

        varCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Works like uploadCashSales but for cashsalesdetail rows and set_cashsalesdetail.php. After
    ''' the upload it also deletes local rows flagged 3. The field names sent here match the column
    ''' order that the import method reads by position.
    ''' </summary>
    Sub uploadCashSalesDetail(ByRef tLabel As String)
        Dim varCmd As SqlClient.SqlCommand = getCmd()
        varCmd.Connection.Open()

        Dim dr As SqlDataReader
        Dim url As New Uri(varWELSALIXLink & "APIv2/set_cashsalesdetail.php")

        varCmd.CommandText = "select * from cashsalesdetail where offline = '1' or offline= '2' or offline = '3';"
        dr = varCmd.ExecuteReader()

        Dim postData As String = ""
        Dim a As Integer = 1
        Dim cur_tlabel As String = tLabel
        Dim final_string As String = ""
        Dim tot_record As Integer = 20
        Dim cur_record As Integer = 0
        While dr.Read()
            tLabel = cur_tlabel & vbNewLine & a
            a += 1


            ' Only datecreation and nextrecurrdate are date columns here. A null value gives
            ' "0001-01-01 00:00:00" through the same TryParse fallback.
            Dim datecreation As String
            Try
                Dim tmp_date As DateTime
                DateTime.TryParse(dr.Item("datecreation").ToString(), tmp_date)
                datecreation = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try
            Dim nextrecurrdate As String
            Try
                Dim tmp_date As DateTime
                DateTime.TryParse(dr.Item("nextrecurrdate").ToString(), tmp_date)
                nextrecurrdate = tmp_date.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                nextrecurrdate = ""
            End Try

            ' Uses the same "(^|^)" record separator as the import, so one upload call can carry a
            ' whole batch.
            If Not final_string = "" Then
                final_string = final_string & "(^|^)"
            End If
            ' The fields follow the same order as the import's positional indexes (csdtlid first,
            ' nextrecurrdate second to last), followed by offline. Here, though, each value
            ' carries a name= prefix.
            final_string = final_string & "key=" & apikey & _
                                        "~~csdtlid=" & dr.Item("csdtlid").ToString() & _
                                        "~~companyid=" & dr.Item("companyid").ToString() & _
                                        "~~csuuid=" & dr.Item("csuuid").ToString() & _
                                        "~~itemdesc=" & dr.Item("itemdesc").ToString() & _
                                        "~~remark=" & dr.Item("remark").ToString() & _
                                        "~~orderno=" & dr.Item("orderno").ToString() & _
                                        "~~itemuuid=" & dr.Item("itemuuid").ToString() & _
                                        "~~locuuid=" & dr.Item("locuuid").ToString() & _
                                        "~~onhand_quantity=" & dr.Item("onhand_quantity").ToString() & _
                                        "~~quantity=" & dr.Item("quantity").ToString() & _
                                        "~~unituuid=" & dr.Item("unituuid").ToString() & _
                                        "~~price=" & dr.Item("price").ToString() & _
                                        "~~cost=" & dr.Item("cost").ToString() & _
                                        "~~discount=" & dr.Item("discount").ToString() & _
                                        "~~discount1=" & dr.Item("discount1").ToString() & _
                                        "~~discount2=" & dr.Item("discount2").ToString() & _
                                        "~~discounttype=" & dr.Item("discounttype").ToString() & _
                                        "~~up_net=" & dr.Item("up_net").ToString() & _
                                        "~~glacc=" & dr.Item("glacc").ToString() & _
                                        "~~balancename=" & dr.Item("balancename").ToString() & _
                                        "~~balanceuuid=" & dr.Item("balanceuuid").ToString() & _
                                        "~~priceuuid=" & dr.Item("priceuuid").ToString() & _
                                        "~~headerid=" & dr.Item("headerid").ToString() & _
                                        "~~serial_id=" & dr.Item("serial_id").ToString() & _
                                        "~~datecreation=" & datecreation & _
                                        "~~insertby=" & dr.Item("insertby").ToString() & _
                                        "~~status=" & dr.Item("status").ToString() & _
                                        "~~dono=" & dr.Item("dono").ToString() & _
                                        "~~douuid=" & dr.Item("douuid").ToString() & _
                                        "~~csdetail_parentid=" & dr.Item("csdetail_parentid").ToString() & _
                                        "~~csdtluuid=" & dr.Item("csdtluuid").ToString() & _
                                        "~~recurref=" & dr.Item("recurref").ToString() & _
                                        "~~itemcost=" & dr.Item("itemcost").ToString() & _
                                        "~~tax_code=" & dr.Item("tax_code").ToString() & _
                                        "~~tax_amount=" & dr.Item("tax_amount").ToString() & _
                                        "~~tax_value=" & dr.Item("tax_value").ToString() & _
                                        "~~tax_adjust=" & dr.Item("tax_adjust").ToString() & _
                                        "~~tax_type=" & dr.Item("tax_type").ToString() & _
                                        "~~tax_gluuid=" & dr.Item("tax_gluuid").ToString() & _
                                        "~~subtotal=" & dr.Item("subtotal").ToString() & _
                                        "~~total=" & dr.Item("total").ToString() & _
                                        "~~nextrecurrdate=" & nextrecurrdate & _
                                        "~~offline=" & dr.Item("offline").ToString()
            cur_record = cur_record + 1

            ' Same 20-row batching as the header upload. The counter resets after each send, so
            ' the batches never overlap.
            If cur_record = tot_record Then
                uploadGZippedData(url, final_string)
                final_string = ""
                cur_record = 0
            End If
        End While
        ' Closing the reader frees the connection for the delete and update statements that
        ' follow.
        dr.Close()

        ' Sends any rows left over from the final partial batch.
        If Not final_string = "" Then
            uploadGZippedData(url, final_string)
        End If

        ' The delete runs before the update: rows flagged 3 are removed locally once they have
        ' been uploaded, and the update then sets flags 1 and 2 to 0.
        varCmd.CommandText = "delete from cashsalesdetail where offline = '3';"
        varCmd.ExecuteNonQuery()
        varCmd.CommandText = "update cashsalesdetail set offline = '0' where (offline = '1' or offline = '2')"
        varCmd.ExecuteNonQuery()

        ' This closes the connection opened at the start of the method; no other path in the
        ' method closes it.
        varCmd.Connection.Close()
    End Sub

End Class
