' Uploads locally changed membership categories to the remote web API at varWELSALIXLink, then
' replaces three local SQL Server tables with lists downloaded from it. Each method gets its own
' command from getCmd and sends URL-form POSTs that carry apikey. Each reports progress by
' rewriting the ByRef tLabel as the caller's label plus a row counter, so the caller sees the last
' value when the method returns. Every download follows the same path: the response is passed
' through string_func_cls.Strip and gUnZip_php, then split into records on "(^|^)" and fields on
' "~~". The local table is then emptied and refilled row by row with a prepared INSERT.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Data.SqlServerCe
Imports System.Data.Common

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Runs three phases on one command object in a fixed order. It posts rows flagged offline 1 or
    ''' 2 to the update endpoint, then rows flagged offline 1 to the insert endpoint, clearing the
    ''' flag after each phase. Last, it rebuilds membership_category from the API's full list. Only
    ''' the download phase reports errors, through a message box.
    ''' </summary>
    Sub syncMemberCategory(ByRef tLabel As String)
        Dim dr As SqlDataReader
        Dim dr1 As SqlDataReader
        Dim myslCmd As SqlClient.SqlCommand = getCmd()
        myslCmd.Connection.Open()

        ' Offline values 1 and 2 mark categories changed locally. The coalesce calls make a NULL
        ' prepaid limit arrive as 0, or as an empty type, in the posted body.
        myslCmd.CommandText = "Select category_desc, " & _
             "membership_category_uuid, enable_member_discount, member_discount_amount, member_discount_type, " & _
             "member_minimun_purchase, member_today_sales_sum, member_sales_sum_range, coalesce(limit_prepaid_limit_day, 0) as limit_prepaid_limit_day, coalesce(limit_prepaid_each_trans, 0) as limit_prepaid_each_trans, coalesce(limit_prepaid_each_trans_type, '') as limit_prepaid_each_trans_type from membership_category where companyid=@companyid and (offline=2 or offline=1)"
        myslCmd.Parameters.AddWithValue("@companyid", companyid)
        Dim ctr As Integer = 1
        dr = myslCmd.ExecuteReader()
        ' The caller's label is captured once so each update replaces only the counter. For
        ' example, "Categories" on the second row becomes "Categories" & vbCrLf & "2".
        Dim baseLabel As String = tLabel
        While dr.Read
            tLabel = baseLabel & vbCrLf & ctr
            ctr += 1
            ' A fresh WebRequest is built for every row, because a request object serves only one
            ' round trip.
            Dim urlWELSALIXLink As New Uri(varWELSALIXLink + "API/set_mem_cat_update.php")
            Dim reqWELSALIXLink As WebRequest = WebRequest.Create(urlWELSALIXLink)
            reqWELSALIXLink.ContentType = "application/x-www-form-urlencoded"
            reqWELSALIXLink.Method = "POST"
            Dim SendData1 As Encoding = Encoding.ASCII
            ' The body is key followed by the eleven selected columns as name=value pairs, in the
            ' same order as the SELECT.
            Dim enc As Byte() = SendData1.GetBytes("key=" + apikey & "&category_desc=" & dr("category_desc").ToString & "&membership_category_uuid=" & dr("membership_category_uuid").ToString & "&enable_member_discount=" & dr("enable_member_discount").ToString & "&member_discount_amount=" & dr("member_discount_amount").ToString & "&member_discount_type=" & dr("member_discount_type").ToString & "&member_minimun_purchase=" & dr("member_minimun_purchase").ToString & "&member_today_sales_sum=" & dr("member_today_sales_sum").ToString & "&member_sales_sum_range=" & dr("member_sales_sum_range").ToString & "&limit_prepaid_limit_day=" & dr("limit_prepaid_limit_day").ToString & "&limit_prepaid_each_trans=" & dr("limit_prepaid_each_trans").ToString & "&limit_prepaid_each_trans_type=" & dr("limit_prepaid_each_trans_type").ToString)

            ' ContentLength is taken from the same byte array that is written next, so the
            ' declared length matches the body exactly. It must be set before GetRequestStream.
            reqWELSALIXLink.ContentLength = enc.Length
            ' GetRequestStream and Write sit outside the Try, so a connection failure here
            ' propagates to the caller and leaves the reader open.
            Dim swWELSALIXLink As Stream = reqWELSALIXLink.GetRequestStream()
            swWELSALIXLink.Write(enc, 0, enc.Length)
            Try
                Dim strWELSALIXLinkDetail As String
                ' Closing the request stream finishes the body before GetResponse is called.
                swWELSALIXLink.Close()
                Dim responseWELSALIXLink As WebResponse
                responseWELSALIXLink = reqWELSALIXLink.GetResponse

                Dim WELSALIXLink_reader As New StreamReader(responseWELSALIXLink.GetResponseStream)
                ' Reading the response completes the exchange. Any failure from here back to Close
                ' falls into the empty Catch, so the loop moves on to the next row.
                strWELSALIXLinkDetail = string_func_cls.Strip(WELSALIXLink_reader.ReadToEnd().Trim).Trim
            Catch ex As Exception

            End Try
        End While

        ' The reader must be closed before ExecuteNonQuery on the same connection. Without MARS,
        ' SqlClient allows only one open reader per connection.
        dr.Close()


        ' Clears the flag on every row selected above, whether or not its post got a response. The
        ' @companyid parameter added earlier is still attached and is reused here.
        myslCmd.CommandText = "Update membership_category SET offline=0 where companyid=@companyid and (offline=2 or offline=1)"

        myslCmd.ExecuteNonQuery()


        ' Same column list as the first query, narrowed to offline=1, for the insert endpoint.
        myslCmd.CommandText = "Select category_desc, " & _
            "membership_category_uuid, enable_member_discount, member_discount_amount, member_discount_type, " & _
            "member_minimun_purchase, member_today_sales_sum, member_sales_sum_range, coalesce(limit_prepaid_limit_day, 0) as limit_prepaid_limit_day, coalesce(limit_prepaid_each_trans, 0) as limit_prepaid_each_trans, coalesce(limit_prepaid_each_trans_type, '') as limit_prepaid_each_trans_type from membership_category where companyid=@companyid and offline=1"

        ' The counter restarts, so progress for this phase starts again at 1.
        ctr = 1
        dr1 = myslCmd.ExecuteReader()
        While dr1.Read
            tLabel = baseLabel & vbCrLf & ctr
            ctr += 1
            ' Same request shape as the update phase, sent to the insert endpoint.
            Dim urlWELSALIXLink As New Uri(varWELSALIXLink + "API/set_mem_cat_insert.php")
            Dim reqWELSALIXLink As WebRequest = WebRequest.Create(urlWELSALIXLink)
            reqWELSALIXLink.ContentType = "application/x-www-form-urlencoded"
            reqWELSALIXLink.Method = "POST"
            Dim SendData1 As Encoding = Encoding.ASCII
            Dim enc As Byte() = SendData1.GetBytes("key=" + apikey & "&category_desc=" & dr1("category_desc").ToString & "&membership_category_uuid=" & dr1("membership_category_uuid").ToString & "&enable_member_discount=" & dr("enable_member_discount").ToString & "&member_discount_amount=" & dr("member_discount_amount").ToString & "&member_discount_type=" & dr("member_discount_type").ToString & "&member_minimun_purchase=" & dr("member_minimun_purchase").ToString & "&member_today_sales_sum=" & dr("member_today_sales_sum").ToString & "&member_sales_sum_range=" & dr("member_sales_sum_range").ToString & "&limit_prepaid_limit_day=" & dr("limit_prepaid_limit_day").ToString & "&limit_prepaid_each_trans=" & dr("limit_prepaid_each_trans").ToString & "&limit_prepaid_each_trans_type=" & dr("limit_prepaid_each_trans_type").ToString)

            reqWELSALIXLink.ContentLength = enc.Length
            Dim swWELSALIXLink As Stream = reqWELSALIXLink.GetRequestStream()
            swWELSALIXLink.Write(enc, 0, enc.Length)
            Try
                Dim strWELSALIXLinkDetail As String
                swWELSALIXLink.Close()

                Dim responseWELSALIXLink As WebResponse
                responseWELSALIXLink = reqWELSALIXLink.GetResponse

                Dim WELSALIXLink_reader As New StreamReader(responseWELSALIXLink.GetResponseStream)
                strWELSALIXLinkDetail = string_func_cls.Strip(WELSALIXLink_reader.ReadToEnd().Trim).Trim

            Catch ex As Exception

            End Try
        End While

        ' This reader is closed for the same reason as the first: the UPDATE below needs the
        ' connection.
        dr1.Close()

        myslCmd.CommandText = "Update membership_category SET offline=0 where companyid=@companyid and offline=1"
        myslCmd.ExecuteNonQuery()

        ' The connection is closed before the download. It is reopened further down only once the
        ' response has passed its checks.
        myslCmd.Connection.Close()


        ' The download request sends only the key.
        Dim url1 As New Uri(varWELSALIXLink & "APIv2/get_mem_cat.php")

        Dim req1 As WebRequest = WebRequest.Create(url1)
        req1.ContentType = "application/x-www-form-urlencoded"
        req1.Method = "POST"

        Dim SendData As Encoding
        SendData = Encoding.ASCII

        Dim enc1 As Byte()
        enc1 = SendData.GetBytes("key=" + apikey)
        req1.ContentLength = enc1.Length

        Dim sw1 As Stream = req1.GetRequestStream()
        sw1.Write(enc1, 0, enc1.Length)
        Try
            Dim str1 As String

            sw1.Close()

            Dim response1 As WebResponse = req1.GetResponse()

            Dim strDetail As StreamReader = New StreamReader(response1.GetResponseStream)
            ' The raw text is trimmed, stripped and trimmed again before unzipping.
            str1 = string_func_cls.Strip(strDetail.ReadToEnd.Trim).Trim

            Dim str_unzip As String
            str_unzip = gUnZip_php(str1)

            ' Splits the unzipped text into records. For example, "a~~b(^|^)c~~d(^|^)" gives
            ' "a~~b", "c~~d" and a trailing empty string, which the loop skips.
            Dim Str_nextRecord As String() = Split(str_unzip, "(^|^)")
            Dim str_strArr As String()
            ' The raw response is checked, not the unzipped text. An empty reply or the expiry
            ' message exits before anything is deleted, so the existing local categories stay. The
            ' connection is already closed at this point.
            If str1 = "" Then
                Exit Sub
            ElseIf str1 = "Your account expired." Then
                Exit Sub
            End If

            If myslCmd.Connection.State <> ConnectionState.Open Then
                myslCmd.Connection.Open()
            End If
            ' Deletes every row in the table, with no companyid filter. No transaction wraps this
            ' and the inserts, so a failure mid-loop leaves only the rows inserted so far.
            myslCmd.CommandText = "Delete from membership_category"
            myslCmd.ExecuteNonQuery()

            myslCmd.CommandText = "INSERT INTO membership_category (category_desc, companyid, membership_category_id, membership_category_uuid, [status], category_details, cat_commission, overriding_commission, upper_cat_uuid, auto_level_up, level_up_sales_range, level_up_sales_range_days, level_up_min_direct_member, comm_sales_range, comm_sales_range_days, min_personal_sales,min_personal_sales_range, min_personal_sales_range_days, max_commission, max_commission_range, max_commission_range_days, entitle_comm, min_group_sales, min_personal_sales_level, include_owner, min_group_members, withdraw_min_personal_sales,withdraw_max_personal_sales, min_comm_avail, max_withdrawable, delta_commission, enable_member_discount, member_discount_amount, member_discount_type, member_minimun_purchase, member_today_sales_sum, member_sales_sum_range, limit_prepaid_limit_day, limit_prepaid_each_trans, limit_prepaid_each_trans_type) values (@category_desc, @companyid, @membership_category_id,@membership_category_uuid, @status, @category_details, @cat_commission, @overriding_commission, @upper_cat_uuid, @auto_level_up, @level_up_sales_range, @level_up_sales_range_days, @level_up_min_direct_member, @comm_sales_range, @comm_sales_range_days, @min_personal_sales,@min_personal_sales_range, @min_personal_sales_range_days, @max_commission, @max_commission_range, @max_commission_range_days, @entitle_comm, @min_group_sales, @min_personal_sales_level, @include_owner, @min_group_members, @withdraw_min_personal_sales,@withdraw_max_personal_sales, @min_comm_avail, @max_withdrawable, @delta_commission, @enable_member_discount, @member_discount_amount, @member_discount_type, @member_minimun_purchase, @member_today_sales_sum, @member_sales_sum_range, @limit_prepaid_limit_day, @limit_prepaid_each_trans, @limit_prepaid_each_trans_type)"
            ' The INSERT text is passed through tsql_mysql.t_my_insert, and its result replaces
            ' the command text before the parameters are declared.
            myslCmd.CommandText = tsql_mysql.t_my_insert(myslCmd.CommandText)
            ' Removes the @companyid added for the upload queries, so the INSERT can declare its
            ' own typed set.
            myslCmd.Parameters.Clear()
            ' Forty parameters are declared with types and sizes, in the same order as field
            ' indexes 0 to 39 assigned in the loop.
            tsql_mysql.t_my_param(myslCmd, "@category_desc", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(myslCmd, "@companyid", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(myslCmd, "@membership_category_id", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(myslCmd, "@membership_category_uuid", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(myslCmd, "@status", SqlDbType.NVarChar, 25)
            tsql_mysql.t_my_param(myslCmd, "@category_details", SqlDbType.NVarChar, 255)
            tsql_mysql.t_my_param(myslCmd, "@cat_commission", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(myslCmd, "@overriding_commission", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(myslCmd, "@upper_cat_uuid", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(myslCmd, "@auto_level_up", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(myslCmd, "@level_up_sales_range", SqlDbType.NVarChar, 15)
            tsql_mysql.t_my_param(myslCmd, "@level_up_sales_range_days", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(myslCmd, "@level_up_min_direct_member", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(myslCmd, "@comm_sales_range", SqlDbType.NVarChar, 20)
            tsql_mysql.t_my_param(myslCmd, "@comm_sales_range_days", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(myslCmd, "@min_personal_sales", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(myslCmd, "@min_personal_sales_range", SqlDbType.NVarChar, 20)
            tsql_mysql.t_my_param(myslCmd, "@min_personal_sales_range_days", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(myslCmd, "@max_commission", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(myslCmd, "@max_commission_range", SqlDbType.NVarChar, 20)
            tsql_mysql.t_my_param(myslCmd, "@max_commission_range_days", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(myslCmd, "@entitle_comm", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(myslCmd, "@min_group_sales", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(myslCmd, "@min_personal_sales_level", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(myslCmd, "@include_owner", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(myslCmd, "@min_group_members", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(myslCmd, "@withdraw_min_personal_sales", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(myslCmd, "@withdraw_max_personal_sales", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(myslCmd, "@min_comm_avail", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(myslCmd, "@max_withdrawable", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(myslCmd, "@delta_commission", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(myslCmd, "@enable_member_discount", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(myslCmd, "@member_discount_amount", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(myslCmd, "@member_discount_type", SqlDbType.NVarChar, 40)
            tsql_mysql.t_my_param(myslCmd, "@member_minimun_purchase", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(myslCmd, "@member_today_sales_sum", SqlDbType.Int, 0)
            tsql_mysql.t_my_param(myslCmd, "@member_sales_sum_range", SqlDbType.NVarChar, 50)

            tsql_mysql.t_my_param(myslCmd, "@limit_prepaid_limit_day", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(myslCmd, "@limit_prepaid_each_trans", SqlDbType.Float, 0)
            tsql_mysql.t_my_param(myslCmd, "@limit_prepaid_each_trans_type", SqlDbType.NVarChar, 50)

            ' Prepared once. Each pass of the loop then changes only the parameter values.
            myslCmd.Prepare()

            ' str1 is reused as the loop variable, since the raw response it held has already been
            ' split.
            For Each str1 In Str_nextRecord
                ' Empty records, such as the one after a trailing separator, are skipped. The
                ' expiry message as a record ends the import, keeping the rows already inserted.
                If (str1 = "") Then
                    Continue For
                ElseIf (str1 = "Your account expired.") Then
                    Exit For
                End If
                ' ctr is not reset after the insert phase, so numbering continues from it. For
                ' example, after three uploaded inserts, the first downloaded row shows 4.
                tLabel = baseLabel & vbCrLf & ctr
                ctr += 1

                ' Each record needs at least 40 fields. Fewer throws IndexOutOfRangeException,
                ' which ends the loop in the Catch below with a message box.
                str_strArr = Split(str1, "~~")

                ' String values are assigned to typed parameters and converted by SqlClient at
                ' ExecuteNonQuery. Non-numeric text in an Int or Float field therefore throws on
                ' that row.
                myslCmd.Parameters("@category_desc").Value = str_strArr(0)
                myslCmd.Parameters("@companyid").Value = str_strArr(1)
                myslCmd.Parameters("@membership_category_id").Value = str_strArr(2)
                myslCmd.Parameters("@membership_category_uuid").Value = str_strArr(3)
                myslCmd.Parameters("@status").Value = str_strArr(4)
                myslCmd.Parameters("@category_details").Value = str_strArr(5)
                myslCmd.Parameters("@cat_commission").Value = str_strArr(6)
                myslCmd.Parameters("@overriding_commission").Value = str_strArr(7)
                myslCmd.Parameters("@upper_cat_uuid").Value = str_strArr(8)
                myslCmd.Parameters("@auto_level_up").Value = str_strArr(9)
                myslCmd.Parameters("@level_up_sales_range").Value = str_strArr(10)
                myslCmd.Parameters("@level_up_sales_range_days").Value = str_strArr(11)
                myslCmd.Parameters("@level_up_min_direct_member").Value = str_strArr(12)
                myslCmd.Parameters("@comm_sales_range").Value = str_strArr(13)
                myslCmd.Parameters("@comm_sales_range_days").Value = str_strArr(14)
                myslCmd.Parameters("@min_personal_sales").Value = str_strArr(15)
                myslCmd.Parameters("@min_personal_sales_range").Value = str_strArr(16)
                myslCmd.Parameters("@min_personal_sales_range_days").Value = str_strArr(17)
                myslCmd.Parameters("@max_commission").Value = str_strArr(18)
                myslCmd.Parameters("@max_commission_range").Value = str_strArr(19)
                myslCmd.Parameters("@max_commission_range_days").Value = str_strArr(20)
                myslCmd.Parameters("@entitle_comm").Value = str_strArr(21)
                myslCmd.Parameters("@min_group_sales").Value = str_strArr(22)
                myslCmd.Parameters("@min_personal_sales_level").Value = str_strArr(23)
                myslCmd.Parameters("@include_owner").Value = str_strArr(24)
                myslCmd.Parameters("@min_group_members").Value = str_strArr(25)
                myslCmd.Parameters("@withdraw_min_personal_sales").Value = str_strArr(26)
                myslCmd.Parameters("@withdraw_max_personal_sales").Value = str_strArr(27)
                myslCmd.Parameters("@min_comm_avail").Value = str_strArr(28)
                myslCmd.Parameters("@max_withdrawable").Value = str_strArr(29)
                myslCmd.Parameters("@delta_commission").Value = str_strArr(30)
                myslCmd.Parameters("@enable_member_discount").Value = str_strArr(31)
                myslCmd.Parameters("@member_discount_amount").Value = str_strArr(32)
                myslCmd.Parameters("@member_discount_type").Value = str_strArr(33)
                myslCmd.Parameters("@member_minimun_purchase").Value = str_strArr(34)
                myslCmd.Parameters("@member_today_sales_sum").Value = str_strArr(35)
                myslCmd.Parameters("@member_sales_sum_range").Value = str_strArr(36)
                ' Val turns an empty or non-numeric field into 0 and reads a leading number. For
                ' example, Val("") is 0 and Val("12.5x") is 12.5.
                myslCmd.Parameters("@limit_prepaid_limit_day").Value = Val(str_strArr(37))
                myslCmd.Parameters("@limit_prepaid_each_trans").Value = Val(str_strArr(38))
                myslCmd.Parameters("@limit_prepaid_each_trans_type").Value = str_strArr(39)
                myslCmd.ExecuteNonQuery()

            Next
            myslCmd.Connection.Close()

        Catch ex As Exception
            ' Any failure after the request body is written shows its message, then the connection
            ' is closed, whether it was open or not.
            MsgBox(ex.Message)
            myslCmd.Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Downloads recurrence actions and replaces the recurrence_action table with them, three
    ''' fields per record. The connection is opened before the request is sent. Every exception
    ''' inside the Try is swallowed without any message.
    ''' </summary>
    Sub importRecurrenceAction(ByRef tLabel As String)
        Dim myslCmd As SqlClient.SqlCommand = getCmd()
        myslCmd.Connection.Open()
        Dim url1 As New Uri(varWELSALIXLink & "APIv2/get_recurrenceAction.php")

        Dim req1 As WebRequest = WebRequest.Create(url1)
        req1.ContentType = "application/x-www-form-urlencoded"
        req1.Method = "POST"

        Dim SendData As Encoding
        SendData = Encoding.ASCII

        Dim enc1 As Byte()
        enc1 = SendData.GetBytes("key=" + apikey)
        req1.ContentLength = enc1.Length

        ' The request stream is written outside the Try, so a network failure here propagates to
        ' the caller.
        Dim sw1 As Stream = req1.GetRequestStream()
        sw1.Write(enc1, 0, enc1.Length)
        Try
            Dim str1 As String

            sw1.Close()

            Dim response1 As WebResponse = req1.GetResponse()

            Dim strDetail As StreamReader = New StreamReader(response1.GetResponseStream)
            str1 = string_func_cls.Strip(strDetail.ReadToEnd.Trim).Trim

            Dim str_unzip As String
            str_unzip = gUnZip_php(str1)
            ' An empty reply or the expiry message leaves the table untouched. The check runs on
            ' the raw text, after unzipping has already been attempted.
            If str1 = "" Then
                Exit Sub
            ElseIf str1 = "Your account expired." Then
                Exit Sub
            End If

            With myslCmd
                ' Empties the whole table before inserting, with no transaction. A failure partway
                ' through leaves a partial list.
                .CommandText = "Delete from recurrence_action"
                .ExecuteNonQuery()
                ' Records are split on the same "(^|^)" separator as the other downloads. Empty
                ' entries are skipped in the loop.
                Dim str_nextRecord() As String = Split(str_unzip, "(^|^)")

                .CommandText = "INSERT INTO recurrence_action (recurr_actid, act_desc, recurr_actuuid) values (@recurr_actid, @act_desc, @recurr_actuuid)"
                .Parameters.Clear()
                tsql_mysql.t_my_param(myslCmd, "@recurr_actid", SqlDbType.Int, 0)
                tsql_mysql.t_my_param(myslCmd, "@act_desc", SqlDbType.NVarChar, 200)
                tsql_mysql.t_my_param(myslCmd, "@recurr_actuuid", SqlDbType.NVarChar, 40)
                ' Prepared once and reused for every record.
                .Prepare()
                ' The counter starts at 1 for this import; it is unrelated to any other method's
                ' count.
                Dim ctr = 1
                Dim baseLabel As String = tLabel
                For Each str2 In str_nextRecord
                    If str2 = "" Then
                        Continue For
                    ElseIf str2 = "Your account expired." Then
                        Exit For
                    End If
                    tLabel = baseLabel & vbCrLf & ctr
                    ctr += 1

                    ' A record with fewer than three "~~" fields throws IndexOutOfRangeException.
                    ' This exits silently through the Catch, keeping the rows inserted so far.
                    Dim str_strArr() As String = Split(str2, "~~")
                    .Parameters("@recurr_actid").Value = str_strArr(0)
                    .Parameters("@act_desc").Value = str_strArr(1)
                    .Parameters("@recurr_actuuid").Value = str_strArr(2)

                    .ExecuteNonQuery()
                Next
                ' The connection is closed only on this normal path.
                myslCmd.Connection.Close()
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Follows the same download-and-replace pattern as importRecurrenceAction, for
    ''' member_pay_alert_type. Here the Catch closes the connection, though it still shows no
    ''' message.
    ''' </summary>
    Sub importPayAlertType(ByRef tLabel As String)
        Dim myslCmd As SqlClient.SqlCommand = getCmd()
        myslCmd.Connection.Open()
        Dim url1 As New Uri(varWELSALIXLink & "APIv2/get_pay_alert_type.php")

        Dim req1 As WebRequest = WebRequest.Create(url1)
        req1.ContentType = "application/x-www-form-urlencoded"
        req1.Method = "POST"

        Dim SendData As Encoding
        SendData = Encoding.ASCII

        Dim enc1 As Byte()
        enc1 = SendData.GetBytes("key=" + apikey)
        req1.ContentLength = enc1.Length

        Dim sw1 As Stream = req1.GetRequestStream()
        sw1.Write(enc1, 0, enc1.Length)
        Try
            Dim str1 As String

            sw1.Close()

            Dim response1 As WebResponse = req1.GetResponse()

            Dim strDetail As StreamReader = New StreamReader(response1.GetResponseStream)
            str1 = string_func_cls.Strip(strDetail.ReadToEnd.Trim).Trim

            Dim str_unzip As String
            str_unzip = gUnZip_php(str1)
            ' Exits before the delete when the raw reply is empty or is the expiry message,
            ' keeping the current alert types.
            If str1 = "" Then
                Exit Sub
            ElseIf str1 = "Your account expired." Then
                Exit Sub
            End If

            With myslCmd
                ' Clears every alert type before reloading, with no transaction, so a mid-loop
                ' failure leaves the table partly filled.
                .CommandText = "Delete from member_pay_alert_type"
                .ExecuteNonQuery()
                Dim str_nextRecord() As String = Split(str_unzip, "(^|^)")

                .CommandText = "INSERT INTO member_pay_alert_type (pay_alert_type_id, pay_alert_name, pay_alert_desc) values (@pay_alert_type_id, @pay_alert_name, @pay_alert_desc)"
                .Parameters.Clear()
                tsql_mysql.t_my_param(myslCmd, "@pay_alert_type_id", SqlDbType.Int, 0)
                tsql_mysql.t_my_param(myslCmd, "@pay_alert_name", SqlDbType.NVarChar, 50)
                tsql_mysql.t_my_param(myslCmd, "@pay_alert_desc", SqlDbType.NVarChar, 255)
                .Prepare()
                Dim ctr = 1
                Dim baseLabel As String = tLabel
                For Each str2 In str_nextRecord
                    If str2 = "" Then
                        Continue For
                    ElseIf str2 = "Your account expired." Then
                        Exit For
                    End If
                    tLabel = baseLabel & vbCrLf & ctr
                    ctr += 1

                    ' Fields map by position: 0 is the type id, 1 the name, 2 the description.
                    ' Fewer than three fields throws into the Catch.
                    Dim str_strArr() As String = Split(str2, "~~")
                    .Parameters("@pay_alert_type_id").Value = str_strArr(0)
                    .Parameters("@pay_alert_name").Value = str_strArr(1)
                    .Parameters("@pay_alert_desc").Value = str_strArr(2)

                    .ExecuteNonQuery()
                Next
                myslCmd.Connection.Close()
            End With
        Catch ex As Exception
            ' Closes the connection after any failure inside the Try, including a malformed record
            ' partway through the import.
            myslCmd.Connection.Close()

        End Try
    End Sub


End Class
