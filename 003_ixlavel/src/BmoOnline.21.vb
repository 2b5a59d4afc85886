' Copies pet documents and quotations from a remote web API into local SQL Server tables. Every
' import posts the API key as a form body and reads the whole reply. It strips that reply with
' string_func_cls.Strip and passes it through gUnZip_php, then splits the result into rows on
' "(^|^)" and each row into fields on "~~". Rows are written through one prepared INSERT whose
' parameter values change for each row. importQuotationMulti drives the quotation sync:
' importQuotationTemp first refills temp_table with the server's quotation ids and timestamps,
' then stale local quotations are deleted and missing ids are fetched in batches of 20. The ByRef
' tLabel argument is overwritten with a running row count.
Imports System.Data.SqlClient
Imports System.Net
Imports System.IO

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Replaces the whole pet_doc table with the rows the server returns, and puts the current row
    ''' count into tLabel as it goes.
    ''' </summary>
    Sub importpet_doc(ByRef tLabel As String)
        Dim icmd As SqlClient.SqlCommand = getCmd()
        ' The connection is opened before the web call and is used for the DELETE and for every
        ' INSERT that follows.
        icmd.Connection.Open()

        Dim myrequest As System.Uri = New System.Uri(varBMOLink + "APIv2/get_pet_doc.php")
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(myrequest)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        Dim post_vars As String = "key=" & apikey
        Dim send_bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(post_vars)
        ' ContentLength is set from the encoded byte count before GetRequestStream is called,
        ' because the body length has to be known when the request stream is opened.
        request.ContentLength = send_bytes.Length
        Dim send_stream As Stream = request.GetRequestStream()
        send_stream.Write(send_bytes, 0, send_bytes.Length)

        ' Closing the stream finishes the request body. A failure here is only shown to the user,
        ' and the code still goes on to GetResponse.
        Try
            send_stream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        Dim serverres As WebResponse = request.GetResponse()
        Dim sr As StreamReader = New StreamReader(serverres.GetResponseStream())
        ' The empty and expired checks below compare this stripped raw text. The rows come from
        ' the unzipped text instead.
        Dim responseread As String = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()

        ' Here the unzip and the split run before the checks, so gUnZip_php also receives an empty
        ' or expired reply.
        Dim zipresponseread As String = gUnZip_php(responseread)
        Dim mystr_arr() As String = Split(zipresponseread, "(^|^)") 'Split original data into Rows
        If responseread = "" Then : Exit Sub : End If
        If responseread = "Your account expired." Then : Exit Sub : End If

        ' The table is cleared only once the reply is non-empty and not the expired message. If
        ' the reply holds no usable rows, pet_doc ends up empty.
        icmd.CommandText = "DELETE FROM pet_doc;" : icmd.ExecuteNonQuery()

        ' The parameters are declared and prepared once. Each loop pass then only sets their
        ' values and runs the command again.
        icmd.CommandText = "INSERT INTO pet_doc(pet_doc_id,pet_docuuid,petuuid ,companyid ,refuuid, refuuid1,created_date, next_serv_date, next_serv_remark, offline) values (@pet_doc_id, @pet_docuuid, @petuuid, @companyid, @refuuid, @refuuid1, @created_date, @next_serv_date, @next_serv_remark, @offline)"
        icmd.Parameters.Clear()
        tsql_mysql.t_my_param(icmd, "@pet_doc_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(icmd, "@pet_docuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@petuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(icmd, "@refuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@refuuid1", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@created_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(icmd, "@next_serv_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(icmd, "@next_serv_remark", SqlDbType.NVarChar, 255)

        tsql_mysql.t_my_param(icmd, "@offline", SqlDbType.Int, 0)

        icmd.Prepare()
        Dim tx As Integer = 1

        ' The original label is kept here so that each progress update replaces the count instead
        ' of adding to it. For example, "Pets" becomes "Pets" followed by a new line and "3" on
        ' the third row.
        Dim dtLabel As String = tLabel

        Dim tnewdate_created_date As String, tnewdate_next_serv_date As String

        For Each field As String In mystr_arr
            Dim fields() As String
            ' An empty element, such as the one a trailing "(^|^)" leaves, is skipped. An expired
            ' marker that shows up among the rows stops the loop, and rows already inserted stay
            ' in the table.
            If field = "" Then
                Continue For
            ElseIf field = "Your account expired." Then
                Exit For
            End If

            tLabel = dtLabel & vbCrLf & tx : tx += 1
            ' Each row needs at least nine fields. Indexes 6 and 7 are read inside Try blocks, but
            ' indexes 0 to 5 and 8 are read outside them.
            fields = Split(field, "~~")

            Try
                Dim tmpdate As Date

                ' When TryParse fails, tmpdate is left at Date.MinValue, whose year is 1. The year
                ' test therefore turns unparsable or empty text into 1900-01-01 00:00:00, and so
                ' does a real date before 1900. A missing field 6 throws and is caught with the
                ' same result.
                Date.TryParse(fields(6).ToString().Replace("'", ""), tmpdate)
                If tmpdate.Year < 1900 Then
                    tnewdate_created_date = "1900-01-01 00:00:00"
                Else
                    ' A valid date such as 5 March 2021, 14:07 is formatted as "2021-03-05
                    ' 14:07:00". The DateTime parameter converts that string when the command
                    ' runs.
                    tnewdate_created_date = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch err As Exception
                tnewdate_created_date = "1900-01-01 00:00:00"
            End Try

            Try
                Dim tmpdate As Date

                Date.TryParse(fields(7).ToString.Replace("'", ""), tmpdate)
                If tmpdate.Year < 1900 Then
                    tnewdate_next_serv_date = "1900-01-01 00:00:00"
                Else
                    tnewdate_next_serv_date = tmpdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch err As Exception
                tnewdate_next_serv_date = "1900-01-01 00:00:00"
            End Try

            ' Val reads the leading number and returns 0 when there is none. For example, "" gives
            ' 0 and "42" gives 42.
            icmd.Parameters("@pet_doc_id").Value = Val(fields(0).ToString())
            icmd.Parameters("@pet_docuuid").Value = fields(1).ToString()
            icmd.Parameters("@petuuid").Value = fields(2).ToString()
            icmd.Parameters("@companyid").Value = Val(fields(3).ToString())
            icmd.Parameters("@refuuid").Value = fields(4).ToString()
            icmd.Parameters("@refuuid1").Value = fields(5).ToString()
            icmd.Parameters("@created_date").Value = tnewdate_created_date
            icmd.Parameters("@next_serv_date").Value = tnewdate_next_serv_date
            icmd.Parameters("@next_serv_remark").Value = fields(8).ToString()

            ' Every imported row gets offline = 0.
            icmd.Parameters("@offline").Value = 0
            icmd.ExecuteNonQuery()
        Next
        icmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Refills temp_table with the server's list of quotation ids and their creation, update and
    ''' delete dates. It returns "" after an import or an empty reply, and returns the raw reply
    ''' when that reply is the expired message or when the unzipped text is "Authentication failed".
    ''' </summary>
    Function importQuotationTemp(ByRef tLabel As String) As String
        Dim icmd As SqlClient.SqlCommand = getCmd()
        icmd.Connection.Open()

        Dim myrequest As System.Uri = New System.Uri(varBMOLink & "APIv2/get_quotation_temp.php")
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(myrequest)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        Dim post_vars As String = "key=" & apikey
        Dim send_bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(post_vars)
        request.ContentLength = send_bytes.Length
        Dim send_stream As Stream = request.GetRequestStream()
        send_stream.Write(send_bytes, 0, send_bytes.Length)

        Try
            send_stream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        Dim serverres As WebResponse = request.GetResponse()
        Dim sr As StreamReader = New StreamReader(serverres.GetResponseStream())
        Dim responseread As String = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()

        Dim zipresponseread As String = gUnZip_php(responseread)
        ' Unlike importpet_doc, these checks run before the split and before the DELETE, so an
        ' early return leaves the old contents of temp_table in place.
        If responseread = "" Then : Return "" : End If
        If responseread = "Your account expired." Then : Return responseread : End If
        If zipresponseread = "Authentication failed" Then : Return responseread : End If
        Dim mystr_arr() As String = Split(zipresponseread, "(^|^)") 'Split original data into Rows

        ' temp_table is replaced in full on each call. importQuotationMulti compares this snapshot
        ' against the quotation table.
        icmd.CommandText = "DELETE FROM temp_table;" : icmd.ExecuteNonQuery()

        icmd.CommandText = "INSERT INTO temp_table (tempid, tempuuid, datecreation, dateupdate, datedelete) values (@tempid, @tempuuid, @datecreation, @dateupdate, @datedelete)"
        icmd.Parameters.Clear()
        tsql_mysql.t_my_param(icmd, "@tempid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(icmd, "@tempuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(icmd, "@dateupdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(icmd, "@datedelete", SqlDbType.DateTime, 0)
        icmd.Prepare()
        Dim tx As Integer = 1

        Dim fields() As String
        Dim parse_datecreation As String, parse_dateupdate As String, parse_datedelete As String
        Dim dtLabel As String = tLabel
        For Each field As String In mystr_arr
            If field = "" Then
                Continue For
            ElseIf field = "Your account expired." Then
                ' An expired marker found among the rows shows a message and stops the loop. Rows
                ' already inserted remain.
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tLabel = dtLabel & vbCrLf & tx : tx += 1
            fields = Split(field, "~~")

            ' Fields 2, 3 and 4 are converted with CDate, which throws on text it cannot parse.
            ' Such a row ends the import partway, with no 1900 fallback as in importpet_doc.
            parse_datecreation = parseDatetime2(CDate(fields(2).ToString()))
            parse_dateupdate = parseDatetime2(CDate(fields(3).ToString()))
            parse_datedelete = parseDatetime2(CDate(fields(4).ToString()))

            icmd.Parameters("@tempid").Value = Val(fields(0).ToString())
            icmd.Parameters("@tempuuid").Value = fields(1).ToString()
            icmd.Parameters("@datecreation").Value = parse_datecreation
            icmd.Parameters("@dateupdate").Value = parse_dateupdate
            icmd.Parameters("@datedelete").Value = parse_datedelete
            icmd.ExecuteNonQuery()
        Next
        icmd.Connection.Close()
        Return ""
    End Function

    ''' <summary>
    ''' Brings the local quotation and quotationdetail tables in line with the server's id list.
    ''' importQuotationTemp must run first, because both queries below read the temp_table it fills.
    ''' </summary>
    Sub importQuotationMulti(ByRef tLabel As String)
        ' importQuotationTemp overwrites tLabel with its own counter, so the caller's label is
        ' saved here and restored after the call.
        Dim tsavedLabel = tLabel
        Dim stGetTempResult = importQuotationTemp(tLabel)
        ' An empty result ("") lets the sync continue. Only the expired and authentication results
        ' stop it here.
        If stGetTempResult = "Your account expired." Then : Exit Sub : End If
        If stGetTempResult = "Authentication failed" Then
            MsgBox(stGetTempResult)
            Exit Sub
        End If

        tLabel = tsavedLabel

        Dim icmd As SqlClient.SqlCommand = getCmd()
        icmd.Connection.Open()

        ' A second command on its own connection runs the deletes. icmd's SqlDataReader holds its
        ' connection open while reading, and a SqlClient connection cannot run another command
        ' while a reader is open on it.
        Dim iccmd As SqlClient.SqlCommand = getCmd()
        iccmd.Connection.Open()

        ' Three kinds of quotation are selected for deletion. The first is a local quotation whose
        ' server row has a delete year after 2000. The second is one whose server update year is
        ' after 2000 and later than the local dateupdate. The third is a local quotation with
        ' offline '0' that is missing from temp_table altogether. For example, a local dateupdate
        ' of 2022-01-01 against a server dateupdate of 2022-02-01 selects that quotation.
        icmd.CommandText = "select tt.tempuuid as tempuuid from temp_table tt left join quotation q on q.quoteuuid = tt.tempuuid where (q.quoteuuid is not null and datepart(year, tt.datedelete) > 2000) or (datepart(year, tt.dateupdate) > 2000 and tt.dateupdate > q.dateupdate) union select q.quoteuuid as tempuuid from quotation q left join temp_table tt on tt.tempuuid = q.quoteuuid where (tt.tempuuid is null and q.offline = '0');"
        icmd.CommandText = tsql_mysql.t_my_select(icmd.CommandText)
        Dim reader As SqlClient.SqlDataReader = icmd.ExecuteReader()

        While reader.Read()
            iccmd.Parameters.Clear()
            ' The parameter collection is rebuilt for each uuid, and the same @quoteuuid value
            ' serves both deletes below.
            iccmd.Parameters.AddWithValue("@quoteuuid", reader("tempuuid").ToString())

            iccmd.CommandText = "delete from quotation where quoteuuid = @quoteuuid;"
            iccmd.ExecuteNonQuery()

            iccmd.CommandText = "delete from quotationdetail where quoteuuid = @quoteuuid;"
            iccmd.ExecuteNonQuery()
        End While

        reader.Close()

        iccmd.Connection.Close()

        ' After the deletions, this selects every temp_table uuid that has no local quotation.
        ' That includes each uuid deleted in the first pass, so an updated quotation is fetched
        ' again in full.
        icmd.CommandText = "select tt.tempuuid from temp_table tt left join quotation q on q.quoteuuid = tt.tempuuid where q.quoteuuid is null;"
        reader = icmd.ExecuteReader()

        Dim txCount As Integer = 0
        Dim fxCount As Integer = 0
        Dim multi_quoteuuid As String = ""

        Dim dtLabel = tLabel

        While reader.Read()
            ' Builds a comma-separated list in which each uuid sits between colons. Two ids a and
            ' b give ":a:,:b:".
            If multi_quoteuuid = "" Then
                multi_quoteuuid = multi_quoteuuid & ":" & reader("tempuuid").ToString & ":"
            Else
                multi_quoteuuid = multi_quoteuuid & ",:" & reader("tempuuid").ToString & ":"
            End If

            ' txCount counts rows in the current batch and goes back to 0 after each flush.
            ' fxCount keeps counting upward and is the number shown in tLabel.
            txCount += 1
            fxCount += 1
            tLabel = dtLabel & vbCrLf & fxCount
            ' Every 20 ids, the header import and the detail import are sent for that batch before
            ' the list is cleared.
            If txCount = 20 Then
                importQuotationViaquoteuuid(multi_quoteuuid)
                importQuotationDetailViaquoteuuid(multi_quoteuuid)

                multi_quoteuuid = "" : txCount = 0
            End If
        End While

        reader.Close()

        'outside loop
        importQuotationViaquoteuuid(multi_quoteuuid)
        ' This sends whatever the last batch holds. When the total was zero or a multiple of 20,
        ' the list is "", and both calls are still made with that empty list.
        importQuotationDetailViaquoteuuid(multi_quoteuuid)

        icmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Fetches the full quotation rows for a ":uuid:"-style list and inserts them. It deletes
    ''' nothing, so any quotation with the same uuid has to be removed before this call, as
    ''' importQuotationMulti does.
    ''' </summary>
    Sub importQuotationViaquoteuuid(ByVal quoteuuid_multi As String)
        Dim icmd As SqlClient.SqlCommand = getCmd()
        icmd.Connection.Open()

        Dim myrequest As System.Uri = New System.Uri(varBMOLink & "APIv2/get_quotation_multi.php")
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(myrequest)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' The uuid list is added to the form body exactly as built, next to the API key.
        Dim post_vars As String = "key=" & apikey & "&quoteuuid_multi=" & quoteuuid_multi
        Dim send_bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(post_vars)
        request.ContentLength = send_bytes.Length
        Dim send_stream As Stream = request.GetRequestStream()
        send_stream.Write(send_bytes, 0, send_bytes.Length)

        Try
            send_stream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        Dim serverres As WebResponse = request.GetResponse()
        Dim sr As StreamReader = New StreamReader(serverres.GetResponseStream())
        Dim responseread As String = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()

        Dim zipresponseread As String = gUnZip_php(responseread)
        ' The empty and expired checks use the raw reply. The authentication check uses the
        ' unzipped text and also shows it to the user.
        If responseread = "" Then : Exit Sub : End If
        If responseread = "Your account expired." Then : Exit Sub : End If
        If zipresponseread = "Authentication failed" Then
            MsgBox(zipresponseread)
            Exit Sub
        End If
        Dim mystr_arr() As String = Split(zipresponseread, "(^|^)") 'Split original data into Rows

        ' Fields 0 to 53 of each row fill the first 54 columns in the same order. offline is not
        ' taken from the row.
        icmd.CommandText = "INSERT INTO quotation (quoteid, quoteuuid, parent_quote, companyid, quotationtitle, quoteno, quotedate, customerid, customeruuid, related_to_type, related_to_name, related_to_id, personid, note, hidden_remark, attn, totalamount, statusid, istemplate, currencies_id, currenciesuuid, custaddruuid, termcon, headeruuid, branch_id, department_id, section_id, datecreation, insertby, dateupdate, updateby, datedelete, attn_id, disc_type, rounding_enable, rounding_value, tax, surcharge_value, surcharge_percent, surcharge_tax_rate, approvedby, approvedbyuuid, approval1_adminuuid, approval1_date, approval2_adminuuid, approval2_date, approve_status, display_item_image, decimal_point, report_uuid, invoice_uuid, invoice_no, statusuuid, expiry_date, offline ) values (@quoteid, @quoteuuid, @parent_quote, @companyid, @quotationtitle, @quoteno, @quotedate, @customerid, @customeruuid, @related_to_type, @related_to_name, @related_to_id, @personid, @note, @hidden_remark, @attn, @totalamount, @statusid, @istemplate, @currencies_id, @currenciesuuid, @custaddruuid, @termcon, @headeruuid, @branch_id, @department_id, @section_id, @datecreation, @insertby, @dateupdate, @updateby, @datedelete, @attn_id, @disc_type, @rounding_enable, @rounding_value, @tax, @surcharge_value, @surcharge_percent, @surcharge_tax_rate, @approvedby, @approvedbyuuid, @approval1_adminuuid, @approval1_date, @approval2_adminuuid, @approval2_date, @approve_status, @display_item_image, @decimal_point, @report_uuid, @invoice_uuid, @invoice_no, @statusuuid, @expiry_date, @offline)"
        icmd.Parameters.Clear()
        tsql_mysql.t_my_param(icmd, "@quoteid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(icmd, "@quoteuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@parent_quote", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(icmd, "@quotationtitle", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(icmd, "@quoteno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(icmd, "@quotedate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(icmd, "@customerid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(icmd, "@customeruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@related_to_type", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(icmd, "@related_to_name", SqlDbType.NVarChar, 200)
        tsql_mysql.t_my_param(icmd, "@related_to_id", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(icmd, "@personid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(icmd, "@note", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(icmd, "@hidden_remark", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(icmd, "@attn", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(icmd, "@totalamount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(icmd, "@statusid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(icmd, "@istemplate", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(icmd, "@currencies_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(icmd, "@currenciesuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@custaddruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@termcon", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(icmd, "@headeruuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@branch_id", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@department_id", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(icmd, "@section_id", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(icmd, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(icmd, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(icmd, "@dateupdate", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(icmd, "@updateby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(icmd, "@datedelete", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(icmd, "@attn_id", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(icmd, "@disc_type", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(icmd, "@rounding_enable", SqlDbType.NVarChar, 10)
        tsql_mysql.t_my_param(icmd, "@rounding_value", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(icmd, "@tax", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(icmd, "@surcharge_value", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(icmd, "@surcharge_percent", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(icmd, "@surcharge_tax_rate", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(icmd, "@approvedby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(icmd, "@approvedbyuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@approval1_adminuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@approval1_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(icmd, "@approval2_adminuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@approval2_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(icmd, "@approve_status", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(icmd, "@display_item_image", SqlDbType.NVarChar, 10)
        tsql_mysql.t_my_param(icmd, "@decimal_point", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(icmd, "@report_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@invoice_uuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@invoice_no", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(icmd, "@statusuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(icmd, "@expiry_date", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(icmd, "@offline", SqlDbType.Int, 0)
        icmd.Prepare()
        Dim tx As Integer = 1

        Dim fields() As String
        Dim parse_quotedate As String, parse_datecreation As String, parse_dateupdate As String, parse_datedelete As String, parse_approval1_date As String, parse_approval2_date As String, parse_expiry_date As String

        For Each field As String In mystr_arr
            If field = "" Then
                Continue For
            ElseIf field = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            tx += 1
            fields = Split(field, "~~")

            ' Fields 6, 27, 29, 31, 43, 45 and 53 are the date columns. Single quotes are removed
            ' first, then CDate converts the text and throws on any value it cannot parse, which
            ' ends the loop partway.
            parse_quotedate = parseDatetime2(CDate(fields(6).ToString.Replace("'", "")))
            parse_datecreation = parseDatetime2(CDate(fields(27).ToString.Replace("'", "")))
            parse_dateupdate = parseDatetime2(CDate(fields(29).ToString.Replace("'", "")))
            parse_datedelete = parseDatetime2(CDate(fields(31).ToString.Replace("'", "")))
            parse_approval1_date = parseDatetime2(CDate(fields(43).ToString.Replace("'", "")))
            parse_approval2_date = parseDatetime2(CDate(fields(45).ToString.Replace("'", "")))
            parse_expiry_date = parseDatetime2(CDate(fields(53).ToString.Replace("'", "")))

            ' Numeric columns go through Val, which turns empty or non-numeric text into 0. For
            ' example, "12.5" gives 12.5 and "" gives 0.
            icmd.Parameters("@quoteid").Value = Val(fields(0).ToString())
            icmd.Parameters("@quoteuuid").Value = fields(1).ToString()
            icmd.Parameters("@parent_quote").Value = fields(2).ToString()
            icmd.Parameters("@companyid").Value = Val(fields(3).ToString())
            icmd.Parameters("@quotationtitle").Value = fields(4).ToString()
            icmd.Parameters("@quoteno").Value = fields(5).ToString()
            icmd.Parameters("@quotedate").Value = parse_quotedate
            icmd.Parameters("@customerid").Value = Val(fields(7).ToString())
            icmd.Parameters("@customeruuid").Value = fields(8).ToString()
            icmd.Parameters("@related_to_type").Value = fields(9).ToString()
            icmd.Parameters("@related_to_name").Value = fields(10).ToString()
            icmd.Parameters("@related_to_id").Value = Val(fields(11).ToString())
            icmd.Parameters("@personid").Value = Val(fields(12).ToString())
            icmd.Parameters("@note").Value = fields(13).ToString()
            icmd.Parameters("@hidden_remark").Value = fields(14).ToString()
            icmd.Parameters("@attn").Value = fields(15).ToString()
            icmd.Parameters("@totalamount").Value = Val(fields(16).ToString())
            icmd.Parameters("@statusid").Value = Val(fields(17).ToString())
            icmd.Parameters("@istemplate").Value = Val(fields(18).ToString())
            icmd.Parameters("@currencies_id").Value = Val(fields(19).ToString())
            icmd.Parameters("@currenciesuuid").Value = fields(20).ToString()
            icmd.Parameters("@custaddruuid").Value = fields(21).ToString()
            icmd.Parameters("@termcon").Value = fields(22).ToString()
            icmd.Parameters("@headeruuid").Value = fields(23).ToString()
            icmd.Parameters("@branch_id").Value = fields(24).ToString()
            icmd.Parameters("@department_id").Value = Val(fields(25).ToString())
            icmd.Parameters("@section_id").Value = Val(fields(26).ToString())
            icmd.Parameters("@datecreation").Value = parse_datecreation
            icmd.Parameters("@insertby").Value = Val(fields(28).ToString())
            icmd.Parameters("@dateupdate").Value = parse_dateupdate
            icmd.Parameters("@updateby").Value = Val(fields(30).ToString())
            icmd.Parameters("@datedelete").Value = parse_datedelete
            icmd.Parameters("@attn_id").Value = Val(fields(32).ToString())
            icmd.Parameters("@disc_type").Value = fields(33).ToString()
            icmd.Parameters("@rounding_enable").Value = fields(34).ToString()
            icmd.Parameters("@rounding_value").Value = Val(fields(35).ToString())
            icmd.Parameters("@tax").Value = Val(fields(36).ToString())
            icmd.Parameters("@surcharge_value").Value = Val(fields(37).ToString())
            icmd.Parameters("@surcharge_percent").Value = Val(fields(38).ToString())
            icmd.Parameters("@surcharge_tax_rate").Value = Val(fields(39).ToString())
            icmd.Parameters("@approvedby").Value = Val(fields(40).ToString())
            icmd.Parameters("@approvedbyuuid").Value = fields(41).ToString()
            icmd.Parameters("@approval1_adminuuid").Value = fields(42).ToString()
            icmd.Parameters("@approval1_date").Value = parse_approval1_date
            icmd.Parameters("@approval2_adminuuid").Value = fields(44).ToString()
            icmd.Parameters("@approval2_date").Value = parse_approval2_date
            icmd.Parameters("@approve_status").Value = fields(46).ToString()
            icmd.Parameters("@display_item_image").Value = fields(47).ToString()
            icmd.Parameters("@decimal_point").Value = Val(fields(48).ToString())
            icmd.Parameters("@report_uuid").Value = fields(49).ToString()
            icmd.Parameters("@invoice_uuid").Value = fields(50).ToString()
            icmd.Parameters("@invoice_no").Value = fields(51).ToString()
            icmd.Parameters("@statusuuid").Value = fields(52).ToString()
            icmd.Parameters("@expiry_date").Value = parse_expiry_date
            ' Rows get offline = 0, which makes them match the q.offline = '0' condition in
            ' importQuotationMulti. They are deleted there on a later sync if their uuid is no
            ' longer in temp_table.
            icmd.Parameters("@offline").Value = 0
            icmd.ExecuteNonQuery()
        Next
        icmd.Connection.Close()
    End Sub
End Class
