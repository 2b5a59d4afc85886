' Moves queue, kiosk, stock and membership data between a remote web API, the local SQL database
' and callers that exchange delimited strings. Records are joined with a multi-character separator
' such as "(^v^)" or "(^|^)", and fields within a record with "~~", both when parsing input and
' when building replies. downloadqnumber_hist pulls queue history from the server, inserts rows
' not yet stored locally, then posts their uuids back to a delete endpoint. setQueueInsert issues
' the next ticket number and an estimated serve time. The kiosk helpers find or create customer,
' vehicle and payment rows. Database steps open a connection, run their query and close it again
' before returning.
Imports System.Data.SqlClient
Imports System.Math
Imports System.IO
Imports System.Management
Imports System.Security.Cryptography
Imports ixlavel.Tax
Imports ixlavel
Imports JalveRio.clsAdmin3x
Imports Zen.Barcode

Partial Public Class clsTcpAPI3x

    ''' <summary>
    ''' Callers get no value back; a failure shows only as a message box from the Catch block. The
    ''' work runs in order: fetch all records, insert the unseen ones, then report the inserted
    ''' uuids to the server.
    ''' </summary>
    Public Function downloadqnumber_hist()
        Dim fnoapp As New Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/get_qnumber_hist_online_create.php")
        Dim fnoappReq As System.Net.WebRequest
        fnoappReq = System.Net.WebRequest.Create(fnoapp)
        fnoappReq.ContentType = "application/x-www-form-urlencoded"
        fnoappReq.Method = "POST"
        ' The API key is the only form field, sent URL-encoded as ASCII in the POST body.
        Dim fnoappReqContent As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey)
        Dim fnoappStream As System.IO.Stream = Nothing
        Try
            ' ContentLength is set before the request stream is opened, because the header must be
            ' fixed before any body bytes are written.
            fnoappReq.ContentLength = fnoappReqContent.Length
            fnoappStream = fnoappReq.GetRequestStream()
            fnoappStream.Write(fnoappReqContent, 0, fnoappReqContent.Length)
            Dim fnoappResponse As System.Net.WebResponse
            fnoappResponse = fnoappReq.GetResponse()
            Dim fnoappsr As IO.StreamReader
            fnoappsr = New IO.StreamReader(fnoappResponse.GetResponseStream)
            Dim SF As New ixlavel.String_func
            Dim strResult As String
            Dim arr_strRes As String()
            ' The reply is trimmed, passed through SF.Strip, then trimmed again so the exact text
            ' checks on the next line can match.
            strResult = SF.Strip(fnoappsr.ReadToEnd.Trim).Trim 'splits out HTML from string
            ' Either of these exact replies ends the sync with nothing written; Exit Try jumps
            ' past the loop and no message is shown.
            If strResult = "Your account expired." Or strResult = "Authentication failed" Then
                fnoappStream.Close()
                Exit Try
            End If
            ' Records come separated by "(^|^)"; a trailing separator leaves an empty last piece,
            ' which the check below skips.
            arr_strRes = Split(strResult, "(^|^)")
            Dim hist_uuids As String = ""
            For Each res In arr_strRes
                If res <> "" Then
                    ' Each record must carry at least 29 "~~" fields (indexes 0 to 28). A shorter
                    ' record raises an exception that stops the whole loop; rows already inserted
                    ' stay, and the delete call is not sent.
                    Dim arr_res = Split(res, "~~")
                    Dim qno_hist_uuid = arr_res(0)
                    Dim qno_hist_id = arr_res(1)
                    Dim qno = arr_res(2)
                    Dim qno_format = arr_res(3)
                    Dim prefix = arr_res(4)
                    Dim customeruuid = arr_res(5)
                    Dim cust_name = arr_res(6)
                    Dim cust_email = arr_res(7)
                    ' Empty date fields become DBNull so their parameters write NULL. Empty
                    ' numeric fields (delta time, next number, admin, counter, status id) default
                    ' to the text "0" instead.
                    Dim appointment_date = IIf(arr_res(8) = "", DBNull.Value, arr_res(8))
                    Dim create_date = IIf(arr_res(9) = "", DBNull.Value, arr_res(9))
                    Dim served_date = IIf(arr_res(10) = "", DBNull.Value, arr_res(10))
                    Dim possible_serve_date = IIf(arr_res(11) = "", DBNull.Value, arr_res(11))
                    Dim served_delta_time = IIf(arr_res(12) = "", "0", arr_res(12))
                    Dim serve_done = arr_res(13)
                    Dim served_done_date = IIf(arr_res(14) = "", DBNull.Value, arr_res(14))
                    Dim next_serve_no = IIf(arr_res(15) = "", "0", arr_res(15))
                    Dim transuuid = arr_res(16)
                    Dim serve_by_adminid = IIf(arr_res(17) = "", "0", arr_res(17))
                    Dim serve_by_counter = IIf(arr_res(18) = "", "0", arr_res(18))
                    Dim companyid = arr_res(19)
                    Dim served_by = arr_res(20)
                    Dim serving = arr_res(21)
                    Dim display = arr_res(22)
                    Dim status = arr_res(23)
                    Dim statusid = IIf(arr_res(24) = "", "0", arr_res(24))
                    Dim qnouuid = arr_res(25)
                    Dim phone = arr_res(26)
                    Dim source = arr_res(27)
                    Dim remark = arr_res(28)
                    Dim str_qno_id As String
                    ' The local qnoid is found by qnouuid. If no qnumber row matches,
                    ' convert_qno_id stays 0 and 0 is stored as the history row's qnoid.
                    str_qno_id = "select qnoid from qnumber where qnouuid=@qnouuid"
                    Dim cmd_qno_id = DB.getlzcmd()
                    Dim dtr_qno_id As SqlDataReader
                    cmd_qno_id.Connection.Open()
                    cmd_qno_id.CommandText = str_qno_id
                    cmd_qno_id.Parameters.AddWithValue("@qnouuid", qnouuid)
                    dtr_qno_id = cmd_qno_id.ExecuteReader
                    Dim convert_qno_id As Integer = 0
                    If dtr_qno_id.Read Then
                        ' Val reads the leading number from the text and yields 0 for non-numeric
                        ' text.
                        convert_qno_id = Val(dtr_qno_id("qnoid").ToString)
                        dtr_qno_id.Close()
                    End If
                    cmd_qno_id.Connection.Close()

                    Dim strInsertSQL As String = "Insert into qnumber_hist_online(qno_hist_uuid, qno, qno_format, prefix, customeruuid, cust_name, cust_email, appointment_date, create_date, served_date," &
                    "possible_serve_date, served_delta_time, serve_done, served_done_date, next_serve_no, transuuid, serve_by_adminid, serve_by_counter, companyid," &
                    "served_by, serving, display, status, statusid, qnouuid, phone, source, qnoid, remark) values (@qno_hist_uuid, @qno, @qno_format, @prefix, @customeruuid, " &
                    "@cust_name, @cust_email, @appointment_date, @create_date, @served_date, @possible_serve_date, @served_delta_time, " &
                    "@serve_done, @served_done_date, @next_serve_no, @transuuid, @serve_by_adminid, @serve_by_counter, @companyid, @served_by, " &
                    "@serving, @display, @status, @statusid, @hist_qnouuid, @phone, @source, @hist_qnoid, @remark)"

                    ' A fresh command per record keeps parameters from piling up across
                    ' iterations. The same command serves both the duplicate check and the insert,
                    ' so the @qno_hist_uuid added for the check is reused by the insert.
                    Dim cmd_insert = DB.getlzcmd()
                    Dim dtr As SqlDataReader
                    cmd_insert.Connection.Open()
                    Dim str As String = "Select qno_hist_uuid from qnumber_hist_online where qno_hist_uuid=@qno_hist_uuid"
                    cmd_insert.CommandText = str
                    cmd_insert.Parameters.AddWithValue("@qno_hist_uuid", qno_hist_uuid)
                    dtr = cmd_insert.ExecuteReader
                    ' Only history uuids not already in qnumber_hist_online are inserted and added
                    ' to hist_uuids. Records already present locally are therefore never reported
                    ' back for deletion.
                    If dtr.Read = False Then
                        dtr.Close()
                        cmd_insert.CommandText = strInsertSQL
                        cmd_insert.Parameters.AddWithValue("@qno", qno)
                        cmd_insert.Parameters.AddWithValue("@qno_format", qno_format)
                        cmd_insert.Parameters.AddWithValue("@prefix", prefix)
                        cmd_insert.Parameters.AddWithValue("@customeruuid", customeruuid)
                        cmd_insert.Parameters.AddWithValue("@cust_name", cust_name)
                        cmd_insert.Parameters.AddWithValue("@cust_email", cust_email)
                        cmd_insert.Parameters.AddWithValue("@appointment_date", appointment_date)
                        cmd_insert.Parameters.AddWithValue("@create_date", create_date)
                        cmd_insert.Parameters.AddWithValue("@served_date", served_date)
                        cmd_insert.Parameters.AddWithValue("@possible_serve_date", possible_serve_date)
                        cmd_insert.Parameters.AddWithValue("@served_delta_time", served_delta_time)
                        cmd_insert.Parameters.AddWithValue("@serve_done", serve_done)
                        cmd_insert.Parameters.AddWithValue("@served_done_date", served_done_date)
                        cmd_insert.Parameters.AddWithValue("@next_serve_no", next_serve_no)
                        cmd_insert.Parameters.AddWithValue("@transuuid", transuuid)
                        cmd_insert.Parameters.AddWithValue("@serve_by_adminid", serve_by_adminid)
                        cmd_insert.Parameters.AddWithValue("@serve_by_counter", serve_by_counter)
                        cmd_insert.Parameters.AddWithValue("@companyid", companyid)
                        cmd_insert.Parameters.AddWithValue("@served_by", served_by)
                        cmd_insert.Parameters.AddWithValue("@serving", serving)
                        cmd_insert.Parameters.AddWithValue("@display", display)
                        cmd_insert.Parameters.AddWithValue("@status", status)
                        cmd_insert.Parameters.AddWithValue("@statusid", statusid)
                        ' The statement's names @hist_qnouuid and @hist_qnoid differ from the
                        ' column names; qnoid receives the locally looked-up id as text.
                        cmd_insert.Parameters.AddWithValue("@hist_qnouuid", qnouuid)
                        cmd_insert.Parameters.AddWithValue("@phone", phone)
                        cmd_insert.Parameters.AddWithValue("@source", source)
                        cmd_insert.Parameters.AddWithValue("@hist_qnoid", convert_qno_id.ToString)
                        cmd_insert.Parameters.AddWithValue("@remark", remark)
                        cmd_insert.ExecuteNonQuery()
                        ' This builds a comma list; for example, inserting u1 then u2 gives
                        ' "u1,u2".
                        If hist_uuids = "" Then
                            hist_uuids = qno_hist_uuid
                        Else
                            hist_uuids = hist_uuids & "," & qno_hist_uuid
                        End If
                    End If
                    cmd_insert.Connection.Close()
                End If
            Next
            ' The delete endpoint is called only when at least one new row was inserted. It
            ' receives the key plus the comma list as qhuc, and its reply is read but not checked.
            If hist_uuids <> "" Then 'Mark for deletion
                Dim delApp As New Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/set_qnumber_hist_online_del.php")
                Dim delReq As System.Net.WebRequest
                delReq = System.Net.WebRequest.Create(delApp)
                delReq.ContentType = "application/x-www-form-urlencoded"
                delReq.Method = "POST"
                Dim delReqContent As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey & "&qhuc=" & hist_uuids)
                Dim delStream As System.IO.Stream = Nothing
                delReq.ContentLength = delReqContent.Length
                delStream = delReq.GetRequestStream()
                delStream.Write(delReqContent, 0, delReqContent.Length)
                Dim delResponse As System.Net.WebResponse
                delResponse = delReq.GetResponse()
                Dim delsr As IO.StreamReader
                delsr = New IO.StreamReader(delResponse.GetResponseStream)
                Dim strResult_del As String
                strResult_del = SF.Strip(delsr.ReadToEnd.Trim).Trim 'splits out HTML from string
                Dim are As Integer = 1
            End If
        Catch ex As Exception
            MsgBox(ex.Message & ". " & "Unable to check for new queue.")
        End Try
    End Function

    ''' <summary>
    ''' msg is "qnoid(^v^)qno_format", and only its first two pieces are read. If qnoid has no
    ''' qnumber row, the function exits without assigning a result, so it returns Nothing. Otherwise
    ''' it returns qnoid~~layout~~history uuid~~qnouuid~~button text~~estimated time~~print copies.
    ''' </summary>
    Private Function setQueueInsert(ByVal msg As String, insertForCall As Boolean) As String
        Dim arr_sq As String()
        arr_sq = Split(msg, "(^v^)")
        Dim qnoid As String = arr_sq(0)
        Dim qno_format_new As String = arr_sq(1)
        Dim str As String
        Dim dtr2 As SqlDataReader
        Dim cmd = DB.getlzcmd()
        Dim podate As DateTime
        Dim estimate_time As String
        Dim startno As Integer
        Dim prefix As String
        Dim qnoformat As String
        Dim serving As Integer
        Dim layout As String
        Dim btntext As String
        Dim qnouuid As String
        Dim print_copy As Integer

        ' COALESCE gives defaults for the columns read below (prefix '', format '0000', servingno
        ' 0, estimate 0, print_copy 1), so the direct reader casts do not meet DBNull.
        str = "SELECT qnoid, sort_order, " &
            " COALESCE(prefix,'') as prefix, startno, " &
            " COALESCE(format,'0000') as format, " &
            " COALESCE(layout,'') as layout, companyid, COALESCE(btntext, '') as btntext, COALESCE(currentno,0) as currentno, currentno_format, COALESCE(servingno,0) as servingno, servingno_format, serving_datetime," &
            " COALESCE(font_size,20) as font_size, coalesce(qnouuid, '') as qnouuid, coalesce(estimate_serve_time, 0) as estimate_serve_time," &
            " coalesce(print_copy, 1) as print_copy" &
            " FROM qnumber" &
            " where qnoid = @qnoid"

        cmd.Connection.Open()
        cmd.CommandText = str
        cmd.Parameters.AddWithValue("@qnoid", qnoid)
        ' @qno_format carries the caller's formatted number and is used by both the counter UPDATE
        ' and the history insert. The local qno_format computed below is not what gets stored.
        cmd.Parameters.AddWithValue("@qno_format", qno_format_new)
        dtr2 = cmd.ExecuteReader
        If dtr2.Read = False Then
            dtr2.Close()
            cmd.Connection.Close()
            Exit Function
        End If

        prefix = dtr2("prefix")
        Dim currentno As Integer = dtr2("currentno")
        qnoformat = dtr2("format")
        serving = dtr2("servingno")
        layout = dtr2("layout")
        btntext = dtr2("btntext")
        qnouuid = dtr2("qnouuid")
        estimate_time = dtr2("estimate_serve_time")
        print_copy = dtr2("print_copy")
        dtr2.Close()

        ' This is a worked example. With currentno 41 and format "0000", the ticket becomes 42,
        ' and ToString renders it as "0042".
        currentno = currentno + 1
        Dim qno_format As String = currentno.ToString(qnoformat)
        ' When insertForCall is True, the counter in qnumber is left unchanged, yet the history
        ' row still records the incremented number.
        If insertForCall = False Then
            str = "UPDATE qnumber set currentno = " & currentno & ", currentno_format = @qno_format where qnoid = @qnoid"
            cmd.CommandText = str
            cmd.ExecuteNonQuery()
        End If

        ' A new GUID identifies this history row and is returned to the caller as the third field.
        Dim qnohist_uuid As String = Guid.NewGuid.ToString
        Dim insert As String = "insert into qnumber_hist (qnoid, qno, qno_format, prefix, companyid, qno_hist_uuid, qnouuid) values (@qnoid,'" & currentno & "',@qno_format,'" & prefix & "','" & WELSALIX3x.companyid & "', '" & qnohist_uuid & "', '" & qnouuid & "')"
        cmd.CommandText = insert
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        Dim est_serve_time As Integer = 0
        ' Wait time is the number of tickets ahead times minutes per ticket. For example,
        ' currentno 42, serving 38 and an estimate of 5 give (42 − 38) × 5 = 20 minutes. If nobody
        ' is ahead or the estimate is 0, the estimate is now.
        If estimate_time > 0 And (currentno - serving) > 0 Then
            est_serve_time = (currentno - serving) * estimate_time
        End If

        podate = Date.Now
        If est_serve_time > 0 Then
            ' TimeSpan(0, minutes, 0) takes hours, minutes and seconds, so est_serve_time is added
            ' as minutes.
            Dim ts = New TimeSpan(0, est_serve_time, 0)
            podate = podate.Add(ts)
        End If

        ' The estimated time is written as "yyyy-MM-dd HH:mm:ss" in 24-hour form, followed by
        ' print_copy as the last field.
        Dim msg_res As String = qnoid.ToString & "~~" & layout & "~~" & qnohist_uuid & "~~" & qnouuid & "~~" & btntext & "~~" & podate.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & print_copy
        Return msg_res


    End Function


    ''' <summary>
    ''' Returns the customer uuid, or "" when either name or phone is empty. An existing contact
    ''' with the same phone is returned as is, with no new contact or ledger account created.
    ''' </summary>
    Private Function saveKioskCustomer(customerName As String, customerPhone As String) As String
        saveKioskCustomer = ""
        If customerName <> "" And customerPhone <> "" Then
            saveKioskCustomer = contact_dll.getCustuuid_viaPhone(customerPhone)
            If saveKioskCustomer = "" Then
                Dim r = contact_dll.getCustuuid_viaName(customerName)
                ' A different contact already holds this name, so a "yyyyMMddHHmmss" timestamp is
                ' appended to keep the new name distinct.
                If r <> "" Then 'If existing contact with same name and different phone then add date time
                    customerName = customerName & " " & Date.Now.ToString("yyyyMMddHHmmss")
                End If

                Dim newCustomer As ixlavel.Contacts.struct_contact = Nothing
                ' The sales ledger account is created first so the new contact can carry its
                ' glaccuuid. The order matters: read the next account number, insert the account,
                ' then advance the number with setSalesLedgerAccoutNo.
                Dim cAcc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
                Dim GLaccuuid As String = ""

                Dim SL_type = WELSALIX3x.getConfigPara("SL_TYPE")
                Dim SL_parent_code_uuid = WELSALIX3x.getConfigPara("SL_PARENT")
                Dim nextSL_code = cAcc.getSalesLedgerAccoutNo()
                Dim aCOA = New clsAccounting.accCode

                aCOA.GLacc = nextSL_code
                aCOA.accdesc = customerName
                aCOA.acctypeid = SL_type
                aCOA.parent_code_uuid = SL_parent_code_uuid
                aCOA.remark = ""
                aCOA.ledgerfor = "SL"
                aCOA.status = "ACTIVE"
                GLaccuuid = cAcc.insertGLAcc(aCOA)
                cAcc.setSalesLedgerAccoutNo()

                ' An empty customeruuid is passed to NewContact. Unused fields are blanked or
                ' zeroed, and date fields get the placeholder "1900-01-01".
                newCustomer.glaccuuid = GLaccuuid
                newCustomer.customeruuid = ""
                newCustomer.admin_id = 0
                newCustomer.name = customerName
                newCustomer.postcode = ""
                newCustomer.passport = ""
                newCustomer.address = ""
                newCustomer.city = ""
                newCustomer.state = ""
                newCustomer.email = ""
                newCustomer.phone1 = customerPhone
                newCustomer.phone2 = ""
                newCustomer.phone3 = ""
                newCustomer.fax = ""
                newCustomer.remark = ""

                newCustomer.custom_member_no = ""
                newCustomer.membership_status = ""
                newCustomer.membership_ref_no = ""
                newCustomer.membership_category_uuid = ""
                newCustomer.memberjoindate = ""
                newCustomer.membership_category = ""
                newCustomer.nationality = ""
                newCustomer.race = ""
                newCustomer.credit_limit = 0
                newCustomer.jobPosition = ""
                newCustomer.jobField = ""
                newCustomer.jobCompany = ""
                newCustomer.dob = "1900-01-01"
                newCustomer.customerbrn = ""
                newCustomer.contactSource = ""
                newCustomer.gst_verified_on = "1900-01-01 00:00:00"
                newCustomer.sex = ""
                newCustomer.outstanding_amt = 0
                newCustomer.promise_pay_date = "1900-01-01 00:00:00"
                newCustomer.next_call_date = "1900-01-01 00:00:00"


                ' NewContact's result becomes the returned customer uuid, with the offline mode
                ' and duplicate-contact flags passed through.
                saveKioskCustomer = contact_dll.NewContact(newCustomer, WELSALIXAdmin3x.varOfflineMode, WELSALIXAdmin3x.varOfflineModeAllowDuplicateContact)
            End If

        End If
    End Function


    ''' <summary>
    ''' Returns "" for an empty plate. Otherwise it looks up the vehicle by registration number and
    ''' saves a new one only when none exists. An existing vehicle's uuid is returned without
    ''' saving, so its stored owner is not changed.
    ''' </summary>
    Private Function saveKioskVehicle(customeruuid As String, customerCarPlate As String) As String
        saveKioskVehicle = ""
        If customerCarPlate <> "" Then
            Dim cVehicle = New clsVehicle
            Dim pos_vehicle_uuid = cVehicle.getVehicleuuidFromRegNo(customerCarPlate)
            Dim pos_vehicle As clsVehicle.vehicle = New clsVehicle.vehicle

            pos_vehicle = pos_cls.populateVehicle(pos_vehicle_uuid, customeruuid, customerCarPlate, "", "", "", 0)
            If pos_vehicle_uuid = "" Then
                pos_vehicle_uuid = cVehicle.save(pos_vehicle)
            End If
            saveKioskVehicle = pos_vehicle_uuid
        End If
    End Function


    ''' <summary>
    ''' Records a kiosk payment as unconfirmed ('0') with the placeholder confirm date and offline
    ''' set to '1'. Nothing-valued strings are replaced with "" before binding.
    ''' </summary>
    Private Sub insertKioskPayment(posuuid As String, tendered As Double, payment_type As Integer, payment_type_name As String)
        Dim cmdInsert = getCmd()
        cmdInsert.Connection.Open()
        Dim txtStr As String = "insert into pos_payment_kiosk(posuuid, companyid, tendered, payment_type, payment_type_name, confirmed, confirmed_date, offline) values(@posuuid, '" & WELSALIX3x.companyid & "', '" & tendered.ToString & "', '" & payment_type & "', @payment_type_name, '0', '1900-01-01 00:00:00', '1');"
        cmdInsert.CommandText = txtStr
        cmdInsert.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmdInsert.Parameters.AddWithValue("@payment_type_name", If(payment_type_name, ""))
        cmdInsert.ExecuteNonQuery()
        cmdInsert.Connection.Close()
    End Sub


    ''' <summary>
    ''' Uses the inventory screen's query with all five filters empty. Each row yields nine "~~"
    ''' fields in the order written below, and rows are joined with "(^v^)". An empty result returns
    ''' "".
    ''' </summary>
    Public Function stockCountList() As String
        Dim qry2 As String = frmInventory4x.getQueryString("", "", "", "", "")
        Dim adp_iv As SqlDataAdapter = getAdp(qry2)
        Dim dt_iv As New DataTable
        dt_iv.TableName = "inventory"
        adp_iv.Fill(dt_iv)
        stockCountList = ""
        For j2 As Integer = 0 To dt_iv.Rows.Count - 1
            If stockCountList <> "" Then
                stockCountList = stockCountList & "(^v^)"
            End If
            stockCountList = stockCountList & dt_iv.Rows(j2)("itemcode").ToString()
            stockCountList = stockCountList & "~~" & dt_iv.Rows(j2)("mfgcode").ToString()
            stockCountList = stockCountList & "~~" & dt_iv.Rows(j2)("physicalcheck").ToString()
            stockCountList = stockCountList & "~~" & dt_iv.Rows(j2)("serial_ctrl").ToString()
            stockCountList = stockCountList & "~~" & dt_iv.Rows(j2)("unitname").ToString()
            stockCountList = stockCountList & "~~" & dt_iv.Rows(j2)("status").ToString()
            stockCountList = stockCountList & "~~" & dt_iv.Rows(j2)("onhand2").ToString()
            stockCountList = stockCountList & "~~" & dt_iv.Rows(j2)("count").ToString()
            stockCountList = stockCountList & "~~" & dt_iv.Rows(j2)("diff").ToString()
        Next
    End Function


    ''' <summary>
    ''' Returns uuid~~description~~status per category, joined with "(^v^)". Rows whose offline is
    ''' '3' are left out, while rows with a NULL offline are kept. The SQL passes through
    ''' tsql_mysql.t_my_select before it runs.
    ''' </summary>
    Public Function populateMembershipCategory() As String
        Dim cmd = getCmd()
        cmd.Connection.Open()
        Dim dtr As SqlDataReader
        populateMembershipCategory = ""
        Dim strSql = "select membership_category_uuid, category_desc, [status] from membership_category where (offline != '3' or offline is null);"
        strSql = tsql_mysql.t_my_select(strSql)
        cmd.CommandText = strSql
        dtr = cmd.ExecuteReader
        While dtr.Read
            If populateMembershipCategory = "" Then
                populateMembershipCategory = dtr("membership_category_uuid").ToString & "~~" & dtr("category_desc").ToString & "~~" & dtr("status").ToString
            Else
                populateMembershipCategory = populateMembershipCategory & "(^v^)" & dtr("membership_category_uuid").ToString & "~~" & dtr("category_desc").ToString & "~~" & dtr("status").ToString
            End If
        End While
        dtr.Close()
        cmd.Connection.Close()
    End Function


    Public Function populateMembershipCategoryDiscount(membership_category_uuid As String) As String
        Dim cmd = getCmd()
        cmd.Connection.Open()
        Dim strMem_cat = ""
        ' An empty uuid means no filter, so every discount row not marked offline '3' is returned;
        ' otherwise only that category's discounts are returned.
        If membership_category_uuid <> "" Then
            strMem_cat = " and membership_category_uuid = @membership_category_uuid "
            cmd.Parameters.AddWithValue("@membership_category_uuid", membership_category_uuid)
        End If
        Dim dtr As SqlDataReader
        populateMembershipCategoryDiscount = ""
        Dim strSql = "select discount_title, membership_category_uuid, discount_amount, discount_type, minimum_purchase, include_current_receipt, sales_sum_range, discount_priority, categoryuuid, min_qty, discount_enabled from pos_discount where (offline != '3' or offline is null) " & strMem_cat
        strSql = tsql_mysql.t_my_select(strSql)
        cmd.CommandText = strSql
        dtr = cmd.ExecuteReader
        While dtr.Read
            If populateMembershipCategoryDiscount = "" Then
                ' Each record lists membership_category_uuid first, then the title and the
                ' remaining nine columns. This order differs from the SELECT list, and readers of
                ' the string depend on it.
                populateMembershipCategoryDiscount = dtr("membership_category_uuid").ToString & "~~" & dtr("discount_title").ToString & "~~" & dtr("discount_amount").ToString & "~~" & dtr("discount_type").ToString & "~~" & dtr("minimum_purchase").ToString & "~~" & dtr("include_current_receipt").ToString & "~~" & dtr("sales_sum_range").ToString & "~~" & dtr("discount_priority").ToString & "~~" & dtr("categoryuuid").ToString & "~~" & dtr("min_qty").ToString & "~~" & dtr("discount_enabled").ToString
            Else
                populateMembershipCategoryDiscount = populateMembershipCategoryDiscount & "(^v^)" & dtr("membership_category_uuid").ToString & "~~" & dtr("discount_title").ToString & "~~" & dtr("discount_amount").ToString & "~~" & dtr("discount_type").ToString & "~~" & dtr("minimum_purchase").ToString & "~~" & dtr("include_current_receipt").ToString & "~~" & dtr("sales_sum_range").ToString & "~~" & dtr("discount_priority").ToString & "~~" & dtr("categoryuuid").ToString & "~~" & dtr("min_qty").ToString & "~~" & dtr("discount_enabled").ToString
            End If
        End While
        dtr.Close()
        cmd.Connection.Close()
    End Function

End Class
