' Downloads general-ledger rows and their tax-detail rows from a remote HTTP API into local SQL
' Server tables, and caches group-permission flags for fast lookups. importPettyCashGL runs only
' when the local ledger has no rows for the company. It posts the API key, passes the response
' through gUnZip_php, splits it into records on "(^|^)" and fields on "~~", clears generalledger
' and inserts each record with one prepared command. For each inserted row it calls importGLTaxDtl
' with that row's gluuid. cache_permission fills the shared dictionary that both getPermission
' overloads read, so it must run first; getPermissionList builds the table that getPermissionDT
' scans.
Imports System.Net
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class WelsalixOnline

#Region "GL"
    ''' <summary>
    ''' tLabel is ByRef so the caller can watch a running progress text. The two petty-cash account
    ''' ids are only forwarded to the API and never used locally.
    ''' </summary>
    Public Sub importPettyCashGL(ByRef tLabel As String, ByVal defaultPettyCashAccuuid As String, ByVal defaultPettyCashOutAccuuid As String)
        Dim mycmd As SqlClient.SqlCommand = getCmd()
        mycmd.Connection.Open()
        ' Counts this company's ledger rows to decide whether an import is needed at all.
        mycmd.CommandText = "select count(refuuid) from generalledger where companyid = @companyid;"
        mycmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim localReftotal As Integer = 0
        ' Val turns a null or odd scalar into 0, and any query error also leaves 0, so both cases
        ' lead to a full import.
        Try
            localReftotal = Val(mycmd.ExecuteScalar())
        Catch ex As Exception

        End Try

        ' Any existing row for the company skips the whole download, so a partly filled ledger is
        ' never refreshed here.
        If localReftotal = 0 Then
            Dim myUri As New Uri(varWELSALIXLink & "APIv2/get_general_ledger.php")
            Dim myWebRequest As WebRequest = WebRequest.Create(myUri)
            myWebRequest.ContentType = "application/x-www-form-urlencoded"
            myWebRequest.Method = "POST"
            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            ' Values are joined into the form body as they are, with no URL encoding.
            Dim PostData As [Byte]() = encoding.GetBytes("key=" & apikey & "&defaultPettyCashAccuuid=" & defaultPettyCashAccuuid & "&defaultPettyCashOutAccuuid=" & defaultPettyCashOutAccuuid)
            myWebRequest.ContentLength = PostData.Length
            Dim newStream As Stream = myWebRequest.GetRequestStream()
            newStream.Write(PostData, 0, PostData.Length)
            ' A failure while closing the request stream is only shown in a message box; the
            ' method still goes on to read the response.
            Try
                newStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Dim myHttpWebResponse As WebResponse = myWebRequest.GetResponse()
            Dim myreader As New StreamReader(myHttpWebResponse.GetResponseStream())
            ' The response is trimmed, passed through string_func_cls.Strip, trimmed again and
            ' then expanded by gUnZip_php. An empty result or the exact expiry message stops the
            ' import before anything is deleted.
            Dim content As String = string_func_cls.Strip(myreader.ReadToEnd.Trim()).Trim()
            Dim result As String = gUnZip_php(content)
            If result = "" Then
                Exit Sub
            ElseIf result = "Your account expired." Then
                Exit Sub
            End If
            ' Each element is one ledger record. A trailing separator yields an empty last
            ' element, which the loop skips.
            Dim a As String() = Split(result, "(^|^)")

            ' Removes every row in generalledger, not only this company's, before the new rows are
            ' inserted.
            mycmd.CommandText = "delete from generalledger;"
            mycmd.ExecuteNonQuery()

            ' The command is prepared once with fixed types and sizes, and each loop pass only
            ' sets Value on the same parameters. Prepare needs every variable-length parameter to
            ' have a size, which is why each NVarChar gets one.
            mycmd.CommandText = "INSERT INTO generalledger(glid, companyid, refuuid, refno, refno2, refdate, dr, cr, balance, glaccuuid, description, qty, uprice, journaltype, ispaid, paidamount, customeruuid, vendoruuid, itemuuid, cashbook, datedue, reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, insertby, inserton, updateby, updateon, custom_type, gluuid, parent_glid, parent_gluuid, specialID, reftype, refuuid2, refuuid3, offline) values (@glid, @companyid, @refuuid, @refno, @refno2, @refdate, @dr, @cr, @balance, @glaccuuid, @description, @qty, @uprice, @journaltype, @ispaid, @paidamount, @customeruuid, @vendoruuid, @itemuuid, @cashbook, @datedue, @reconuuid, @reconcile, @reconcileby, @reconcileon, @close_status, @closedate, @insertby, @inserton, @updateby, @updateon, @custom_type, @gluuid, @parent_glid, @parent_gluuid, @specialID, @reftype, @refuuid2, @refuuid3, @offline)"
            ' Clears the @companyid parameter left from the count query so that t_my_param can add
            ' the full typed set.
            mycmd.Parameters.Clear()
            tsql_mysql.t_my_param(mycmd, "@glid", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(mycmd, "@companyid", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(mycmd, "@refuuid", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(mycmd, "@refno", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(mycmd, "@refno2", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(mycmd, "@refdate", SqlDbType.DateTime, 0)
            tsql_mysql.t_my_param(mycmd, "@dr", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(mycmd, "@cr", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(mycmd, "@balance", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(mycmd, "@glaccuuid", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(mycmd, "@description", SqlDbType.NText, 3000)
            tsql_mysql.t_my_param(mycmd, "@qty", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(mycmd, "@uprice", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(mycmd, "@journaltype", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(mycmd, "@ispaid", SqlDbType.NVarChar, 10)
            tsql_mysql.t_my_param(mycmd, "@paidamount", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(mycmd, "@customeruuid", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(mycmd, "@vendoruuid", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(mycmd, "@itemuuid", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(mycmd, "@cashbook", SqlDbType.NVarChar, 10)
            tsql_mysql.t_my_param(mycmd, "@datedue", SqlDbType.DateTime, 0)
            tsql_mysql.t_my_param(mycmd, "@reconuuid", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(mycmd, "@reconcile", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(mycmd, "@reconcileby", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(mycmd, "@reconcileon", SqlDbType.DateTime, 0)
            tsql_mysql.t_my_param(mycmd, "@close_status", SqlDbType.NVarChar, 10)
            tsql_mysql.t_my_param(mycmd, "@closedate", SqlDbType.DateTime, 0)
            tsql_mysql.t_my_param(mycmd, "@insertby", SqlDbType.NVarChar, 50)
            tsql_mysql.t_my_param(mycmd, "@inserton", SqlDbType.DateTime, 0)
            tsql_mysql.t_my_param(mycmd, "@updateby", SqlDbType.NVarChar, 50)
            tsql_mysql.t_my_param(mycmd, "@updateon", SqlDbType.DateTime, 0)
            tsql_mysql.t_my_param(mycmd, "@custom_type", SqlDbType.NVarChar, 100)
            tsql_mysql.t_my_param(mycmd, "@gluuid", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(mycmd, "@parent_glid", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(mycmd, "@parent_gluuid", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(mycmd, "@specialID", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(mycmd, "@reftype", SqlDbType.NVarChar, 100)
            tsql_mysql.t_my_param(mycmd, "@refuuid2", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(mycmd, "@refuuid3", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(mycmd, "@offline", SqlDbType.Int, 0)
            mycmd.Prepare()

            ' label keeps the caller's original text so each pass rebuilds tLabel from it. For
            ' example, "Importing GL" becomes "Importing GL" plus a newline and "3" on the third
            ' non-empty record.
            Dim counter As Integer = 1
            Dim label As String = tLabel
            For Each data As String In a
                If data = "" Then
                    Continue For
                End If
                ' An expiry message found inside the list stops the loop, and rows inserted before
                ' it are kept.
                If data = "Your account expired." Then
                    Exit For
                End If
                tLabel = label & vbNewLine & counter
                counter = counter + 1
                ' Fields are read by position up to index 38. A record with fewer fields throws on
                ' the first unguarded index and ends the method.
                Dim tdata As String() = Split(data, "~~")
                ' One timeconvert is reused for all six dates, so each TryParse overwrites it
                ' before it is read.
                Dim timeconvert As DateTime, refdate_std As String, datedue_std As String, reconcileon_std As String, closedate_std As String, inserton_std As String, updateon_std As String
                Try
                    ' A failed TryParse sets timeconvert to DateTime.MinValue (year 1), which is
                    ' below 1900 and gives the floor string. A valid value is reformatted as
                    ' yyyy-MM-dd HH:mm:ss. The Catch only covers a missing field index.
                    DateTime.TryParse(tdata(5).ToString.Replace("'", ""), timeconvert)
                    If timeconvert.Year < 1900 Then refdate_std = "1900-01-01 00:00:00" Else refdate_std = timeconvert.ToString("yyyy-MM-dd HH:mm:ss")
                Catch ex As Exception
                    refdate_std = "1900-01-01 00:00:00"
                End Try
                Try
                    DateTime.TryParse(tdata(20).ToString.Replace("'", ""), timeconvert)
                    If timeconvert.Year < 1900 Then datedue_std = "1900-01-01 00:00:00" Else datedue_std = timeconvert.ToString("yyyy-MM-dd HH:mm:ss")
                Catch
                    datedue_std = "1900-01-01 00:00:00"
                End Try
                Try
                    DateTime.TryParse(tdata(24).ToString.Replace("'", ""), timeconvert)
                    If timeconvert.Year < 1900 Then reconcileon_std = "1900-01-01 00:00:00" Else reconcileon_std = timeconvert.ToString("yyyy-MM-dd HH:mm:ss")
                Catch
                    reconcileon_std = "1900-01-01 00:00:00"
                End Try
                Try
                    DateTime.TryParse(tdata(26).ToString.Replace("'", ""), timeconvert)
                    If timeconvert.Year < 1900 Then closedate_std = "1900-01-01 00:00:00" Else closedate_std = timeconvert.ToString("yyyy-MM-dd HH:mm:ss")
                Catch
                    closedate_std = "1900-01-01 00:00:00"
                End Try
                Try
                    DateTime.TryParse(tdata(28).ToString.Replace("'", ""), timeconvert)
                    If timeconvert.Year < 1900 Then inserton_std = "1900-01-01 00:00:00" Else inserton_std = timeconvert.ToString("yyyy-MM-dd HH:mm:ss")
                Catch
                    inserton_std = "1900-01-01 00:00:00"
                End Try
                Try
                    DateTime.TryParse(tdata(30).ToString.Replace("'", ""), timeconvert)
                    If timeconvert.Year < 1900 Then updateon_std = "1900-01-01 00:00:00" Else updateon_std = timeconvert.ToString("yyyy-MM-dd HH:mm:ss")
                Catch
                    updateon_std = "1900-01-01 00:00:00"
                End Try
                ' Values are assigned as strings, and SqlClient converts them to each parameter's
                ' SqlDbType when the command runs. An empty or non-numeric text in an Int or Float
                ' field makes ExecuteNonQuery throw.
                mycmd.Parameters("@glid").Value = tdata(0).ToString.Replace("'", "")
                mycmd.Parameters("@companyid").Value = tdata(1).ToString.Replace("'", "")
                mycmd.Parameters("@refuuid").Value = tdata(2).ToString.Replace("'", "")
                mycmd.Parameters("@refno").Value = tdata(3).ToString.Replace("'", "")
                mycmd.Parameters("@refno2").Value = tdata(4).ToString.Replace("'", "")
                mycmd.Parameters("@refdate").Value = refdate_std
                mycmd.Parameters("@dr").Value = tdata(6).ToString.Replace("'", "")
                mycmd.Parameters("@cr").Value = tdata(7).ToString.Replace("'", "")
                mycmd.Parameters("@balance").Value = tdata(8).ToString.Replace("'", "")
                mycmd.Parameters("@glaccuuid").Value = tdata(9).ToString.Replace("'", "")
                mycmd.Parameters("@description").Value = tdata(10).ToString.Replace("'", "")
                mycmd.Parameters("@qty").Value = tdata(11).ToString.Replace("'", "")
                mycmd.Parameters("@uprice").Value = tdata(12).ToString.Replace("'", "")
                mycmd.Parameters("@journaltype").Value = tdata(13).ToString.Replace("'", "")
                mycmd.Parameters("@ispaid").Value = tdata(14).ToString.Replace("'", "")
                mycmd.Parameters("@paidamount").Value = tdata(15).ToString.Replace("'", "")
                mycmd.Parameters("@customeruuid").Value = tdata(16).ToString.Replace("'", "")
                mycmd.Parameters("@vendoruuid").Value = tdata(17).ToString.Replace("'", "")
                mycmd.Parameters("@itemuuid").Value = tdata(18).ToString.Replace("'", "")
                mycmd.Parameters("@cashbook").Value = tdata(19).ToString.Replace("'", "")
                mycmd.Parameters("@datedue").Value = datedue_std
                mycmd.Parameters("@reconuuid").Value = tdata(21).ToString.Replace("'", "")
                mycmd.Parameters("@reconcile").Value = tdata(22).ToString.Replace("'", "")
                mycmd.Parameters("@reconcileby").Value = tdata(23).ToString.Replace("'", "")
                mycmd.Parameters("@reconcileon").Value = reconcileon_std
                mycmd.Parameters("@close_status").Value = tdata(25).ToString.Replace("'", "")
                mycmd.Parameters("@closedate").Value = closedate_std
                mycmd.Parameters("@insertby").Value = tdata(27).ToString.Replace("'", "")
                mycmd.Parameters("@inserton").Value = inserton_std
                mycmd.Parameters("@updateby").Value = tdata(29).ToString.Replace("'", "")
                mycmd.Parameters("@updateon").Value = updateon_std
                mycmd.Parameters("@custom_type").Value = tdata(31).ToString.Replace("'", "")
                mycmd.Parameters("@gluuid").Value = tdata(32).ToString.Replace("'", "")
                mycmd.Parameters("@parent_glid").Value = tdata(33).ToString.Replace("'", "")
                mycmd.Parameters("@parent_gluuid").Value = tdata(34).ToString.Replace("'", "")
                mycmd.Parameters("@specialID").Value = tdata(35).ToString.Replace("'", "")
                mycmd.Parameters("@reftype").Value = tdata(36).ToString.Replace("'", "")
                mycmd.Parameters("@refuuid2").Value = tdata(37).ToString.Replace("'", "")
                mycmd.Parameters("@refuuid3").Value = tdata(38).ToString.Replace("'", "")
                ' Every downloaded row is stored with offline set to 0.
                mycmd.Parameters("@offline").Value = 0
                mycmd.ExecuteNonQuery()
                ' Runs one extra HTTP request and opens a separate connection for each ledger row,
                ' keyed by the gluuid in field 32. tLabel is passed on ByRef.
                importGLTaxDtl(tLabel, tdata(32).ToString.Replace("'", ""))
            Next
        End If
        mycmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Fetches the tax-detail lines for one ledger uuid and adds them to generalledger_taxdtl.
    ''' Existing rows are not deleted first, so running it twice for the same uuid inserts the lines
    ''' again.
    ''' </summary>
    Sub importGLTaxDtl(ByRef tLabel As String, ByVal glrefuuid As String)
        Dim mycmd As SqlClient.SqlCommand = getCmd()
        mycmd.Connection.Open()
        Dim myUri As New Uri(varWELSALIXLink & "APIv2/get_generalledger_taxdtl.php")
        Dim myWebRequest As WebRequest = WebRequest.Create(myUri)
        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"
        Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        ' Unlike the ledger request, this body also carries companyid, along with the key and the
        ' ledger uuid.
        Dim PostData As [Byte]() = encoding.GetBytes("key=" & apikey & "&glrefuuid=" & glrefuuid & "&companyid=" & companyid)
        myWebRequest.ContentLength = PostData.Length
        Dim newStream As Stream = myWebRequest.GetRequestStream()
        newStream.Write(PostData, 0, PostData.Length)
        Try
            newStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim myHttpWebResponse As WebResponse = myWebRequest.GetResponse()
        Dim myreader As New StreamReader(myHttpWebResponse.GetResponseStream())
        Dim content As String = string_func_cls.Strip(myreader.ReadToEnd.Trim()).Trim()
        Dim result As String = gUnZip_php(content)
        ' The checks look at the raw content, not the expanded result. If gUnZip_php returns an
        ' empty string, Split gives a single empty element, the loop skips it and nothing is
        ' inserted.
        If content = "" Then
            Exit Sub
        ElseIf content = "Your account expired." Then
            Exit Sub
        End If
        Dim a As String() = Split(result, "(^|^)")

        mycmd.CommandText = "INSERT INTO generalledger_taxdtl (gltaxid, companyid, gltaxuuid, gldocuuid, glrefuuid, gltaxglaccuuid, gltaxcodeuuid, gltaxamount, gltaxtype, gltaxvalue, gltaxadjust, business_register_number, business_name, bill_number_gst, insertby, inserton, updateby, updateon, offline) values (@gltaxid, @companyid, @gltaxuuid, @gldocuuid, @glrefuuid, @gltaxglaccuuid, @gltaxcodeuuid, @gltaxamount, @gltaxtype, @gltaxvalue, @gltaxadjust, @business_register_number, @business_name, @bill_number_gst, @insertby, @inserton, @updateby, @updateon, @offline)"
        mycmd.Parameters.Clear()
        tsql_mysql.t_my_param(mycmd, "@gltaxid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(mycmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(mycmd, "@gltaxuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(mycmd, "@gldocuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(mycmd, "@glrefuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(mycmd, "@gltaxglaccuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(mycmd, "@gltaxcodeuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(mycmd, "@gltaxamount", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(mycmd, "@gltaxtype", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(mycmd, "@gltaxvalue", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(mycmd, "@gltaxadjust", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(mycmd, "@business_register_number", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(mycmd, "@business_name", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(mycmd, "@bill_number_gst", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(mycmd, "@insertby", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(mycmd, "@inserton", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(mycmd, "@updateby", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(mycmd, "@updateon", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(mycmd, "@offline", SqlDbType.Int, 0)
        mycmd.Prepare()

        ' counter is advanced but never shown, and tLabel is not changed in this method.
        Dim counter As Integer = 1
        Dim label As String = tLabel
        For Each data As String In a
            If data = "" Then
                Continue For
            End If
            ' Unlike the ledger loop, an expiry message here also shows a message box before the
            ' loop stops.
            If data = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            counter = counter + 1
            ' Tax records are read by position from index 0 to 17, and the two date fields sit at
            ' 15 and 17.
            Dim tdata As String() = Split(data, "~~")
            Dim timeconvert As DateTime, tinserton As String, tupdateon As String
            ' Uses the same floor logic as the ledger dates: unparseable or pre-1900 values become
            ' the 1900 floor string.
            Try
                DateTime.TryParse(tdata(15).ToString.Replace("'", ""), timeconvert)
                If timeconvert.Year < 1900 Then tinserton = "1900-01-01 00:00:00" Else tinserton = timeconvert.ToString("yyyy-MM-dd HH:mm:ss")
            Catch
                tinserton = "1900-01-01 00:00:00"
            End Try
            Try
                DateTime.TryParse(tdata(17).ToString.Replace("'", ""), timeconvert)
                If timeconvert.Year < 1900 Then tupdateon = "1900-01-01 00:00:00" Else tupdateon = timeconvert.ToString("yyyy-MM-dd HH:mm:ss")
            Catch
                tupdateon = "1900-01-01 00:00:00"
            End Try
            ' Val keeps only the leading numeric part and gives 0 for empty text. For example,
            ' "12abc" gives 12 and "" gives 0, so these Int and Float fields never fail
            ' conversion. Text fields are stored without removing quotes.
            mycmd.Parameters("@gltaxid").Value = Val(tdata(0).ToString)
            mycmd.Parameters("@companyid").Value = Val(tdata(1).ToString)
            mycmd.Parameters("@gltaxuuid").Value = tdata(2).ToString
            mycmd.Parameters("@gldocuuid").Value = tdata(3).ToString
            mycmd.Parameters("@glrefuuid").Value = tdata(4).ToString
            mycmd.Parameters("@gltaxglaccuuid").Value = tdata(5).ToString
            mycmd.Parameters("@gltaxcodeuuid").Value = tdata(6).ToString
            ' The tax amount is stored as text (NVarChar 40), not as a number.
            mycmd.Parameters("@gltaxamount").Value = tdata(7).ToString
            mycmd.Parameters("@gltaxtype").Value = tdata(8).ToString
            mycmd.Parameters("@gltaxvalue").Value = Val(tdata(9).ToString)
            mycmd.Parameters("@gltaxadjust").Value = Val(tdata(10).ToString)
            mycmd.Parameters("@business_register_number").Value = tdata(11).ToString
            mycmd.Parameters("@business_name").Value = tdata(12).ToString
            mycmd.Parameters("@bill_number_gst").Value = tdata(13).ToString
            mycmd.Parameters("@insertby").Value = tdata(14).ToString
            mycmd.Parameters("@inserton").Value = tinserton
            mycmd.Parameters("@updateby").Value = tdata(16).ToString
            mycmd.Parameters("@updateon").Value = tupdateon
            mycmd.Parameters("@offline").Value = 0
            mycmd.ExecuteNonQuery()
        Next
        mycmd.Connection.Close()
    End Sub
#End Region

#Region "User_group"
    ''' <summary>
    ''' Rebuilds the in-memory permission map from grouppermission_function that both getPermission
    ''' overloads read.
    ''' </summary>
    Sub cache_permission()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        ' A connection string whose data source has no host before the ",1433" port is rejected
        ' before any connection attempt.
        If cmd.Connection.ConnectionString.Contains("=,1433") Then
            Throw New Exception("No server found")
        End If
        cmd.Connection.Open()
        ' The map is emptied before reading. If the query then fails, it stays empty and every
        ' getPermission call returns False.
        dic_functionid_grouppermissionid.Clear()

        ' Rows marked offline '3' are left out, and a null function_allow counts as 0.
        cmd.CommandText = "Select functionid,grouppermissionid, COALESCE(function_allow,0) as function_allow from grouppermission_function where (offline is null or offline <> '3');"
        Dim r As SqlClient.SqlDataReader = cmd.ExecuteReader()
        While r.Read()
            Dim key As String = r("functionid").ToString()
            Dim value As String = r("grouppermissionid").ToString()
            Dim function_allow As Integer
            ' The text value is converted implicitly to Integer, so a non-numeric value throws
            ' here.
            function_allow = r("function_allow").ToString()

            ' The key is functionid and group id joined with no separator, so function "1" in
            ' group "23" and function "12" in group "3" both give "123". Only the first row read
            ' for a key is kept.
            If Not dic_functionid_grouppermissionid.ContainsKey(key & value) Then
                dic_functionid_grouppermissionid.Add(key & value, function_allow)
            End If
        End While
        r.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Checks the cached map for the current group. A missing key or a stored 0 gives False, and
    ''' any other number (for example 2) gives True.
    ''' </summary>
    Function getPermission(ByVal functionid As String) As Boolean
        If dic_functionid_grouppermissionid.ContainsKey(functionid & currentGroupPermissionID) Then
            If dic_functionid_grouppermissionid(functionid & currentGroupPermissionID) = 0 Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Does the same lookup as the overload above, but with a group id given by the caller instead
    ''' of the current one.
    ''' </summary>
    Function getPermission(ByVal functionid As String, ByVal groupPermissionID As String) As Boolean
        If dic_functionid_grouppermissionid.ContainsKey(functionid & groupPermissionID) Then
            If dic_functionid_grouppermissionid(functionid & groupPermissionID) = 0 Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' functionid is placed directly into the IN (...) text, so the caller passes an already
    ''' formatted list such as 1,2,3; only the group id is a parameter. On error a message box is
    ''' shown and the table is returned as far as it was filled.
    ''' </summary>
    Function getPermissionList(ByVal functionid As String) As DataTable
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim toreturn_dt As New DataTable
        Try
            cmd.CommandText = "Select functionid, COALESCE(function_allow,0) as function_allow from grouppermission_function where functionid in (" & functionid & ") and grouppermissionid=@grouppermissionid and (offline is null or offline <> '3');"
            cmd.Parameters.AddWithValue("@grouppermissionid", If(currentGroupPermissionID, ""))
            Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
            ' Both columns hold strings, which getPermissionDT relies on when it compares
            ' function_allow with "1".
            toreturn_dt.Columns.Add("functionid")
            toreturn_dt.Columns.Add("function_allow")
            Dim t_row As String()
            While reader.Read()
                t_row = {reader("functionid").ToString(), reader("function_allow").ToString()}
                toreturn_dt.Rows.Add(t_row)
            End While
            reader.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            cmd.Connection.Close()
            MsgBox(ex.Message)
        End Try
        Return toreturn_dt
    End Function
    ''' <summary>
    ''' The first row whose functionid matches decides the result. Only the exact text "1" gives
    ''' True, and having no matching row gives False.
    ''' </summary>
    Function getPermissionDT(ByVal dt As DataTable, ByVal functionid As String) As Boolean
        Dim toreturn As Boolean = False
        For Each r In dt.Rows
            If r("functionid") = functionid Then
                If r("function_allow") = "1" Then
                    toreturn = True
                    Exit For
                Else
                    toreturn = False
                    Exit For
                End If
            End If
        Next
        Return toreturn
    End Function
    ''' <summary>
    ''' Queries the database directly instead of the cache, using the group found by
    ''' getGroupPermissionIDfromAdminID.
    ''' </summary>
    Function getPermissionByAdminID(ByVal functionid As String, ByVal adminid As Integer) As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Try
            cmd.CommandText = "Select COALESCE(function_allow,0) from grouppermission_function where functionid=@functionid and grouppermissionid=@grouppermissionid and (offline <> '3' or offline is null)"
            cmd.Parameters.AddWithValue("@functionid", If(functionid, ""))
            cmd.Parameters.AddWithValue("@grouppermissionid", "" & getGroupPermissionIDfromAdminID(adminid))
            ' The scalar is converted to Boolean: 0 gives False and any other number gives True.
            ' No matching row returns Nothing, which also converts to False.
            Dim tfunction_allow As Boolean = cmd.ExecuteScalar()
            ' The command and its @functionid parameter are reused for the second query; the
            ' unused @grouppermissionid parameter is ignored.
            cmd.CommandText = "Select COALESCE(function_name,'') from admin_menu_function where functionid=@functionid;"
            Dim tfunction_name As String = cmd.ExecuteScalar()
            cmd.Connection.Close()
            ' The result is inverted for functions whose name contains "disable" in any letter
            ' case. For example, a "Disable edit" function with an allow value of 1 returns False.
            ' If admin_menu_function has no row, tfunction_name is Nothing, ToLower throws and the
            ' Catch makes the method return False.
            If tfunction_name.ToLower.Contains("disable") Then
                Return Not tfunction_allow
            Else
                Return tfunction_allow
            End If
        Catch ex As Exception
            cmd.Connection.Close()
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Returns the current group id as stored, which may be Nothing.
    ''' </summary>
    Public Function getGroupPermissionID() As String
        Return currentGroupPermissionID
    End Function
#End Region
End Class
