' Downloads POS record identifiers and their post dates from the remote web API and rebuilds the
' local pos_uuid table from them, either in one request or in pages of 10000 rows; it also fetches
' the account expiry date and normalizes date strings. Every remote call posts the API key (plus
' the branch UUID, except for the expiry date) as form-urlencoded ASCII, reads the whole reply,
' trims it, passes it through string_func_cls.Strip and then gUnZip_php, and checks for "Your
' account expired." or "Authentication failed". Rows in a reply are separated by "(^|^)" and
' fields by "~~". The paged path must first ask get_pos_total for the row count and empty pos_uuid
' once, then call the three-argument importPOSTempSplited per page, which only inserts. tLabel is
' passed ByRef so progress text flows back to the caller.
Imports MySql.Data.MySqlClient
Imports System
Imports System.Data
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Data.SqlServerCe
Imports System.Security.Cryptography
Imports System.Net.Mail


Imports System.Web

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Imports in a single request and returns "" on success or an empty reply, but returns the
    ''' stripped reply itself when it reads "Your account expired." or when the decompressed text
    ''' reads "Authentication failed", so callers can show that text.
    ''' </summary>
    Function importPOSTemp(ByRef tLabel As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim objStream As Stream
        Dim byt As Byte()

        'Send Posts' Result to php by using POST method
        Dim myUri As New Uri(varWELSALIXLink & "APIv2/get_pos_temp.php")
        Dim myWebRequest As WebRequest = WebRequest.Create(myUri)

        ' Format The Parameter(s) to Post ' The Response
        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"
        ' ContentLength is set from the same byte array written below, so the declared length
        ' always matches the body.
        byt = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&currentBranchUUID=" & currentBranchUUID)
        myWebRequest.ContentLength = byt.Length

        'Post Them ' To The Web Server
        objStream = myWebRequest.GetRequestStream()
        objStream.Write(byt, 0, byt.Length)

        ' Only closing the request stream is guarded; a failure there shows a message box and
        ' processing still goes on to GetResponse.
        Try
            objStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        'Done Posting
        'Get Response
        Dim myWebResponse As WebResponse = myWebRequest.GetResponse()

        ' Read The Returned Values 
        Dim sr As StreamReader = New StreamReader(myWebResponse.GetResponseStream())
        Dim other = sr.ReadToEnd.Trim
        Dim ReadValue As String = string_func_cls.Strip(other).Trim

        Dim out_string As String = gUnZip_php(ReadValue)

        ' The empty and expired checks test the stripped reply, while the authentication check
        ' tests the decompressed text.
        If ReadValue = "" Then
            Return ""
        End If

        If ReadValue = "Your account expired." Then
            Return ReadValue
        End If

        If out_string = "Authentication failed" Then
            Return ReadValue
        End If

        ' Each element is one record in the form uuid~~date.
        Dim all_rows() = Split(out_string, "(^|^)")

        ' All existing rows are removed before any insert, so the table ends up holding only the
        ' rows of this reply.
        cmd.CommandText = "DELETE FROM pos_uuid;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO pos_uuid (pos_uuid, to_sync, sync_done, post_date) values (@pos_uuid, @to_sync, @sync_done, @post_date)"
        cmd.Parameters.Clear()

        ' The parameters are declared and prepared once; each loop pass only replaces their values
        ' before executing the same insert.
        t_my_param(cmd, "@pos_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@to_sync", SqlDbType.Int, 0)
        t_my_param(cmd, "@sync_done", SqlDbType.Int, 0)
        t_my_param(cmd, "@post_date", SqlDbType.DateTime, 0)
        cmd.Prepare()

        Dim cnt As Integer = 1
        Dim datetime_raw As String
        Dim datetime_parsed As String
        Dim row_raw As String
        Dim vals() As String
        Dim tempLocal As String = tLabel

        For Each row_raw In all_rows
            ' Empty segments, such as the one after a trailing separator, are skipped without
            ' counting.
            If row_raw = "" Then
                Continue For
            End If
            ' An expiry notice inside the data stops the import; rows already inserted stay in the
            ' table.
            If row_raw = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            ' The label becomes its original text, a line break and the running count, so the
            ' first stored row shows 1, the second 2.
            tLabel = tempLocal & vbCrLf & cnt
            cnt = cnt + 1

            ' Each non-empty row must contain "~~" with a date in field 1, or the index and CDate
            ' steps below throw.
            vals = Split(row_raw, "~~")
            datetime_raw = vals(1).ToString
            ' CDate reads the text using the current culture, and parseDatetime2 turns the result
            ' into the value given to the DateTime parameter.
            datetime_parsed = parseDatetime2(CDate(datetime_raw))

            cmd.Parameters("@pos_uuid").Value = vals(0).ToString
            ' Every imported row is stored with to_sync 0 and sync_done 1.
            cmd.Parameters("@to_sync").Value = 0
            cmd.Parameters("@sync_done").Value = 1
            cmd.Parameters("@post_date").Value = datetime_parsed

            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
        Return ""
    End Function

    ''' <summary>
    ''' Paged import: learns the total row count, empties pos_uuid once, then fetches and inserts
    ''' pages of limitRows rows by offset.
    ''' </summary>
    Public Sub importPOSTempSplited(ByRef tLabel As String)


        Dim limitFr As Integer = 0
        Dim limitRows As Integer = 10000

        Dim objStream As Stream
        Dim byt As Byte()

        Dim xFreq As Integer = 0

        'Send Posts' Result to php by using POST method
        Dim myUri As New Uri(varWELSALIXLink & "APIv2/get_pos_total.php")
        Dim myWebRequest As WebRequest = WebRequest.Create(myUri)

        ' Format The Parameter(s) to Post ' The Response
        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"
        byt = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&currentBranchUUID=" & currentBranchUUID)
        myWebRequest.ContentLength = byt.Length

        'Post Them ' To The Web Server
        objStream = myWebRequest.GetRequestStream()
        objStream.Write(byt, 0, byt.Length)

        Try
            objStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        'Done Posting
        'Get Response
        Dim myWebResponse As WebResponse = myWebRequest.GetResponse()

        ' Read The Returned Values 
        Dim sr As StreamReader = New StreamReader(myWebResponse.GetResponseStream())
        Dim other = sr.ReadToEnd.Trim
        Dim ReadValue As String = string_func_cls.Strip(other).Trim

        Dim out_string As String = gUnZip_php(ReadValue)

        ' The paged path stops on an empty reply, an expiry notice or an authentication failure,
        ' all tested on the stripped reply, before touching the database.
        If ReadValue = "" Or ReadValue = "Your account expired." Or ReadValue = "Authentication failed" Then
            Exit Sub
        End If

        Dim vrows() As String
        vrows = Split(out_string, "(^|^)")
        ' The first segment is taken as the total row count; the implicit conversion throws if it
        ' is not numeric.
        xFreq = vrows(0)

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        ' The table is cleared only here, so every page inserted by the loop adds to it.
        cmd.CommandText = "DELETE FROM POS_UUID"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()


        Dim tempLocal As String = tLabel
        ' The upper bound only caps the loop; it normally ends through the offset check below.
        For i As Integer = 0 To 1000000
            Dim myUri1 As New Uri(varWELSALIXLink & "APIv2/get_pos_splited.php")
            Dim myWebRequest1 As WebRequest = WebRequest.Create(myUri1)
            ' Format The Parameter(s) to Post ' The Response
            myWebRequest1.ContentType = "application/x-www-form-urlencoded"
            myWebRequest1.Method = "POST"

            ' The check sees the offset from the previous pass. With xFreq 25000, passes 0 to 3
            ' request offsets 0, 10000, 20000 and 30000, and pass 4 exits because 30000 >= 25000.
            If limitFr >= xFreq Then
                Exit For
            End If

            ' Because the label is set before limitFr is updated, it shows the previous page's
            ' offset, 0 on the first two passes.
            tLabel = tempLocal & vbCrLf & limitFr
            limitFr = i * limitRows
            Dim ReadValue1 As String = importPOSTempSplited(tLabel, limitFr, limitRows)

            If ReadValue1 = "Your account expired." Or ReadValue1 = "Authentication failed" Then
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Fetches one page starting at row limitFr of up to limitRows rows and inserts it without
    ''' deleting anything; it returns "" on every path and closes its connection on the early exit
    ''' too.
    ''' </summary>
    Function importPOSTempSplited(ByRef tLabel As String, limitFr As Integer, limitRows As Integer) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim objStream As Stream
        Dim byt As Byte()

        'Send Posts' Result to php by using POST method
        Dim myUri As New Uri(varWELSALIXLink & "APIv2/get_pos_temp_splited.php")
        Dim myWebRequest As WebRequest = WebRequest.Create(myUri)

        ' Format The Parameter(s) to Post ' The Response
        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"

        ' With limitFr 20000 and limitRows 10000 the body ends in
        ' "&limitFr=20000&limitRows=10000".
        Dim sendData As String = "key=" & apikey & "&currentBranchUUID=" & currentBranchUUID & "&limitFr=" & limitFr.ToString & "&limitRows=" & limitRows.ToString
        byt = System.Text.Encoding.ASCII.GetBytes(sendData)
        myWebRequest.ContentLength = byt.Length

        'Post Them ' To The Web Server
        objStream = myWebRequest.GetRequestStream()
        objStream.Write(byt, 0, byt.Length)

        Try
            objStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        'Done Posting
        'Get Response
        Dim myWebResponse As WebResponse = myWebRequest.GetResponse()

        ' Read The Returned Values 
        Dim sr As StreamReader = New StreamReader(myWebResponse.GetResponseStream())
        Dim other = sr.ReadToEnd.Trim
        Dim ReadValue As String = string_func_cls.Strip(other).Trim

        Dim out_string As String = gUnZip_php(ReadValue)

        If ReadValue = "" Or ReadValue = "Your account expired." Or out_string = "Authentication failed" Then
            cmd.Connection.Close()
            Return ""
        End If
        Dim all_rows() = Split(out_string, "(^|^)")

        ' Same prepared insert and field layout as the single-request import, so each stored row
        ' gets to_sync 0 and sync_done 1.
        cmd.CommandText = "INSERT INTO pos_uuid (pos_uuid, to_sync, sync_done, post_date) values (@pos_uuid, @to_sync, @sync_done, @post_date)"
        cmd.Parameters.Clear()

        t_my_param(cmd, "@pos_uuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@to_sync", SqlDbType.Int, 0)
        t_my_param(cmd, "@sync_done", SqlDbType.Int, 0)
        t_my_param(cmd, "@post_date", SqlDbType.DateTime, 0)
        cmd.Prepare()

        Dim cnt As Integer = 1
        Dim datetime_raw As String
        Dim datetime_parsed As String
        Dim row_raw As String
        Dim vals() As String
        Dim tempLocal As String = tLabel

        For Each row_raw In all_rows
            If row_raw = "" Then
                Continue For
            End If
            If row_raw = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If

            cnt = cnt + 1

            vals = Split(row_raw, "~~")
            datetime_raw = vals(1).ToString
            datetime_parsed = parseDatetime2(CDate(datetime_raw))

            cmd.Parameters("@pos_uuid").Value = vals(0).ToString
            cmd.Parameters("@to_sync").Value = 0
            cmd.Parameters("@sync_done").Value = 1
            cmd.Parameters("@post_date").Value = datetime_parsed

            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
        Return ""
    End Function

    ''' <summary>
    ''' Normalizes a date string to yyyy-MM-dd HH:mm:ss after removing single quotes. A failed
    ''' TryParse leaves year 1, which is below 1900 and gives "1900-01-01 00:00:00"; an exception,
    ''' such as Nothing reaching Replace, gives "".
    ''' </summary>
    Function str_parsedate_empty(ByVal str_toparse As String) As String
        Dim res As String = ""
        Try
            Dim vDT As DateTime
            DateTime.TryParse((str_toparse.Replace("'", "")), vDT)
            ' Also catches valid dates before 1900, which are replaced by the same 1900 value.
            If vDT.Year < 1900 Then
                res = "1900-01-01 00:00:00"
                GoTo EndFunction
            End If
            res = vDT.ToString("yyyy-MM-dd HH:mm:ss")
        Catch ex As Exception
            res = ""
        End Try
EndFunction:
        Return res

    End Function
    ''' <summary>
    ''' Same as str_parsedate_empty except that an exception also yields "1900-01-01 00:00:00", so
    ''' the result is always a full date string.
    ''' </summary>
    Function str_parsedate(ByVal str_toparse As String) As String
        Dim res As String
        Try
            Dim vDT As DateTime
            DateTime.TryParse((str_toparse.Replace("'", "")), vDT)
            If vDT.Year < 1900 Then
                res = "1900-01-01 00:00:00"
                GoTo EndFunction
            End If
            res = vDT.ToString("yyyy-MM-dd HH:mm:ss")
        Catch ex As Exception
            res = "1900-01-01 00:00:00"
        End Try
EndFunction:
        Return res

    End Function
    ''' <summary>
    ''' Asks the API for the account expiry date and falls back to 1 January 1900 when
    ''' authentication fails or any step throws.
    ''' </summary>
    Function get_expirydate() As Date
        Dim dateInvalid As DateTime
        DateTime.TryParse("1900-1-1", dateInvalid)
        Dim tempRes As DateTime = dateInvalid
        Try
            Dim objStream As Stream
            Dim byt As Byte()

            'Send Posts' Result to php by using POST method
            Dim myUri As New Uri(varWELSALIXLink & "API/get_expirydate.php")
            Dim myWebRequest As WebRequest = WebRequest.Create(myUri)

            ' Format The Parameter(s) to Post ' The Response
            myWebRequest.ContentType = "application/x-www-form-urlencoded"
            myWebRequest.Method = "POST"
            byt = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
            myWebRequest.ContentLength = byt.Length

            'Post Them ' To The Web Server
            objStream = myWebRequest.GetRequestStream()
            objStream.Write(byt, 0, byt.Length)

            Try
                objStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            'Done Posting
            'Get Response
            Dim myWebResponse As WebResponse = myWebRequest.GetResponse()

            ' Read The Returned Values 
            Dim sr As StreamReader = New StreamReader(myWebResponse.GetResponseStream())
            Dim other As String = sr.ReadToEnd.Trim
            Dim ReadValue As String = string_func_cls.Strip(other).Trim

            Dim out_string As String = gUnZip_php(ReadValue)

            If ReadValue = "" Then
                ' CDate("") throws, and the outer Catch turns that into the 1900 fallback.
                Return CDate("")
            End If
            If out_string = "Authentication failed" Then
                Return tempRes
            End If


            ' TryParse writes DateTime.MinValue into tempRes when the reply is not a date, so an
            ' unreadable reply returns year 1 rather than 1900.
            DateTime.TryParse(out_string, tempRes)
            Return tempRes

        Catch ex As Exception
            Return tempRes
        End Try
    End Function

    ''' <summary>
    ''' Requests one page of UUIDs from get_pos_splited_uuid with the same key, branch and offset
    ''' fields as the paged import and decompresses the reply; it writes nothing to the database and
    ''' returns nothing.
    ''' </summary>
    Sub syncReceiptHashMatchposuuid(ByVal limitFr As Integer, ByVal limitRows As Integer)
        Dim objStream As Stream
        Dim byt As Byte()

        'Send Posts' Result to php by using POST method
        Dim myUri As New Uri(varWELSALIXLink & "APIv2/get_pos_splited_uuid.php")
        Dim myWebRequest As WebRequest = WebRequest.Create(myUri)

        ' Format The Parameter(s) to Post ' The Response
        myWebRequest.ContentType = "application/x-www-form-urlencoded"
        myWebRequest.Method = "POST"

        Dim args As String = "key=" & apikey & "&currentBranchUUID=" & currentBranchUUID & "&limitFr=" & limitFr.ToString & "&limitRows=" & limitRows.ToString
        byt = System.Text.Encoding.ASCII.GetBytes(args)
        myWebRequest.ContentLength = byt.Length

        'Post Them ' To The Web Server
        objStream = myWebRequest.GetRequestStream()
        objStream.Write(byt, 0, byt.Length)

        Try
            objStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        'Done Posting
        'Get Response
        Dim myWebResponse As WebResponse = myWebRequest.GetResponse()

        ' Read The Returned Values 
        Dim sr As StreamReader = New StreamReader(myWebResponse.GetResponseStream())
        Dim other As String = sr.ReadToEnd.Trim
        Dim ReadValue As String = string_func_cls.Strip(other).Trim

        Dim out_string As String = gUnZip_php(ReadValue)

    End Sub

End Class
