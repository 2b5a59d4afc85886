' Synchronises three local SQL Server tables with the online service through HTTP form POSTs, in
' both directions. Upload routines read rows whose offline flag is 1, 2 or 3 and send each row as
' its own urlencoded POST with the api key, swallowing errors per row. Import routines send only
' the key, decode the reply with gUnZip_php, split it into records on (^|^) and into fields on ~~,
' then empty the local table and re-insert every record with offline set to 0. Uploads select only
' offline 1 to 3, so imported rows are not sent back. Each routine opens its own connection from
' getCmd and writes a running record count into the caller's tLabel string.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Data.SqlServerCe
Imports System.Web
Imports System.Net
Imports MySql.Data.MySqlClient
Partial Public Class WelsalixOnline

  ''' <summary>
  ''' Pushes each flagged attendance type to the server, one POST per row, while the data reader
  ''' stays open on the connection from getCmd.
  ''' </summary>
  Public Sub uploadAttendanceType(ByRef tLabel As String)
    Dim sCmd_from As SqlCommand = getCmd()
    sCmd_from.Connection.Open()

    ' The endpoint is joined by plain concatenation, so varWELSALIXLink must end with a slash for
    ' API/ to become a path segment.
    Dim myurl As New Uri(varWELSALIXLink & "API/set_attendance_type.php")

    ' Only rows whose offline flag is 1, 2 or 3 are selected; rows written by the imports carry 0
    ' and are left out.
    sCmd_from.CommandText = "select * from attendance_type where offline = '1' or offline= '2' or offline = '3';"
    Dim dr As SqlDataReader = sCmd_from.ExecuteReader()
    Dim id As Integer = 1
    ' The original label is kept so each row replaces the counter line instead of adding to it:
    ' after the third row, tLabel is the original text, a new line, and 3.
    Dim tLabel_tmp As String = tLabel
    While dr.Read
      tLabel = tLabel_tmp & vbNewLine & id
      id += 1
      ' create a request
      Dim request As WebRequest = WebRequest.Create(myurl)
      ' A fresh request is built for every row because a WebRequest can be sent only once.
      request.ContentType = "application/x-www-form-urlencoded"
      request.Method = "POST"

      Dim created_on As String
      Try
        Dim attendanceDate As Date
        ' A null or unparseable column makes TryParse return False and leave Date.MinValue, so the
        ' value sent is 0001-01-01 00:00:00; the 1900 text in the Catch is used only when an
        ' exception is raised.
        Date.TryParse(dr("created_on").ToString(), attendanceDate)
        created_on = attendanceDate.ToString("yyyy-MM-dd HH:mm:ss")
      Catch ex As Exception
        created_on = "1900-01-01 00:00:00"
      End Try

      ' turn our request string into a byte stream
      Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey _
                                                        & "&attn_type=" & dr("attn_type").ToString _
                                                        & "&attn_type_uuid=" & dr("attn_type_uuid").ToString _
                                                        & "&attn_group=" & dr("attn_group").ToString _
                                                        & "&attn_order=" & dr("attn_order").ToString _
                                                        & "&attn_color=" & dr("attn_color").ToString _
                                                        & "&attn_hide=" & dr("attn_hide").ToString _
                                                        & "&attn_default=" & dr("attn_default").ToString _
                                                        & "&departmentuuid=" & dr("departmentuuid").ToString _
                                                        & "&created_on=" & created_on _
                                                        & "&offline=" & dr("offline").ToString)

      ' The body is key=apikey followed by each column as name=value joined with &, in the order
      ' above. requestStream starts as Nothing and sits outside the Try so the close step after it
      ' can reach it whether or not the send got that far.
      Dim requestStream As Stream = Nothing

      ' Any failure while sending or reading the reply is swallowed, so one bad row does not stop
      ' the loop and the next row is still sent.
      Try
        request.ContentLength = postBytes.Length
        requestStream = request.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)

        ' GetResponse performs the exchange; an HTTP error status or unreachable host raises here
        ' and lands in the empty Catch.
        Dim response As WebResponse = request.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream())

        ' The reply is trimmed, passed through string_func_cls.Strip and trimmed again.
        Dim returnStr As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
      Catch ex As Exception
      End Try
      ' Closing runs for every row, after a failed send as well; an exception from it is shown in
      ' a message box instead of ending the loop.
      Try
        requestStream.Close()
      Catch ex As Exception
        MsgBox(ex.Message)
      End Try
    End While
    ' The reader is closed before the connection it reads from.
    dr.Close()
    sCmd_from.Connection.Close()
  End Sub
  ''' <summary>
  ''' Replaces the local attendance_type table with the server's list: one POST carrying only the
  ''' key, then a full delete and a re-insert of each record received. Failures of GetResponse or
  ''' the SQL commands are not caught here and reach the caller.
  ''' </summary>
  Public Sub ImportAttendanceType(ByRef tLabel As String)
    Dim cmd As SqlCommand = getCmd()
    cmd.Connection.Open()

    Dim myurl As New Uri(varWELSALIXLink & "APIv2/get_attendance_type.php")

    Dim request As WebRequest = WebRequest.Create(myurl)
    request.ContentType = "application/x-www-form-urlencoded"
    request.Method = "POST"

    ' The body holds only the key; no local rows are sent by the import.
    Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)

    request.ContentLength = postBytes.Length
    Dim requestStream As Stream = request.GetRequestStream()
    requestStream.Write(postBytes, 0, postBytes.Length)

    ' The body is closed before the reply is requested; a failure to close is only shown, and the
    ' import goes on.
    Try
      requestStream.Close()
    Catch ex As Exception
      MsgBox(ex.Message)
    End Try

    Dim response As WebResponse = request.GetResponse()
    Dim reader As New StreamReader(response.GetResponseStream())

    ' The reply is trimmed, stripped by string_func_cls.Strip, decoded by gUnZip_php and split
    ' into records on the literal separator (^|^).
    Dim returnStr As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
    Dim strx As String = gUnZip_php(returnStr)
    Dim strxarr As String() = Split(strx, "(^|^)")
    ' These checks test the raw reply after decoding but before the delete, so an empty reply or
    ' the expiry text leaves the existing local rows untouched.
    If returnStr = "" Then
      Exit Sub
    End If
    If returnStr = "Your account expired." Then
      Exit Sub
    End If

    ' From here the table is emptied and rebuilt, so the records in the reply become the whole
    ' local list.
    cmd.CommandText = "DELETE FROM attendance_type"
    cmd.ExecuteNonQuery()

    ' The insert and its parameters are declared and prepared once; the loop only assigns values
    ' and executes, so the names declared below must match those assigned in the loop.
    cmd.CommandText = "INSERT INTO attendance_type(attn_id, attn_type, attn_type_uuid, companyid, created_on, attn_group, attn_order, attn_color, attn_hide, attn_default, departmentuuid, offline) values (@attn_id, @attn_type, @attn_type_uuid, @companyid, @created_on, @attn_group, @attn_order, @attn_color, @attn_hide, @attn_default, @departmentuuid, @offline)"
    cmd.Parameters.Clear()
    tsql_mysql.t_my_param(cmd, "@attn_id", SqlDbType.Int, 0)
    tsql_mysql.t_my_param(cmd, "@attn_type", SqlDbType.NVarChar, 100)
    tsql_mysql.t_my_param(cmd, "@attn_type_uuid", SqlDbType.NVarChar, 40)
    tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
    tsql_mysql.t_my_param(cmd, "@created_on", SqlDbType.DateTime, 0)
    tsql_mysql.t_my_param(cmd, "@attn_group", SqlDbType.NVarChar, 50)
    tsql_mysql.t_my_param(cmd, "@attn_order", SqlDbType.Int, 0)
    tsql_mysql.t_my_param(cmd, "@attn_color", SqlDbType.NVarChar, 50)
    tsql_mysql.t_my_param(cmd, "@attn_hide", SqlDbType.Int, 0)
    tsql_mysql.t_my_param(cmd, "@attn_default", SqlDbType.Int, 0)
    tsql_mysql.t_my_param(cmd, "@departmentuuid", SqlDbType.NVarChar, 40)
    tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)

    cmd.Prepare()

    Dim id As Integer = 1
    Dim tLabel_tmp As String = tLabel
    ' Records are handled in reply order. Empty pieces, such as one after a trailing separator,
    ' are skipped, and a record equal to the expiry text stops the loop, keeping the rows inserted
    ' before it.
    For Each lineStr As String In strxarr
      If lineStr = "" Then
        Continue For
      End If
      If lineStr = "Your account expired." Then
        Exit For
      End If
      Dim new_created_on As Date
      tLabel = tLabel_tmp & vbNewLine & id
      id += 1
      ' Each record needs at least 11 ~~-separated fields, indices 0 to 10, in the order assigned
      ' below; a shorter record raises an index exception that is not caught here.
      Dim lineArr As String() = Split(lineStr, "~~")
      ' Field 4 becomes the created_on value through parseDateTime, which is also given the text
      ' 1949-01-01 00:00:01.
      new_created_on = parseDateTime(lineArr(4).ToString(), "1949-01-01 00:00:01")
      ' Numeric columns go through Val, which reads the leading number and gives 0 for text
      ' without one: Val of 12 is 12, and Val of an empty field is 0.
      cmd.Parameters("@attn_id").Value = Val(lineArr(0))
      cmd.Parameters("@attn_type").Value = lineArr(1)
      cmd.Parameters("@attn_type_uuid").Value = lineArr(2).ToString()
      cmd.Parameters("@companyid").Value = Val(lineArr(3).ToString())
      cmd.Parameters("@created_on").Value = new_created_on
      cmd.Parameters("@attn_group").Value = lineArr(5).ToString()
      cmd.Parameters("@attn_order").Value = Val(lineArr(6).ToString())
      cmd.Parameters("@attn_color").Value = lineArr(7).ToString()
      cmd.Parameters("@attn_hide").Value = Val(lineArr(8).ToString())
      cmd.Parameters("@attn_default").Value = Val(lineArr(9).ToString())
      cmd.Parameters("@departmentuuid").Value = lineArr(10).ToString()
      ' offline is forced to 0 whatever the server sent, so the upload routines, which select only
      ' 1 to 3, do not resend these rows.
      cmd.Parameters("@offline").Value = 0
      cmd.ExecuteNonQuery()
    Next lineStr
    cmd.Connection.Close()
  End Sub
  ''' <summary>
  ''' Same per-row upload pattern as the attendance types, for recurrence_item rows flagged offline
  ''' 1, 2 or 3, with four date columns converted before sending.
  ''' </summary>
  Public Sub uploadRecurrenceItem(ByRef tLabel As String)
    Dim sCmd_from As SqlCommand = getCmd()
    sCmd_from.Connection.Open()

    Dim myurl As New Uri(varWELSALIXLink & "API/set_recurrence_item.php")

    sCmd_from.CommandText = "select * from recurrence_item where offline = '1' or offline= '2' or offline = '3';"
    Dim dr As SqlDataReader = sCmd_from.ExecuteReader()
    Dim tmp As String = ""
    Dim id As Integer = 1
    Dim tLabel_tmp As String = tLabel
    While dr.Read
      ' create a request
      Dim request As WebRequest = WebRequest.Create(myurl)
      request.ContentType = "application/x-www-form-urlencoded"
      request.Method = "POST"
      ' Each of the four dates follows one rule: a parseable value is sent as yyyy-MM-dd HH:mm:ss,
      ' a null or unreadable one leaves Date.MinValue and goes out as 0001-01-01 00:00:00, and the
      ' 1900 text appears only if an exception occurs.
      Dim startdate As String
      Try
        Dim tmpDt As Date
        Date.TryParse(dr("startdate").ToString(), tmpDt)
        startdate = tmpDt.ToString("yyyy-MM-dd HH:mm:ss")
      Catch ex As Exception
        startdate = "1900-01-01 00:00:00"
      End Try
      Dim enddate As String
      Try
        Dim tmpDt As Date
        Date.TryParse(dr("enddate").ToString(), tmpDt)
        enddate = tmpDt.ToString("yyyy-MM-dd HH:mm:ss")
      Catch ex As Exception
        enddate = "1900-01-01 00:00:00"
      End Try
      Dim create_date As String
      Try
        Dim tmpDt As Date
        Date.TryParse(dr("create_date").ToString(), tmpDt)
        create_date = tmpDt.ToString("yyyy-MM-dd HH:mm:ss")
      Catch ex As Exception
        create_date = "1900-01-01 00:00:00"
      End Try
      Dim date_deleted As String
      Try
        Dim tmpDt As Date
        Date.TryParse(dr("date_deleted").ToString(), tmpDt)
        date_deleted = tmpDt.ToString("yyyy-MM-dd HH:mm:ss")
      Catch ex As Exception
        date_deleted = "1900-01-01 00:00:00"
      End Try
      ' turn our request string into a byte stream
      Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey _
                                                        & "&id=" & dr("id").ToString _
                                                        & "&recurrence_item_uuid=" & dr("recurrence_item_uuid").ToString _
                                                        & "&companyid=" & dr("companyid").ToString _
                                                        & "&customeruuid=" & dr("customeruuid").ToString _
                                                        & "&itemuuid=" & dr("itemuuid").ToString _
                                                        & "&startdate=" & startdate _
                                                        & "&enddate=" & enddate _
                                                        & "&refuuid=" & dr("refuuid").ToString _
                                                        & "&create_date=" & create_date _
                                                        & "&date_deleted=" & date_deleted _
                                                        & "&status=" & dr("status").ToString _
                                                        & "&recurr_status_uuid=" & dr("recurr_status_uuid").ToString _
                                                        & "&invoiceuuid=" & dr("invoiceuuid").ToString _
                                                        & "&rootinvdtluuid=" & dr("rootinvdtluuid").ToString _
                                                        & "&priceuuid=" & dr("priceuuid").ToString _
                                                        & "&type=" & dr("type").ToString _
                                                        & "&offline=" & dr("offline").ToString)

      Dim requestStream As Stream = Nothing

      ' The whole send is guarded, so a row that fails is passed over and the loop moves on to the
      ' next one.
      Try
        request.ContentLength = postBytes.Length
        requestStream = request.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)

        Dim response As WebResponse = request.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream())

        Dim returnStr As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
      Catch ex As Exception
      End Try
      Try
        ' Runs for every row; a close failure shows its message and the loop continues.
        requestStream.Close()
      Catch ex As Exception
        MsgBox(ex.Message)
      End Try

    End While
    dr.Close()
    sCmd_from.Connection.Close()
  End Sub
  ''' <summary>
  ''' Replaces the local recurrence_item table with the server's records, skipping records whose
  ''' refuuid checkDontSync flags. Unlike the attendance import, dates are normalised here, and the
  ''' insert text first passes through tsql_mysql.t_my_insert.
  ''' </summary>
  Public Sub importRecurrenceItem(ByRef tLabel As String)
    Dim cmd As SqlCommand = getCmd()
    cmd.Connection.Open()
    Dim myurl As New Uri(varWELSALIXLink & "APIv2/get_recurrence_item.php")

    Dim request As WebRequest = WebRequest.Create(myurl)
    request.ContentType = "application/x-www-form-urlencoded"
    request.Method = "POST"

    Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)

    request.ContentLength = postBytes.Length
    Dim requestStream As Stream = request.GetRequestStream()
    requestStream.Write(postBytes, 0, postBytes.Length)

    Try
      requestStream.Close()
    Catch ex As Exception
      MsgBox(ex.Message)
    End Try

    Dim response As WebResponse = request.GetResponse()
    Dim reader As New StreamReader(response.GetResponseStream())

    Dim returnStr As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
    Dim strx As String = gUnZip_php(returnStr)
    ' The empty and expiry checks come before the split and before the delete, so either case
    ' keeps the existing local rows.
    If returnStr = "" Then
      Exit Sub
    End If
    If returnStr = "Your account expired." Then

      Exit Sub
    End If

    Dim strxarr As String() = Split(strx, "(^|^)")

    ' Past this point the table holds only what the loop below inserts.
    cmd.CommandText = "DELETE FROM recurrence_item;"
    cmd.ExecuteNonQuery()

    cmd.CommandText = "INSERT INTO recurrence_item (id, recurrence_item_uuid, companyid, customeruuid, itemuuid, startdate, enddate, refuuid, create_date, date_deleted, [status], recurr_status_uuid, invoiceuuid, rootinvdtluuid, priceuuid, type, offline) values (@id, @recurrence_item_uuid, @companyid, @customeruuid, @itemuuid, @startdate, @enddate, @refuuid, @create_date, @date_deleted, @status, @recurr_status_uuid, @invoiceuuid, @rootinvdtluuid, @priceuuid, @type, @offline)"
    ' The result of tsql_mysql.t_my_insert replaces the command text before the parameters are
    ' declared and the statement is prepared.
    cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
    cmd.Parameters.Clear()
    tsql_mysql.t_my_param(cmd, "@id", SqlDbType.BigInt, 0)
    tsql_mysql.t_my_param(cmd, "@recurrence_item_uuid", SqlDbType.NVarChar, 40)
    tsql_mysql.t_my_param(cmd, "@companyid", SqlDbType.BigInt, 0)
    tsql_mysql.t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 40)
    tsql_mysql.t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 100)
    tsql_mysql.t_my_param(cmd, "@startdate", SqlDbType.DateTime, 0)
    tsql_mysql.t_my_param(cmd, "@enddate", SqlDbType.DateTime, 0)
    tsql_mysql.t_my_param(cmd, "@refuuid", SqlDbType.NVarChar, 40)
    tsql_mysql.t_my_param(cmd, "@create_date", SqlDbType.DateTime, 0)
    tsql_mysql.t_my_param(cmd, "@date_deleted", SqlDbType.DateTime, 0)
    tsql_mysql.t_my_param(cmd, "@status", SqlDbType.NVarChar, 100)
    tsql_mysql.t_my_param(cmd, "@recurr_status_uuid", SqlDbType.NVarChar, 40)
    tsql_mysql.t_my_param(cmd, "@invoiceuuid", SqlDbType.NVarChar, 40)
    tsql_mysql.t_my_param(cmd, "@rootinvdtluuid", SqlDbType.NVarChar, 40)
    tsql_mysql.t_my_param(cmd, "@priceuuid", SqlDbType.NVarChar, 40)
    tsql_mysql.t_my_param(cmd, "@type", SqlDbType.Int, 0)
    tsql_mysql.t_my_param(cmd, "@offline", SqlDbType.Int, 0)

    cmd.Prepare()

    Dim id As Integer = 1
    Dim tLabel_tmp As String = tLabel
    For Each lineStr As String In strxarr
      If lineStr = "" Then
        Continue For
      End If
      ' An expiry record shows a message and ends the loop; records inserted before it stay in the
      ' table.
      If lineStr = "Your account expired." Then
        MsgBox("Your online account expired, please do not use serial online.")
        Exit For
      End If
      tLabel = tLabel_tmp & vbNewLine & id
      id += 1
      ' Each record needs at least 16 fields, indices 0 to 15. The dates sit at 5, 6, 8 and 9, and
      ' refuuid sits at 7.
      Dim lineArr As String() = Split(lineStr, "~~")
      ' Each date has its single quotes removed, is parsed, and is clamped to 1900-01-01 00:00:00
      ' when its year is below 1900. A failed TryParse leaves Date.MinValue, year 1, so an empty
      ' or unreadable field also becomes 1900-01-01 00:00:00, while a readable one is rewritten as
      ' yyyy-MM-dd HH:mm:ss.
      Dim d_startdate As String
      Try
        Dim tmpDt As Date
        Date.TryParse(lineArr(5).ToString().Replace("'", ""), tmpDt)
        If tmpDt.Year < 1900 Then
          d_startdate = "1900-01-01 00:00:00"
        Else
          d_startdate = tmpDt.ToString("yyyy-MM-dd HH:mm:ss")
        End If
      Catch ex As Exception
        d_startdate = "1900-01-01 00:00:00"
      End Try
      Dim d_enddate As String
      Try
        Dim tmpDt As Date
        Date.TryParse(lineArr(6).ToString().Replace("'", ""), tmpDt)
        If tmpDt.Year < 1900 Then
          d_enddate = "1900-01-01 00:00:00"
        Else
          d_enddate = tmpDt.ToString("yyyy-MM-dd HH:mm:ss")
        End If
      Catch ex As Exception
        d_enddate = "1900-01-01 00:00:00"
      End Try
      Dim d_create_date As String
      Try
        Dim tmpDt As Date
        Date.TryParse(lineArr(8).ToString().Replace("'", ""), tmpDt)
        If tmpDt.Year < 1900 Then
          d_create_date = "1900-01-01 00:00:00"
        Else
          d_create_date = tmpDt.ToString("yyyy-MM-dd HH:mm:ss")
        End If
      Catch ex As Exception
        d_create_date = "1900-01-01 00:00:00"
      End Try
      Dim d_date_deleted As String
      Try
        Dim tmpDt As Date
        Date.TryParse(lineArr(9).ToString().Replace("'", ""), tmpDt)
        If tmpDt.Year < 1900 Then
          d_date_deleted = "1900-01-01 00:00:00"
        Else
          d_date_deleted = tmpDt.ToString("yyyy-MM-dd HH:mm:ss")
        End If
      Catch ex As Exception
        d_date_deleted = "1900-01-01 00:00:00"
      End Try
      Dim refuuid As String
      refuuid = lineArr(7).ToString()
      ' The check comes after the dates are parsed and the counter has moved, so a skipped record
      ' still advances the number in tLabel but is never inserted.
      If checkDontSync("recurrence_item", "refuuid", refuuid) = True Then
        Continue For
      End If
      cmd.Parameters("@id").Value = Val(lineArr(0).ToString())
      cmd.Parameters("@recurrence_item_uuid").Value = lineArr(1).ToString()
      ' companyid and type are given the raw text of their fields and the dates are given
      ' formatted strings, so their conversion happens against the declared parameter types.
      cmd.Parameters("@companyid").Value = lineArr(2).ToString()
      cmd.Parameters("@customeruuid").Value = lineArr(3).ToString()
      cmd.Parameters("@itemuuid").Value = lineArr(4).ToString()
      cmd.Parameters("@startdate").Value = d_startdate
      cmd.Parameters("@enddate").Value = d_enddate
      cmd.Parameters("@refuuid").Value = refuuid
      cmd.Parameters("@create_date").Value = d_create_date
      cmd.Parameters("@date_deleted").Value = d_date_deleted
      cmd.Parameters("@status").Value = lineArr(10).ToString()
      cmd.Parameters("@recurr_status_uuid").Value = lineArr(11).ToString()
      cmd.Parameters("@invoiceuuid").Value = lineArr(12).ToString()
      cmd.Parameters("@rootinvdtluuid").Value = lineArr(13).ToString()
      cmd.Parameters("@priceuuid").Value = lineArr(14).ToString()
      cmd.Parameters("@type").Value = lineArr(15).ToString()
      ' Imported rows get offline 0, which keeps them out of the upload selection.
      cmd.Parameters("@offline").Value = 0
      cmd.ExecuteNonQuery()

    Next lineStr
    cmd.Connection.Close()
  End Sub
  ''' <summary>
  ''' Sends each recurrence_status row flagged offline 1, 2 or 3 as its own POST, following the same
  ''' pattern as the other uploads, with created_date as the only date column.
  ''' </summary>
  Public Sub uploadRecurrenceStatus(ByRef tLabel As String)
    Dim sCmd_from As SqlCommand = getCmd()
    sCmd_from.Connection.Open()

    Dim myurl As New Uri(varWELSALIXLink & "API/set_recurrence_status.php")

    sCmd_from.CommandText = "select * from recurrence_status where offline = '1' or offline= '2' or offline = '3';"
    Dim dr As SqlDataReader = sCmd_from.ExecuteReader()
    Dim tmp As String = ""
    Dim id As Integer = 1
    Dim tLabel_tmp As String = tLabel
    While dr.Read
      ' create a request
      Dim request As WebRequest = WebRequest.Create(myurl)
      request.ContentType = "application/x-www-form-urlencoded"
      request.Method = "POST"

      Dim created_date As String
      Try
        Dim tmpDt As Date
        ' A null or unreadable created_date is sent as 0001-01-01 00:00:00, taken from
        ' Date.MinValue; the 1900 text applies only when an exception is raised.
        Date.TryParse(dr("created_date").ToString(), tmpDt)
        created_date = tmpDt.ToString("yyyy-MM-dd HH:mm:ss")
      Catch ex As Exception
        created_date = "1900-01-01 00:00:00"
      End Try

      ' turn our request string into a byte stream
      Dim postBytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey _
                                                        & "&recurr_status_id=" & dr("recurr_status_id").ToString _
                                                        & "&companyid=" & dr("companyid").ToString _
                                                        & "&recurr_status_name=" & dr("recurr_status_name").ToString _
                                                        & "&recurr_status_uuid=" & dr("recurr_status_uuid").ToString _
                                                        & "&status_id=" & dr("status_id").ToString _
                                                        & "&created_date=" & created_date _
                                                        & "&offline=" & dr("offline").ToString)

      Dim requestStream As Stream = Nothing

      ' Send and reply errors are swallowed per row, so the remaining rows are still attempted.
      Try
        request.ContentLength = postBytes.Length
        requestStream = request.GetRequestStream()
        requestStream.Write(postBytes, 0, postBytes.Length)

        Dim response As WebResponse = request.GetResponse()
        Dim reader As New StreamReader(response.GetResponseStream())

        Dim returnStr As String = string_func_cls.Strip(reader.ReadToEnd().Trim()).Trim()
      Catch ex As Exception
      End Try
      ' Runs after every row, including failed ones; any close error appears in a message box.
      Try
        requestStream.Close()
      Catch ex As Exception
        MsgBox(ex.Message)
      End Try
    End While
    ' The reader is closed first, then the connection opened at the start.
    dr.Close()
    sCmd_from.Connection.Close()
  End Sub
End Class
