' Keeps local SQL Server tables in step with a remote web API using form-encoded POSTs, and
' supplies the gzip/Base64 helpers for that exchange. Each import routine posts the API key and
' reads the reply. It passes the reply through string_func_cls.Strip, decompresses it with
' gUnZip_php and splits it into records on "(^|^)" and fields on "~~". It then empties its local
' table and refills it through one prepared INSERT. uploadPosLayout works the other way: it reads
' pos_layout rows whose offline flag is 1, 2 or 3 and posts each row as its own request. The table
' routines open the connection from getCmd before any network call, close it after their loop, and
' write a running record count into the ByRef tLabel; gZip pairs with gUnZip through a four-byte
' length prefix, while gZip_php and gUnZip_php work on bare gzip data.
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Text
Imports System.Web
Imports System.Data
Imports System.Data.SqlClient
Imports ixlavel.WelsalixOnline
Imports Microsoft.VisualBasic
Imports System.Security.Cryptography

Partial Public Class WelsalixOnline


    ''' <summary>
    ''' Replaces the whole doc_service_by table with the server's list. Fields arrive in the order
    ''' id, uuid, company, posdtluuid, adminuuid, commission, and offline is written as 0 for every
    ''' imported row.
    ''' </summary>
    Public Sub importDocServiceBy(ByRef tLabel As String)
        Dim pos_cmd As SqlCommand
        pos_cmd = getCmd()
        ' The connection is opened before the request is built, so it stays open for the whole
        ' download.
        pos_cmd.Connection.Open()

        Dim request As WebRequest
        Dim reqstream As Stream
        Dim response As WebResponse
        Dim resstream As StreamReader
        Dim responsereader As String
        Dim responsereader_def As String
        Dim arr_responsereader As String()

        ' The endpoint path is appended directly to varWELSALIXLink, so that value must already
        ' end with a slash.
        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_doc_service_by.php")
        request = HttpWebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The body carries only the API key; Encoding.ASCII turns any non-ASCII character into
        ' "?".
        Dim sendData As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)

        ' ContentLength has to be set before GetRequestStream, because HttpWebRequest fixes its
        ' headers once the stream is handed out.
        request.ContentLength = sendData.Length

        reqstream = request.GetRequestStream()
        reqstream.Write(sendData, 0, sendData.Length)


        Try
            ' Closing the request stream completes the body, which GetResponse below depends on.
            reqstream.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        resstream = New StreamReader(response.GetResponseStream())

        ' Whitespace is trimmed both before and after Strip, so the text passed to the Base64
        ' decoder has no leading or trailing blanks.
        responsereader = string_func_cls.Strip(resstream.ReadToEnd().Trim()).Trim()
        ' gUnZip_php returns the expiry message unchanged, so that reply reaches the checks below
        ' without a Base64 decode.
        responsereader_def = gUnZip_php(responsereader)
        ' Split uses the literal delimiter, not a pattern: "7~~a~~1(^|^)8~~b~~1" gives two
        ' records, and a trailing delimiter leaves an empty last item that the loop skips.
        arr_responsereader = Split(responsereader_def, "(^|^)")

        ' These checks test the raw reply, not the decompressed text. They run before the DELETE,
        ' so an empty or expired reply leaves the existing rows in place.
        If responsereader = "" Then
            Exit Sub
        End If

        If responsereader = "Your account expired." Then
            Exit Sub
        End If

        ' Existing rows are removed first, so after a run the table holds only what this reply
        ' contained.
        pos_cmd.CommandText = "DELETE FROM doc_service_by;"
        pos_cmd.ExecuteNonQuery()
        pos_cmd.CommandText = "INSERT INTO doc_service_by(doc_service_by_id, docsrvcbyuuid, companyid, posdtluuid, adminuuid, commission, offline) values (@doc_service_by_id, @docsrvcbyuuid, @companyid, @posdtluuid, @adminuuid, @commission, @offline)"
        ' Any parameters still on the command from earlier use are dropped before the INSERT's own
        ' are declared.
        pos_cmd.Parameters.Clear()
        ' These calls give every placeholder in the INSERT a name, SqlDbType and size; Prepare
        ' rejects variable-length parameters such as NVarChar whose size is zero.
        t_my_param(pos_cmd, "@doc_service_by_id", SqlDbType.Int, 0)
        t_my_param(pos_cmd, "@docsrvcbyuuid", SqlDbType.NVarChar, 40)
        t_my_param(pos_cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(pos_cmd, "@posdtluuid", SqlDbType.NVarChar, 40)
        t_my_param(pos_cmd, "@adminuuid", SqlDbType.NVarChar, 40)
        t_my_param(pos_cmd, "@commission", SqlDbType.Float, 0)
        t_my_param(pos_cmd, "@offline", SqlDbType.Int, 0)
        ' Preparing once lets the loop rerun the same INSERT with only the values changed.
        pos_cmd.Prepare()

        Dim i As Integer = 1

        ' tString keeps the caller's original label, so each progress update replaces only the
        ' counter instead of piling onto the last one.
        Dim tString As String = tLabel
        For Each item As String In arr_responsereader
            If item = "" Then
                Continue For
            End If
            ' An expiry message inside the record list stops the import; rows already inserted
            ' stay.
            If item = "Your account expired." Then
                Exit For
            End If

            ' Example: with tLabel "Loading" on entry, after the third non-empty record it reads
            ' "Loading", a line break, then "3".
            tLabel = tString & vbNewLine & i
            i += 1
            Dim arr_FieldList As String() = Split(item, "~~")
            ' Val reads the leading number in the text and gives 0 when there is none, so "12"
            ' becomes 12 and "" becomes 0.
            pos_cmd.Parameters("@doc_service_by_id").Value = Val(arr_FieldList(0).ToString())
            pos_cmd.Parameters("@docsrvcbyuuid").Value = arr_FieldList(1).ToString()
            pos_cmd.Parameters("@companyid").Value = Val(arr_FieldList(2).ToString())
            pos_cmd.Parameters("@posdtluuid").Value = arr_FieldList(3).ToString()
            pos_cmd.Parameters("@adminuuid").Value = arr_FieldList(4).ToString()
            ' Commission is passed as text; the Float type on the parameter makes the provider
            ' convert it when the command runs.
            pos_cmd.Parameters("@commission").Value = arr_FieldList(5).ToString()
            pos_cmd.Parameters("@offline").Value = 0
            pos_cmd.ExecuteNonQuery()
        Next

        pos_cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends each pending local pos_layout row to the server, one POST per row. Each body holds the
    ''' row's columns as plain form values, along with the key and the terminal number.
    ''' </summary>
    Public Sub uploadPosLayout(ByRef tLabel As String)
        Dim pos_cmd As SqlCommand
        pos_cmd = getCmd()
        pos_cmd.Connection.Open()

        Dim pos_sdr As SqlDataReader
        Dim tString As String
        Dim dataResponse As String
        Dim uri As New Uri(varWELSALIXLink & "API/set_pos_layout.php")

        ' Offline values 1, 2 and 3 are selected here; rows holding 0, the value the import
        ' writes, are not sent.
        pos_cmd.CommandText = "select * from pos_layout where offline = '1' or offline= '2' or offline = '3';"
        pos_sdr = pos_cmd.ExecuteReader()

        dataResponse = ""

        Dim i As Integer = 1
        tString = tLabel
        While pos_sdr.Read()
            ' The counter advances for every row read, whether or not its upload succeeds.
            tLabel = tString & vbNewLine & i
            i += 1
            Dim request As WebRequest
            ' A new request object is created for each row because a WebRequest can be sent only
            ' once.
            request = HttpWebRequest.Create(uri)
            request.ContentType = "application/x-www-form-urlencoded"
            request.Method = "POST"

            Dim sCreatedDatetime As String
            Dim tCreatedDatetime As Date

            Try
                ' TryParse does not throw. When parsing fails it leaves tCreatedDatetime at
                ' Date.MinValue, which is then formatted like any other date, so the Catch rarely
                ' applies.
                Date.TryParse(pos_sdr("created_on").ToString, tCreatedDatetime)
                ' The pieces join to "yyyy-MM-dd HH:mm:ss", the same form the import writes back.
                sCreatedDatetime = tCreatedDatetime.ToString("yyyy-MM-dd" + " " + "HH:mm:ss")
            Catch ex As Exception
                sCreatedDatetime = ""
            End Try

            Dim sUpdatedDatetime As String
            Dim tUpdatedDatetime As Date

            Try
                Date.TryParse(pos_sdr("updated_on").ToString, tUpdatedDatetime)
                sUpdatedDatetime = tUpdatedDatetime.ToString("yyyy-MM-dd" + " " + "HH:mm:ss")
            Catch ex As Exception
                sUpdatedDatetime = ""
            End Try


            ' The row's columns are sent as key=value pairs in column order. created_on and
            ' updated_on use the reformatted strings from above, offline carries its stored value
            ' of 1, 2 or 3, and pos_terminal comes from varTerminalNo.
            Dim sendData As Byte() = ASCIIEncoding.ASCII.GetBytes("key=" & apikey &
                                                                  "&pos_layout_uuid=" & pos_sdr("pos_layout_uuid").ToString() &
                                                                  "&pos_layout_id=" & pos_sdr("pos_layout_id").ToString() &
                                                                  "&companyid=" & pos_sdr("companyid").ToString() &
                                                                  "&branchuuid=" & pos_sdr("branchuuid").ToString() &
                                                                  "&pos_layout_type=" & pos_sdr("pos_layout_type").ToString() &
                                                                  "&pos_layout_flip=" & pos_sdr("pos_layout_flip").ToString() &
                                                                  "&pos_layout_mirror=" & pos_sdr("pos_layout_mirror").ToString() &
                                                                  "&pos_layout_x=" & pos_sdr("pos_layout_x").ToString() &
                                                                  "&pos_layout_y=" & pos_sdr("pos_layout_y").ToString() &
                                                                  "&pos_layout_name=" & pos_sdr("pos_layout_name").ToString() &
                                                                  "&pos_layout_scrapped=" & pos_sdr("pos_layout_scrapped").ToString() &
                                                                  "&parent_layout=" & pos_sdr("parent_layout").ToString() &
                                                                  "&pos_floor=" & pos_sdr("pos_floor").ToString() &
                                                                  "&color=" & pos_sdr("color").ToString() &
                                                                  "&created_by=" & pos_sdr("created_by").ToString() &
                                                                  "&created_on=" & sCreatedDatetime &
                                                                  "&updated_by=" & pos_sdr("updated_by").ToString() &
                                                                  "&updated_on=" & sUpdatedDatetime &
                                                                  "&pos_layout_rotate=" & pos_sdr("pos_layout_rotate").ToString() &
                                                                  "&pos_terminal=" & varTerminalNo.ToString() &
                                                                  "&offline=" & pos_sdr("offline").ToString())
            ' reqstream starts as Nothing so that the cleanup Try below can still run when
            ' GetRequestStream fails.
            Dim reqstream As Stream = Nothing

            Dim response As WebResponse
            Dim resstream As StreamReader
            Dim responsereader As String

            ' Any network or server error for a row is swallowed here, and the loop goes on to the
            ' next row.
            Try
                request.ContentLength = sendData.Length
                reqstream = request.GetRequestStream()
                reqstream.Write(sendData, 0, sendData.Length)

                response = request.GetResponse()
                resstream = New StreamReader(response.GetResponseStream())
                responsereader = string_func_cls.Strip(resstream.ReadToEnd().Trim()).Trim()
            Catch ex As Exception
            End Try


            Try
                ' If the stream was never obtained, calling Close on Nothing throws and the empty
                ' Catch absorbs it.
                reqstream.Close()
            Catch ex As Exception

            End Try
        End While
        ' The reader is closed before the connection because the select used that same connection.
        pos_sdr.Close()

        pos_cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Rebuilds pos_layout from the server, keeping only records whose field 3 equals
    ''' currentBranchUUID.
    ''' </summary>
    Public Sub importPosLayout(ByRef tLabel As String)
        Dim pos_cmd As SqlCommand
        pos_cmd = getCmd()
        pos_cmd.Connection.Open()

        Dim request As WebRequest
        Dim reqstream As Stream
        Dim response As WebResponse
        Dim resstream As StreamReader
        Dim responsereader As String
        Dim responsereader_def As String
        Dim arr_responsereader As String()

        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_pos_layout.php")
        request = HttpWebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim sendData As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)

        request.ContentLength = sendData.Length

        reqstream = request.GetRequestStream()
        reqstream.Write(sendData, 0, sendData.Length)


        Try
            reqstream.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        resstream = New StreamReader(response.GetResponseStream())

        responsereader = string_func_cls.Strip(resstream.ReadToEnd().Trim()).Trim()
        responsereader_def = gUnZip_php(responsereader)
        arr_responsereader = Split(responsereader_def, "(^|^)")

        If responsereader = "" Then
            Exit Sub
        End If

        If responsereader = "Your account expired." Then
            Exit Sub
        End If

        ' The whole table is emptied, including rows of other branches, before the branch-filtered
        ' rows are inserted.
        pos_cmd.CommandText = "DELETE FROM pos_layout;"
        pos_cmd.ExecuteNonQuery()
        pos_cmd.CommandText = "INSERT INTO pos_layout(pos_layout_uuid, pos_layout_id, companyid, branchuuid, pos_layout_type, pos_layout_flip, pos_layout_mirror, pos_layout_x, pos_layout_y, pos_layout_name, pos_layout_scrapped, created_by, created_on, updated_by, updated_on, pos_floor, color, parent_layout, pos_layout_rotate, offline) values (@pos_layout_uuid, @pos_layout_id, @companyid, @branchuuid, @pos_layout_type, @pos_layout_flip, @pos_layout_mirror, @pos_layout_x, @pos_layout_y, @pos_layout_name, @pos_layout_scrapped, @created_by, @created_on, @updated_by, @updated_on, @pos_floor, @color, @parent_layout, @pos_layout_rotate, @offline)"
        pos_cmd.Parameters.Clear()
        t_my_param(pos_cmd, "@pos_layout_uuid", SqlDbType.NVarChar, 40)
        t_my_param(pos_cmd, "@pos_layout_id", SqlDbType.Int, 0)
        t_my_param(pos_cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(pos_cmd, "@branchuuid", SqlDbType.NVarChar, 40)
        t_my_param(pos_cmd, "@pos_layout_type", SqlDbType.NVarChar, 50)
        t_my_param(pos_cmd, "@pos_layout_flip", SqlDbType.Int, 0)
        t_my_param(pos_cmd, "@pos_layout_mirror", SqlDbType.Int, 0)
        t_my_param(pos_cmd, "@pos_layout_x", SqlDbType.Int, 0)
        t_my_param(pos_cmd, "@pos_layout_y", SqlDbType.Int, 0)
        t_my_param(pos_cmd, "@pos_layout_name", SqlDbType.NVarChar, 50)
        t_my_param(pos_cmd, "@pos_layout_scrapped", SqlDbType.Int, 0)
        t_my_param(pos_cmd, "@created_by", SqlDbType.Int, 0)
        t_my_param(pos_cmd, "@created_on", SqlDbType.DateTime, 0)
        t_my_param(pos_cmd, "@updated_by", SqlDbType.Int, 0)
        t_my_param(pos_cmd, "@updated_on", SqlDbType.DateTime, 0)
        t_my_param(pos_cmd, "@pos_floor", SqlDbType.NVarChar, 50)
        t_my_param(pos_cmd, "@color", SqlDbType.NVarChar, 50)
        t_my_param(pos_cmd, "@parent_layout", SqlDbType.NVarChar, 40)
        t_my_param(pos_cmd, "@pos_layout_rotate", SqlDbType.Int, 0)
        t_my_param(pos_cmd, "@offline", SqlDbType.Int, 0)
        pos_cmd.Prepare()

        Dim i As Integer = 1

        Dim tString As String = tLabel
        For Each item As String In arr_responsereader
            If item = "" Then
                Continue For
            End If
            If item = "Your account expired." Then
                Exit For
            End If

            ' The counter advances for every non-empty record, including records that the branch
            ' check then skips.
            tLabel = tString & vbNewLine & i
            i += 1
            Dim arr_FieldList As String() = Split(item, "~~")

            ' Field order is 0 uuid, 1 id, 2 company, 3 branch, 4 type, 5 flip, 6 mirror, 7 x, 8
            ' y, 9 name, 10 scrapped, 11 created_by, 12 created_on, 13 updated_by, 14 updated_on,
            ' 15 floor, 16 color, 17 parent, 18 rotate.
            If arr_FieldList(3).ToString() = currentBranchUUID Then
                Dim sCreatedDatetime As String
                Dim tCreatedDatetime As Date

                Try
                    ' Single quotes are removed before parsing. If parsing fails, the value stays
                    ' at Date.MinValue (year 1), so the year test replaces it with the fixed
                    ' year-1900 string; a real date before 1900 is floored the same way.
                    Date.TryParse(arr_FieldList(12).ToString.Replace("'", ""), tCreatedDatetime)
                    If tCreatedDatetime.Year < 1900 Then
                        sCreatedDatetime = "1900-01-01 00:00:00"
                    Else
                        sCreatedDatetime = tCreatedDatetime.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    sCreatedDatetime = "1900-01-01 00:00:00"
                End Try

                Dim sUpdatedDatetime As String
                Dim tUpdatedDatetime As Date

                Try
                    ' Handled exactly like created_on: a failed parse or a year before 1900 gives
                    ' the same fixed floor string.
                    Date.TryParse(arr_FieldList(14).ToString.Replace("'", ""), tUpdatedDatetime)
                    If tUpdatedDatetime.Year < 1900 Then
                        sUpdatedDatetime = "1900-01-01 00:00:00"
                    Else
                        sUpdatedDatetime = tUpdatedDatetime.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    sUpdatedDatetime = "1900-01-01 00:00:00"
                End Try

                pos_cmd.Parameters("@pos_layout_uuid").Value = arr_FieldList(0).ToString()
                ' Numeric fields go in as text and the provider converts them to Int when the
                ' command runs. Only rotate passes through Val first, so an empty rotate becomes
                ' 0.
                pos_cmd.Parameters("@pos_layout_id").Value = arr_FieldList(1).ToString()
                pos_cmd.Parameters("@companyid").Value = arr_FieldList(2).ToString()
                pos_cmd.Parameters("@branchuuid").Value = arr_FieldList(3).ToString()
                pos_cmd.Parameters("@pos_layout_type").Value = arr_FieldList(4).ToString()
                pos_cmd.Parameters("@pos_layout_flip").Value = arr_FieldList(5).ToString()
                pos_cmd.Parameters("@pos_layout_mirror").Value = arr_FieldList(6).ToString()
                pos_cmd.Parameters("@pos_layout_x").Value = arr_FieldList(7).ToString()
                pos_cmd.Parameters("@pos_layout_y").Value = arr_FieldList(8).ToString()
                pos_cmd.Parameters("@pos_layout_name").Value = arr_FieldList(9).ToString()
                pos_cmd.Parameters("@pos_layout_scrapped").Value = arr_FieldList(10).ToString()
                pos_cmd.Parameters("@created_by").Value = arr_FieldList(11).ToString()
                pos_cmd.Parameters("@created_on").Value = sCreatedDatetime
                pos_cmd.Parameters("@updated_by").Value = arr_FieldList(13).ToString()
                pos_cmd.Parameters("@updated_on").Value = sUpdatedDatetime
                pos_cmd.Parameters("@pos_floor").Value = arr_FieldList(15).ToString()
                pos_cmd.Parameters("@color").Value = arr_FieldList(16).ToString()
                pos_cmd.Parameters("@parent_layout").Value = arr_FieldList(17).ToString()
                pos_cmd.Parameters("@pos_layout_rotate").Value = Val(arr_FieldList(18).ToString())
                pos_cmd.Parameters("@offline").Value = 0
                pos_cmd.ExecuteNonQuery()
            End If
        Next

        pos_cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Compresses the UTF-16 bytes of text and returns Base64 of a four-byte length prefix followed
    ''' by the gzip data, which is the layout gUnZip reads.
    ''' </summary>
    Public Function gZip(text As String) As String
        Dim bytes As Byte() = System.Text.Encoding.Unicode.GetBytes(text)

        Dim msi As New MemoryStream()
        ' leaveOpen True keeps msi usable after the Using block. Disposing the GZipStream is what
        ' writes the gzip trailer, so msi is read only after End Using.
        Using gs As New GZipStream(msi, CompressionMode.Compress, True)
            gs.Write(bytes, 0, bytes.Length)
        End Using
        ' The position is reset to 0 so that the Read below copies from the start of the
        ' compressed data.
        msi.Position = 0

        Dim mso As New MemoryStream()
        ' A VB array declaration gives the upper index, so msi.Length - 1 yields exactly
        ' msi.Length bytes.
        Dim gbuffer(msi.Length - 1) As Byte
        msi.Read(gbuffer, 0, gbuffer.Length)

        Dim inData As Byte() = Nothing
        ' An upper index of Length + 3 gives Length + 4 bytes: four for the prefix and the rest
        ' for the gzip data.
        Dim outBuffer(gbuffer.Length + 3) As Byte
        Buffer.BlockCopy(gbuffer, 0, outBuffer, 4, gbuffer.Length)
        ' The prefix is the uncompressed byte count in BitConverter's machine byte order. For the
        ' text "ab" it is 4, since UTF-16 uses two bytes per character.
        Buffer.BlockCopy(BitConverter.GetBytes(bytes.Length), 0, outBuffer, 0, 4)
        inData = outBuffer

        Return Convert.ToBase64String(inData)

    End Function
    ''' <summary>
    ''' Compresses the same way as gZip but returns Base64 of the bare gzip data, with no length
    ''' prefix.
    ''' </summary>
    Public Function gZip_php(text As String) As String
        Dim bytes As Byte() = System.Text.Encoding.Unicode.GetBytes(text)

        Dim msi As New MemoryStream()
        Using gs As New GZipStream(msi, CompressionMode.Compress, True)
            gs.Write(bytes, 0, bytes.Length)
        End Using
        msi.Position = 0

        Dim mso As New MemoryStream()
        Dim gbuffer(msi.Length - 1) As Byte
        msi.Read(gbuffer, 0, gbuffer.Length)

        Dim outBuffer(gbuffer.Length + 3) As Byte
        Buffer.BlockCopy(gbuffer, 0, outBuffer, 4, gbuffer.Length)
        Buffer.BlockCopy(BitConverter.GetBytes(bytes.Length), 0, outBuffer, 0, 4)

        Return Convert.ToBase64String(gbuffer)

    End Function

    ''' <summary>
    ''' Reverses gZip: the first four bytes give the decompressed length, which sizes the output
    ''' buffer, and the remaining bytes are the gzip stream.
    ''' </summary>
    Public Function gUnZip(compressedText As String) As String
        Dim gzBuffer As Byte() = Convert.FromBase64String(compressedText)
        Using ms As New MemoryStream()
            Dim msgLength As Integer = BitConverter.ToInt32(gzBuffer, 0)
            ' Writing from offset 4 skips the length prefix, so the decompressor sees only gzip
            ' data.
            ms.Write(gzBuffer, 4, gzBuffer.Length - 4)

            Dim buffer As Byte() = New Byte(msgLength - 1) {}

            ' The stream must be rewound after writing; otherwise decompression would start at its
            ' end.
            ms.Position = 0
            Using gzip As New GZipStream(ms, CompressionMode.Decompress)
                gzip.Read(buffer, 0, buffer.Length)
            End Using

            ' Decodes as UTF-16 to match the encoding gZip compressed.
            Return Encoding.Unicode.GetString(buffer, 0, buffer.Length)
        End Using
    End Function

    ''' <summary>
    ''' Decodes Base64, decompresses the gzip data and reads it as text. The expiry message is
    ''' returned as it is, because it is not Base64.
    ''' </summary>
    Public Function gUnZip_php(compressedText As String) As String
        Dim decompressedText = ""
        If compressedText = "Your account expired." Then
            Return compressedText
        End If
        Dim gzBuffer As Byte() = Convert.FromBase64String(compressedText)
        Using ms As New MemoryStream()
            ms.Write(gzBuffer, 0, gzBuffer.Length)
            ms.Position = 0
            Using gzip As New GZipStream(ms, CompressionMode.Decompress)

                ' A StreamReader created without an encoding reads UTF-8 unless the data starts
                ' with a byte order mark for another encoding.
                Using asdf2 As New StreamReader(gzip)


                    decompressedText = asdf2.ReadToEnd()


                End Using
            End Using
        End Using

        Return decompressedText
    End Function

    ''' <summary>
    ''' Posts parametersString to url as a single form field named data that holds the compressed
    ''' payload.
    ''' </summary>
    Public Sub uploadGZippedData(ByVal url As Uri, ByVal parametersString As String)
        Dim request As WebRequest
        request = HttpWebRequest.Create(url)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        ''Compressing data.

        Dim gZippedData As String
        ' The parameters are URL-encoded and then compressed by gZip_php as UTF-16 bytes. The
        ' receiver therefore has to Base64-decode, gunzip, read UTF-16 and URL-decode to get them
        ' back.
        gZippedData = gZip_php(HttpUtility.UrlEncode(parametersString))

        ' The Base64 text is URL-encoded again because Base64 uses "+", "/" and "=", which a form
        ' body would misread; "+" would become a space.
        Dim sendData As Byte() = ASCIIEncoding.ASCII.GetBytes("data=" & HttpUtility.UrlEncode(gZippedData))
        Dim reqstream As Stream = Nothing

        Dim response As WebResponse
        Dim resstream As StreamReader
        Dim responsereader As String

        request.ContentLength = sendData.Length
        reqstream = request.GetRequestStream()
        reqstream.Write(sendData, 0, sendData.Length)


        ' GetResponse completes the exchange, and any network or server error surfaces here to the
        ' caller, since this method has no Try around it.
        response = request.GetResponse()
        resstream = New StreamReader(response.GetResponseStream())
        responsereader = string_func_cls.Strip(resstream.ReadToEnd().Trim()).Trim()


        Try
            reqstream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces event_calendar_type with the server's list, where each record holds an id, a
    ''' description and a display flag.
    ''' </summary>
    Public Sub importEventCalendarType(ByRef tLabel As String)

        Dim pos_cmd As SqlCommand
        pos_cmd = getCmd()
        pos_cmd.Connection.Open()

        Dim request As WebRequest
        Dim reqstream As Stream
        Dim response As WebResponse
        Dim resstream As StreamReader
        Dim responsereader As String
        Dim responseuncompress As String
        Dim arr_responsereader As String()

        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_event_calendar_type.php")

        request = HttpWebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim sendData As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)

        request.ContentLength = sendData.Length

        reqstream = request.GetRequestStream()
        reqstream.Write(sendData, 0, sendData.Length)

        Try
            reqstream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        resstream = New StreamReader(response.GetResponseStream())

        responsereader = string_func_cls.Strip(resstream.ReadToEnd().Trim()).Trim()
        ' The expiry text passes through gUnZip_php unchanged, so the checks below still match it.
        responseuncompress = gUnZip_php(responsereader)
        arr_responsereader = Split(responseuncompress, "(^|^)")

        ' As in the other imports, both early exits come before the DELETE, so an empty or expired
        ' reply keeps the current rows.
        If responsereader = "" Then
            Exit Sub
        End If

        If responsereader = "Your account expired." Then
            Exit Sub
        End If

        pos_cmd.CommandText = "DELETE FROM event_calendar_type;"
        pos_cmd.ExecuteNonQuery()
        pos_cmd.CommandText = "INSERT INTO event_calendar_type(event_type_id, event_type_desc, display) values (@event_type_id, @event_type_desc, @display)"
        pos_cmd.Parameters.Clear()
        t_my_param(pos_cmd, "@event_type_id", SqlDbType.Int, 0)
        t_my_param(pos_cmd, "@event_type_desc", SqlDbType.NVarChar, 50)
        t_my_param(pos_cmd, "@display", SqlDbType.NVarChar, 1)

        pos_cmd.Prepare()

        Dim i As Integer = 1

        Dim tString As String = tLabel
        For Each item As String In arr_responsereader
            If item = "" Then
                Continue For
            End If
            If item = "Your account expired." Then
                Exit For
            End If

            tLabel = tString & vbNewLine & i
            i += 1

            Dim arr_FieldList As String() = Split(item, "~~")

            ' All three fields go in as raw strings, including the id, which the provider converts
            ' to Int when the command runs; display is sized to one character.
            pos_cmd.Parameters("@event_type_id").Value = arr_FieldList(0)
            pos_cmd.Parameters("@event_type_desc").Value = arr_FieldList(1)
            pos_cmd.Parameters("@display").Value = arr_FieldList(2)
            pos_cmd.ExecuteNonQuery()
        Next

        pos_cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces event_status with the server's list of status id, description and background
    ''' colour.
    ''' </summary>
    Public Sub importEventStatus(ByRef tLabel As String)

        Dim pos_cmd As SqlCommand
        pos_cmd = getCmd()
        pos_cmd.Connection.Open()

        Dim request As WebRequest
        Dim reqstream As Stream
        Dim response As WebResponse
        Dim resstream As StreamReader
        Dim responsereader As String
        Dim responseuncompress As String
        Dim arr_responsereader As String()

        Dim uri As New Uri(varWELSALIXLink & "APIv2/get_event_status.php")

        request = HttpWebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim sendData As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)

        request.ContentLength = sendData.Length

        reqstream = request.GetRequestStream()
        reqstream.Write(sendData, 0, sendData.Length)

        Try
            reqstream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        resstream = New StreamReader(response.GetResponseStream())

        responsereader = string_func_cls.Strip(resstream.ReadToEnd().Trim()).Trim()
        responseuncompress = gUnZip_php(responsereader)
        arr_responsereader = Split(responseuncompress, "(^|^)")

        If responsereader = "" Then
            Exit Sub
        End If

        If responsereader = "Your account expired." Then
            Exit Sub
        End If

        pos_cmd.CommandText = "DELETE FROM event_status;"
        pos_cmd.ExecuteNonQuery()
        pos_cmd.CommandText = "INSERT INTO event_status(event_status_id, event_status_desc, background_color) values (@event_status_id, @event_status_desc, @background_color)"
        pos_cmd.Parameters.Clear()
        t_my_param(pos_cmd, "@event_status_id", SqlDbType.Int, 0)
        t_my_param(pos_cmd, "@event_status_desc", SqlDbType.NVarChar, 20)
        t_my_param(pos_cmd, "@background_color", SqlDbType.NVarChar, 10)

        ' Prepared once with the fixed sizes above, then reused for every record in the loop.
        pos_cmd.Prepare()

        Dim i As Integer = 1

        Dim tString As String = tLabel
        For Each item As String In arr_responsereader
            If item = "" Then
                Continue For
            End If
            If item = "Your account expired." Then
                Exit For
            End If

            tLabel = tString & vbNewLine & i
            i += 1

            Dim arr_FieldList As String() = Split(item, "~~")

            ' Unlike the calendar-type import, the id passes through Val here, so a non-numeric id
            ' becomes 0.
            pos_cmd.Parameters("@event_status_id").Value = Val(arr_FieldList(0).ToString())
            pos_cmd.Parameters("@event_status_desc").Value = arr_FieldList(1)
            pos_cmd.Parameters("@background_color").Value = arr_FieldList(2)
            pos_cmd.ExecuteNonQuery()
        Next

        pos_cmd.Connection.Close()
    End Sub

End Class
