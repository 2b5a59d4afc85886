' Keeps the local pet_jobsheet table in step with the online service in two phases.
' importPetJobSheetTemp posts the API key, decompresses the reply and refills temp_table with each
' remote uuid and its timestamps. importPetJobSheetMulti then deletes local job sheets that are
' stale or no longer listed remotely, and fetches the missing uuids in batches through
' importPetJobSheetViapetjobsheetuuid. temp_table is the shared state between the phases, and both
' methods show progress by rewriting the ByRef tLabel.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Partial Public Class WelsalixOnline
    Public Function importPetJobSheetTemp(ByRef tLabel As String) As String
        Dim myCommand As SqlCommand = getCmd()
        myCommand.Connection.Open()
        Dim request As Net.WebRequest
        Dim response As Net.WebResponse
        Dim dataStream As Stream
        Dim myReader As StreamReader
        Dim output As String
        Dim postReq As Byte()
        Dim postBack As String
        Dim uri As New System.Uri(varWELSALIXLink & "APIv2/get_pet_jobsheet_temp.php")
        request = Net.WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        postReq = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = postReq.Length
        dataStream = request.GetRequestStream
        dataStream.Write(postReq, 0, postReq.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse
        myReader = New StreamReader(response.GetResponseStream)
        postBack = string_func_cls.Strip(myReader.ReadToEnd.Trim).Trim
        ' postBack holds the raw stripped reply and output the decompressed text; the empty and
        ' expiry checks test postBack, while the authentication check tests output but returns
        ' postBack.
        output = gUnZip_php(postBack)

        If postBack = "" Then
            Return ""
        ElseIf postBack = "Your account expired." Then
            Return postBack
        ElseIf output = "Authentication failed" Then
            Return postBack
        End If

        ' Records are split on "(^|^)" and fields on "~~": 0 id, 1 uuid, 2 creation date, 3 update
        ' date. For example, "5~~abc~~2020-01-01~~2021-02-03" inserts tempid 5 and tempuuid "abc".
        Dim arrLine() As String = Split(output, "(^|^)")
        ' The table is emptied so it holds only this reply, which the queries in
        ' importPetJobSheetMulti rely on.
        myCommand.CommandText = "DELETE FROM temp_table;"
        myCommand.ExecuteNonQuery()
        myCommand.CommandText = "INSERT INTO temp_table (tempid, " &
                                "tempuuid, " &
                                "datecreation, " &
                                "dateupdate) values (" &
                                "@tempid, " &
                                "@tempuuid, " &
                                "@datecreation, " &
                                "@dateupdate)"
        myCommand.Parameters.Clear()
        tsql_mysql.t_my_param(myCommand, "@tempid", SqlDbType.BigInt, 0)
        tsql_mysql.t_my_param(myCommand, "@tempuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(myCommand, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(myCommand, "@dateupdate", SqlDbType.DateTime, 0)
        ' Parameters are declared and prepared once; each row below only reassigns their values.
        myCommand.Prepare()
        Dim counter As Integer = 1
        Dim str_Label As String
        Dim datecreation As String
        Dim dateupdate As String
        Dim arrColumn() As String
        str_Label = tLabel
        ' Empty entries, such as one after a trailing separator, are skipped. An expiry line stops
        ' the loop, but rows already inserted stay and the method still returns "".
        For Each x As String In arrLine
            If x = "" Then
            ElseIf x = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            Else
                ' With a label of "Importing", the third row shows "Importing" followed by a new
                ' line and "3".
                tLabel = str_Label & vbCrLf & counter
                counter = counter + 1
                arrColumn = Split(x, "~~")
                datecreation = parseDatetime2(CDate(arrColumn(2).ToString))
                dateupdate = parseDatetime2(CDate(arrColumn(3).ToString))
                myCommand.Parameters("@tempid").Value = Val(arrColumn(0).ToString)
                myCommand.Parameters("@tempuuid").Value = arrColumn(1).ToString
                myCommand.Parameters("@datecreation").Value = datecreation
                myCommand.Parameters("@dateupdate").Value = dateupdate
                myCommand.ExecuteNonQuery()
            End If
        Next
        myCommand.Connection.Close()
        Return ""
    End Function
    Public Sub importPetJobSheetMulti(ByRef tLabel As String)
        Dim str_Label As String = tLabel
        ' The call rewrites tLabel with its row count, so the original text is restored
        ' afterwards.
        Dim importJRInvoice As String = importPetJobSheetTemp(tLabel)
        If importJRInvoice = "Your account expired." Then
            Exit Sub
        ElseIf importJRInvoice = "Authentication failed" Then
            MsgBox(importJRInvoice)
            Exit Sub
        End If
        tLabel = str_Label
        Dim cmd01 As SqlCommand = getCmd()
        cmd01.Connection.Open()
        Dim cmd02 As SqlCommand
        cmd02 = getCmd()
        cmd02.Connection.Open()

        ' The first branch selects uuids whose remote update is newer than the local one, but only
        ' when the remote year is after 2000. The second branch selects local rows that are
        ' missing remotely and have offline '0' or '3'. Deletes run on cmd02 because cmd01's
        ' connection is busy while its reader is open.
        cmd01.CommandText = "select tt.tempuuid as tempuuid from temp_table tt left join pet_jobsheet pjs on pjs.pet_jobsheetuuid = tt.tempuuid where (datepart(year, tt.dateupdate) > 2000 and tt.dateupdate > pjs.updated_date) union select pjs.pet_jobsheetuuid as tempuuid from pet_jobsheet pjs left join temp_table tt on tt.tempuuid = pjs.pet_jobsheetuuid where (tt.tempuuid is null and (pjs.offline = '0' or pjs.offline = '3'));"
        cmd01.CommandText = tsql_mysql.t_my_select(cmd01.CommandText)
        Dim cmd01reader As SqlDataReader = cmd01.ExecuteReader
        While cmd01reader.Read
            cmd02.CommandText = "delete from pet_jobsheet where pet_jobsheetuuid = @tempuuid;"
            cmd02.Parameters.Clear()
            cmd02.Parameters.AddWithValue("@tempuuid", cmd01reader.Item("tempuuid").ToString)
            cmd02.ExecuteNonQuery()
        End While
        cmd01reader.Close()
        cmd02.Connection.Close()

        ' Uuids missing locally now include new remote rows and the stale rows just deleted, so
        ' both are imported again.
        cmd01.CommandText = "select tt.tempuuid from temp_table tt left join pet_jobsheet pjs on pjs.pet_jobsheetuuid = tt.tempuuid where pjs.pet_jobsheetuuid is null;"
        cmd01reader = cmd01.ExecuteReader
        Dim counter As Integer = 0
        Dim counter2 As Integer = 0
        Dim strJR As String = ""
        str_Label = tLabel
        While cmd01reader.Read
            ' This builds a list such as ":uuid1:,:uuid2:".
            If strJR = "" Then
                strJR = strJR & ":" & cmd01reader.Item("tempuuid").ToString & ":"
            Else
                strJR = strJR & ",:" & cmd01reader.Item("tempuuid").ToString & ":"
            End If
            counter = counter + 1
            counter2 = counter2 + 1
            tLabel = str_Label & vbCrLf & counter2
            ' Each full batch of 20 is sent and reset. counter2 keeps the running total for the
            ' label.
            If counter = 20 Then
                importPetJobSheetViapetjobsheetuuid(strJR)
                strJR = ""
                counter = 0
            End If
        End While
        cmd01reader.Close()
        ' The remainder is sent here, and it is an empty string when the total was zero or a
        ' multiple of 20.
        importPetJobSheetViapetjobsheetuuid(strJR)
        cmd01.Connection.Close()
    End Sub
End Class
