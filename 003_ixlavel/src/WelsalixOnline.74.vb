' Keeps local SQL Server tables in step with the Welsalix web API for offer items, client and
' collector contact histories, and stock requests. Each import posts the API key, decodes the
' compressed reply with gUnZip_php, empties the local table, then inserts every "(^|^)"-separated
' record, whose fields are split on "~~". Each upload walks the rows whose offline flag is 1, 2 or
' 3 and posts them one request at a time. importStockRequestMulti depends on
' importStockRequestTemp filling temp_table first, and uses it to decide which stock requests to
' delete and fetch again. Every routine reports progress through its ByRef tLabel.
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Text
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraReports.UI

Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports DPFPShrNET
Imports System.Security.Cryptography
Imports System.Web.HttpUtility



Partial Public Class WelsalixOnline
	
	''' <summary>
	''' Replaces the whole offeritem table with the server's list. tLabel is passed ByRef so the
	''' caller's label text shows a running record count.
	''' </summary>
	Public Sub importOfferItem(ByRef tLabel As String)
		Dim cmd As SqlClient.SqlCommand = getCmd()
		cmd.Connection.Open()
		
		Dim URLAuth As New System.Uri(varWELSALIXLink & "APIv2/get_offeritem.php")
		Dim AuthReq As System.Net.WebRequest
		Dim ReqStream As System.IO.Stream
		Dim PostData As Byte()
		Dim RespHeader As System.Net.WebResponse
		Dim RespStream As StreamReader
	
		' A fresh WebRequest is needed for each call, because a request object can only be sent
		' once.
		AuthReq = System.Net.WebRequest.Create(URLAuth)
		AuthReq.ContentType = "application/x-www-form-urlencoded"
		AuthReq.Method = "POST"
	
		' The body is form-encoded with only the API key, so the server picks the records from the
		' account alone.
		PostData = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
		AuthReq.ContentLength = PostData.Length
	
		ReqStream = AuthReq.GetRequestStream()
		ReqStream.Write(PostData, 0, PostData.Length)
	
		Try
			ReqStream.Close()
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try

		Dim zzV As String
		Dim zz_str As String
	
		' The request stream must be closed before GetResponse, so that the body is sent in full.
		RespHeader = AuthReq.GetResponse()
		RespStream = New System.IO.StreamReader(RespHeader.GetResponseStream)
		zz_str = string_func_cls.Strip(RespStream.ReadToEnd.Trim).Trim
		' The reply is decoded before the checks below, so a failed decode throws before the empty
		' or expired cases can exit.
		zzV = gUnZip_php(zz_str)
		
		' An empty or expired reply exits before the DELETE, so the existing local rows stay as
		' they are.
		If zz_str = "" Then
		Exit Sub
		ElseIf zz_str = "Your account expired." Then
		Exit Sub
		End If
	
		Dim arr() As String
		arr = Split(zzV, "(^|^)")
		
		
		' Clearing the table before inserting makes the import a full replacement: a row dropped
		' on the server disappears locally as well.
		cmd.CommandText = "DELETE FROM offeritem;"
		cmd.ExecuteNonQuery()
		cmd.CommandText = "INSERT INTO offeritem " & _ 
			"(offeritemid, offeritemuuid, companyid, itemuuid, offerqty, offerprice, offerdiscount, offerdiscounttype, up_net, itempriceuuid, offline) " & _ 
			"values " & _ 
			"(@offeritemid, @offeritemuuid, @companyid, @itemuuid, @offerqty, @offerprice, @offerdiscount, @offerdiscounttype, @up_net, @itempriceuuid, @offline)"
	
		' The parameters are defined once and prepared, and then only their values change for each
		' record in the loop.
		cmd.Parameters.Clear()
		t_my_param(cmd, "@offeritemid", SqlDbType.BigInt, 0)
		t_my_param(cmd, "@offeritemuuid", SqlDbType.NVarChar, 40)
		t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
		t_my_param(cmd, "@itemuuid", SqlDbType.NVarChar, 40)
		t_my_param(cmd, "@offerqty", SqlDbType.Float, 0)
		t_my_param(cmd, "@offerprice", SqlDbType.Float, 0)
		t_my_param(cmd, "@offerdiscount", SqlDbType.Float, 0)
		t_my_param(cmd, "@offerdiscounttype", SqlDbType.NVarChar, 255)
		t_my_param(cmd, "@up_net", SqlDbType.Float, 0)
		t_my_param(cmd, "@itempriceuuid", SqlDbType.NVarChar, 40)
		t_my_param(cmd, "@offline", SqlDbType.Int, 0)
		cmd.Prepare()
	
		Dim I As Integer
		Dim zfr As String
		Dim zz As String
		Dim z As String
		Dim zx() As String
	
	
		I = 1
		zfr = tLabel
		' Empty segments, for example after a trailing "(^|^)", are skipped through the label
		' below instead of being inserted.
		For Each z In arr
			If z = "" Then GoTo lewati_line_ini_2
	
			' An expiry notice inside the data stops the loop. The table has already been cleared,
			' so only the records before it stay.
			If z = "Your account expired." Then
				MsgBox("Your online account expired, please do not use serial online.")
				Exit For
			End If
	
			' Progress text is the caller's original label, a line break, then the record number,
			' so "Importing" becomes "Importing" followed by "3" on the third record.
			tLabel = zfr & vbCrLf & I
			I += 1
			' The fields are positional. Index 0 is the id, 1 the offer uuid, 2 the company, 3 the
			' item uuid, 4 to 6 quantity, price and discount, 7 the discount type, 8 up_net and 9
			' the price uuid.
			zx = Split(z, "~~")
	
			' Val reads the leading number of the text and gives 0 when there is none, so "12.5x"
			' is stored as 12.5 and "" as 0.
			cmd.Parameters("@offeritemid").Value = Val(zx(0).ToString)
			cmd.Parameters("@offeritemuuid").Value = zx(1).ToString
			cmd.Parameters("@companyid").Value = Val(zx(2).ToString)
			cmd.Parameters("@itemuuid").Value = zx(3).ToString
			cmd.Parameters("@offerqty").Value = Val(zx(4).ToString)
			cmd.Parameters("@offerprice").Value = Val(zx(5).ToString)
			cmd.Parameters("@offerdiscount").Value = Val(zx(6).ToString)
			cmd.Parameters("@offerdiscounttype").Value = zx(7).ToString
			cmd.Parameters("@up_net").Value = Val(zx(8).ToString)
			cmd.Parameters("@itempriceuuid").Value = zx(9).ToString
			' Rows from the server are stored with offline 0. The upload routines only send
			' offline 1, 2 or 3, so these rows are never sent back.
			cmd.Parameters("@offline").Value = 0
			cmd.ExecuteNonQuery()
	
			lewati_line_ini_2:
		Next
		
		cmd.Connection.Close()
	End Sub
	
	''' <summary>
	''' Sends every locally changed client contact history row to the server, one POST per row. The
	''' data reader keeps the connection busy for the whole loop.
	''' </summary>
	Public Sub uploadContactHistoryClient(ByRef tLabel As String)
		Dim cmd As SqlClient.SqlCommand = getCmd()
		cmd.Connection.Open()
	
		Dim URLAuth As New System.Uri(varWELSALIXLink & "API/set_contacthistory_client.php")
		Dim AuthReq, AuthReq2 As System.Net.WebRequest
		Dim ReqStream As System.IO.Stream
		Dim PostData As Byte()
		Dim RespHeader As System.Net.WebResponse
		Dim RespStream As StreamReader
		' Offline values 1, 2 and 3 mark rows with pending local changes. Imported rows carry 0,
		' so they are left out.
		cmd.CommandText = "select * from contacthistory_client where offline = '1' or offline= '2' or offline = '3';"
		Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
	
		Dim zz As String
		Dim zr As String = ""
		Dim I As Integer 
		Dim zfr As String
	
		I = 1
		zfr = tLabel
		While reader.Read
			AuthReq = System.Net.WebRequest.Create(URLAuth)
			AuthReq.ContentType = "application/x-www-form-urlencoded"
			AuthReq.Method = "POST"
	
			' The row's uuid, company, name and offline flag are joined into the form body as they
			' are, with no encoding.
			PostData = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&contacthistory_clientuuid=" & reader("contacthistory_clientuuid").ToString & "&companyid=" & reader("companyid").ToString & "&contacthistory_client_name=" & reader("contacthistory_client_name").ToString & "&offline=" & reader("offline").ToString)
			
			Dim zzstr As String
			Dim RespHeader2 As System.Net.WebResponse
			Dim RespStream2 As StreamReader
			' ReqStream is reset for each row so that a Close on a failed row does not act on the
			' stream of the row before it.
			ReqStream = Nothing
			' Any network or server error is swallowed, so one failing row does not stop the
			' remaining rows from being sent. The reply text is read but not checked.
			Try
				AuthReq.ContentLength = PostData.Length
				ReqStream = AuthReq.GetRequestStream()
				ReqStream.Write(PostData, 0, PostData.Length)
		
				RespHeader2 = AuthReq.GetResponse()
				RespStream2 = New System.IO.StreamReader(RespHeader2.GetResponseStream)
				zzstr = string_func_cls.Strip(RespStream2.ReadToEnd.Trim).Trim
			Catch ex As Exception
			
			End Try
			
			' If GetRequestStream failed, ReqStream is still Nothing here, so Close throws and its
			' message is shown in a box.
			Try
				ReqStream.Close()
			Catch ex As Exception
				MsgBox(ex.Message)
			End Try
		End While
		reader.Close()
		cmd.Connection.Close()
	
	End Sub
	
	''' <summary>
	''' Replaces the contacthistory_client table with the server's list. It follows the same fetch,
	''' decode, clear and insert steps as importOfferItem.
	''' </summary>
	Public Sub importContactHistoryClient(ByRef tLabel As String)
		Dim cmd As SqlClient.SqlCommand = getCmd()
		cmd.Connection.Open()
	
		Dim URLAuth As New System.Uri(varWELSALIXLink & "APIv2/get_contacthistory_client.php")
		Dim AuthReq As System.Net.WebRequest
		Dim ReqStream As System.IO.Stream
		Dim PostData As Byte()
		Dim RespHeader As System.Net.WebResponse
		Dim RespStream As StreamReader
	
		AuthReq = System.Net.WebRequest.Create(URLAuth)
		AuthReq.ContentType = "application/x-www-form-urlencoded"
		AuthReq.Method = "POST"
	
		PostData = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
		AuthReq.ContentLength = PostData.Length
	
		ReqStream = AuthReq.GetRequestStream()
		ReqStream.Write(PostData, 0, PostData.Length)
	
		Try
			ReqStream.Close()
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try
	
		Dim zzV As String
		Dim zz_str As String
	
		RespHeader = AuthReq.GetResponse()
		RespStream = New System.IO.StreamReader(RespHeader.GetResponseStream)
		zz_str = string_func_cls.Strip(RespStream.ReadToEnd.Trim).Trim
		zzV = gUnZip_php(zz_str)
	
		' Exiting here leaves the local table untouched when the server sends nothing or reports
		' an expired account.
		If zz_str = "" Then
			Exit Sub
		ElseIf zz_str = "Your account expired." Then
			Exit Sub
		End If
	
		Dim arr() As String
		arr = Split(zzV, "(^|^)")
	
		cmd.CommandText = "DELETE FROM contacthistory_client;"
		cmd.ExecuteNonQuery()
		cmd.CommandText = "INSERT INTO contacthistory_client " & _ 
			"(contacthistory_clientid, contacthistory_clientuuid, companyid, contacthistory_client_name, offline) " & _ 
			"values " & _ 
			"(@contacthistory_clientid, @contacthistory_clientuuid, @companyid, @contacthistory_client_name, @offline)"
	
		cmd.Parameters.Clear()
		t_my_param(cmd, "@contacthistory_clientid", SqlDbType.Int, 0)
		t_my_param(cmd, "@contacthistory_clientuuid", SqlDbType.NVarChar, 40)
		t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
		t_my_param(cmd, "@contacthistory_client_name", SqlDbType.NVarChar, 100)
		t_my_param(cmd, "@offline", SqlDbType.Int, 0)
		cmd.Prepare()
	
		Dim I As Integer
		Dim zfr As String
		Dim zz As String
		Dim z As String
		Dim zx() As String
	
		I = 1
		zfr = tLabel
		For Each z In arr
			If z = "" Then GoTo lewati_line_ini_2
	
			If z = "Your account expired." Then
				MsgBox("Your online account expired, please do not use serial online.")
				Exit For
			End If
	
			tLabel = zfr & vbCrLf & I
			I += 1
			' There are four positional fields: id, uuid, company id and name. The offline flag is
			' always set to 0 for imported rows.
			zx = Split(z, "~~")
			cmd.Parameters("@contacthistory_clientid").Value = Val(zx(0).ToString)
			cmd.Parameters("@contacthistory_clientuuid").Value = zx(1).ToString
			cmd.Parameters("@companyid").Value = Val(zx(2).ToString)
			cmd.Parameters("@contacthistory_client_name").Value = zx(3).ToString
			cmd.Parameters("@offline").Value = 0
			cmd.ExecuteNonQuery()
	
			lewati_line_ini_2:
		Next
		
		cmd.Connection.Close()
	End Sub
		
	''' <summary>
	''' Uploads collector contact history rows whose offline flag is 1, 2 or 3, posting one request
	''' per row in the same way as uploadContactHistoryClient.
	''' </summary>
	Public Sub uploadContactHistoryCollector(ByRef tLabel As String)
		Dim cmd As SqlClient.SqlCommand = getCmd()
		cmd.Connection.Open()
	
		Dim URLAuth As New System.Uri(varWELSALIXLink & "API/set_contacthistory_collector.php")
		Dim AuthReq, AuthReq2 As System.Net.WebRequest
		Dim ReqStream As System.IO.Stream
		Dim PostData As Byte()
		Dim RespHeader As System.Net.WebResponse
		Dim RespStream As StreamReader
		cmd.CommandText = "select * from contacthistory_collector where offline = '1' or offline= '2' or offline = '3';"
		Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
	
		Dim zz As String
		Dim zr As String = ""
		Dim I As Integer 
		Dim zfr As String
	
		I = 1
		zfr = tLabel
		While reader.Read
			AuthReq = System.Net.WebRequest.Create(URLAuth)
			AuthReq.ContentType = "application/x-www-form-urlencoded"
			AuthReq.Method = "POST"
	
			PostData = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&contacthistory_collectoruuid=" & _
				reader("contacthistory_collectoruuid").ToString & "&companyid=" & reader("companyid").ToString & _
				"&contacthistory_collector_name=" & _
				reader("contacthistory_collector_name").ToString & "&offline=" & reader("offline").ToString)
			
			Dim zzstr As String
			Dim RespHeader2 As System.Net.WebResponse
			Dim RespStream2 As StreamReader
			' The stream is cleared before each attempt, so the Close below only acts on this
			' row's stream.
			ReqStream = Nothing
			Try
				AuthReq.ContentLength = PostData.Length
				ReqStream = AuthReq.GetRequestStream()
				ReqStream.Write(PostData, 0, PostData.Length)
		
				RespHeader2 = AuthReq.GetResponse()
				RespStream2 = New System.IO.StreamReader(RespHeader2.GetResponseStream)
				zzstr = string_func_cls.Strip(RespStream2.ReadToEnd.Trim).Trim
			Catch ex As Exception
			
			End Try
			
			Try
				ReqStream.Close()
			Catch ex As Exception
				MsgBox(ex.Message)
			End Try
		End While
		reader.Close()
		cmd.Connection.Close()
	
	End Sub
	
	''' <summary>
	''' Replaces the contacthistory_collector table with the server's list, using four "~~" fields
	''' per record.
	''' </summary>
	Public Sub importContactHistoryCollector(ByRef tLabel As String)
		Dim cmd As SqlClient.SqlCommand = getCmd()
		cmd.Connection.Open()
	
		Dim URLAuth As New System.Uri(varWELSALIXLink & "APIv2/get_contacthistory_collector.php")
		Dim AuthReq As System.Net.WebRequest
		Dim ReqStream As System.IO.Stream
		Dim PostData As Byte()
		Dim RespHeader As System.Net.WebResponse
		Dim RespStream As StreamReader
	
		AuthReq = System.Net.WebRequest.Create(URLAuth)
		AuthReq.ContentType = "application/x-www-form-urlencoded"
		AuthReq.Method = "POST"
	
		PostData = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
		AuthReq.ContentLength = PostData.Length
	
		ReqStream = AuthReq.GetRequestStream()
		ReqStream.Write(PostData, 0, PostData.Length)
	
		Try
			ReqStream.Close()
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try
	
		Dim zzV As String
		Dim zz_str As String
	
		RespHeader = AuthReq.GetResponse()
		RespStream = New System.IO.StreamReader(RespHeader.GetResponseStream)
		zz_str = string_func_cls.Strip(RespStream.ReadToEnd.Trim).Trim
		zzV = gUnZip_php(zz_str)
	
		If zz_str = "" Then
			Exit Sub
		ElseIf zz_str = "Your account expired." Then
			Exit Sub
		End If
	
		Dim arr() As String
		arr = Split(zzV, "(^|^)")
	
		cmd.CommandText = "DELETE FROM contacthistory_collector;"
		cmd.ExecuteNonQuery()
		cmd.CommandText = "INSERT INTO contacthistory_collector " & _ 
			"(contacthistory_collectorid, contacthistory_collectoruuid, companyid, contacthistory_collector_name, offline) " & _ 
			"values " & _ 
			"(@contacthistory_collectorid, @contacthistory_collectoruuid, @companyid, @contacthistory_collector_name, @offline)"
	
		cmd.Parameters.Clear()
		t_my_param(cmd, "@contacthistory_collectorid", SqlDbType.Int, 0)
		t_my_param(cmd, "@contacthistory_collectoruuid", SqlDbType.NVarChar, 40)
		t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
		t_my_param(cmd, "@contacthistory_collector_name", SqlDbType.NVarChar, 100)
		t_my_param(cmd, "@offline", SqlDbType.Int, 0)
		cmd.Prepare()
	
		Dim I As Integer
		Dim zfr As String
		Dim zz As String
		Dim z As String
		Dim zx() As String
	
		I = 1
		zfr = tLabel
		For Each z In arr
			If z = "" Then GoTo lewati_line_ini_2
	
			If z = "Your account expired." Then
				MsgBox("Your online account expired, please do not use serial online.")
				Exit For
			End If
	
			tLabel = zfr & vbCrLf & I
			I += 1
			' Field 3 goes to an NVarChar(100) parameter. The length of longer names is not
			' checked here.
			zx = Split(z, "~~")
			cmd.Parameters("@contacthistory_collectorid").Value = Val(zx(0).ToString)
			cmd.Parameters("@contacthistory_collectoruuid").Value = zx(1).ToString
			cmd.Parameters("@companyid").Value = Val(zx(2).ToString)
			cmd.Parameters("@contacthistory_collector_name").Value = zx(3).ToString
			cmd.Parameters("@offline").Value = 0
			cmd.ExecuteNonQuery()
	
			lewati_line_ini_2:
		Next
		
		cmd.Connection.Close()
	End Sub
	
	''' <summary>
	''' Loads the server's stock request index into temp_table and returns a status for the caller.
	''' It returns "" for an empty reply or a completed import, and the raw reply when the account
	''' is expired or authentication failed.
	''' </summary>
	Public Function importStockRequestTemp(ByRef tLabel As String) As String
		Dim cmd As SqlClient.SqlCommand = getCmd()
		cmd.Connection.Open()
	
		Dim URLAuth As New System.Uri(varWELSALIXLink & "APIv2/get_stockrequest_temp.php")
		Dim AuthReq As System.Net.WebRequest
		Dim ReqStream As System.IO.Stream
		Dim PostData As Byte()
		Dim RespHeader As System.Net.WebResponse
		Dim RespStream As StreamReader
	
		AuthReq = System.Net.WebRequest.Create(URLAuth)
		AuthReq.ContentType = "application/x-www-form-urlencoded"
		AuthReq.Method = "POST"
	
		PostData = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
		AuthReq.ContentLength = PostData.Length
	
		ReqStream = AuthReq.GetRequestStream()
		ReqStream.Write(PostData, 0, PostData.Length)
		
		Try
			ReqStream.Close()
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try
		
		Dim zzV As String
		Dim zz_str As String
	
		RespHeader = AuthReq.GetResponse()
		RespStream = New System.IO.StreamReader(RespHeader.GetResponseStream)
		zz_str = string_func_cls.Strip(RespStream.ReadToEnd.Trim).Trim
		zzV = gUnZip_php(zz_str)
		
		If zz_str = "" Then
			Return ""
		ElseIf zz_str = "Your account expired." Then
			Return zz_str
		ElseIf zzV = "Authentication failed" Then
			Return zz_str
		End If
	
		Dim arr() As String
		arr = Split(zzV, "(^|^)")
	
		cmd.CommandText = "DELETE FROM temp_table;"
		cmd.ExecuteNonQuery()
		
		cmd.CommandText = "INSERT INTO temp_table " & _ 
			"(tempid, tempuuid, datecreation, dateupdate, datedelete) " & _ 
			"values " & _ 
			"(@tempid, @tempuuid, @datecreation, @dateupdate, @datedelete)"
	
		cmd.Parameters.Clear()
		t_my_param(cmd, "@tempid", SqlDbType.BigInt, 0)
		t_my_param(cmd, "@tempuuid", SqlDbType.NVarChar, 40)
		t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
		t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
		t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
		
		cmd.Prepare()
	
		Dim I As Integer
		Dim zfr As String
		Dim zz As String
		Dim z As String
		Dim zx() As String
	
		I = 1
		zfr = tLabel
		For Each z In arr
			If z = "" Then GoTo lewati_line_ini_2
	
			If z = "Your account expired." Then
				MsgBox("Your online account expired, please do not use serial online.")
				Exit For
			End If
	
			tLabel = zfr & vbCrLf & I
			I += 1
			' Each record holds an id, a uuid and three dates: created, updated and deleted.
			zx = Split(z, "~~")
	
			' CDate parses each date text and parseDatetime2 turns it back into a string for the
			' DateTime parameters. A date that cannot be parsed throws, and the import stops at
			' that record.
			Dim datecreation As String = parseDatetime2(CDate(zx(2).ToString))
			Dim dateupdate As String = parseDatetime2(CDate(zx(3).ToString))
			Dim datedelete As String = parseDatetime2(CDate(zx(4).ToString))
			
			cmd.Parameters("@tempid").Value = Val(zx(0).ToString)
			cmd.Parameters("@tempuuid").Value = zx(1).ToString
			cmd.Parameters("@datecreation").Value = datecreation
			cmd.Parameters("@dateupdate").Value = dateupdate
			cmd.Parameters("@datedelete").Value = datedelete
			cmd.ExecuteNonQuery()
			
			lewati_line_ini_2:
		Next
		
		cmd.Connection.Close()
		
		Return ""
	End Function
	
	''' <summary>
	''' Syncs local stock requests against temp_table. It removes local requests that the server
	''' changed or deleted, or that the server no longer lists, then downloads the missing ones in
	''' batches of 20.
	''' </summary>
	Public Sub importStockRequestMulti(ByRef tLabel As String)
		Dim sTemp As String = tLabel
		Dim msg As String 
		' temp_table must be refreshed before the queries below, because they compare against it.
		Dim msgData As String = importStockRequestTemp(tLabel)
		
		If msgData = "Your account expired." Then
			Exit Sub
		ElseIf msgData = "Authentication failed" Then
			MsgBox(msgData)
			Exit Sub
		End If
		
		
		' The label is restored so that this routine's own count replaces the count left by the
		' temp import.
		tLabel = sTemp
		
		
		Dim cmd As SqlClient.SqlCommand = getCmd()
		cmd.Connection.Open()

		' A second command on its own connection runs the deletes while the first connection is
		' still held by the open reader.
		Dim cmdE As SqlClient.SqlCommand = getCmd()
		cmdE.Connection.Open()
		
		' The first branch picks uuids that exist locally and are either deleted on the server
		' (datedelete after 2000) or updated on the server (dateupdate after 2000 and later than
		' the local one). The union adds synced local requests (offline 0) that the server no
		' longer lists.
		cmd.CommandText = "select tt.tempuuid as tempuuid from temp_table tt left join stockrequest sr on sr.requestuuid = tt.tempuuid where (sr.requestuuid is not null and datepart(year, tt.datedelete) > 2000) or " & _ 
							"(datepart(year, tt.dateupdate) > 2000 and tt.dateupdate > sr.dateupdate) union " & _ 
							"select sr.requestuuid as tempuuid from stockrequest sr left join temp_table tt on tt.tempuuid = sr.requestuuid where (tt.tempuuid is null and sr.offline = '0');"
		
		cmd.CommandText = t_my_select(cmd.CommandText)
		Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
		
		While reader.Read
			cmdE.Parameters.Clear()
			' The header and its detail rows are deleted by the same uuid, so no detail row is
			' left without its header.
			cmdE.Parameters.AddWithValue("@requestuuid", reader("tempuuid").ToString)
			
			cmdE.CommandText = "delete from stockrequest where requestuuid = @requestuuid;" 
			cmdE.ExecuteNonQuery
			
			cmdE.CommandText = "delete from stockrequestdtl where requestuuid = @requestuuid;" 
			cmdE.ExecuteNonQuery
		End While 
		
		reader.Close()
		cmdE.Connection.Close()
		
		' This query runs after the deletes, so it returns every temp uuid with no local header.
		' That includes the ones that were just removed as changed.
		cmd.CommandText = "select tt.tempuuid from temp_table tt left join stockrequest sr on sr.requestuuid = tt.tempuuid where sr.requestuuid is null;"
		reader = cmd.ExecuteReader
		
		Dim i As Integer = 0
		Dim j As Integer = 0
		Dim multiData As String = ""
		Dim sTemp2 As String = tLabel
		Do While reader.Read
			' The uuids are wrapped in colons and joined with commas, so after two rows multiData
			' is ":a:,:b:".
			If multiData = "" Then
				multiData = multiData & ":" & reader("tempuuid").ToString & ":"
			Else
				multiData = multiData & ",:" & reader("tempuuid").ToString & ":"
			End If
		
			i += 1
			j += 1
			tLabel = sTemp2 & vbCrLf & j
			
			' Every 20 uuids the batch is handed to both import routines, headers first and then
			' details, and then reset. j keeps the running total for the label.
			If i = 20 Then
				importStockRequestViaStockRequestuuid(multiData)
				importStockRequestDtlViaStockRequestuuid(multiData)
				
				multiData = ""
				i = 0
			End If
		Loop
		reader.Close()
		
		' This sends the last partial batch. When the count is 0 or a multiple of 20, multiData is
		' an empty string here.
		importStockRequestViaStockRequestuuid(multiData)
		importStockRequestDtlViaStockRequestuuid(multiData)
		
		cmd.Connection.Close()
	End Sub
	
End Class
