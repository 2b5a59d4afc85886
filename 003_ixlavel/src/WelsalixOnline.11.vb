' Synchronises item categories in both directions between the local itemcategory table and a
' remote HTTP API. importCategory first sends each locally flagged row (offline other than '0') as
' a form POST and uploads its image file. It then pulls the full category list, wipes the local
' table and reinserts every record with offline set to 0, downloading any image not yet on disk.
' categoryImagePath gates both image transfers by accepting only names that resolve inside the
' category image folder. The push has to run before the wipe, and both phases share class state
' such as the command factory, API key, base link and image folder.
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports DPFPShrNET
Imports MySql.Data.MySqlClient
Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors
Imports System.Math
Imports System.Web
Imports System.Data.OleDb

Partial Public Class WelsalixOnline

#Region "Outgoing API"
#End Region


    ''' <summary>
    ''' The function declares no return type, so its value is an Object, and every path that returns
    ''' yields True. tLabel is overwritten with its starting text plus a newline and a running row
    ''' counter. The counter restarts at 1 for the download phase, so after a run the label shows
    ''' the count reached in the last phase. Errors outside the inner Try blocks, such as network or
    ''' insert failures, propagate to the caller.
    ''' </summary>
    Public Function importCategory(ByRef tLabel As String)
        Dim conn As SqlClient.SqlCommand
        ' One command object is reused for the upload read, the table wipe and the prepared
        ' insert. Its connection is opened once here and closed only after the download loop.
        conn = getCmd()
        conn.Connection.Open()
        ' Rows whose offline column is not '0' are the local changes waiting to be uploaded.
        ' Downloaded rows are stored with offline 0, so they are not picked up again on the next
        ' run.
        conn.CommandText = "Select categoryid, categoryuuid,parent_id, parent_catuuid,category,pin,voucher,utility_bill,description,instruction,pos_display,content,ecommerce,online_only,branch_prepaid_only,locuuid,companyid,datedelete,datecreation,dateupdate,insertby,updateby, pickupdt_enable, pickupdt_day, warranty_enable, warranty_day, service_enable, service_day, disable, voucher_minimum_usage, cust_prepaid, ticket, print_ticket, tax_enable, tax_value, tax_type, batch, sequence, colour, category_all_branch, category_image, level, purchase_limit, pickupdt_time, warranty_time, service_time, discount, discount_type, discount_enabled, discount_time_type_cat, discount_time_from_cat, discount_time_to_cat, terminal_no_cat, offline from itemcategory where offline != '0';"
        Dim dr As SqlClient.SqlDataReader
        dr = conn.ExecuteReader
        ' Row counter shown in tLabel, starting at 1 for the first uploaded row.
        Dim ctr As Integer = 1
        Dim rows As String
        ' Keeps the caller's original label so each progress update replaces the previous counter
        ' instead of appending to it.
        Dim tempLabel = tLabel
        Do While dr.Read()

            tLabel = tempLabel & vbNewLine & ctr
            ctr += 1
            Dim result = 0
            Dim request As WebRequest
            ' A new request object is built for each row because a WebRequest can be sent only
            ' once.
            Dim URI1 = New Uri(varWELSALIXLink & "API/set_item_category_unicode.php")
            request = WebRequest.Create(URI1)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim postData As String
            Dim dataStream As Stream
            Dim loginResponse As WebResponse
            Dim loginReader As StreamReader
            Dim responseR As String
            Dim checkData As String = ""
            Dim dtCreation, dtUpdate, discount_time_from_cat, discount_time_to_cat, tempEmail As String
            Dim tmpDate As Date
            Try
                ' TryParse does not throw on bad text; it sets tmpDate to DateTime.MinValue
                ' instead. An empty or unparsable value is therefore sent as 0001-01-01 00:00:00.
                ' Because TryParse always assigns tmpDate, a value from an earlier column or row
                ' cannot carry over into this one.
                DateTime.TryParse(dr("datecreation").ToString, tmpDate)
                dtCreation = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dtCreation = ""
            End Try
            Try
                DateTime.TryParse(dr("dateupdate").ToString, tmpDate)
                dtUpdate = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dtUpdate = ""
            End Try



            Try
                ' The discount window bounds follow the same parse-and-format rule, so they are
                ' sent normalised rather than as raw column text.
                DateTime.TryParse(dr("discount_time_from_cat").ToString, tmpDate)
                discount_time_from_cat = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                discount_time_from_cat = ""
            End Try

            Try
                DateTime.TryParse(dr("discount_time_to_cat").ToString, tmpDate)
                discount_time_to_cat = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                discount_time_to_cat = ""
            End Try

            ' Only the category name goes through replaceSpecialChar before encoding; description
            ' and instruction are base64-encoded as stored.
            tempEmail = dr("category").ToString
            tempEmail = replaceSpecialChar(tempEmail)

            Dim encoding1 As Encoding = Encoding.UTF8
            ' Builds the form body for one row. Free-text fields are sent as base64 of their UTF-8
            ' bytes, so characters such as & or = cannot break the key=value pairs. For example, a
            ' description of Café is sent as Q2Fmw6k=. Every other value is appended as its raw
            ' ToString text, and datedelete is always sent empty.
            postData = "key=" & apikey &
"&categoryid=" & dr("categoryid").ToString & "&categoryuuid=" & dr("categoryuuid").ToString &
"&parent_id=" & dr("parent_id").ToString &
"&parent_catuuid=" & dr("parent_catuuid").ToString &
"&category=" & Convert.ToBase64String(Encoding.UTF8.GetBytes(tempEmail)) &
"&pin=" & dr("pin").ToString &
"&voucher=" & dr("voucher").ToString &
"&description=" & Convert.ToBase64String(Encoding.UTF8.GetBytes(dr("description").ToString)) &
"&instruction=" & Convert.ToBase64String(Encoding.UTF8.GetBytes(dr("instruction").ToString)) &
"&pos_display=" & dr("pos_display").ToString &
"&content=" & dr("content").ToString &
"&ecommerce=" & dr("ecommerce").ToString &
"&online_only=" & dr("online_only").ToString &
"&branch_prepaid_only=" & dr("branch_prepaid_only").ToString &
"&locuuid=" & dr("locuuid").ToString &
"&pickupdt_enable=" & dr("pickupdt_enable").ToString &
"&pickupdt_day=" & dr("pickupdt_day").ToString &
"&warranty_enable=" & dr("warranty_enable").ToString &
"&warranty_day=" & dr("warranty_day").ToString &
"&service_enable=" & dr("service_enable").ToString &
"&service_day=" & dr("service_day").ToString &
"&datedelete=" & "" & "&datecreation=" & dtCreation &
"&dateupdate=" & dtUpdate &
"&insertby=" & dr("insertby").ToString &
"&updateby=" & dr("updateby").ToString &
"&disable=" & dr("disable").ToString &
"&voucher_minimum_usage=" & dr("voucher_minimum_usage").ToString &
"&cust_prepaid=" & dr("cust_prepaid").ToString &
"&ticket=" & dr("ticket").ToString &
"&print_ticket=" & dr("print_ticket").ToString &
"&tax_enable=" & dr("tax_enable").ToString &
"&tax_value=" & dr("tax_value").ToString &
"&tax_type=" & dr("tax_type").ToString &
"&batch=" & dr("batch").ToString &
"&sequence=" & dr("sequence").ToString &
"&colour=" & dr("colour").ToString &
"&category_all_branch=" & dr("category_all_branch").ToString &
"&category_image=" & dr("category_image").ToString &
"&level=" & dr("level").ToString &
"&purchase_limit=" & dr("purchase_limit").ToString &
"&pickupdt_time=" & dr("pickupdt_time").ToString &
"&warranty_time=" & dr("warranty_time").ToString &
"&service_time=" & dr("service_time").ToString &
"&discount=" & dr("discount").ToString &
"&discount_type=" & dr("discount_type").ToString &
"&discount_enabled=" & dr("discount_enabled").ToString &
"&discount_time_type_cat=" & dr("discount_time_type_cat").ToString &
"&discount_time_from_cat=" & discount_time_from_cat &
"&discount_time_to_cat=" & discount_time_to_cat &
"&terminal_no_cat=" & dr("terminal_no_cat").ToString &
"&offline=" & dr("offline").ToString

            ' ContentLength must be set before GetRequestStream is called. It is the UTF-8 byte
            ' count, which is larger than the character count once non-ASCII text appears.
            Dim byteArray As Byte() = encoding1.GetBytes(postData)
            request.ContentLength = byteArray.Length
            dataStream = request.GetRequestStream()
            dataStream.Write(byteArray, 0, byteArray.Length)

            ' The reply is read and stripped but never inspected, so a rejected row stops neither
            ' the loop nor the later table wipe. A non-success HTTP status raises a WebException
            ' out of the method instead.
            loginResponse = request.GetResponse()

            loginReader = New StreamReader(loginResponse.GetResponseStream())
            responseR = loginReader.ReadToEnd().Trim()
            responseR = string_func_cls.Strip(responseR).Trim()
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' The image is uploaded only when its name resolves inside the category folder and the
            ' file exists there. An empty name fails the first check because it resolves to the
            ' folder itself.
            If categoryImagePath(dr("category_image").ToString) IsNot Nothing AndAlso System.IO.File.Exists(generalImgPath & "\category\" & dr("category_image").ToString) = True Then
                SubmitFile(varWELSALIXLink & "API/upload_file_category.php?categoryuuid=" & dr("categoryuuid").ToString & "&key=" & apikey, generalImgPath & "\category\" & dr("category_image").ToString)
            End If
        Loop
        ' The reader must be closed before the same connection runs the DELETE and INSERT below.
        dr.Close()


        ' Download phase. The server's full list is fetched only after every pending local row has
        ' been pushed, because the table is wiped below and unsent local changes would otherwise
        ' be lost.
        Dim request2 As WebRequest
        Dim URI2 = New Uri(varWELSALIXLink & "APIv2/get_item_category.php")
        request2 = WebRequest.Create(URI2)
        request2.ContentType = "application/x-www-form-urlencoded"
        request2.Method = "POST"

        Dim postData2 As String
        Dim byteArray2 As Byte()
        Dim dataStream2 As Stream
        Dim loginResponse2 As WebResponse
        Dim loginReader2 As StreamReader
        Dim responseR2, responseData, responseData2 As String
        Dim responseArray As String()

        ' The request body carries only the key; no filter is sent, so the reply holds every
        ' category the server returns for this key.
        postData2 = "key=" & apikey

        byteArray2 = Encoding.ASCII.GetBytes(postData2)
        request2.ContentLength = byteArray2.Length

        dataStream2 = request2.GetRequestStream()
        dataStream2.Write(byteArray2, 0, byteArray2.Length)
        Try
            dataStream2.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        loginResponse2 = request2.GetResponse()

        loginReader2 = New StreamReader(loginResponse2.GetResponseStream())
        responseR2 = loginReader2.ReadToEnd().Trim()
        responseR2 = string_func_cls.Strip(responseR2).Trim()

        ' gUnZip_php unpacks the reply into one string. Records in it are separated by (^|^), and
        ' the fields within each record by ~~.
        responseData = gUnZip_php(responseR2)

        ' Split keeps empty pieces, such as one after a trailing separator; the loop below skips
        ' them.
        responseArray = Split(responseData, "(^|^)")

        ' An empty or expired-account reply returns before the DELETE, which leaves the local
        ' categories untouched. The check is made on the raw reply, not on the unpacked text.
        If responseR2 = "" Or responseR2 = "Your account expired." Then
            Return True
        End If



        Dim fieldValue(), fieldVal() As String
        ' Removes every local category, so afterwards the table holds only what the server's reply
        ' provides.
        conn.CommandText = "DELETE FROM itemcategory"
        conn.ExecuteNonQuery()
        ' The column order here differs from the SELECT above. Values are bound by parameter name,
        ' so what matters is how each name maps to a field position further down.
        conn.CommandText = "Insert into itemcategory (categoryid, categoryuuid,parent_id,category,pin,voucher,utility_bill,description,instruction,pos_display,content,ecommerce,online_only,branch_prepaid_only,locuuid,companyid,datedelete,datecreation,dateupdate,insertby,updateby,pickupdt_enable,pickupdt_day,pickupdt_time,warranty_enable,warranty_day,warranty_time, service_enable,service_day,service_time,parent_catuuid,disable,voucher_minimum_usage,cust_prepaid,offline,discount,discount_type,discount_enabled, ticket, print_ticket,tax_enable,tax_value,tax_type,batch,sequence,colour,category_all_branch,category_image,level,purchase_limit,discount_time_type_cat,discount_time_from_cat,discount_time_to_cat,terminal_no_cat) values (@categoryid, @categoryuuid,@parent_id,@category,@pin,@voucher,@utility_bill,@description,@instruction,@pos_display,@content,@ecommerce,@online_only,@branch_prepaid_only,@locuuid,@companyid,@datedelete,@datecreation,@dateupdate,@insertby,@updateby,@pickupdt_enable,@pickupdt_day,@pickupdt_time,@warranty_enable,@warranty_day,@warranty_time, @service_enable,@service_day,@service_time,@parent_catuuid,@disable,@voucher_minimum_usage,@cust_prepaid,@offline,@discount,@discount_type,@discount_enabled,@ticket,@print_ticket,@tax_enable,@tax_value,@tax_type,@batch,@sequence,@colour,@category_all_branch,@category_image,@level,@purchase_limit,@discount_time_type_cat,@discount_time_from_cat,@discount_time_to_cat,@terminal_no_cat);"

        ' Clears parameters left over from earlier uses of this reused command before the insert's
        ' set is defined.
        conn.Parameters.Clear()

        ' Each parameter is declared once with its type and size, so the command can be prepared
        ' and then reused for every record.
        t_my_param(conn, "@categoryid", SqlDbType.Int, 0)
        t_my_param(conn, "@categoryuuid", SqlDbType.NVarChar, 255)
        t_my_param(conn, "@parent_id", SqlDbType.Int, 0)
        t_my_param(conn, "@category", SqlDbType.NVarChar, 100)
        t_my_param(conn, "@pin", SqlDbType.Int, 0)
        t_my_param(conn, "@voucher", SqlDbType.Int, 0)
        t_my_param(conn, "@utility_bill", SqlDbType.Int, 0)
        t_my_param(conn, "@description", SqlDbType.NVarChar, 100)
        t_my_param(conn, "@instruction", SqlDbType.NText, 3000)
        t_my_param(conn, "@pos_display", SqlDbType.Int, 0)
        t_my_param(conn, "@content", SqlDbType.Int, 0)
        t_my_param(conn, "@ecommerce", SqlDbType.Int, 0)
        t_my_param(conn, "@online_only", SqlDbType.Bit, 0)
        t_my_param(conn, "@branch_prepaid_only", SqlDbType.Int, 0)
        t_my_param(conn, "@locuuid", SqlDbType.NVarChar, 40)
        t_my_param(conn, "@companyid", SqlDbType.Int, 0)
        t_my_param(conn, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(conn, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(conn, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(conn, "@insertby", SqlDbType.Int, 0)
        t_my_param(conn, "@updateby", SqlDbType.Int, 0)


        t_my_param(conn, "@pickupdt_enable", SqlDbType.Int, 0)
        t_my_param(conn, "@pickupdt_day", SqlDbType.Int, 0)
        t_my_param(conn, "@pickupdt_time", SqlDbType.DateTime, 0)
        t_my_param(conn, "@warranty_enable", SqlDbType.Int, 0)
        t_my_param(conn, "@warranty_day", SqlDbType.Int, 0)
        t_my_param(conn, "@warranty_time", SqlDbType.DateTime, 0)
        t_my_param(conn, "@service_enable", SqlDbType.Int, 0)
        t_my_param(conn, "@service_day", SqlDbType.Int, 0)
        t_my_param(conn, "@service_time", SqlDbType.DateTime, 0)
        t_my_param(conn, "@parent_catuuid", SqlDbType.NVarChar, 40)
        t_my_param(conn, "@disable", SqlDbType.Int, 0)
        t_my_param(conn, "@voucher_minimum_usage", SqlDbType.Float, 0)
        t_my_param(conn, "@cust_prepaid", SqlDbType.Int, 0)
        t_my_param(conn, "@offline", SqlDbType.Int, 0)
        t_my_param(conn, "@discount", SqlDbType.Float, 0)
        t_my_param(conn, "@discount_type", SqlDbType.NVarChar, 50)
        t_my_param(conn, "@discount_enabled", SqlDbType.Int, 0)
        t_my_param(conn, "@ticket", SqlDbType.Int, 0)
        t_my_param(conn, "@print_ticket", SqlDbType.Int, 0)
        t_my_param(conn, "@tax_enable", SqlDbType.Int, 0)
        t_my_param(conn, "@tax_value", SqlDbType.Float, 0)
        t_my_param(conn, "@tax_type", SqlDbType.NVarChar, 50)
        t_my_param(conn, "@batch", SqlDbType.NVarChar, 50)
        t_my_param(conn, "@sequence", SqlDbType.Int, 0)
        t_my_param(conn, "@colour", SqlDbType.NVarChar, 50)
        t_my_param(conn, "@category_all_branch", SqlDbType.Int, 0)
        t_my_param(conn, "@category_image", SqlDbType.NVarChar, 100)
        t_my_param(conn, "@level", SqlDbType.Int, 0)
        t_my_param(conn, "@purchase_limit", SqlDbType.Float, 0)
        t_my_param(conn, "@discount_time_type_cat", SqlDbType.NVarChar, 50)
        t_my_param(conn, "@discount_time_from_cat", SqlDbType.DateTime, 0)
        t_my_param(conn, "@discount_time_to_cat", SqlDbType.DateTime, 0)
        t_my_param(conn, "@terminal_no_cat", SqlDbType.NVarChar, 50)

        ' Prepared once here; for each record the loop only assigns new values to the same
        ' parameters and runs ExecuteNonQuery.
        conn.Prepare()
        ' The counter restarts so tLabel shows progress through the downloaded records.
        ctr = 1
        For Each responseVal As String In responseArray
            ' Empty pieces are skipped without advancing the counter.
            If responseVal = "" Then
                Continue For
            ElseIf responseVal = "Your account expired." Then
                Exit For
            Else
                Dim dTime As DateTime
                tLabel = tempLabel & vbNewLine & ctr
                ctr += 1
                ' Fields are positional: index 0 is categoryid, 1 the uuid, 46 the image name, and
                ' 50 and 51 the discount window bounds. A record needs fields up to index 52.
                fieldValue = Split(responseVal, "~~")

                'check date value
                Try
                    ' Date fields are normalised before binding, after single quotes are removed.
                    ' A failed parse leaves dTime at DateTime.MinValue, whose year is 1, so it
                    ' falls into the pre-1900 branch. For example, an empty datedelete becomes
                    ' 1900-01-01 00:00:00.
                    DateTime.TryParse(fieldValue(16).ToString.Replace("'", ""), dTime)

                    If dTime.Year < 1900 Then
                        fieldValue(16) = "1900-01-01 00:00:00"
                    Else
                        fieldValue(16) = dTime.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    fieldValue(16) = "1900-01-01 00:00:00"
                End Try
                Try
                    DateTime.TryParse(fieldValue(18).ToString.Replace("'", ""), dTime)
                    If dTime.Year < 1900 Then
                        fieldValue(18) = "1900-01-01 00:00:00"
                    Else
                        fieldValue(18) = dTime.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    fieldValue(18) = "1900-01-01 00:00:00"
                End Try

                ' Indices 23, 26 and 29 hold the pickup, warranty and service times. For these,
                ' the format 1900-01-01 HH:mm:ss replaces only the date part and keeps the time of
                ' day, so 1899-12-30 14:30:00 becomes 1900-01-01 14:30:00. An unparsable value
                ' still becomes midnight, because MinValue has a zero time.
                Try
                    DateTime.TryParse(fieldValue(23).ToString.Replace("'", ""), dTime)
                    If dTime.Year < 1900 Then
                        fieldValue(23) = dTime.ToString("1900-01-01 HH:mm:ss")
                    Else
                        fieldValue(23) = dTime.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    fieldValue(23) = "1900-01-01 00:00:00"
                End Try

                Try
                    DateTime.TryParse(fieldValue(26).ToString.Replace("'", ""), dTime)
                    If dTime.Year < 1900 Then
                        fieldValue(26) = dTime.ToString("1900-01-01 HH:mm:ss")
                    Else
                        fieldValue(26) = dTime.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    fieldValue(26) = "1900-01-01 00:00:00"
                End Try

                Try
                    DateTime.TryParse(fieldValue(29).ToString.Replace("'", ""), dTime)
                    If dTime.Year < 1900 Then
                        fieldValue(29) = dTime.ToString("1900-01-01 HH:mm:ss")
                    Else
                        fieldValue(29) = dTime.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    fieldValue(29) = "1900-01-01 00:00:00"
                End Try

                Try
                    DateTime.TryParse(fieldValue(17).ToString.Replace("'", ""), dTime)
                    If dTime.Year < 1900 Then
                        fieldValue(17) = "1900-01-01 00:00:00"
                    Else
                        fieldValue(17) = dTime.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    fieldValue(17) = "1900-01-01 00:00:00"
                End Try

                ' The discount window bounds get the same full-date normalisation before they are
                ' bound below.
                Try
                    DateTime.TryParse(fieldValue(50).ToString.Replace("'", ""), dTime)
                    If dTime.Year < 1900 Then
                        fieldValue(50) = "1900-01-01 00:00:00"
                    Else
                        fieldValue(50) = dTime.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    fieldValue(50) = "1900-01-01 00:00:00"
                End Try

                Try
                    DateTime.TryParse(fieldValue(51).ToString.Replace("'", ""), dTime)
                    If dTime.Year < 1900 Then
                        fieldValue(51) = "1900-01-01 00:00:00"
                    Else
                        fieldValue(51) = dTime.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    fieldValue(51) = "1900-01-01 00:00:00"
                End Try

                ' Field 12 is stored in the Bit column online_only.
                Dim load_new_product_cb As String = fieldValue(12).ToString.Replace("'", "")
                conn.Parameters("@categoryid").Value = fieldValue(0).ToString.Replace("'", "")
                conn.Parameters("@categoryuuid").Value = fieldValue(1).ToString.Replace("'", "")
                conn.Parameters("@parent_id").Value = fieldValue(2).ToString.Replace("'", "")
                conn.Parameters("@category").Value = fieldValue(3).ToString.Replace("'", "")
                conn.Parameters("@pin").Value = fieldValue(4).ToString.Replace("'", "")
                conn.Parameters("@voucher").Value = fieldValue(5).ToString.Replace("'", "")
                conn.Parameters("@utility_bill").Value = fieldValue(6).ToString.Replace("'", "")
                conn.Parameters("@description").Value = fieldValue(7).ToString.Replace("'", "")
                conn.Parameters("@instruction").Value = fieldValue(8).ToString.Replace("'", "")
                conn.Parameters("@pos_display").Value = fieldValue(9).ToString.Replace("'", "")
                conn.Parameters("@content").Value = fieldValue(10).ToString.Replace("'", "")
                conn.Parameters("@ecommerce").Value = fieldValue(11).ToString.Replace("'", "")
                conn.Parameters("@online_only").Value = load_new_product_cb
                conn.Parameters("@branch_prepaid_only").Value = fieldValue(13).ToString.Replace("'", "")
                conn.Parameters("@locuuid").Value = fieldValue(14).ToString.Replace("'", "")
                conn.Parameters("@companyid").Value = fieldValue(15).ToString.Replace("'", "")
                conn.Parameters("@datedelete").Value = fieldValue(16)
                conn.Parameters("@datecreation").Value = fieldValue(17)
                conn.Parameters("@dateupdate").Value = fieldValue(18)
                ' An empty creator or updater id becomes 0, so the Int parameter is never handed
                ' empty text. Most other numeric fields are passed through as strings.
                conn.Parameters("@insertby").Value = If(fieldValue(19).ToString.Replace("'", "") = "", 0, fieldValue(19).ToString.Replace("'", ""))
                conn.Parameters("@updateby").Value = If(fieldValue(20).ToString.Replace("'", "") = "", 0, fieldValue(20).ToString.Replace("'", ""))
                conn.Parameters("@pickupdt_enable").Value = fieldValue(21).ToString.Replace("'", "")
                conn.Parameters("@pickupdt_day").Value = fieldValue(22).ToString.Replace("'", "")
                conn.Parameters("@pickupdt_time").Value = fieldValue(23)
                conn.Parameters("@warranty_enable").Value = fieldValue(24).ToString.Replace("'", "")
                conn.Parameters("@warranty_day").Value = fieldValue(25).ToString.Replace("'", "")
                conn.Parameters("@warranty_time").Value = fieldValue(26)
                conn.Parameters("@service_enable").Value = fieldValue(27).ToString.Replace("'", "")
                conn.Parameters("@service_day").Value = fieldValue(28).ToString.Replace("'", "")
                conn.Parameters("@service_time").Value = fieldValue(29)
                conn.Parameters("@parent_catuuid").Value = fieldValue(30).ToString.Replace("'", "")
                conn.Parameters("@disable").Value = fieldValue(31).ToString.Replace("'", "")
                conn.Parameters("@voucher_minimum_usage").Value = fieldValue(32).ToString.Replace("'", "")
                conn.Parameters("@cust_prepaid").Value = fieldValue(33).ToString.Replace("'", "")
                ' Downloaded rows are marked offline 0 whatever the server sent, so the upload
                ' query at the top of the method does not send them back.
                conn.Parameters("@offline").Value = 0
                conn.Parameters("@discount").Value = fieldValue(34).ToString.Replace("'", "")
                conn.Parameters("@discount_type").Value = fieldValue(35).ToString.Replace("'", "")
                conn.Parameters("@discount_enabled").Value = fieldValue(36).ToString.Replace("'", "")
                conn.Parameters("@ticket").Value = fieldValue(37).ToString.Replace("'", "")
                conn.Parameters("@print_ticket").Value = fieldValue(38).ToString.Replace("'", "")
                ' An empty tax flag or tax value defaults to 0, the same rule as for the user ids.
                conn.Parameters("@tax_enable").Value = If(fieldValue(39).ToString.Replace("'", "") = "", 0, fieldValue(39).ToString.Replace("'", ""))
                conn.Parameters("@tax_value").Value = If(fieldValue(40).ToString.Replace("'", "") = "", 0, fieldValue(40).ToString.Replace("'", ""))
                conn.Parameters("@tax_type").Value = fieldValue(41).ToString.Replace("'", "")
                conn.Parameters("@batch").Value = fieldValue(42).ToString.Replace("'", "")
                conn.Parameters("@sequence").Value = fieldValue(43).ToString.Replace("'", "")
                conn.Parameters("@colour").Value = fieldValue(44).ToString.Replace("'", "")
                conn.Parameters("@category_all_branch").Value = fieldValue(45).ToString.Replace("'", "")
                conn.Parameters("@category_image").Value = fieldValue(46).ToString.Replace("'", "")
                conn.Parameters("@level").Value = fieldValue(47).ToString.Replace("'", "")
                conn.Parameters("@purchase_limit").Value = fieldValue(48).ToString.Replace("'", "")
                conn.Parameters("@discount_time_type_cat").Value = fieldValue(49).ToString.Replace("'", "")
                conn.Parameters("@discount_time_from_cat").Value = fieldValue(50).ToString.Replace("'", "")
                conn.Parameters("@discount_time_to_cat").Value = fieldValue(51).ToString.Replace("'", "")
                conn.Parameters("@terminal_no_cat").Value = fieldValue(52).ToString.Replace("'", "")
                ' Runs the prepared insert once per record. A value that cannot be converted to
                ' its parameter type throws here, outside any Try, and ends the import with only
                ' the records inserted so far.
                conn.ExecuteNonQuery()
                Try
                    ' An image is fetched only when its name is non-empty, resolves inside the
                    ' category folder and is not already on disk, so an existing file is never
                    ' downloaded again. Any failure is swallowed, which means one bad image does
                    ' not stop the import.
                    If fieldValue(46).ToString.Replace("'", "") <> "" AndAlso categoryImagePath(fieldValue(46).ToString.Replace("'", "")) IsNot Nothing Then
                        If System.IO.File.Exists(generalImgPath & "\category\" & fieldValue(46).ToString.Replace("'", "")) = False Then
                            Dim result2 = download_file(varWELSALIXLink & "API/download_file_category.php?categoryuuid=" & fieldValue(1).ToString.Replace("'", "") & "&key=" & apikey & "&pic=" & fieldValue(46).ToString.Replace("'", ""), fieldValue(46).ToString.Replace("'", ""), generalImgPath & "\category", True)
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If
        Next


        ' Closed only after the last insert, because the same command and connection were used
        ' throughout both phases.
        conn.Connection.Close()

        ' A Nothing branch_config is replaced by False before it is passed to Category.
        If branch_config Is Nothing Then branch_config = False
        ' Once the local table has been rebuilt, the Category helper clears its temporary database
        ' and then generates it again, in that order.
        Dim c As New Category(db_conn, currentAdminID, companyid, apikey, branchid, varCurrency, sqlceloc, sqlServerloc, currentBranchUUID, branch_config)
        c.clearTempDB(Nothing)
        c.generateTempDB(True)
        Return True

    End Function

    ''' <summary>
    ''' Resolves fileName against the category image folder and returns the full path only when it
    ''' lies strictly inside that folder; otherwise it returns Nothing. Callers use it as a
    ''' yes-or-no gate and build their own paths.
    ''' </summary>
    Private Function categoryImagePath(ByVal fileName As String) As String
        Try
            ' The base is made absolute and given exactly one trailing separator. This stops the
            ' prefix test from matching a sibling folder, for example category2 reached by
            ' ..\category2\x.png.
            Dim baseDir As String = Path.GetFullPath(generalImgPath & "\category").TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            ' GetFullPath collapses .. segments, and a rooted fileName makes Combine ignore
            ' baseDir entirely. For example, ..\x.png resolves to the parent folder and fails the
            ' prefix test.
            Dim fullPath As String = Path.GetFullPath(Path.Combine(baseDir, fileName))
            ' The length test rejects names that resolve to the folder itself, such as an empty
            ' string.
            If Not fullPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) OrElse fullPath.Length = baseDir.Length Then Return Nothing
            Return fullPath
        Catch ex As Exception
            ' Invalid path characters or other resolution errors also yield Nothing, which callers
            ' treat as no usable image.
            Return Nothing
        End Try
    End Function

End Class
