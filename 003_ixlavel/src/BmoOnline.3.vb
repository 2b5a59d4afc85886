' Uploads locally stored credit memo and item group rows to a remote HTTP API, and reads currency
' and configuration values from the local SQL database, as members of the partial WelsalixOnline
' class. Each upload method opens a command from getCmd, selects every row of one table whose
' offline column is '1', '2' or '3', and sends each row as its own form-encoded POST to a PHP
' endpoint under varBMOLink, carrying apikey and the row's columns. A network failure inside a
' row's send is caught, so the loop goes on to the next row. The lookup functions filter by the
' class's companyid field and return one scalar value as a String.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Security.Cryptography
Imports System.Web
Partial Public Class WelsalixOnline

#Region "creditmemo"
    ''' <summary>
    ''' Sends creditmemodtl_serial rows to set_creditmemodtl_serial.php, one POST per row in reader
    ''' order. tLabel is ByRef and is rewritten for each row as its starting text, a new line and
    ''' the 1-based row count. Starting from "Serials" with three rows, the caller ends up holding
    ''' "Serials", a new line, then "3". With no matching rows tLabel is left unchanged.
    ''' </summary>
    Public Sub uploadcreditmemodtl_serial(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        ' The connection has to be open before ExecuteReader. It stays open for the whole loop
        ' because the reader streams rows from it.
        cmd.Connection.Open()
        Dim dr As SqlDataReader
        ' The URL is built once and reused for every row's request. varBMOLink is joined directly
        ' to "API/...", so it must end with a slash for the path to fall under it.
        Dim url As New Uri(varBMOLink & "API/set_creditmemodtl_serial.php")
        ' There is no companyid filter here, so rows of every company in the table are uploaded,
        ' each with its own companyid column. The offline value itself is also posted, so the
        ' server gets the row's flag along with its data.
        cmd.CommandText = "select * from creditmemodtl_serial where offline = '1' or offline= '2' or offline = '3';"
        dr = cmd.ExecuteReader()

        Dim Result As String = ""
        Dim cnt = 1
        Dim oldText As String = tLabel
        While dr.Read
            ' The label is rebuilt from oldText rather than appended to, so it holds only one
            ' count line however many rows are read.
            tLabel = oldText & vbNewLine & cnt
            cnt = cnt + 1

            ' A new WebRequest is created per row, since one request object sends one body and
            ' returns one response.
            Dim request As WebRequest = WebRequest.Create(url)
            ' Set the Method property of the request to POST.
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' Create POST data and convert it to a byte array.
            Dim created_on As String

            Try
                Dim dd As DateTime
                ' TryParse does not throw on bad text. A NULL column, whose ToString is empty, or
                ' an unparsable value leaves dd at DateTime.MinValue, and that minimum date is
                ' sent in the same pattern. HH gives 24-hour time, so a stored 2:07:09 PM is sent
                ' as 14:07:09.
                DateTime.TryParse(dr("created_on").ToString, dd)
                created_on = dd.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                created_on = ""
            End Try

            ' Encoding.ASCII replaces every character outside 7-bit ASCII with '?'. It also makes
            ' each character exactly one byte.
            Dim encoding As Encoding = Encoding.ASCII
            ' Field names in the body match the table's columns, with created_on replaced by its
            ' reformatted text. The key field carries apikey for the endpoint.
            Dim postData As String = "key=" & apikey &
            "&cndtl_serial_id=" & dr("cndtl_serial_id").ToString &
            "&cndtl_serial_uuid=" & dr("cndtl_serial_uuid").ToString &
            "&cndtl_serial_cndtluuid=" & dr("cndtl_serial_cndtluuid").ToString &
            "&cndtl_serial_itemuuid=" & dr("cndtl_serial_itemuuid").ToString &
            "&cndtl_serial_serialid=" & dr("cndtl_serial_serialid").ToString &
            "&companyid=" & dr("companyid").ToString &
            "&created_on=" & created_on &
            "&created_by=" & dr("created_by").ToString &
            "&offline=" & dr("offline").ToString
            ' These bytes are what gets written and counted. With one byte per character, a
            ' 120-character postData gives a ContentLength of 120.
            Dim byteData As Byte() = encoding.GetBytes(postData)

            ' Get the request stream.
            Dim dataStream As Stream = Nothing
            Dim response As WebResponse
            Dim responseFromServer As String
            Dim reader As StreamReader
            ' Write the data to the request stream.
            Try
                ' ContentLength must be set before GetRequestStream, because HttpWebRequest
                ' refuses changes to it once the stream is open. An unreachable host here, or an
                ' HTTP error status raised by GetResponse as a WebException, lands in the empty
                ' Catch, and the row is passed over.
                request.ContentLength = byteData.Length
                dataStream = request.GetRequestStream()
                ' The whole body is written in one call. The request is only completed when
                ' GetResponse is called afterwards.
                dataStream.Write(byteData, 0, byteData.Length)
                ' Get the response.
                response = request.GetResponse()

                ' Get the stream containing content returned by the server.
                reader = New StreamReader(response.GetResponseStream())
                ' Read the content.
                responseFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim

            Catch ex As Exception

            End Try
            Try
                ' Close sits in its own Try so it runs whether or not the send succeeded. If
                ' GetRequestStream failed, dataStream is still Nothing and this throws. The
                ' message is shown in a box and the loop continues with the next row.
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        ' The reader is closed before its connection. Both steps are reached only if the loop
        ' finishes, because errors from Read or from a missing dr column are not caught in this
        ' method.
        dr.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Uploads creditmemoinv rows to set_creditmemoinv.php with the same per-row flow as
    ''' uploadcreditmemodtl_serial. Here datecreation is the only column reformatted.
    ''' </summary>
    Public Sub uploadcreditmemoinv(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dr As SqlDataReader
        Dim url As New Uri(varBMOLink & "API/set_creditmemoinv.php")
        cmd.CommandText = "select * from creditmemoinv where offline = '1' or offline= '2' or offline = '3';"
        dr = cmd.ExecuteReader()

        Dim Result As String = ""
        Dim cnt = 1
        Dim oldText As String = tLabel
        While dr.Read
            tLabel = oldText & vbNewLine & cnt
            cnt = cnt + 1

            Dim request As WebRequest = WebRequest.Create(url)
            ' Set the Method property of the request to POST.
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' Create POST data and convert it to a byte array.
            Dim datecreation As String

            Try
                Dim dd As DateTime
                DateTime.TryParse(dr("datecreation").ToString, dd)
                datecreation = dd.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try

            Dim encoding As Encoding = Encoding.ASCII
            ' amount and the other non-date columns go through plain ToString. A decimal therefore
            ' follows the machine's current culture, so 12.5 can appear as "12,5" under a
            ' comma-decimal culture.
            Dim postData As String = "key=" & apikey &
            "&creditmemoinvid=" & dr("creditmemoinvid").ToString &
            "&companyid=" & dr("companyid").ToString &
            "&cnuuid=" & dr("cnuuid").ToString &
            "&cninvuuid=" & dr("cninvuuid").ToString &
            "&cnno=" & dr("cnno").ToString &
            "&invoiceuuid=" & dr("invoiceuuid").ToString &
            "&remark=" & dr("remark").ToString &
            "&amount=" & dr("amount").ToString &
            "&datecreation=" & datecreation &
            "&insertby=" & dr("insertby").ToString &
            "&offline=" & dr("offline").ToString
            Dim byteData As Byte() = encoding.GetBytes(postData)

            ' Get the request stream.
            Dim dataStream As Stream = Nothing
            Dim response As WebResponse
            Dim responseFromServer As String
            Dim reader As StreamReader
            ' Write the data to the request stream.
            Try
                request.ContentLength = byteData.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteData, 0, byteData.Length)
                ' Get the response.
                response = request.GetResponse()

                ' Get the stream containing content returned by the server.
                reader = New StreamReader(response.GetResponseStream())
                ' Read the content.
                responseFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim

            Catch ex As Exception

            End Try
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        dr.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Differs from uploadcreditmemoinv in table, endpoint and the cninv_apuuid field. It still
    ''' reads invoiceuuid, remark and amount, so creditmemoinv_ap must have those column names.
    ''' </summary>
    Public Sub uploadcreditmemoinv_ap(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dr As SqlDataReader
        Dim url As New Uri(varBMOLink & "API/set_creditmemoinv_ap.php")
        cmd.CommandText = "select * from creditmemoinv_ap where offline = '1' or offline= '2' or offline = '3';"
        dr = cmd.ExecuteReader()

        Dim Result As String = ""
        Dim cnt = 1
        Dim oldText As String = tLabel
        While dr.Read
            tLabel = oldText & vbNewLine & cnt
            cnt = cnt + 1

            Dim request As WebRequest = WebRequest.Create(url)
            ' Set the Method property of the request to POST.
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' Create POST data and convert it to a byte array.
            Dim datecreation As String

            Try
                Dim dd As DateTime
                DateTime.TryParse(dr("datecreation").ToString, dd)
                datecreation = dd.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try

            Dim encoding As Encoding = Encoding.ASCII
            ' Every name passed to dr(...) must exist in the selected result. A missing one makes
            ' the reader throw IndexOutOfRangeException outside any Try, which ends this upload at
            ' that row.
            Dim postData As String = "key=" & apikey &
            "&creditmemoinvid=" & dr("creditmemoinvid").ToString &
            "&companyid=" & dr("companyid").ToString &
            "&cnuuid=" & dr("cnuuid").ToString &
            "&cninv_apuuid=" & dr("cninv_apuuid").ToString &
            "&cnno=" & dr("cnno").ToString &
            "&invoiceuuid=" & dr("invoiceuuid").ToString &
            "&remark=" & dr("remark").ToString &
            "&amount=" & dr("amount").ToString &
            "&datecreation=" & datecreation &
            "&insertby=" & dr("insertby").ToString &
            "&offline=" & dr("offline").ToString
            Dim byteData As Byte() = encoding.GetBytes(postData)

            ' Get the request stream.
            Dim dataStream As Stream = Nothing
            Dim response As WebResponse
            Dim responseFromServer As String
            Dim reader As StreamReader
            ' Write the data to the request stream.
            Try
                request.ContentLength = byteData.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteData, 0, byteData.Length)
                ' Get the response.
                response = request.GetResponse()

                ' Get the stream containing content returned by the server.
                reader = New StreamReader(response.GetResponseStream())
                ' Read the content.
                responseFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim

            Catch ex As Exception

            End Try
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        dr.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Uploads creditmemoinvitem_ap rows to set_creditmemoinvitem_ap.php. These carry item,
    ''' location, unit and quantity columns rather than an amount, and datecreation again stands in
    ''' as the only formatted date.
    ''' </summary>
    Public Sub uploadcreditmemoinvitem_ap(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dr As SqlDataReader
        Dim url As New Uri(varBMOLink & "API/set_creditmemoinvitem_ap.php")
        cmd.CommandText = "select * from creditmemoinvitem_ap where offline = '1' or offline= '2' or offline = '3';"
        dr = cmd.ExecuteReader()

        Dim Result As String = ""
        Dim cnt = 1
        Dim oldText As String = tLabel
        While dr.Read
            tLabel = oldText & vbNewLine & cnt
            cnt = cnt + 1

            Dim request As WebRequest = WebRequest.Create(url)
            ' Set the Method property of the request to POST.
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' Create POST data and convert it to a byte array.
            Dim datecreation As String

            Try
                Dim dd As DateTime
                DateTime.TryParse(dr("datecreation").ToString, dd)
                datecreation = dd.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try

            Dim encoding As Encoding = Encoding.ASCII
            ' itemqty is sent in the text form of its .NET value. The server receives whatever
            ' ToString yields for the column's type.
            Dim postData As String = "key=" & apikey &
            "&ap_cnitemid=" & dr("ap_cnitemid").ToString &
            "&ap_cnitemuuid=" & dr("ap_cnitemuuid").ToString &
            "&companyid=" & dr("companyid").ToString &
            "&ap_cnuuid=" & dr("ap_cnuuid").ToString &
            "&locuuid=" & dr("locuuid").ToString &
            "&refdtluuid=" & dr("refdtluuid").ToString &
            "&itemuuid=" & dr("itemuuid").ToString &
            "&itemqty=" & dr("itemqty").ToString &
            "&unituuid=" & dr("unituuid").ToString &
            "&datecreation=" & datecreation &
            "&insertby=" & dr("insertby").ToString &
            "&offline=" & dr("offline").ToString
            Dim byteData As Byte() = encoding.GetBytes(postData)

            ' Get the request stream.
            Dim dataStream As Stream = Nothing
            Dim response As WebResponse
            Dim responseFromServer As String
            Dim reader As StreamReader
            ' Write the data to the request stream.
            Try
                request.ContentLength = byteData.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteData, 0, byteData.Length)
                ' Get the response.
                response = request.GetResponse()

                ' Get the stream containing content returned by the server.
                reader = New StreamReader(response.GetResponseStream())
                ' Read the content.
                responseFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim

            Catch ex As Exception

            End Try
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        dr.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Uploads vendor_creditmemo rows to set_vendor_creditmemo.php. This is the widest body in the
    ''' file, and it has four date columns, each converted separately.
    ''' </summary>
    Public Sub uploadvendor_creditmemo(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dr As SqlDataReader
        Dim url As New Uri(varBMOLink & "API/set_vendor_creditmemo.php")
        cmd.CommandText = "select * from vendor_creditmemo where offline = '1' or offline= '2' or offline = '3';"
        dr = cmd.ExecuteReader()

        Dim Result As String = ""
        Dim cnt = 1
        Dim oldText As String = tLabel
        While dr.Read
            tLabel = oldText & vbNewLine & cnt
            cnt = cnt + 1

            Dim request As WebRequest = WebRequest.Create(url)
            ' Set the Method property of the request to POST.
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' Create POST data and convert it to a byte array.
            Dim cndate, datedelete, datecreation, dateupdate As String

            Try
                Dim dd As DateTime
                ' The same conversion is repeated per column so each date gets its own fallback
                ' text.
                DateTime.TryParse(dr("cndate").ToString, dd)
                cndate = dd.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                cndate = ""
            End Try

            Try
                Dim dd As DateTime
                ' A NULL datedelete or dateupdate still yields the minimum-date text, not an empty
                ' string. The Catch assignments run only if ToString or the formatting itself
                ' throws, not when TryParse fails.
                DateTime.TryParse(dr("datedelete").ToString, dd)
                datedelete = dd.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datedelete = ""
            End Try

            Try
                Dim dd As DateTime
                DateTime.TryParse(dr("datecreation").ToString, dd)
                datecreation = dd.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try

            Try
                Dim dd As DateTime
                DateTime.TryParse(dr("dateupdate").ToString, dd)
                dateupdate = dd.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                dateupdate = ""
            End Try

            Dim encoding As Encoding = Encoding.ASCII
            ' creditmemoid, cnuuid and creditmemouuid are all sent, so the server receives each
            ' identifier the row holds. currency_id and currencyuuid, and termid and termuuid,
            ' likewise go as pairs.
            Dim postData As String = "key=" & apikey &
            "&creditmemoid=" & dr("creditmemoid").ToString &
            "&companyid=" & dr("companyid").ToString &
            "&cnuuid=" & dr("cnuuid").ToString &
            "&cnno=" & dr("cnno").ToString &
            "&cndate=" & cndate &
            "&invoiceno=" & dr("invoiceno").ToString &
            "&invoiceuuid=" & dr("invoiceuuid").ToString &
            "&vendoruuid=" & dr("vendoruuid").ToString &
            "&pono=" & dr("pono").ToString &
            "&salesperson=" & dr("salesperson").ToString &
            "&currency_id=" & dr("currency_id").ToString &
            "&currencyuuid=" & dr("currencyuuid").ToString &
            "&termid=" & dr("termid").ToString &
            "&attn=" & dr("attn").ToString &
            "&cntype=" & dr("cntype").ToString &
            "&note=" & dr("note").ToString &
            "&totalamount=" & dr("totalamount").ToString &
            "&paidamount=" & dr("paidamount").ToString &
            "&datedelete=" & datedelete &
            "&datecreation=" & datecreation &
            "&dateupdate=" & dateupdate &
            "&insertby=" & dr("insertby").ToString &
            "&updateby=" & dr("updateby").ToString &
            "&creditmemouuid=" & dr("creditmemouuid").ToString &
            "&termuuid=" & dr("termuuid").ToString &
            "&offline=" & dr("offline").ToString
            Dim byteData As Byte() = encoding.GetBytes(postData)

            ' Get the request stream.
            Dim dataStream As Stream = Nothing
            Dim response As WebResponse
            Dim responseFromServer As String
            Dim reader As StreamReader
            ' Write the data to the request stream.
            Try
                request.ContentLength = byteData.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteData, 0, byteData.Length)
                ' Get the response.
                response = request.GetResponse()

                ' Get the stream containing content returned by the server.
                reader = New StreamReader(response.GetResponseStream())
                ' Read the content.
                responseFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim

            Catch ex As Exception

            End Try
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        dr.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Uploads vendor_creditmemodtl rows to set_vendor_creditmemodtl.php. Nothing here checks
    ''' whether related vendor_creditmemo rows were uploaded first, so the order of calls is left to
    ''' the caller.
    ''' </summary>
    Public Sub uploadvendor_creditmemodtl(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dr As SqlDataReader
        Dim url As New Uri(varBMOLink & "API/set_vendor_creditmemodtl.php")
        cmd.CommandText = "select * from vendor_creditmemodtl where offline = '1' or offline= '2' or offline = '3';"
        dr = cmd.ExecuteReader()

        Dim Result As String = ""
        Dim cnt = 1
        Dim oldText As String = tLabel
        While dr.Read
            tLabel = oldText & vbNewLine & cnt
            cnt = cnt + 1

            Dim request As WebRequest = WebRequest.Create(url)
            ' Set the Method property of the request to POST.
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"
            ' Create POST data and convert it to a byte array.
            Dim datecreation As String

            Try
                Dim dd As DateTime
                DateTime.TryParse(dr("datecreation").ToString, dd)
                datecreation = dd.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                datecreation = ""
            End Try

            Dim encoding As Encoding = Encoding.ASCII
            ' itemprice, itemqty and tax are sent as ToString text, the same as amount in the
            ' invoice uploads, so their decimal separator follows the current culture.
            Dim postData As String = "key=" & apikey &
            "&creditmemodetailid=" & dr("creditmemodetailid").ToString &
            "&companyid=" & dr("companyid").ToString &
            "&cnuuid=" & dr("cnuuid").ToString &
            "&cnno=" & dr("cnno").ToString &
            "&remark=" & dr("remark").ToString &
            "&itemuuid=" & dr("itemuuid").ToString &
            "&locuuid=" & dr("locuuid").ToString &
            "&glaccuuid=" & dr("glaccuuid").ToString &
            "&itemdesc=" & dr("itemdesc").ToString &
            "&itemqty=" & dr("itemqty").ToString &
            "&itemprice=" & dr("itemprice").ToString &
            "&tax=" & dr("tax").ToString &
            "&balanceuuid=" & dr("balanceuuid").ToString &
            "&datecreation=" & datecreation &
            "&insertby=" & dr("insertby").ToString &
            "&creditmemodetailuuid=" & dr("creditmemodetailuuid").ToString &
            "&creditmemouuid=" & dr("creditmemouuid").ToString &
            "&offline=" & dr("offline").ToString
            Dim byteData As Byte() = encoding.GetBytes(postData)

            ' Get the request stream.
            Dim dataStream As Stream = Nothing
            Dim response As WebResponse
            Dim responseFromServer As String
            Dim reader As StreamReader
            ' Write the data to the request stream.
            Try
                request.ContentLength = byteData.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteData, 0, byteData.Length)
                ' Get the response.
                response = request.GetResponse()

                ' Get the stream containing content returned by the server.
                reader = New StreamReader(response.GetResponseStream())
                ' Read the content.
                responseFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim

            Catch ex As Exception

            End Try
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        dr.Close()
        cmd.Connection.Close()
    End Sub
#End Region

#Region "item group"
    ''' <summary>
    ''' Uploads item_group_item_ref rows to set_item_group_item_ref.php. This table has no date
    ''' column, so values go straight from the reader into the body.
    ''' </summary>
    Public Sub uploaditem_group_item_ref(ByRef tLabel As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dr As SqlDataReader
        Dim url As New Uri(varBMOLink & "API/set_item_group_item_ref.php")
        cmd.CommandText = "select * from item_group_item_ref where offline = '1' or offline= '2' or offline = '3';"
        dr = cmd.ExecuteReader()

        Dim Result As String = ""
        Dim cnt = 1
        Dim oldText As String = tLabel
        While dr.Read
            tLabel = oldText & vbNewLine & cnt
            cnt = cnt + 1

            Dim request As WebRequest = WebRequest.Create(url)
            ' Set the Method property of the request to POST.
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim encoding As Encoding = Encoding.ASCII
            ' companyid in the body comes from the row, not from the class's companyid field that
            ' the lookup functions filter on.
            Dim postData As String = "key=" & apikey &
            "&igrouprefid=" & dr("igrouprefid").ToString &
            "&igroupuuid=" & dr("igroupuuid").ToString &
            "&igrouprefuuid=" & dr("igrouprefuuid").ToString &
            "&refuuid=" & dr("refuuid").ToString &
            "&refdtluuid=" & dr("refdtluuid").ToString &
            "&group_price=" & dr("group_price").ToString &
            "&companyid=" & dr("companyid").ToString &
            "&offline=" & dr("offline").ToString
            Dim byteData As Byte() = encoding.GetBytes(postData)

            ' Get the request stream.
            Dim dataStream As Stream = Nothing
            Dim response As WebResponse
            Dim responseFromServer As String
            Dim reader As StreamReader
            ' Write the data to the request stream.
            Try
                request.ContentLength = byteData.Length
                dataStream = request.GetRequestStream()
                dataStream.Write(byteData, 0, byteData.Length)
                ' Get the response.
                response = request.GetResponse()

                ' Get the stream containing content returned by the server.
                reader = New StreamReader(response.GetResponseStream())
                ' Read the content.
                responseFromServer = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim

            Catch ex As Exception

            End Try
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End While
        dr.Close()
        cmd.Connection.Close()
    End Sub
#End Region

#Region "Currency"
    ''' <summary>
    ''' Returns the Code of the company's currency flagged default_currency=1. The IS NULL test is
    ''' needed because offline != '3' is unknown, not true, when offline is NULL, and those rows
    ''' would otherwise drop out. With no match the result is Nothing. With several matches, the
    ''' first row's code is returned.
    ''' </summary>
    Public Function getDefaultCurrencyCode() As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select Code from currencies where companyid = @companyid and (offline != '3' or offline is null) and default_currency=1;"
        ' If(companyid, "") sends an empty string instead of Nothing. AddWithValue with Nothing
        ' leaves the parameter without a value, and SQL Server then rejects the query for a
        ' missing parameter.
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        ' ExecuteScalar returns the first column of the first row as an Object, and VB converts it
        ' to String on assignment.
        Dim dr As String = cmd.ExecuteScalar
        Return dr
    End Function

    ''' <summary>
    ''' Looks up the rate of one currency code for companyid under the same offline rule. The rate
    ''' comes back as text converted by VB's rules for the column's .NET type, so callers must parse
    ''' it.
    ''' </summary>
    Public Function getCurrencyRate(ByVal code As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Matching code against @code follows the database collation, so case sensitivity is
        ' decided there.
        cmd.CommandText = "select rate from currencies where companyid = @companyid and (offline != '3' or offline is null) and code=@code;"
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        cmd.Parameters.AddWithValue("@code", If(code, ""))
        Dim dr As String = cmd.ExecuteScalar
        Return dr
    End Function
    ''' <summary>
    ''' Maps a currency code to its currencies_uuid. With getCurrencyCode, this converts between a
    ''' code and its uuid in both directions, both scoped to companyid.
    ''' </summary>
    Public Function getCurrencyUUID(ByVal code As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select currencies_uuid from currencies where companyid = @companyid and (offline != '3' or offline is null) and code=@code;"
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        cmd.Parameters.AddWithValue("@code", If(code, ""))
        Dim dr As String = cmd.ExecuteScalar
        Return dr
    End Function
    ''' <summary>
    ''' The reverse of getCurrencyUUID. A Nothing currencyuuid becomes '' and matches only a
    ''' currency whose uuid is empty; otherwise the result is Nothing.
    ''' </summary>
    Public Function getCurrencyCode(ByVal currencyuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select code from currencies where companyid = @companyid and (offline != '3' or offline is null) and currencies_uuid=@currencyuuid;"
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        cmd.Parameters.AddWithValue("@currencyuuid", If(currencyuuid, ""))
        Dim dr As String = cmd.ExecuteScalar
        Return dr
    End Function
#End Region

#Region "Config"

    ''' <summary>
    ''' Reads one configuration_value for confKey and the current companyid, and always returns a
    ''' String. COALESCE turns a NULL value into ''. A missing row gives Nothing, which is then
    ''' replaced by ''. A query error is ignored, leaving the initial ''. A caller therefore gets ''
    ''' for an absent key, a NULL value and a failed query alike.
    ''' </summary>
    Public Function getConfigPara(ByVal confKey As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT COALESCE(configuration_value,'') FROM configuration WHERE configuration_key = @confKey AND companyid = @companyid"
        cmd.Parameters.AddWithValue("@confKey", If(confKey, ""))
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim res As String = ""
        Try
            ' The assignment is inside the Try so a failed query or a failed conversion keeps res
            ' at its starting empty value.
            res = cmd.ExecuteScalar
        Catch ex As Exception
            'ignore
        End Try

        ' The connection is opened and closed within this call, before the result is checked.
        cmd.Connection.Close()

        ' Needed for the no-row case, where ExecuteScalar returns Nothing rather than the '' that
        ' COALESCE supplies for a NULL value.
        If IsNothing(res) Then
            res = ""
        End If

        Return res
    End Function
#End Region

End Class
