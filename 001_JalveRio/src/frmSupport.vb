' Shows support details and past support requests fetched from a remote API, and lets the user
' submit a new request. When the content panel loads, its handler fills the info grid with local
' facts: database file size, serial, company code and deployment version. If checkInternet returns
' True, it then calls GetSupportInfo and importSupportReq. Each of these POSTs the API key, passes
' the response through Strip and gUnZip_php, and splits the text into records on "(^|^)" and into
' fields on "~~". The send button calls UploadSupportReq, which posts the form contents as one
' URL-encoded body.
Imports JalveRio.modGlobals
Imports System.Deployment.Application

Public Class frmSupport
    ''' <summary>
    ''' Clears both rows and columns before adding them again, so repeated loads of the panel do not
    ''' stack duplicate columns.
    ''' </summary>
    Private Sub tsSupport_ContentPanel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsSupport.ContentPanel.Load
        dgwSupport.Rows.Clear()
        dgwSupport.Columns.Clear()
        dgwSupport.Columns.Add("lable", "")
        dgwSupport.Columns.Add("Info", " ")
        dgwSupport.Columns("lable").Width = 100
        dgwSupport.Columns("lable").ReadOnly = True
        dgwSupport.Columns("Info").Width = 450
        dgwSupport.Columns("Info").ReadOnly = True

        ' FileLen returns the length of the database file under DBloc in bytes. A missing file
        ' throws here, and nothing in this handler catches it.
        txtDatabaseSize.Text = FileLen(DBloc + "\welsalix3x.sdf") & " Bytes"
        lblHKey.Text = SN3x.getSerial
        lblCompanyCode.Text = WELSALIXAdmin3x.getCompanyCode

        ' ApplicationDeployment.CurrentDeployment throws when the program was not started as a
        ' ClickOnce deployment; in that case the version box keeps its previous text.
        Try
            txtSoftwareVer.Text = ApplicationDeployment.CurrentDeployment.CurrentVersion.ToString
        Catch ex As Exception

        End Try

        ' The send button is enabled only when checkInternet returns True, and the remote fetches
        ' run only in that branch.
        If checkInternet() = True Then
            Me.tsBtnSend.Enabled = True
            GetSupportInfo()

            importSupportReq()
        Else
            Me.tsBtnSend.Enabled = False
            MsgBox("Internet not found, please connect to internet before send request.")
        End If
    End Sub
    ''' <summary>
    ''' Posts only the API key to get_support_info.php and adds one info-grid row per returned
    ''' record, using field 0 as the label and field 1 as the value.
    ''' </summary>
    Public Sub GetSupportInfo()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim SupportInfo As String = WELSALIXAdmin3x.varWELSALIXLink & "APIv2/get_support_info.php"
        Dim SupportInfoUr As New Uri(SupportInfo)
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(SupportInfoUr)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        'post data is sending as a stream, lets convert our byte array into a stream
        Dim PostData As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey)
        ' ContentLength must be set before GetRequestStream is called, and it must match the
        ' number of bytes written.
        request.ContentLength = PostData.Length
        Dim RequestStream As IO.Stream = request.GetRequestStream()
        RequestStream.Write(PostData, 0, PostData.Length)
        Try
            RequestStream.Close()
        Catch exrs As Exception
            MsgBox(exrs.Message)
        End Try

        Dim Response As System.Net.WebResponse = request.GetResponse()
        Dim ResponseStream As New IO.StreamReader(Response.GetResponseStream())
        Dim carray As String = Strip(ResponseStream.ReadToEnd.Trim()).Trim()
        Dim s As String = gUnZip_php(carray)
        ' An empty response or the expiry text ends the method, leaving only the local rows added
        ' on load.
        If carray = "" Then
            Exit Sub
        ElseIf carray = "Your account expired." Then
            Exit Sub
        End If

        ' Example: a decoded payload "Phone~~555(^|^)Hours~~9-5(^|^)" gives the rows
        ' ("Phone","555") and ("Hours","9-5"). The empty piece after the final separator is
        ' skipped.
        Dim substringsID() As String = Split(s, "(^|^)")
        Dim columnT(1) As String
        For Each substringID As String In substringsID
            If substringID = "" Then Continue For
            ' An expiry message arriving as a record stops the loop after a warning, so later
            ' records are not shown.
            If substringID = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            ' A record needs at least two fields; one with fewer throws IndexOutOfRangeException,
            ' and any extra fields are ignored.
            Dim substringsInfo() As String = Split(substringID, "~~")
            columnT = {substringsInfo(0).ToString, substringsInfo(1).ToString}
            dgwSupport.Rows.Add(columnT)
        Next

        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Reverses the payload encoding: base64 text becomes bytes, the bytes go through GZipStream,
    ''' and StreamReader reads the result as text. The expiry message is returned unchanged so
    ''' callers can still compare against it.
    ''' </summary>
    Public Function gUnZip_php(ByVal compressedText As String) As String
        If compressedText = "Your account expired." Then
            Return compressedText
        End If
        Dim gzBuffer As Byte() = Convert.FromBase64String(compressedText)
        Dim uncompressedString As String = String.Empty
        Using ms As New IO.MemoryStream()
            ms.Write(gzBuffer, 0, gzBuffer.Length)
            ' Rewinds the stream after writing so decompression starts at the first byte.
            ms.Position = 0
            Using gunzi As New IO.Compression.GZipStream(ms, System.IO.Compression.CompressionMode.Decompress)
                Using sr As New IO.StreamReader(gunzi)
                    uncompressedString = sr.ReadToEnd
                End Using
            End Using
        End Using
        Return uncompressedString
    End Function
    ''' <summary>
    ''' Collects the form fields and fixed values, including productname "POS", status "pending" and
    ''' activated "1", into one form body and posts it to set_support_info.php with a 1000 ms
    ''' timeout. Errors while sending or reading the response are caught here and not passed to the
    ''' caller.
    ''' </summary>
    Public Sub UploadSupportReq()
        Dim SupportReq As String = WELSALIXAdmin3x.varWELSALIXLink & "APIv2/set_support_info.php"
        Dim SupportReqUr As New Uri(SupportReq)
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(SupportReqUr)
        request.Timeout = 1000
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        'post data is sending as a stream, lets convert our byte array into a stream
        Dim dbdate As DateTime
        Dim dbdatetime As String
        Dim postdata As String
        Dim dreqid As String = ""
        Dim dreqdate As String = ""
        Dim drequuid As String = ""
        Dim dcompletedate As String = ""
        Dim dproductname As String = "POS"
        Dim dactivated As String = "1"
        Dim dcreatedate As String = ""

        Dim adminuuid As String = WELSALIXAdmin3x.getAdminID
        Dim softwareversion As String = txtSoftwareVer.Text
        ' The Long from FileLen becomes a decimal string through implicit conversion.
        Dim databasesize As String = FileLen(DBloc + "\welsalix3x.sdf")
        Dim customername As String = txtName.Text
        Dim phoneno As String = txtPhoneNo.Text
        Dim email As String = txtEmail.Text
        Dim companycode As String = WELSALIXAdmin3x.getCompanyCode
        Dim hardwarekey As String = SN3x.getSerial
        Dim request1 As String = txtRequest.Text
        Dim status As String = "pending"
        Dim type As String = Me.cboType.Text
        Dim loginusername As String = WELSALIXAdmin3x.getCompanyCode
        Dim loginpassword As String = WELSALIXAdmin3x.getPasswordID
        Dim logincompanycode As String = WELSALIXAdmin3x.getCompanyCode

        Dim parent_requuid As String = "parent_requuid"
        Dim answer As String = ""

        Try
            Date.TryParse(Date.Today.ToString(), dbdate)
            ' reqdate is the current local time in a 24-hour year-month-day form.
            dbdatetime = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Catch crqlt As Exception
            dbdatetime = ""
        End Try

        Try
            ' dcompletedate and dcreatedate start empty, so TryParse fails and sets dbdate to
            ' DateTime.MinValue. Both fields are therefore sent as "0001-01-01 00:00:00".
            Date.TryParse(dcompletedate.ToString(), dbdate)
            dcompletedate = dbdate.ToString("yyyy-MM-dd HH:mm:ss")
        Catch excd As Exception
            dcompletedate = ""
        End Try
        Try
            Date.TryParse(dcreatedate.ToString(), dbdate)
            dcreatedate = dbdate.ToString("yyyy-MM-dd HH:mm:ss")
        Catch excr As Exception
            dcreatedate = ""
        End Try
        ' A fresh GUID gives every submission its own requuid.
        drequuid = Guid.NewGuid.ToString
        ' Only the user-typed fields (customername, phoneno, email and request) go through
        ' Uri.EscapeDataString, which keeps characters such as spaces and & inside their value.
        ' All other values are appended as they are.
        postdata = "key=" & WELSALIXAdmin3x.varAPIKey & "&reqid=" & dreqid.ToString _
                 & "&reqdate=" & dbdatetime.ToString _
                 & "&requuid=" & drequuid.ToString _
                 & "&completedate=" & dcompletedate.ToString _
                 & "&productname=" & dproductname.ToString _
                 & "&activated=" & dactivated.ToString _
                 & "&createdate=" & dcreatedate.ToString _
                 & "&adminuuid=" & adminuuid.ToString _
                 & "&softwareversion=" & softwareversion.ToString _
                 & "&databasesize=" & databasesize.ToString _
                 & "&customername=" & Uri.EscapeDataString(customername.ToString) _
                 & "&phoneno=" & Uri.EscapeDataString(phoneno.ToString) _
                 & "&email=" & Uri.EscapeDataString(email.ToString) _
                 & "&companycode=" & companycode.ToString _
                 & "&hardwarekey=" & hardwarekey.ToString _
                 & "&request=" & Uri.EscapeDataString(request1.ToString) _
                 & "&status=" & status.ToString _
                 & "&type=" & type.ToString _
                 & "&loginusername=" & loginusername.ToString _
                 & "&loginpassword=" & loginpassword.ToString _
                 & "&logincompanycode=" & logincompanycode.ToString _
                 & "&parent_requuid=" & parent_requuid.ToString _
                 & "&answer=" & answer.ToString

        Dim enc As System.Text.Encoding = System.Text.Encoding.ASCII
        ' ASCII encoding turns any non-ASCII character into '?'. The escaped fields are already
        ' pure ASCII percent sequences, so they are unaffected.
        Dim postBytes As Byte() = enc.GetBytes(postdata)

        Dim requestStream As IO.Stream = Nothing
        Try
            request.ContentLength = postBytes.Length
            requestStream = request.GetRequestStream
            requestStream.Write(postBytes, 0, postBytes.Length)
            Dim Response As System.Net.WebResponse = request.GetResponse()
            Dim ResponseStream As New IO.StreamReader(Response.GetResponseStream())
            Dim carray As String = Strip(ResponseStream.ReadToEnd.Trim()).Trim()
        Catch exi As Exception

        End Try
        ' Closes the request stream after the exchange; any exception from closing is shown in a
        ' message box.
        Try
            requestStream.Close()
        Catch exrs As Exception
            MsgBox(exrs.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the current form contents as one new request, then shows the confirmation text.
    ''' </summary>
    Private Sub tsBtnSend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnSend.Click
        UploadSupportReq()
        MsgBox("Your request was successfully send")
    End Sub

    ''' <summary>
    ''' Rebuilds the history grid, then fetches past requests from get_support_req.php using the
    ''' same key-only POST and decode steps as GetSupportInfo. Each record adds one row, with field
    ''' 1 as the request date and field 17 as the status.
    ''' </summary>
    Public Sub importSupportReq()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        dgwHistory.Rows.Clear()
        dgwHistory.Columns.Clear()
        dgwHistory.Columns.Add("reqdate", "Req Date")
        dgwHistory.Columns.Add("status", "Status")
        dgwHistory.Columns("reqdate").Width = 150
        dgwHistory.Columns("reqdate").ReadOnly = True
        dgwHistory.Columns("status").Width = 50
        dgwHistory.Columns("status").ReadOnly = True
        Dim SupportReq As String = WELSALIXAdmin3x.varWELSALIXLink & "APIv2/get_support_req.php"
        Dim SupportReqUr As New Uri(SupportReq)
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(SupportReqUr)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"

        'post data is sending as a stream, lets convert our byte array into a stream
        Dim PostData As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey)
        request.ContentLength = PostData.Length
        Dim RequestStream As IO.Stream = request.GetRequestStream()
        RequestStream.Write(PostData, 0, PostData.Length)
        Try
            RequestStream.Close()
        Catch exrs As Exception
            MsgBox(exrs.Message)
        End Try

        Dim Response As System.Net.WebResponse = request.GetResponse()
        Dim ResponseStream As New IO.StreamReader(Response.GetResponseStream())
        Dim carray As String = Strip(ResponseStream.ReadToEnd.Trim()).Trim()
        Dim s As String = gUnZip_php(carray)
        If carray = "" Then
            Exit Sub
        ElseIf carray = "Your account expired." Then
            Exit Sub
        End If

        Dim substringsID() As String = Split(s, "(^|^)")
        Dim columnT(1) As String
        For Each substringID As String In substringsID
            If substringID = "" Then Continue For
            If substringID = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            ' Index 17 is read below, so each record must have at least 18 "~~"-separated fields;
            ' a shorter record throws.
            Dim substringsInfo() As String = Split(substringID, "~~")
            ' Field 1 is normalised with single quotes removed. A value that cannot be parsed
            ' leaves dbdate at year 1, which falls into the pre-1900 branch and becomes
            ' "1900-01-01 00:00:00"; a valid date is reformatted as yyyy-MM-dd HH:mm:ss.
            Dim dbdate As DateTime
            Dim dbdatetime As String
            Try
                Date.TryParse(substringsInfo(1).ToString.Replace("'", ""), dbdate)
                If dbdate.Year < 1900 Then
                    dbdatetime = "1900-01-01 00:00:00"
                Else
                    dbdatetime = dbdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                dbdatetime = "1900-01-01 00:00:00"
            End Try

            ' The grid shows field 1 exactly as received, quotes included, rather than the
            ' normalised value.
            columnT = {substringsInfo(1).ToString, substringsInfo(17).ToString}
            dgwHistory.Rows.Add(columnT)
        Next

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Applies the shared TopMost setting and appends the result of setVersionName to the window
    ''' title.
    ''' </summary>
    Private Sub frmSupport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)
    End Sub
End Class
