' Four routines copy reference data from a remote web API into local tables: adjustment reasons,
' income list entries, company branches and composite item components. Each one posts the API key
' as a form field, reads the reply, and passes it through Strip and then gUnZip_php. It splits the
' decoded text into records on "(^|^)" and into fields on "~~". Unless the raw reply is empty or
' is the account-expired message, it deletes every row of its table and inserts each record
' through one prepared command from getCmd. While it runs, the caller's tLabel is rewritten with a
' running record count.
Imports ixlavel.val
Imports System.Data.SqlServerCe
Imports ixlavel.tsql_mysql

Partial Public Class WelsalixOnline
    ''' <summary>
    ''' Replaces inventory_adjustreason with the reasons returned by get_adjustreason.php, expecting
    ''' at least five "~~" fields per record plus the two dates at indexes 5 and 6.
    ''' </summary>
    Public Sub getAdjustmentReason(ByRef tLabel As String)
        ' The same command object is reused for the delete and for every insert, so its connection
        ' is opened once here and closed after the loop.
        Dim cmb As SqlClient.SqlCommand = getCmd()
        cmb.Connection.Open()


        ' The endpoint path is appended to varBMOLink, so varBMOLink must end with the separator
        ' the path needs.
        Dim uri_str As String = varBMOLink & "APIv2/get_adjustreason.php"
        Dim reqUri As New Uri(uri_str)
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(reqUri)

        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ' The body is a single url-encoded field, key=apikey, encoded as ASCII; ContentLength is
        ' set from these bytes before GetRequestStream so the declared length matches what is
        ' written.
        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length
        Dim requestStream As IO.Stream = request.GetRequestStream()
        requestStream.Write(bytes, 0, bytes.Length)
        Try
            ' A failure while closing the stream is shown in a message box, and the method still
            ' goes on to request the response.
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        Dim objReponse As System.Net.WebResponse = request.GetResponse()
        Dim sr As New IO.StreamReader(objReponse.GetResponseStream())
        Dim newcontent As String = ""
        Dim newcontent2 As String = ""
        ' The trimmed, stripped raw reply stays in newcontent for the status checks below; only
        ' the gUnZip_php result is split into records.
        newcontent = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()
        newcontent2 = gUnZip_php(newcontent)

        ' Both checks run on the raw reply before the delete, so an empty reply or an expired
        ' account leaves the existing table rows untouched.
        If newcontent = "" Then
            Exit Sub
        End If
        If newcontent = "Your account expired." Then
            Exit Sub
        End If
        ' The table is replaced wholesale rather than merged, so any local row missing from the
        ' reply is gone after this runs.
        cmb.CommandText = "Delete from inventory_adjustreason"
        cmb.ExecuteNonQuery()
        Dim arJList2() As String

        ' A trailing "(^|^)" or an empty decoded reply yields an empty element, which the loop
        ' skips.
        arJList2 = Split(newcontent2, "(^|^)")


        Dim str_insert_stmtN As String = "Insert into inventory_adjustreason (reasonid,reasonuuid,companyid,reason,description, datecreation, atedelete) values (@reasonid,@reasonuuid,@companyid,@reason,@description, @datecreation, @atedelete)"
        cmb.CommandText = str_insert_stmtN
        Dim j As Integer
        cmb.Parameters.Clear()
        ' Every parameter is declared once with its type and size; SqlCommand.Prepare needs an
        ' explicit size on variable-length types such as NVarChar and NText.
        t_my_param(cmb, "@reasonid", SqlDbType.Int, 0)
        t_my_param(cmb, "@reasonuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmb, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmb, "@reason", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@description", SqlDbType.NText, 3000)
        t_my_param(cmb, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(cmb, "@atedelete", SqlDbType.DateTime, 0)

        ' Prepared once, the statement is then executed per record with only the parameter values
        ' changed.
        cmb.Prepare()

        j = 1
        ' tempLabel keeps the caller's original text so the count is not appended repeatedly; with
        ' tLabel "Reasons", the third record sets it to "Reasons" & newline & "3".
        Dim tempLabel As String = tLabel
        For Each strValues In arJList2
            If strValues = "" Then
                Continue For
            End If
            ' If the expired message turns up as a record, importing stops there, and rows already
            ' inserted after the delete remain.
            If strValues = "Your account expired." Then
                Exit For
            End If
            tLabel = tempLabel & vbNewLine & j
            j = j + 1
            Dim arrInsert() As String
            Dim datecreation As String, datedelete As String
            Dim atedeletestr As Date
            Dim datecreationstr As Date
            arrInsert = Split(strValues, "~~")

            ' The Try also covers a record with fewer than six fields, where arrInsert(5) throws
            ' and the 1900 default is used instead.
            Try
                ' Single quotes are removed before parsing. When TryParse fails it leaves
                ' DateTime.MinValue (year 1), which the Year < 1900 test turns into "1900-01-01
                ' 00:00:00". A value such as 2021-03-04 5:06 PM becomes "2021-03-04 17:06:00".
                DateTime.TryParse(arrInsert(5).ToString.Replace("'", ""), datecreationstr)
                If datecreationstr.Year < 1900 Then
                    datecreation = "1900-01-01 00:00:00"
                Else
                    datecreation = datecreationstr.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecreation = "1900-01-01 00:00:00"
            End Try
            Try
                DateTime.TryParse(arrInsert(6).ToString.Replace("'", ""), atedeletestr)
                If atedeletestr.Year < 1900 Then
                    datedelete = "1900-01-01 00:00:00"
                Else
                    datedelete = atedeletestr.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datedelete = "1900-01-01 00:00:00"
            End Try



            ' Val reads the leading number and gives 0 for text that does not start with one; for
            ' example, "12abc" gives 12 and "" gives 0.
            cmb.Parameters("@reasonid").Value = Val(arrInsert(0).ToString)
            cmb.Parameters("@reasonuuid").Value = arrInsert(1).ToString
            cmb.Parameters("@companyid").Value = Val(arrInsert(2).ToString)
            cmb.Parameters("@reason").Value = arrInsert(3).ToString
            cmb.Parameters("@description").Value = arrInsert(4).ToString
            ' The dates are passed as "yyyy-MM-dd HH:mm:ss" strings into DateTime parameters, so
            ' the provider converts them when the command executes.
            cmb.Parameters("@datecreation").Value = datecreation
            cmb.Parameters("@atedelete").Value = datedelete

            ' One insert is run per record, and there is no transaction around the loop.
            cmb.ExecuteNonQuery()
        Next
        cmb.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces hrm_income_list with the entries returned by get_incomeList.php; each record must
    ''' have at least ten "~~" fields, in the column order of the insert below.
    ''' </summary>
    Public Sub getIncomeList(ByRef tLabel As String)
        Dim cmb As SqlClient.SqlCommand = getCmd()
        cmb.Connection.Open()
        Dim uri_str As String = varBMOLink & "APIv2/get_incomeList.php"
        Dim reqUri As New Uri(uri_str)
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(reqUri)

        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length
        Dim requestStream As IO.Stream = request.GetRequestStream()
        requestStream.Write(bytes, 0, bytes.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        Dim objReponse As System.Net.WebResponse = request.GetResponse()
        Dim sr As New IO.StreamReader(objReponse.GetResponseStream())
        Dim newcontent As String = ""
        Dim newcontent2 As String = ""
        newcontent = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()
        newcontent2 = gUnZip_php(newcontent)
        Dim arJList2() As String
        ' Splitting happens before the status checks here, but the checks still run before the
        ' delete, so a rejected reply changes nothing.
        arJList2 = Split(newcontent2, "(^|^)")

        ' The test is on the raw reply, not on the decoded text that was split above.
        If newcontent = "" Then
            Exit Sub
        End If
        If newcontent = "Your account expired." Then
            Exit Sub
        End If

        ' All existing income list rows are removed before the reply's records are inserted.
        cmb.CommandText = "Delete from hrm_income_list"
        cmb.ExecuteNonQuery()
        cmb.CommandText = "Insert into hrm_income_list (income_list_id, companyid, income_list, rate, calculation, include_into_tax, editable, default_column, sequence, dateadded) values (@income_list_id, @companyid, @income_list, @rate, @calculation, @include_into_tax, @editable, @default_column, @sequence, @dateadded);"
        cmb.Parameters.Clear()

        t_my_param(cmb, "@income_list_id", SqlDbType.Int, 0)
        t_my_param(cmb, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmb, "@income_list", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@rate", SqlDbType.Float, 0)
        t_my_param(cmb, "@calculation", SqlDbType.NVarChar, 50)
        t_my_param(cmb, "@include_into_tax", SqlDbType.Int, 0)
        t_my_param(cmb, "@editable", SqlDbType.Int, 0)
        t_my_param(cmb, "@default_column", SqlDbType.Int, 0)
        t_my_param(cmb, "@sequence", SqlDbType.Int, 0)
        t_my_param(cmb, "@dateadded", SqlDbType.DateTime, 0)
        ' Prepare runs after every parameter has its type and size, as in getAdjustmentReason.
        cmb.Prepare()

        Dim j As Integer = 1
        Dim tempLabel As String = tLabel
        For Each strValues In arJList2
            If strValues = "" Then
                Continue For
            End If
            If strValues = "Your account expired." Then
                Exit For
            End If
            ' The caller's label ends with the count of the last record processed, counting only
            ' non-empty records.
            tLabel = tempLabel & vbNewLine & j
            j = j + 1
            Dim arrInsert() As String
            arrInsert = Split(strValues, "~~")
            ' Every field is given as a string with single quotes removed. Conversion to the
            ' declared Int, Float or DateTime type is left to the provider, so a non-numeric id or
            ' rate fails at ExecuteNonQuery. Field 9 is passed as raw date text, unlike the parsed
            ' dates in the other routines.
            cmb.Parameters("@income_list_id").Value = arrInsert(0).ToString.Replace("'", "")
            cmb.Parameters("@companyid").Value = arrInsert(1).ToString.Replace("'", "")
            cmb.Parameters("@income_list").Value = arrInsert(2).ToString.Replace("'", "")
            cmb.Parameters("@rate").Value = arrInsert(3).ToString.Replace("'", "")
            cmb.Parameters("@calculation").Value = arrInsert(4).ToString.Replace("'", "")
            cmb.Parameters("@include_into_tax").Value = arrInsert(5).ToString.Replace("'", "")
            cmb.Parameters("@editable").Value = arrInsert(6).ToString.Replace("'", "")
            cmb.Parameters("@default_column").Value = arrInsert(7).ToString.Replace("'", "")
            cmb.Parameters("@sequence").Value = arrInsert(8).ToString.Replace("'", "")
            cmb.Parameters("@dateadded").Value = arrInsert(9).ToString.Replace("'", "")
            cmb.ExecuteNonQuery()
        Next
        cmb.Connection.Close()
    End Sub
    ''' <summary>
    ''' Replaces company_branch with the branches returned by get_company_branch.php; each record
    ''' needs at least 29 "~~" fields, indexes 0 to 28.
    ''' </summary>
    Public Sub getCompanyBranch(ByRef tLabel As String)
        Dim cmb As SqlClient.SqlCommand = getCmd()
        cmb.Connection.Open()


        Dim uri_str As String = varBMOLink & "APIv2/get_company_branch.php"
        Dim reqUri As New Uri(uri_str)
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(reqUri)

        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length
        Dim requestStream As IO.Stream = request.GetRequestStream()
        requestStream.Write(bytes, 0, bytes.Length)
        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        Dim objReponse As System.Net.WebResponse = request.GetResponse()
        Dim sr As New IO.StreamReader(objReponse.GetResponseStream())
        Dim newcontent As String = ""
        Dim newcontent2 As String = ""
        newcontent = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()

        newcontent2 = gUnZip_php(newcontent)

        Dim arJList2() As String
        arJList2 = Split(newcontent2, "(^|^)")

        If newcontent = "" Then
            Exit Sub
        End If
        If newcontent = "Your account expired." Then
            Exit Sub
        End If

        ' Every existing branch row is deleted, including any local row whose offline value
        ' differs from the 0 written below.
        cmb.CommandText = "Delete from company_branch"
        cmb.ExecuteNonQuery()



        ' The status column name is bracket-quoted in the SQL text, while its parameter stays
        ' @status.
        cmb.CommandText = "Insert into company_branch (branchid, companyid, branchuuid, locuuid, branch_name, [status], vendor_uuid, customeruuid, adminid, credit, branch_reg_no, reg_no2, reg_no3, company_addr1, company_addr2, company_addr_city, company_addr_state, company_addr_postcode, company_addr_country, company_addr_phone, company_addr_fax, company_addr_header, description, letter_head, company_addr_datecreated, default_vendor, expirydate, website, email, offline ) values (@branchid, @companyid, @branchuuid, @locuuid, @branch_name, @status, @vendor_uuid, @customeruuid, @adminid, @credit, @branch_reg_no, @reg_no2, @reg_no3, @company_addr1, @company_addr2, @company_addr_city, @company_addr_state, @company_addr_postcode, @company_addr_country, @company_addr_phone, @company_addr_fax, @company_addr_header, @description, @letter_head, @company_addr_datecreated, @default_vendor, @expirydate, @website, @email, @offline);"
        ' The insert text is passed through t_my_insert before the parameters are declared, so the
        ' parameter names must still match whatever text it returns.
        cmb.CommandText = t_my_insert(cmb.CommandText)

        cmb.Parameters.Clear()


        t_my_param(cmb, "@branchid", SqlDbType.Int, 0)
        t_my_param(cmb, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmb, "@branchuuid", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@locuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmb, "@branch_name", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@status", SqlDbType.NVarChar, 50)
        t_my_param(cmb, "@vendor_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmb, "@customeruuid", SqlDbType.NVarChar, 40)
        t_my_param(cmb, "@adminid", SqlDbType.Int, 0)
        t_my_param(cmb, "@credit", SqlDbType.Float, 0)
        t_my_param(cmb, "@branch_reg_no", SqlDbType.NVarChar, 40)
        t_my_param(cmb, "@reg_no2", SqlDbType.NVarChar, 40)
        t_my_param(cmb, "@reg_no3", SqlDbType.NVarChar, 40)
        t_my_param(cmb, "@company_addr1", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@company_addr2", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@company_addr_city", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@company_addr_state", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@company_addr_postcode", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@company_addr_country", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@company_addr_phone", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@company_addr_fax", SqlDbType.NVarChar, 255)
        ' The header and default vendor flags are declared with size 1, so the reply is expected
        ' to carry a single character in fields 21 and 25.
        t_my_param(cmb, "@company_addr_header", SqlDbType.NVarChar, 1)
        t_my_param(cmb, "@description", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@letter_head", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@company_addr_datecreated", SqlDbType.DateTime, 0)
        t_my_param(cmb, "@default_vendor", SqlDbType.NVarChar, 1)
        t_my_param(cmb, "@expirydate", SqlDbType.DateTime, 0)
        t_my_param(cmb, "@website", SqlDbType.NVarChar, 100)
        t_my_param(cmb, "@email", SqlDbType.NVarChar, 100)
        t_my_param(cmb, "@offline", SqlDbType.Int, 0)

        cmb.Prepare()

        Dim j As Integer = 1
        Dim tempLabel As String = tLabel
        For Each strValues In arJList2
            If strValues = "" Then
                Continue For
            End If
            If strValues = "Your account expired." Then
                Exit For
            End If
            tLabel = tempLabel & vbNewLine & j
            j = j + 1
            Dim arrInsert() As String
            Dim expiryDatestr As String, datecreationstr As String
            Dim expiryDateVal As Date
            Dim datecreationval As Date
            ' Only the two date reads are inside Try blocks; a record with fewer than 29 fields
            ' throws at the first out-of-range plain field read.
            arrInsert = Split(strValues, "~~")

            Try
                ' Field 26 is the expiry date and field 24 the creation date, and both get the
                ' same 1900 floor as in getAdjustmentReason.
                DateTime.TryParse(arrInsert(26).ToString.Replace("'", ""), expiryDateVal)
                If expiryDateVal.Year < 1900 Then
                    expiryDatestr = "1900-01-01 00:00:00"
                Else
                    expiryDatestr = expiryDateVal.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                expiryDatestr = "1900-01-01 00:00:00"
            End Try
            Try
                DateTime.TryParse(arrInsert(24).ToString.Replace("'", ""), datecreationval)
                If datecreationval.Year < 1900 Then
                    datecreationstr = "1900-01-01 00:00:00"
                Else
                    datecreationstr = datecreationval.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecreationstr = "1900-01-01 00:00:00"
            End Try

            cmb.Parameters("@branchid").Value = arrInsert(0).ToString
            cmb.Parameters("@companyid").Value = arrInsert(1).ToString
            cmb.Parameters("@branchuuid").Value = arrInsert(2).ToString
            cmb.Parameters("@locuuid").Value = arrInsert(3).ToString
            cmb.Parameters("@branch_name").Value = arrInsert(4).ToString
            cmb.Parameters("@status").Value = arrInsert(5).ToString
            cmb.Parameters("@vendor_uuid").Value = arrInsert(6).ToString
            cmb.Parameters("@customeruuid").Value = arrInsert(7).ToString
            ' An empty adminid, after quotes are removed, becomes 0; any other text is passed on
            ' as the stripped string for the provider to convert.
            cmb.Parameters("@adminid").Value = If(arrInsert(8).ToString.Replace("'", "") = "", 0, arrInsert(8).ToString.Replace("'", ""))
            ' Credit goes through Val, so "150.5" gives 150.5 and a blank or non-numeric field
            ' gives 0.
            cmb.Parameters("@credit").Value = Val(arrInsert(9).ToString)
            cmb.Parameters("@branch_reg_no").Value = arrInsert(10).ToString
            cmb.Parameters("@reg_no2").Value = arrInsert(11).ToString
            cmb.Parameters("@reg_no3").Value = arrInsert(12).ToString
            cmb.Parameters("@company_addr1").Value = arrInsert(13).ToString
            cmb.Parameters("@company_addr2").Value = arrInsert(14).ToString
            cmb.Parameters("@company_addr_city").Value = arrInsert(15).ToString
            cmb.Parameters("@company_addr_state").Value = arrInsert(16).ToString
            cmb.Parameters("@company_addr_postcode").Value = arrInsert(17).ToString
            cmb.Parameters("@company_addr_country").Value = arrInsert(18).ToString
            cmb.Parameters("@company_addr_phone").Value = arrInsert(19).ToString
            cmb.Parameters("@company_addr_fax").Value = arrInsert(20).ToString
            cmb.Parameters("@company_addr_header").Value = arrInsert(21).ToString
            cmb.Parameters("@description").Value = arrInsert(22).ToString
            cmb.Parameters("@letter_head").Value = arrInsert(23).ToString
            cmb.Parameters("@company_addr_datecreated").Value = datecreationstr
            cmb.Parameters("@default_vendor").Value = arrInsert(25).ToString
            cmb.Parameters("@expirydate").Value = expiryDatestr
            cmb.Parameters("@website").Value = arrInsert(27).ToString
            cmb.Parameters("@email").Value = arrInsert(28).ToString
            ' Offline is set to 0 for every imported branch, whatever the reply contains.
            cmb.Parameters("@offline").Value = 0
            cmb.ExecuteNonQuery()
        Next

        cmb.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces inventoryitem_component with the component rows returned by get_composite_item.php,
    ''' needing at least eleven "~~" fields per record.
    ''' </summary>
    Public Function importCompositeItem(ByRef tLabel As String) As Integer
        Dim cmb As SqlClient.SqlCommand = getCmd()
        cmb.Connection.Open()


        Dim uri_str As String = varBMOLink & "APIv2/get_composite_item.php"
        Dim reqUri As New Uri(uri_str)
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(reqUri)

        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length

        Dim requestStream As IO.Stream = request.GetRequestStream()
        requestStream.Write(bytes, 0, bytes.Length)

        Try
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        Dim objReponse As System.Net.WebResponse = request.GetResponse
        Dim sr As New IO.StreamReader(objReponse.GetResponseStream())
        Dim newcontent As String = ""
        Dim newcontent2 As String = ""
        newcontent = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim()
        newcontent2 = gUnZip_php(newcontent)

        Dim arJList2() As String
        arJList2 = Split(newcontent2, "(^|^)")

        ' Both stop conditions share one check here and return -1 before anything is deleted.
        If newcontent = "" Or newcontent = "Your account expired." Then

            Return -1
        End If

        cmb.CommandText = "DELETE FROM inventoryitem_component"
        cmb.ExecuteNonQuery()

        ' There is no t_my_insert pass here, unlike the branch insert, so this text is used as
        ' written.
        cmb.CommandText = "INSERT INTO inventoryitem_component (componentid, companyid, componentuuid, itemid,  itemuuid, elementid, elementuuid,elementqty, element_unituuid, element_group, priceid)  values (@componentid,@companyid,@componentuuid,@itemid,@itemuuid,@elementid,@elementuuid,@elementqty,@element_unituuid,@element_group,@priceid)"

        cmb.Parameters.Clear()
        t_my_param(cmb, "@componentid", SqlDbType.Int, 0)
        t_my_param(cmb, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmb, "@componentuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmb, "@itemid", SqlDbType.Int, 0)
        t_my_param(cmb, "@itemuuid", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@elementid", SqlDbType.Int, 0)
        t_my_param(cmb, "@elementuuid", SqlDbType.NVarChar, 255)
        t_my_param(cmb, "@elementqty", SqlDbType.Float, 0)
        t_my_param(cmb, "@element_unituuid", SqlDbType.NVarChar, 40)
        t_my_param(cmb, "@element_group", SqlDbType.Int, 0)
        t_my_param(cmb, "@priceid", SqlDbType.Int, 0)

        ' Prepare comes after all eleven parameters are declared with their sizes.
        cmb.Prepare()


        Dim j As Integer
        j = 1
        Dim tempLabel As String = tLabel
        For Each strValues In arJList2
            If strValues = "" Then
                Continue For
            End If
            If strValues = "Your account expired." Then
                Exit For
            End If
            tLabel = tempLabel & vbNewLine & j
            j = j + 1


            Dim arrInsert() As String
            arrInsert = Split(strValues, "~~")
            ' The component id is passed as stripped text, while the other numeric fields go
            ' through Val, so a blank companyid, itemid, elementid, group or priceid is stored as
            ' 0.
            cmb.Parameters("@componentid").Value = arrInsert(0).ToString.Replace("'", "")
            cmb.Parameters("@companyid").Value = Val(arrInsert(1).ToString.Replace("'", ""))
            cmb.Parameters("@componentuuid").Value = arrInsert(2).ToString.Replace("'", "")
            cmb.Parameters("@itemid").Value = Val(arrInsert(3).ToString.Replace("'", ""))
            cmb.Parameters("@itemuuid").Value = arrInsert(4).ToString.Replace("'", "")

            cmb.Parameters("@elementid").Value = Val(arrInsert(5).ToString.Replace("'", ""))
            cmb.Parameters("@elementuuid").Value = arrInsert(6).ToString.Replace("'", "")
            ' Element quantity also uses Val, so "2.5" gives 2.5 and a leading-number string such
            ' as "3pcs" gives 3.
            cmb.Parameters("@elementqty").Value = Val(arrInsert(7).ToString.Replace("'", ""))
            cmb.Parameters("@element_unituuid").Value = arrInsert(8).ToString.Replace("'", "")
            cmb.Parameters("@element_group").Value = Val(arrInsert(9).ToString.Replace("'", ""))
            cmb.Parameters("@priceid").Value = Val(arrInsert(10).ToString.Replace("'", ""))
            cmb.ExecuteNonQuery()
        Next
        cmb.Connection.Close()

        ' The function returns -1 whether it stopped early or imported every record, so the return
        ' value does not distinguish these cases.
        Return -1
    End Function

End Class
