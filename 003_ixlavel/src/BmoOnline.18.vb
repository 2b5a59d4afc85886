' Pulls general-ledger rows and general-ledger tax-detail rows from the web API into local SQL
' Server tables, and pushes each local pos_payment row to the web API. Both imports follow the
' same path: POST the API key and the gluuid_multi list as a form body, then read the reply. Next
' they pass it through string_func_cls.Strip and gUnZip_php, split it into rows on "(^|^)" and
' fields on "~~", and insert each row through one prepared, parameterized command. The upload
' reads pos_payment with a data reader and sends one form POST per row, reporting progress through
' its ByRef label text. All three methods get their command from getCmd, build the endpoint from
' varBMOLink and sign each request with apikey.
Imports System.Data.SqlClient
Imports System.Web
Imports System.IO
Imports System.Text
Imports System.Net
Imports System.IO.Compression
Imports ixlavel.tsql_mysql
Partial Public Class WelsalixOnline
#Region "Import: General Ledger"
    ''' <summary>
    ''' Fetches the ledger lines for the given gluuid_multi list and inserts each returned line into
    ''' generalledger with offline set to 0. Nothing is deleted or looked up first, so calling it
    ''' twice for the same list inserts the same lines twice unless a table constraint rejects them.
    ''' </summary>
    Public Sub importGeneralLedgerViaGluuid(ByVal gluuid_multi As String)
        Dim cmd As SqlCommand = getCmd()
        ' The connection is opened before the web call and stays open for the prepared command
        ' used in the insert loop.
        cmd.Connection.Open()


        'Link to your API in the website here
        Dim url As New Uri(varBMOLink & "APIv2/get_general_ledger_multi.php")
        'Create request
        Dim b_req As WebRequest = WebRequest.Create(url)
        ' The body is sent as a form post, and gluuid_multi is appended exactly as given, so the
        ' caller must pass it already in the form the API expects.
        b_req.ContentType = "application/x-www-form-urlencoded"
        b_req.Method = "POST"

        ' ASCII encoding turns any non-ASCII character in the key or the list into '?', so both
        ' are expected to be plain ASCII.
        Dim encoding As Encoding = System.Text.Encoding.ASCII

        Dim strParameter As String = "key=" & apikey & "&gluuid_multi=" & gluuid_multi
        ' Prepare the post data.
        Dim data() As Byte = encoding.GetBytes(strParameter)


        Dim requestStream As Stream = Nothing
        ' ContentLength has to be set before GetRequestStream, because the request length is fixed
        ' once the body stream has been obtained.
        b_req.ContentLength = data.Length
        requestStream = b_req.GetRequestStream()
        'Write the data to the request stream.
        requestStream.Write(data, 0, data.Length)

        Try
            ' Closing the stream completes the body; a failure here is only shown in a message box
            ' and the method still goes on to GetResponse.
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' GetResponse is outside any Try, so a network failure or an HTTP error status throws out
        ' of this method to the caller.
        Dim response As WebResponse = b_req.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream())
        ' The whole reply is read into memory, trimmed, passed through string_func_cls.Strip and
        ' trimmed again. sResult is the text used for the account checks, and sUnZip is the text
        ' that gets split into rows.
        Dim sResult As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        Dim sUnZip As String = gUnZip_php(sResult)

        ' An empty reply or the expired-account message ends the import with nothing written.
        ' These two are compared against sResult, while the authentication message is compared
        ' against sUnZip.
        If sResult = "" Then
            Exit Sub
        ElseIf sResult = "Your account expired." Then

            Exit Sub
        Else
            If sUnZip = "Authentication failed" Then
                MsgBox(sUnZip)
                Exit Sub
            End If
            ' Split treats the whole string "(^|^)" as a literal separator, not a pattern; empty
            ' pieces, such as one after a trailing separator, are skipped in the loop.
            Dim sLines() As String = Split(sUnZip, "(^|^)")
            ' The column list and the values list must keep the same order and count as the
            ' parameters added below and the field indexes assigned in the loop, so adding a
            ' column means changing all three places.
            cmd.CommandText = "INSERT INTO generalledger(glid, companyid, refuuid, refno, refno2, refdate, dr, cr, " & _
                                "balance, glaccuuid, description, qty, uprice, journaltype, ispaid, paidamount, customeruuid, " & _
                                "vendoruuid, itemuuid, cashbook, datedue, reconuuid, reconcile, reconcileby, reconcileon, " & _
                                "close_status, closedate, insertby, inserton, updateby, updateon, custom_type, gluuid, " & _
                                "parent_glid, parent_gluuid, specialID, reftype, refuuid2, refuuid3, offline" & _
                                ") values (@glid, @companyid, @refuuid, @refno, @refno2, @refdate, @dr, @cr, " & _
                                "@balance, @glaccuuid, @description, @qty, @uprice, @journaltype, @ispaid, @paidamount, @customeruuid, " & _
                                "@vendoruuid, @itemuuid, @cashbook, @datedue, @reconuuid, @reconcile, @reconcileby, @reconcileon, " & _
                                "@close_status, @closedate, @insertby, @inserton, @updateby, @updateon, @custom_type, @gluuid, " & _
                                "@parent_glid, @parent_gluuid, @specialID, @reftype, @refuuid2, @refuuid3, @offline" & _
                                ")"
            ' Clearing first removes any parameters already on the command returned by getCmd
            ' before this statement's set is declared.
            cmd.Parameters.Clear()

            ' Each parameter gets a type and a size before Prepare. SqlCommand.Prepare needs an
            ' explicit size for variable-length types such as NVarChar and NText, so dropping a
            ' size here can make Prepare fail.
            t_my_param(cmd, "@glid", SqlDbType.Int, 0)
            t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
            t_my_param(cmd, "@refuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@refno", SqlDbType.NVarChar, 255)
            t_my_param(cmd, "@refno2", SqlDbType.NVarChar, 255)
            t_my_param(cmd, "@refdate", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@dr", SqlDbType.Float, 0)
            t_my_param(cmd, "@cr", SqlDbType.Float, 0)
            t_my_param(cmd, "@balance", SqlDbType.Float, 0)
            t_my_param(cmd, "@glaccuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@description", SqlDbType.NText, 3000)
            t_my_param(cmd, "@qty", SqlDbType.Float, 0)
            t_my_param(cmd, "@uprice", SqlDbType.Float, 0)
            t_my_param(cmd, "@journaltype", SqlDbType.NVarChar, 255)
            t_my_param(cmd, "@ispaid", SqlDbType.NVarChar, 10)
            t_my_param(cmd, "@paidamount", SqlDbType.Float, 0)
            t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@vendoruuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@cashbook", SqlDbType.NVarChar, 10)
            t_my_param(cmd, "@datedue", SqlDbType.DateTime, 0)

            t_my_param(cmd, "@reconuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@reconcile", SqlDbType.Int, 0)
            t_my_param(cmd, "@reconcileby", SqlDbType.Int, 0)
            t_my_param(cmd, "@reconcileon", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@close_status", SqlDbType.NVarChar, 10)

            t_my_param(cmd, "@closedate", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@insertby", SqlDbType.NVarChar, 50)

            t_my_param(cmd, "@inserton", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@updateby", SqlDbType.NVarChar, 50)
            t_my_param(cmd, "@updateon", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@custom_type", SqlDbType.NVarChar, 100)
            t_my_param(cmd, "@gluuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@parent_glid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@parent_gluuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@specialID", SqlDbType.Int, 0)

            t_my_param(cmd, "@reftype", SqlDbType.NVarChar, 100)
            t_my_param(cmd, "@refuuid2", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@refuuid3", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@offline", SqlDbType.Int, 0)

            ' Prepared once, so every row below reuses the same statement and only the parameter
            ' values change.
            cmd.Prepare()

            Dim i_num As Integer = 1
            ' Each row must carry at least 39 fields (indexes 0 to 38). A shorter row throws
            ' IndexOutOfRangeException at the first missing index outside the date Try blocks,
            ' which ends the import with the earlier rows already inserted.
            For Each sL As String In sLines
                If sL = "" Then
                    Continue For
                ElseIf sL = "Your account expired." Then
                    Exit For
                End If
                i_num = CInt(i_num) + 1
                Dim columns() As String = Split(sL, "~~")
                ' Each date field becomes either a fixed yyyy-MM-dd HH:mm:ss string or the
                ' 1900-01-01 00:00:00 floor before it is bound.
                Dim in_on, up_on, refdate, reconon, closedate, updateon As String
                Dim dtVal As DateTime
                Try
                    ' TryParse sets dtVal to DateTime.MinValue (year 1) when the text does not
                    ' parse, so a bad or empty date lands in the Year < 1900 branch; "n/a" gives
                    ' year 1 and is stored as 1900-01-01 00:00:00. Since TryParse always
                    ' overwrites dtVal, a value from an earlier field never carries over, and
                    ' parsing follows the current culture's date order.
                    DateTime.TryParse(columns(5).ToString.Replace("'", ""), dtVal)
                    If dtVal.Year < 1900 Then
                        refdate = "1900-01-01 00:00:00"
                    Else
                        refdate = dtVal.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    refdate = "1900-01-01 00:00:00"
                End Try

                Try
                    DateTime.TryParse(columns(20).ToString.Replace("'", ""), dtVal)
                    If dtVal.Year < 1900 Then
                        up_on = "1900-01-01 00:00:00"
                    Else
                        up_on = dtVal.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    up_on = "1900-01-01 00:00:00"
                End Try

                Try
                    DateTime.TryParse(columns(24).ToString.Replace("'", ""), dtVal)
                    If dtVal.Year < 1900 Then
                        reconon = "1900-01-01 00:00:00"
                    Else
                        reconon = dtVal.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    reconon = "1900-01-01 00:00:00"
                End Try

                Try
                    DateTime.TryParse(columns(26).ToString.Replace("'", ""), dtVal)
                    If dtVal.Year < 1900 Then
                        closedate = "1900-01-01 00:00:00"
                    Else
                        closedate = dtVal.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    closedate = "1900-01-01 00:00:00"
                End Try
                Try
                    DateTime.TryParse(columns(28).ToString.Replace("'", ""), dtVal)
                    If dtVal.Year < 1900 Then
                        in_on = "1900-01-01 00:00:00"
                    Else
                        in_on = dtVal.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    in_on = "1900-01-01 00:00:00"
                End Try
                Try
                    DateTime.TryParse(columns(30).ToString.Replace("'", ""), dtVal)
                    If dtVal.Year < 1900 Then
                        updateon = "1900-01-01 00:00:00"
                    Else
                        updateon = dtVal.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    updateon = "1900-01-01 00:00:00"
                End Try

                ' Values are bound as strings with apostrophes removed. SqlClient converts them to
                ' the declared Int, Float or DateTime type at ExecuteNonQuery, so non-numeric text
                ' in a numeric field makes that call throw and ends the import at that row.
                cmd.Parameters("@glid").Value = columns(0).ToString.Replace("'", "")
                cmd.Parameters("@companyid").Value = columns(1).ToString.Replace("'", "")
                cmd.Parameters("@refuuid").Value = columns(2).ToString.Replace("'", "")
                cmd.Parameters("@refno").Value = columns(3).ToString.Replace("'", "")

                cmd.Parameters("@refno2").Value = columns(4).ToString.Replace("'", "")
                cmd.Parameters("@refdate").Value = refdate
                cmd.Parameters("@dr").Value = columns(6).ToString.Replace("'", "")
                cmd.Parameters("@cr").Value = columns(7).ToString.Replace("'", "")

                cmd.Parameters("@balance").Value = columns(8).ToString.Replace("'", "")
                cmd.Parameters("@glaccuuid").Value = columns(9).ToString.Replace("'", "")
                cmd.Parameters("@description").Value = columns(10).ToString.Replace("'", "")
                cmd.Parameters("@qty").Value = columns(11).ToString.Replace("'", "")

                cmd.Parameters("@uprice").Value = columns(12).ToString.Replace("'", "")
                cmd.Parameters("@journaltype").Value = columns(13).ToString.Replace("'", "")
                cmd.Parameters("@ispaid").Value = columns(14).ToString.Replace("'", "")
                cmd.Parameters("@paidamount").Value = columns(15).ToString.Replace("'", "")
                cmd.Parameters("@customeruuid").Value = columns(16).ToString.Replace("'", "")

                cmd.Parameters("@vendoruuid").Value = columns(17).ToString.Replace("'", "")
                cmd.Parameters("@itemuuid").Value = columns(18).ToString.Replace("'", "")
                cmd.Parameters("@cashbook").Value = columns(19).ToString.Replace("'", "")
                ' @datedue receives up_on, which is the parsed value of column 20.
                cmd.Parameters("@datedue").Value = up_on

                cmd.Parameters("@reconuuid").Value = columns(21).ToString.Replace("'", "")
                cmd.Parameters("@reconcile").Value = columns(22).ToString.Replace("'", "")
                cmd.Parameters("@reconcileby").Value = columns(23).ToString.Replace("'", "")
                cmd.Parameters("@reconcileon").Value = reconon
                cmd.Parameters("@close_status").Value = columns(25).ToString.Replace("'", "")

                cmd.Parameters("@closedate").Value = closedate
                cmd.Parameters("@insertby").Value = columns(27).ToString.Replace("'", "")

                cmd.Parameters("@inserton").Value = in_on
                cmd.Parameters("@updateby").Value = columns(29).ToString.Replace("'", "")
                cmd.Parameters("@updateon").Value = updateon
                cmd.Parameters("@custom_type").Value = columns(31).ToString.Replace("'", "")
                cmd.Parameters("@gluuid").Value = columns(32).ToString.Replace("'", "")
                cmd.Parameters("@parent_glid").Value = columns(33).ToString.Replace("'", "")
                cmd.Parameters("@parent_gluuid").Value = columns(34).ToString.Replace("'", "")
                cmd.Parameters("@specialID").Value = columns(35).ToString.Replace("'", "")

                cmd.Parameters("@reftype").Value = columns(36).ToString.Replace("'", "")
                cmd.Parameters("@refuuid2").Value = columns(37).ToString.Replace("'", "")
                cmd.Parameters("@refuuid3").Value = columns(38).ToString.Replace("'", "")
                ' Every imported row is marked offline = 0, whatever the server sent in that
                ' position.
                cmd.Parameters("@offline").Value = 0

                ' Each row is its own insert with no transaction, so a failure partway through
                ' keeps the rows already written.
                cmd.ExecuteNonQuery()
            Next

        End If

        ' The connection is closed here after the loop; the early Exit Sub paths above return
        ' before reaching this line.
        cmd.Connection.Close()
    End Sub
#End Region

#Region "Import: General Ledger Tax Detail"
    ''' <summary>
    ''' Follows the same request and parsing path as importGeneralLedgerViaGluuid, but against the
    ''' tax-detail endpoint, inserting into generalledger_taxdtl. Unlike the ledger import, it shows
    ''' a message when a row carries the expired-account text.
    ''' </summary>
    Public Sub importGeneralLedgerTaxDtlViaGluuid(ByVal gluuid_multi As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()


        'Link to your API in the website here
        Dim url As New Uri(varBMOLink & "APIv2/get_general_ledger_tax_dtl_multi.php")
        'Create request
        Dim b_req As WebRequest = WebRequest.Create(url)
        b_req.ContentType = "application/x-www-form-urlencoded"
        b_req.Method = "POST"

        Dim encoding As Encoding = System.Text.Encoding.ASCII

        Dim strParameter As String = "key=" & apikey & "&gluuid_multi=" & gluuid_multi
        ' Prepare the post data.
        Dim data() As Byte = encoding.GetBytes(strParameter)


        Dim requestStream As Stream = Nothing
        b_req.ContentLength = data.Length
        requestStream = b_req.GetRequestStream()
        'Write the data to the request stream.
        requestStream.Write(data, 0, data.Length)

        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' As in the ledger import, a network or HTTP error from GetResponse throws out to the
        ' caller.
        Dim response As WebResponse = b_req.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream())
        Dim sResult As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        Dim sUnZip As String = gUnZip_php(sResult)
        ' An empty reply or an expired account exits silently; only the authentication message is
        ' shown to the user.
        If sResult = "" Then
            Exit Sub
        ElseIf sResult = "Your account expired." Then

            Exit Sub
        Else
            If sUnZip = "Authentication failed" Then
                MsgBox(sUnZip)
                Exit Sub
            End If
            Dim sLines() As String = Split(sUnZip, "(^|^)")

            ' The 19 columns here match the 19 parameters below, filled from field indexes 0 to 17
            ' in the loop plus the fixed offline value.
            cmd.CommandText = "INSERT INTO generalledger_taxdtl (gltaxid, companyid, gltaxuuid, gldocuuid, " & _
                                "glrefuuid, gltaxglaccuuid, gltaxcodeuuid, gltaxamount, gltaxtype, gltaxvalue, " & _
                                "gltaxadjust, business_register_number, business_name, bill_number_gst, insertby, inserton, " & _
                                "updateby, updateon, offline" & _
                                ") values (@gltaxid, @companyid, @gltaxuuid, @gldocuuid, " & _
                                "@glrefuuid, @gltaxglaccuuid, @gltaxcodeuuid, @gltaxamount, @gltaxtype, @gltaxvalue, " & _
                                "@gltaxadjust, @business_register_number, @business_name, @bill_number_gst, @insertby, @inserton, " & _
                                "@updateby, @updateon, @offline" & _
                                ")"

            cmd.Parameters.Clear()

            t_my_param(cmd, "@gltaxid", SqlDbType.Int, 0)
            t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
            t_my_param(cmd, "@gltaxuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@gldocuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@glrefuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@gltaxglaccuuid", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@gltaxcodeuuid", SqlDbType.NVarChar, 40)
            ' gltaxamount and gltaxtype are declared NVarChar and stored as the text received,
            ' while gltaxvalue and gltaxadjust are bound as Float.
            t_my_param(cmd, "@gltaxamount", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@gltaxtype", SqlDbType.NVarChar, 40)
            t_my_param(cmd, "@gltaxvalue", SqlDbType.Float, 0)
            t_my_param(cmd, "@gltaxadjust", SqlDbType.Float, 0)
            t_my_param(cmd, "@business_register_number", SqlDbType.NVarChar, 255)
            t_my_param(cmd, "@business_name", SqlDbType.NVarChar, 255)
            t_my_param(cmd, "@bill_number_gst", SqlDbType.NVarChar, 255)
            t_my_param(cmd, "@insertby", SqlDbType.NVarChar, 50)
            t_my_param(cmd, "@inserton", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@updateby", SqlDbType.NVarChar, 50)
            t_my_param(cmd, "@updateon", SqlDbType.DateTime, 0)
            t_my_param(cmd, "@offline", SqlDbType.Int, 0)
            cmd.Prepare()

            Dim i_num As Integer = 1
            ' Rows need at least 18 fields (indexes 0 to 17); a shorter row throws at the first
            ' unguarded index.
            For Each sL As String In sLines
                If sL = "" Then
                    Continue For
                ElseIf sL = "Your account expired." Then
                    ' Here the expired text inside a row shows a message before the loop stops;
                    ' the rows before it stay inserted.
                    MsgBox("Your online account expired, please do not use serial online.")
                    Exit For
                End If
                i_num = CInt(i_num) + 1
                Dim columns() As String = Split(sL, "~~")
                Dim in_on, up_on As String
                Dim dtVal As DateTime
                Try
                    ' Column 15 feeds @inserton and column 17 feeds @updateon, with the same
                    ' MinValue-to-1900 fallback as the ledger import.
                    DateTime.TryParse(columns(15).ToString.Replace("'", ""), dtVal)
                    If dtVal.Year < 1900 Then
                        in_on = "1900-01-01 00:00:00"
                    Else
                        in_on = dtVal.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    in_on = "1900-01-01 00:00:00"
                End Try
                Try
                    DateTime.TryParse(columns(17).ToString.Replace("'", ""), dtVal)
                    If dtVal.Year < 1900 Then
                        up_on = "1900-01-01 00:00:00"
                    Else
                        up_on = dtVal.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    up_on = "1900-01-01 00:00:00"
                End Try

                ' Numeric fields go through Val, which reads the leading number and returns 0 when
                ' there is none: Val("12abc") gives 12 and an empty field gives 0 instead of an
                ' error. Text fields are bound unchanged, apostrophes included.
                cmd.Parameters("@gltaxid").Value = Val(columns(0).ToString)
                cmd.Parameters("@companyid").Value = Val(columns(1).ToString)
                cmd.Parameters("@gltaxuuid").Value = columns(2).ToString
                cmd.Parameters("@gldocuuid").Value = columns(3).ToString
                cmd.Parameters("@glrefuuid").Value = columns(4).ToString
                cmd.Parameters("@gltaxglaccuuid").Value = columns(5).ToString
                cmd.Parameters("@gltaxcodeuuid").Value = columns(6).ToString
                cmd.Parameters("@gltaxamount").Value = columns(7).ToString
                cmd.Parameters("@gltaxtype").Value = columns(8).ToString
                cmd.Parameters("@gltaxvalue").Value = Val(columns(9).ToString)
                cmd.Parameters("@gltaxadjust").Value = Val(columns(10).ToString)
                cmd.Parameters("@business_register_number").Value = columns(11).ToString
                cmd.Parameters("@business_name").Value = columns(12).ToString
                cmd.Parameters("@bill_number_gst").Value = columns(13).ToString
                cmd.Parameters("@insertby").Value = columns(14).ToString
                cmd.Parameters("@inserton").Value = in_on
                cmd.Parameters("@updateby").Value = columns(16).ToString
                cmd.Parameters("@updateon").Value = up_on
                cmd.Parameters("@offline").Value = 0
                ' One insert per row with no transaction, as in the ledger import.
                cmd.ExecuteNonQuery()
            Next

        End If

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends every row of the local pos_payment table to set_pos_payment, one POST per row. tLabel
    ''' is ByRef and ends as the starting text, a line break and the last row number; for example
    ''' "Uploading" becomes "Uploading", CrLf, "3" after three rows. Rows are neither removed nor
    ''' marked after sending.
    ''' </summary>
    Public Sub uploadPosPayment(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        'Link to your API in the website here
        Dim url As New Uri(varBMOLink & "API/set_pos_payment.php")

        ' The reader holds the connection for the whole loop, and each column named in the form
        ' body below must exist in pos_payment, because a lookup by a missing name throws.
        cmd.CommandText = "select * from pos_payment;"


        Dim dr_list As SqlDataReader = cmd.ExecuteReader()

        Dim stSQL As String

        stSQL = ""


        Dim num As Integer = 1

        Dim sTxt As String

        ' sTxt keeps the caller's starting text, so each update replaces the counter instead of
        ' appending another one.
        sTxt = tLabel

        While dr_list.Read

            tLabel = sTxt & vbCrLf & num

            num = num + 1

            ' Each value has its apostrophes removed and is joined into the form body as it
            ' stands. Values are therefore expected to contain no & or = characters, which would
            ' change how the body splits into fields, and non-ASCII characters go out as '?'
            ' through the ASCII encoding.
            Dim strParameter As String = "key=" & apikey & _
                "&transno=" & dr_list("transno").ToString.Replace("'", "") & _
                "&posid=" & dr_list("posid").ToString.Replace("'", "") & _
                "&posuuid=" & dr_list("posuuid").ToString.Replace("'", "") & _
                "&payment_type=" & dr_list("payment_type").ToString.Replace("'", "") & _
                "&amount=" & dr_list("amount").ToString.Replace("'", "") & _
                "&paidamount=" & dr_list("paidamount").ToString.Replace("'", "") & _
                "&cc_no=" & dr_list("cc_no").ToString.Replace("'", "") & _
                "&card_type=" & dr_list("card_type").ToString.Replace("'", "") & _
                "&bank_name=" & dr_list("bank_name").ToString.Replace("'", "") & _
                "&check_no=" & dr_list("check_no").ToString.Replace("'", "") & _
                "&cc_code=" & dr_list("cc_code").ToString.Replace("'", "") & _
                "&cc_fname=" & dr_list("cc_fname").ToString.Replace("'", "") & _
                "&cc_lname=" & dr_list("cc_lname").ToString.Replace("'", "") & _
                "&cc_authorization=" & dr_list("cc_authorization").ToString.Replace("'", "") & _
                "&insertby=" & dr_list("insertby").ToString.Replace("'", "") & _
                "&discount=" & dr_list("discount").ToString.Replace("'", "") & _
                "&voucher=" & dr_list("voucher").ToString.Replace("'", "") & _
                "&otax_type=" & dr_list("otax_type").ToString.Replace("'", "") & _
                "&otax_amount=" & dr_list("otax_amount").ToString.Replace("'", "") & _
                "&s_charge_type=" & dr_list("s_charge_type").ToString.Replace("'", "") & _
                "&s_charge_amount=" & dr_list("s_charge_amount").ToString.Replace("'", "") & _
                "&custom_voucher_no=" & dr_list("custom_voucher_no").ToString.Replace("'", "") & _
                "&custom_voucher_value=" & dr_list("custom_voucher_value").ToString.Replace("'", "") & _
                "&otax_value=" & dr_list("otax_value").ToString.Replace("'", "") & _
                "&s_charge_value=" & dr_list("s_charge_value").ToString.Replace("'", "") & _
                "&coupon_value=" & dr_list("coupon_value").ToString.Replace("'", "") & _
                "&third_voucher_value=" & dr_list("third_voucher_value").ToString.Replace("'", "") & _
                "&rounding_adjustment=" & dr_list("rounding_adjustment").ToString.Replace("'", "")

            ' Prepare the post data.
            Dim data() As Byte = System.Text.Encoding.ASCII.GetBytes(strParameter)
            ' Set the appropriate ContentType header.
            Dim request As WebRequest = WebRequest.Create(url)
            ' A new WebRequest is created for each row, because one request object sends only one
            ' body.
            request.ContentType = "application/x-www-form-urlencoded"

            request.Method = "POST"

            Dim requestStream As Stream = Nothing
            Dim response As WebResponse = Nothing
            Dim reader As StreamReader
            Dim sPathHTML As String

            ' Any failure while sending or reading the reply is caught and ignored, so the loop
            ' moves on to the next row.
            Try
                request.ContentLength = data.Length
                requestStream = request.GetRequestStream()
                'Write the data to the request stream.
                requestStream.Write(data, 0, data.Length)
                response = request.GetResponse()

                reader = New StreamReader(response.GetResponseStream())
                sPathHTML = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
            Catch ex As Exception

            End Try
            ' Closing the request stream sits outside the first Try, so a close error is shown in
            ' a message box and the loop continues.
            Try
                requestStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End While
        ' The reader is closed before the connection it uses is closed.
        dr_list.Close()

        cmd.Connection.Close()

    End Sub

#End Region
End Class
