' Keeps the shipping_method table in step between the local SQL Server database and a remote web
' API reached through varBMOLink. uploadShippingMethod reads each row whose offline flag is 1, 2
' or 3 and posts it to the API as a URL-encoded form together with apikey. importShippingMethod
' posts only the key, decompresses the reply with gUnZip_php, and replaces the whole local table
' with the returned records. Both methods report progress by rewriting the ByRef tLabel with the
' caller's original label plus a running row counter, and each opens and closes its own command's
' connection.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web

Imports ixlavel.tsql_mysql

Partial Public Class WelsalixOnline

    Public Sub uploadShippingMethod(ByRef tLabel As String)
        Dim cmd1 As SqlClient.SqlCommand = getCmd()
        cmd1.Connection.Open()

        ' Every row goes to this same endpoint, but a new WebRequest is created for each row,
        ' because one request object cannot send a second body.
        Dim uri As New Uri(varBMOLink + "API/set_shipping_method.php")
        ' Only rows flagged 1, 2 or 3 are sent; importShippingMethod writes offline as 0, so
        ' imported rows are not uploaded again.
        cmd1.CommandText = "select * from shipping_method where offline = '1' or offline= '2' or offline = '3';"
        Dim dr As SqlClient.SqlDataReader
        dr = cmd1.ExecuteReader()

        Dim response As String = ""
        Dim i As Integer = 1
        ' stat keeps the caller's first label so each pass shows that label, a newline and the
        ' current count (for example "3") instead of stacking counters.
        Dim stat As String = tLabel
        While dr.Read()

            tLabel = stat & vbNewLine & i
            i = i + 1

            Dim datecreation As String
            Dim dateupdate As String
            Dim datedelete As String

            Dim request As WebRequest = WebRequest.Create(uri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            Dim tmp As DateTime
            Try
                ' When TryParse fails, for example on an empty or null column, tmp is reset to
                ' DateTime.MinValue and the field is sent as 0001-01-01 00:00:00. The Catch only
                ' runs if reading the column itself throws.
                DateTime.TryParse(dr("datecreation").ToString, tmp)
                datecreation = tmp.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try
            Try
                DateTime.TryParse(dr("dateupdate").ToString, tmp)
                dateupdate = tmp.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = ""
            End Try
            Try
                DateTime.TryParse(dr("datedelete").ToString, tmp)
                datedelete = tmp.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = ""
            End Try
            ' The body carries the key and every column. It is encoded as ASCII so that
            ' ContentLength below equals the number of bytes written.
            Dim byteArray As Byte() = Encoding.ASCII.GetBytes("key=" + apikey + "&shipping_id=" + dr("shipping_id").ToString + "&companyid=" + dr("companyid").ToString + "&shipping_uuid=" + dr("shipping_uuid").ToString + "&description=" + dr("description").ToString + "&datecreation=" + datecreation + "&insertby=" + dr("insertby").ToString + "&dateupdate=" + dateupdate + "&updateby=" + dr("updateby").ToString + "&datedelete=" + datedelete + "&offline=" + dr("offline").ToString)
            Dim dataStream As Stream = Nothing
            ' Any exception while sending or reading the reply is caught here, so the loop goes on
            ' to the next row.
            Try
                request.ContentLength = byteArray.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)
                Dim resp As WebResponse = request.GetResponse()
                Dim reader As StreamReader = New StreamReader(resp.GetResponseStream())
                response = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim

            Catch ex As Exception
            End Try

            ' dataStream stays Nothing if GetRequestStream failed, so closing it throws and a
            ' message box is shown for that row.
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        ' The reader must be closed before the connection is closed, since it holds the connection
        ' open.
        dr.Close()

        cmd1.Connection.Close()
    End Sub
    Public Sub importShippingMethod(ByRef tLabel As String)
        Dim cmd1 As SqlClient.SqlCommand = getCmd()
        cmd1.Connection.Open()

        Dim uri As Uri = New Uri(varBMOLink + "APIv2/get_shipping_method.php")
        Dim request As WebRequest = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' Only the key is posted; the server decides which records to return.
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes("key=" + apikey)
        request.ContentLength = byteArray.Length

        Dim dataStream As Stream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()
        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
        Dim res As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
        ' The reply is decompressed and then split into records on "(^|^)". Inside each record,
        ' fields are separated by "~~", as split below.
        Dim res_dec As String = gUnZip_php(res)
        Dim res_arr() As String = Split(res_dec, "(^|^)")

        ' These checks look at the raw reply before it is unpacked. An empty reply or the expiry
        ' message leaves the local table untouched, because the DELETE has not run yet.
        If res = "" Then
            Exit Sub
        ElseIf res = "Your account expired." Then
            Exit Sub
        End If

        ' The table is emptied only after a usable reply arrives. No transaction wraps the delete
        ' and the inserts, so a failure partway through leaves only the rows inserted so far.
        cmd1.CommandText = "DELETE FROM shipping_method;"
        cmd1.ExecuteNonQuery()

        cmd1.CommandText = "INSERT INTO shipping_method (shipping_id,companyid,shipping_uuid,description,datecreation, insertby,dateupdate,updateby,datedelete, offline) values (@shipping_id,@companyid,@shipping_uuid,@description, @datecreation,@insertby,@dateupdate,@updateby,@datedelete, @offline)"
        cmd1.Parameters.Clear()
        t_my_param(cmd1, "@shipping_id", SqlDbType.Int, 0)
        t_my_param(cmd1, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd1, "@shipping_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd1, "@description", SqlDbType.NVarChar, 100)
        t_my_param(cmd1, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(cmd1, "@insertby", SqlDbType.Int, 0)
        t_my_param(cmd1, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(cmd1, "@updateby", SqlDbType.Int, 0)
        t_my_param(cmd1, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(cmd1, "@offline", SqlDbType.Int, 0)
        ' Parameters are declared and prepared once; each loop pass only assigns their values.
        cmd1.Prepare()
        Dim i As Integer = 1
        Dim stat As String = tLabel
        For Each str As String In res_arr
            If str = "" Then
                Continue For
            ElseIf str = "Your account expired." Then
                ' An expiry message found among the records stops the import, and the rows already
                ' inserted are kept.
                Exit For
            End If
            tLabel = stat & vbNewLine & i
            i = i + 1
            Dim ls_tmp() As String
            ls_tmp = Split(str, "~~")


            Dim datecreation As String
            Dim dateupdate As String
            Dim datedelete As String
            Dim tmp As DateTime

            Try
                ' Fields 4, 6 and 8 hold dates, with quotes stripped. Any year below 1900 is
                ' stored as 1900-01-01 00:00:00. For example, an unparsable value gives
                ' 0001-01-01, which becomes 1900-01-01. The Catch also covers a record with too
                ' few fields.
                DateTime.TryParse(ls_tmp(4).ToString.Replace("'", ""), tmp)
                If tmp.Year < 1900 Then
                    datecreation = "1900-01-01 00:00:00"
                Else
                    datecreation = tmp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datecreation = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(ls_tmp(6).ToString.Replace("'", ""), tmp)

                If tmp.Year < 1900 Then
                    dateupdate = "1900-01-01 00:00:00"
                Else
                    dateupdate = tmp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception

                dateupdate = "1900-01-01 00:00:00"
            End Try

            Try
                DateTime.TryParse(ls_tmp(8).ToString.Replace("'", ""), tmp)

                If tmp.Year < 1900 Then
                    datedelete = "1900-01-01 00:00:00"
                Else
                    datedelete = tmp.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                datedelete = "1900-01-01 00:00:00"
            End Try


            ' Val reads leading numeric text and gives 0 otherwise. For example, "12abc" becomes
            ' 12 and "" becomes 0.
            cmd1.Parameters("@shipping_id").Value = Val(ls_tmp(0).ToString)
            cmd1.Parameters("@companyid").Value = Val(ls_tmp(1).ToString)
            cmd1.Parameters("@shipping_uuid").Value = ls_tmp(2).ToString
            cmd1.Parameters("@description").Value = ls_tmp(3).ToString
            cmd1.Parameters("@datecreation").Value = datecreation
            cmd1.Parameters("@insertby").Value = Val(ls_tmp(5).ToString)
            cmd1.Parameters("@dateupdate").Value = dateupdate
            cmd1.Parameters("@updateby").Value = Val(ls_tmp(7).ToString)
            cmd1.Parameters("@datedelete").Value = datedelete
            ' Imported rows are marked offline 0 whatever the server sent, which keeps
            ' uploadShippingMethod from resending them.
            cmd1.Parameters("@offline").Value = 0
            cmd1.ExecuteNonQuery()


        Next

        cmd1.Connection.Close()

    End Sub


End Class
