' Keeps two local tables, the ingredient details and the pet job sheets, in step with an online
' service over HTTP POST. Each import first gets the list of server UUIDs into temp_table through
' a separate call and checks that call's returned status text. It then deletes local rows that the
' list marks as stale or gone, and fetches the missing UUIDs in batches of 20. Upload goes the
' other way: locally flagged ingredient rows are sent in gzipped batches, and each row's offline
' flag is updated through updateOfflineValue. The tLabel parameters are passed ByRef so the caller
' sees a running count appended to its original label text.
Imports System.Net
Imports System.IO
Imports System.Xml.XPath
Imports System.Security.Cryptography
Imports System.Text
Imports MySql.Data.MySqlClient

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Must run after the temp list is loaded, because both queries below join against temp_table;
    ''' the early exits stop the sync when that load reports an expired account or failed
    ''' authentication.
    ''' </summary>
    Public Sub importIngreDtlMulti(ByRef tLabel As String)
        Dim oldTLabel As String = tLabel
        Dim checkKey As String = importIngreDtlTemp(tLabel)
        If checkKey = "Your account expired." Then
            Exit Sub
        ElseIf checkKey = "Authentication failed" Then
            MsgBox(checkKey)
            Exit Sub
        End If

        ' Puts back the caller's original label, so the progress count below is appended to the
        ' starting text and not to whatever the temp import left behind.
        tLabel = oldTLabel

        Dim tCmd As SqlClient.SqlCommand = getCmd()
        tCmd.Connection.Open()
        ' A second command on its own connection does the deletes, because the open reader on tCmd
        ' keeps the first connection busy until it is closed.
        Dim tCmd2 As SqlClient.SqlCommand = getCmd()
        tCmd2.Connection.Open()

        ' Selects local rows whose UUID the server no longer lists, limited to offline values 0
        ' and 3; rows with other offline values are kept so they can still be uploaded.
        tCmd.CommandText = "select id.ingredtluuid as tempuuid from ingredtl id " & _
                            "left join temp_table tt on tt.tempuuid = id.ingredtluuid " & _
                            "where (tt.tempuuid is null and (id.offline = '0' or id.offline = '3'));"
        Dim reader As SqlClient.SqlDataReader = tCmd.ExecuteReader
        While reader.Read() = True
            tCmd2.CommandText = "delete from ingredtl where ingredtluuid = @tempuuid;"
            tCmd2.Parameters.Clear()
            tCmd2.Parameters.AddWithValue("@tempuuid", reader.Item("tempuuid").ToString)
            tCmd2.ExecuteNonQuery()
        End While
        reader.Close()
        tCmd2.Connection.Close()

        ' After the deletes, this finds every UUID the server lists that has no local row, meaning
        ' the ones still to be fetched.
        tCmd.CommandText = "select tt.tempuuid from temp_table tt left join ingredtl id on id.ingredtluuid = tt.tempuuid " & _
                            "where id.ingredtluuid is null;"
        reader = tCmd.ExecuteReader
        Dim countStack As Integer = 0
        Dim totalCount As Integer = 0
        Dim listUUID As String = ""
        Dim oldLabel As String = tLabel
        While reader.Read() = True
            If listUUID = "" Then
                ' Builds a comma-separated list of colon-wrapped UUIDs: after reading a and b the
                ' list is ":a:,:b:".
                listUUID = listUUID & ":" & reader.Item("tempuuid").ToString & ":"
            Else
                listUUID = listUUID & ",:" & reader.Item("tempuuid").ToString & ":"
            End If
            countStack = countStack + 1
            totalCount = totalCount + 1
            tLabel = oldLabel & vbCrLf & totalCount
            ' Sends a request every 20 UUIDs; with 45 missing rows the batches are 20, 20 and then
            ' 5 in the trailing call below.
            If countStack = 20 Then
                importIngreDtlViaingredtluuid(listUUID)
                listUUID = ""
                countStack = 0
            End If
        End While
        reader.Close()

        ' Sends whatever is left after the loop; when the count is an exact multiple of 20, this
        ' list is empty.
        importIngreDtlViaingredtluuid(listUUID)

        tCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Posts the colon-wrapped UUID list with the API key, decodes the reply and inserts one
    ''' ingredtl row per returned record, marked offline 0 as it comes from the server.
    ''' </summary>
    Public Sub importIngreDtlViaingredtluuid(ByVal ingredtluuid As String)
        Dim tCmd As SqlClient.SqlCommand = getCmd()
        tCmd.Connection.Open()

        Dim strReader As StreamReader
        Dim sourceURI As New Uri(varWELSALIXLink & "APIv2/get_ingredtl_multi.php")
        Dim requestObj As WebRequest = WebRequest.Create(sourceURI)
        requestObj.ContentType = "application/x-www-form-urlencoded"
        requestObj.Method = "POST"
        Dim myData() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" + apikey + "&ingredtluuid=" + ingredtluuid)
        requestObj.ContentLength = myData.Length
        Dim myStream As Stream = requestObj.GetRequestStream()
        myStream.Write(myData, 0, myData.Length)
        Try
            myStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim responseObj As WebResponse = requestObj.GetResponse()
        strReader = New StreamReader(responseObj.GetResponseStream)
        ' The raw reply is stripped and trimmed, then unzipped; the empty and expired checks use
        ' the raw text, while the authentication check uses the unzipped text.
        Dim returnString1 As String = string_func_cls.Strip(strReader.ReadToEnd().Trim()).Trim()
        Dim returnString As String = gUnZip_php(returnString1)
        If returnString1 = "" Then
            Exit Sub
        ElseIf returnString1 = "Your account expired." Then
            Exit Sub
        ElseIf returnString = "Authentication failed" Then
            MsgBox(returnString)
            Exit Sub
        End If

        ' Records are separated by "(^|^)" and fields by "~~", in the order uuid, item uuid,
        ' ingredient uuid, usage, unit uuid, unit name, company id and remark.
        Dim Split_result() As String = Split(returnString, "(^|^)")

        tCmd.CommandText = "INSERT INTO ingredtl (ingredtluuid, itemuuid, ingreuuid, [usage], unituuid, unitname, companyid, remark, offline) values " & _
                            "(@ingredtluuid, @itemuuid, @ingreuuid, @usage, @unituuid, @unitname, @companyid, @remark, @offline)"
        tCmd.CommandText = tsql_mysql.t_my_insert(tCmd.CommandText)

        tCmd.Parameters.Clear()
        tsql_mysql.t_my_param(tCmd, "@ingredtluuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tCmd, "@itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tCmd, "@ingreuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tCmd, "@usage", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(tCmd, "@unituuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tCmd, "@unitname", SqlDbType.NVarChar, 50)
        tsql_mysql.t_my_param(tCmd, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tCmd, "@remark", SqlDbType.NVarChar, 4000)
        tsql_mysql.t_my_param(tCmd, "@offline", SqlDbType.Int, 0)
        ' Parameters are declared and the command is prepared once, so the loop only swaps values
        ' for each record.
        tCmd.Prepare()

        Dim f As Integer = 1
        For Each str As String In Split_result
            ' Empty pieces, such as the one left by a trailing separator, are skipped; an expiry
            ' message inside the payload stops the loop, and rows already inserted stay in place.
            If str = "" Then
                Continue For
            ElseIf str = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            f = f + 1
            Dim splitStr2() As String = Split(str, "~~")

            tCmd.Parameters("@ingredtluuid").Value = splitStr2(0).ToString
            tCmd.Parameters("@itemuuid").Value = splitStr2(1).ToString
            tCmd.Parameters("@ingreuuid").Value = splitStr2(2).ToString
            ' Val turns a non-numeric usage into 0 instead of throwing.
            tCmd.Parameters("@usage").Value = Val(splitStr2(3).ToString)
            tCmd.Parameters("@unituuid").Value = splitStr2(4).ToString
            tCmd.Parameters("@unitname").Value = splitStr2(5).ToString
            tCmd.Parameters("@companyid").Value = splitStr2(6).ToString
            tCmd.Parameters("@remark").Value = splitStr2(7).ToString
            tCmd.Parameters("@offline").Value = 0

            tCmd.ExecuteNonQuery()
        Next

        tCmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Uploads every ingredient row whose offline flag is 1, 2 or 3, sending 20 rows per gzipped
    ''' POST.
    ''' </summary>
    Public Sub uploadIngreDtl(ByRef tLabel As String)
        Dim tCmd As SqlClient.SqlCommand = getCmd()
        tCmd.Connection.Open()
        Dim strReader As SqlClient.SqlDataReader
        Dim sourceURI As New Uri(varWELSALIXLink & "APIv2/set_ingredtl.php")

        tCmd.CommandText = "select * from ingredtl where offline = " & _
                           "'1' or offline= '2' or offline = '3';"
        strReader = tCmd.ExecuteReader

        Dim result As String = ""
        Dim f As Integer = 1
        Dim oldTLabel As String = tLabel
        Dim dataquery As String = ""
        Dim tMax As Integer = 20
        Dim tStack As Integer = 0

        Dim tSQLUUID As String = ""
        Dim tSQLIndex As Integer = 0

        While strReader.Read() = True
            ' The counter shown in the label counts rows read, not rows confirmed by the server.
            tLabel = oldTLabel & vbCrLf & f
            f = f + 1
            ' Rows are joined with "(^|^)" and fields with "~~" as name=value pairs, the same
            ' separators the import side parses; every row repeats the API key.
            If dataquery <> "" Then
                dataquery = dataquery & "(^|^)"
            End If
            dataquery = dataquery & "key=" & apikey & _
            "~~ingredtluuid=" & strReader.Item("ingredtluuid").ToString & _
            "~~itemuuid=" & strReader.Item("itemuuid").ToString & _
            "~~ingreuuid=" & strReader.Item("ingreuuid").ToString & _
            "~~usage=" & strReader.Item("usage").ToString & _
            "~~unituuid=" & strReader.Item("unituuid").ToString & _
            "~~unitname=" & strReader.Item("unitname").ToString & _
            "~~companyid=" & strReader.Item("companyid").ToString & _
            "~~remark=" & strReader.Item("remark").ToString & _
            "~~offline=" & strReader.Item("offline").ToString
            tStack = tStack + 1
            ' When 20 rows have collected, they are sent and the buffer is reset; any remainder is
            ' sent after the loop.
            If tStack = tMax Then
                uploadGZippedData(sourceURI, dataquery)
                dataquery = ""
                tStack = 0
            End If
            ' Each row's UUID is handed to updateOfflineValue along with the shared tSQLUUID and
            ' tSQLIndex accumulators, so the flag changes build up across rows.
            updateOfflineValue(tSQLUUID, tSQLIndex, "ingredtl", "ingredtluuid", strReader.Item("ingredtluuid").ToString, False)
        End While
        strReader.Close()
        tCmd.Connection.Close()
        ' Sends the last partial batch, if any; this runs after the local connection has already
        ' been closed.
        If dataquery <> "" Then
            uploadGZippedData(sourceURI, dataquery)
        End If

        ' A final call with an empty UUID and the True flag closes off the accumulated offline
        ' updates.
        updateOfflineValue(tSQLUUID, tSQLIndex, "ingredtl", "ingredtluuid", "", True)
    End Sub

    ''' <summary>
    ''' Replaces the contents of temp_table with the server's list of job sheet UUIDs and their
    ''' creation and update dates. Returns "" on success or on an empty reply, and otherwise the raw
    ''' reply text, which callers compare against the expiry and authentication messages.
    ''' </summary>
    Public Function importDocServiceByTemp(ByRef tLabel As String) As String
        Dim tCmd As SqlClient.SqlCommand = getCmd()
        tCmd.Connection.Open()

        Dim strReader As StreamReader
        Dim sourceURI As New Uri(varWELSALIXLink & "APIv2/get_pet_jobsheet_temp.php")
        Dim requestObj As WebRequest = WebRequest.Create(sourceURI)
        requestObj.ContentType = "application/x-www-form-urlencoded"
        requestObj.Method = "POST"
        Dim myData() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" + apikey)
        requestObj.ContentLength = myData.Length
        Dim myStream As Stream = requestObj.GetRequestStream()
        myStream.Write(myData, 0, myData.Length)
        Try
            myStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim responseObj As WebResponse = requestObj.GetResponse()
        strReader = New StreamReader(responseObj.GetResponseStream)
        Dim returnString1 As String = string_func_cls.Strip(strReader.ReadToEnd().Trim()).Trim()
        Dim returnString As String = gUnZip_php(returnString1)
        If returnString1 = "" Then
            Return ""
        ElseIf returnString1 = "Your account expired." Then
            Return returnString1
        ElseIf returnString = "Authentication failed" Then
            Return returnString1
        End If

        Dim Split_result() As String = Split(returnString, "(^|^)")

        ' Clears the whole table first, so after a successful run temp_table holds exactly the
        ' server's current list.
        tCmd.CommandText = "DELETE FROM temp_table;"
        tCmd.ExecuteNonQuery()

        tCmd.CommandText = "INSERT INTO temp_table (tempid, tempuuid, datecreation, dateupdate) values " & _
                               "(@tempid, @tempuuid, @datecreation, @dateupdate)"
        tCmd.Parameters.Clear()
        tsql_mysql.t_my_param(tCmd, "@tempid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(tCmd, "@tempuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tCmd, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tCmd, "@dateupdate", SqlDbType.DateTime, 0)
        tCmd.Prepare()

        Dim f As Integer = 1
        Dim oldTLabel As String = tLabel
        For Each str As String In Split_result
            If str = "" Then
                Continue For
            ElseIf str = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = oldTLabel & vbCrLf & f
            f = f + 1
            ' Each record is split into id, UUID, creation date and update date, in that order.
            Dim splitStr2() As String = Split(str, "~~")

            ' Both dates go through CDate and then parseDatetime2; a value CDate cannot parse
            ' throws and ends the import partway.
            Dim datecreation As String = parseDatetime2(CDate(splitStr2(2).ToString))
            Dim dateupdate As String = parseDatetime2(CDate(splitStr2(3).ToString))

            tCmd.Parameters("@tempid").Value = Val(splitStr2(0).ToString)
            tCmd.Parameters("@tempuuid").Value = splitStr2(1).ToString
            tCmd.Parameters("@datecreation").Value = datecreation
            tCmd.Parameters("@dateupdate").Value = dateupdate

            tCmd.ExecuteNonQuery()
        Next

        tCmd.Connection.Close()

        Return ""

    End Function

    ''' <summary>
    ''' Syncs pet_jobsheet the same way as the ingredient import: load the temp list, delete stale
    ''' or vanished rows, then fetch the missing UUIDs 20 at a time.
    ''' </summary>
    Public Sub importDocServiceByMulti(ByRef tLabel As String)
        Dim oldTLabel As String = tLabel
        Dim checkKey As String = importPetJobSheetTemp(tLabel)
        If checkKey = "Your account expired." Then
            Exit Sub
        ElseIf checkKey = "Authentication failed" Then
            MsgBox(checkKey)
            Exit Sub
        End If

        tLabel = oldTLabel

        Dim tCmd As SqlClient.SqlCommand = getCmd()
        tCmd.Connection.Open()
        Dim tCmd2 As SqlClient.SqlCommand = getCmd()
        tCmd2.Connection.Open()

        ' The first half of the union picks server records updated after the year 2000 that are
        ' newer than the local copy. The second half picks local rows with offline 0 or 3 that the
        ' server no longer lists. When a temp row has no local match, the date comparison is
        ' against null and does not select it.
        tCmd.CommandText = "select tt.tempuuid as tempuuid from temp_table tt " & _
                            "left join pet_jobsheet pjs on pjs.pet_jobsheetuuid = tt.tempuuid " & _
                            "where (datepart(year, tt.dateupdate) > 2000 and tt.dateupdate > pjs.updated_date) " & _
                            "union select pjs.pet_jobsheetuuid as tempuuid from pet_jobsheet pjs " & _
                            "left join temp_table tt on tt.tempuuid = pjs.pet_jobsheetuuid where (tt.tempuuid is null and (pjs.offline = '0' or pjs.offline = '3'));"
        tCmd.CommandText = tsql_mysql.t_my_select(tCmd.CommandText)
        Dim reader As SqlClient.SqlDataReader = tCmd.ExecuteReader
        While reader.Read() = True
            tCmd2.CommandText = "delete from pet_jobsheet where pet_jobsheetuuid = @tempuuid;"
            tCmd2.Parameters.Clear()
            tCmd2.Parameters.AddWithValue("@tempuuid", reader.Item("tempuuid").ToString)
            tCmd2.ExecuteNonQuery()
        End While
        reader.Close()
        tCmd2.Connection.Close()

        ' This also picks up the rows just deleted as outdated, so they are fetched again in their
        ' newer server version.
        tCmd.CommandText = "select tt.tempuuid from temp_table tt left join pet_jobsheet pjs on pjs.pet_jobsheetuuid = tt.tempuuid " & _
                            "where pjs.pet_jobsheetuuid is null;"
        reader = tCmd.ExecuteReader
        Dim countStack As Integer = 0
        Dim totalCount As Integer = 0
        Dim listUUID As String = ""
        Dim oldLabel As String = tLabel
        While reader.Read() = True
            If listUUID = "" Then
                listUUID = listUUID & ":" & reader.Item("tempuuid").ToString & ":"
            Else
                listUUID = listUUID & ",:" & reader.Item("tempuuid").ToString & ":"
            End If
            countStack = countStack + 1
            totalCount = totalCount + 1
            tLabel = oldLabel & vbCrLf & totalCount
            ' Batches work as in the ingredient import; for example, 25 missing UUIDs give one
            ' call with 20 and a trailing call with 5.
            If countStack = 20 Then
                importPetJobSheetViapetjobsheetuuid(listUUID)
                listUUID = ""
                countStack = 0
            End If
        End While
        reader.Close()

        importPetJobSheetViapetjobsheetuuid(listUUID)

        tCmd.Connection.Close()
    End Sub

End Class
