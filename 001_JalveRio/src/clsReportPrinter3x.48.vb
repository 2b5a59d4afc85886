' Builds daily or hourly sales reports and delivers them in one of two ways: it posts form or JSON
' bodies over HTTP, or it writes a text file under SettingLoc & "rpt\" and passes its name to
' ftpUpload. Each upload method first works out a target date. It then asks a report builder on a
' new clsReportPrinter3x for the data and writes or posts the result. Delivery state lives in the
' pos table's posted_mall and offline columns. The per-receipt and daily-sequence methods set
' these once the server accepts the data. The JSON-posting method fetches a bearer token, which
' extractToken parses, before it formats rows with generateTangentJSON.
Imports System.Data.SqlClient
Imports System.IO
Imports ixlavel

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Posts one form request per exported receipt line. The ByRef arguments let the caller track
    ''' progress: totalRows is set once, currentRow advances for every line including blank ones,
    ''' and uploadDone becomes True only if no exception escapes the method. currentRow is not reset
    ''' here, so it keeps counting from the value the caller passes in.
    ''' </summary>
    Public Sub ftpUploadTEQSolutionsReport(Optional ByVal manualTriggerDate As DateTime = #12:00:00 AM#, Optional ByRef currentRow As Integer = 0, Optional ByRef totalRows As Integer = 0, Optional ByRef uploadDone As Boolean = False)
        Dim rpt As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim csvStr As String = rpt.prepareReportTEQSolutionsString(rptType_selection.report_teq_solutions)
        Dim exportData As String = rpt.exportCSV(csvStr, ",")

        ' Picks the line break from the two flags. With both set it is CR+LF, with only LF set it
        ' is LF, and in every other case it is CR.
        Dim exportLineBreak As String = ""
        If WELSALIXAdmin3x.varExportLF = True And WELSALIXAdmin3x.varExportCR = True Then
            exportLineBreak = vbCrLf
        ElseIf WELSALIXAdmin3x.varExportLF = True Then
            exportLineBreak = vbLf
        Else
            exportLineBreak = vbCr
        End If

        ' The export is split on CR+LF, so a trailing line break leaves an empty last element.
        ' That element still counts in totalRows, but the loop skips it.
        Dim lineSplit As String() = Split(exportData, vbCrLf)
        totalRows = lineSplit.Length

        Dim ftpAddress As New Uri(WELSALIXAdmin3x.varFTPAddress)

        For Each lineData In lineSplit
            currentRow += 1
            ' Blank lines are skipped without a request, but they still advance currentRow.
            If lineData = "" Then
            Else
                ' Field positions are fixed: 0 to 8 go into the form body, 9 is the receipt number
                ' used in the failure alert, and 10 is the posuuid that gets marked as posted. A
                ' line with fewer fields throws, which lands in the Catch below.
                Dim lineSplit2 As String() = Split(lineData, WELSALIXAdmin3x.varCSVSeparator)

                Dim myWebRequest As System.Net.WebRequest
                myWebRequest = System.Net.WebRequest.Create(ftpAddress)
                myWebRequest.ContentType = "application/x-www-form-urlencoded"
                myWebRequest.Method = "POST"

                ' Each ";;" in the date-time field becomes a comma before posting. The other
                ' values are joined into the body as they stand.
                Dim postPackage As String = "userName=" & lineSplit2(0) & "&password=" & lineSplit2(1) & "&transactionDateTime=" & lineSplit2(2).Replace(";;", ",") & "&cashSales=" & lineSplit2(3) & "&creditCardVisa=" & lineSplit2(4) & "&creditCardMaster=" & lineSplit2(5) & "&creditCardAmex=" & lineSplit2(6) & "&creditCardOthers=" & lineSplit2(7) & "&others=" & lineSplit2(8)
                Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(postPackage)
                Dim postStream As System.IO.Stream = Nothing
                Try
                    myWebRequest.ContentLength = byteArray.Length
                    postStream = myWebRequest.GetRequestStream()
                    postStream.Write(byteArray, 0, byteArray.Length)

                    Dim myWebResponse As System.Net.WebResponse = myWebRequest.GetResponse()

                    Dim responseReader = New StreamReader(myWebResponse.GetResponseStream())
                    Dim responseData As String = responseReader.ReadToEnd()
                    Dim responseFromServer As String = responseData.Trim

                    ' Success is judged by a case-insensitive search for a success element in the
                    ' response body, after ToLower. Any other response leaves the receipt
                    ' unposted, so it is exported again on a later run.
                    If responseFromServer.ToLower.Contains("<success>true</success>") = True Then
                        Dim cmdSelUpdate As SqlCommand = getCmd()
                        cmdSelUpdate.Connection.Open()
                        ' posted_mall is set to '1' only for this receipt's posuuid, so one failed
                        ' line does not block the others.
                        cmdSelUpdate.CommandText = "update pos set posted_mall = '1', offline = '2' where posuuid = @posuuid;"
                        cmdSelUpdate.Parameters.AddWithValue("@posuuid", lineSplit2(10))
                        cmdSelUpdate.ExecuteNonQuery()
                        cmdSelUpdate.Connection.Close()
                    End If

                Catch ex As Exception
                    ' A failure on one line raises an alert naming its receipt number, and the
                    ' loop moves on to the next line.
                    alert_dll.insertAlert("", "", "", "Data upload failed, receipt no. " & lineSplit2(9), clsAlert3x.alertType.data, WELSALIX3x.currentAdminUUID, "", 1, False)
                End Try
                ' Closing is kept in its own Try. If the request stream was never opened, the
                ' error from closing it is discarded instead of ending the loop.
                Try
                    postStream.Close()
                Catch ex As Exception

                End Try
            End If
        Next

        alert_dll.insertAlert("", "", "", "Web server upload finished executing on " & DateTime.Now, clsAlert3x.alertType.data, WELSALIX3x.currentAdminUUID, "", 1, False)


        ' A local copy is written only when a save folder is configured and the report is not
        ' blank. It goes to SettingLoc & "rpt\" first and is then copied to the save folder.
        If (WELSALIXAdmin3x.varFTPSaveCopyAt <> "") And Trim(csvStr) <> "" Then
            Dim dir As New DirectoryInfo(WELSALIXAdmin3x.varFTPSaveCopyAt)
            If dir.Exists = False Then
                Directory.CreateDirectory(WELSALIXAdmin3x.varFTPSaveCopyAt)
            End If

            Dim sw As StreamWriter = Nothing
            ' The name carries the time to the minute, as yyMMddHHmm. Two runs in the same minute
            ' therefore produce the same name.
            Dim fileName As String = "teq_solutions_" & Now.ToString("yyMMddHHmm") & ".txt"

            sw = New StreamWriter(SettingLoc & "rpt\" & fileName)
            sw.Write(exportData.Trim)
            sw.Close()

            Dim sourceFile As String = SettingLoc & "rpt\" & fileName

            ' File.Copy without the overwrite flag throws when the target exists, so any earlier
            ' copy with the same name is deleted first.
            If File.Exists(WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & fileName) Then
                File.Delete(WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & fileName)
            End If

            File.Copy(sourceFile, WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & fileName)
        End If

        uploadDone = True
    End Sub

    ''' <summary>
    ''' Writes the day's report as TD_yyyyMMdd.txt and uploads it. Each run continues a sequence
    ''' number read from the existing file, so rows already sent are not numbered again.
    ''' </summary>
    Public Sub ftpUploadWestCoastPlazaReport(Optional ByVal manualTriggerDate As DateTime = #12:00:00 AM#, Optional ByVal restartFrom1 As Boolean = False)
        Dim rpt As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim paidSelection As paid_selection = paid_selection.all
        Dim targetDate As DateTime
        ' The default argument is midnight of the minimum date, so any other value counts as a
        ' manual date. Otherwise the target is today, or yesterday when varFTPReportDay is
        ' "Yesterday's". For example, a run on the 5th with that setting reports the 4th.
        If manualTriggerDate <> #12:00:00 AM# Then
            targetDate = manualTriggerDate
        Else
            targetDate = DateTime.Now
            If WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim t As New TimeSpan(1, 0, 0, 0)
                targetDate = targetDate.Subtract(t)
            End If
        End If


        Dim cmdSel As SqlCommand = getCmd()
        cmdSel.Connection.Open()

        Dim strSel As String = ""

        Dim rowCount As Integer = 0
        Dim reportFile As String = "TD_" & targetDate.ToString("yyyyMMdd") & ".txt"
        Dim lastCount As Integer = 0

        If File.Exists(SettingLoc & "rpt\" & reportFile) Then
            ' A restart keeps a timestamped backup of the old file and deletes it. It then sets
            ' posted_mall back to '0' for the whole day and company, so every row is exported
            ' again. lastCount stays 0, so numbering starts at 1.
            If restartFrom1 Then
                File.Copy(SettingLoc & "rpt\" & reportFile, SettingLoc & "rpt\" & reportFile & "." & Now.ToString("yyyyMMddHHmmss"))
                File.Delete(SettingLoc & "rpt\" & reportFile)
                strSel = "update pos set posted_mall = '0', offline = '2' where transdate >= @dateFrom and transdate <= @dateTo and posted_mall = '1' and companyid = @companyid;"
                cmdSel.CommandText = strSel
                cmdSel.Parameters.Clear()
                cmdSel.Parameters.AddWithValue("@dateFrom", targetDate.ToString("yyyy-MM-dd 00:00:00"))
                cmdSel.Parameters.AddWithValue("@dateTo", targetDate.ToString("yyyy-MM-dd 23:59:59"))
                cmdSel.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                cmdSel.ExecuteNonQuery()
            Else
                ' Only the first line is read, because both branches leave the loop. Its third
                ' field becomes lastCount. For example, a third field of "3" gives lastCount 3 and
                ' the new report is numbered from 4. An empty first line, or text Val cannot read,
                ' leaves lastCount at 0.
                Dim reader As StreamReader = New StreamReader(SettingLoc & "rpt\" & reportFile)
                Do While reader.EndOfStream = False
                    Dim reportData As String = reader.ReadLine

                    If reportData = "" Then
                        Exit Do
                    End If

                    Dim reportSplit = reportData.Split(WELSALIXAdmin3x.varCSVSeparator)
                    lastCount = CInt(Val(reportSplit(2)))
                    Exit Do
                Loop
                reader.Close()
            End If
        End If

        ' Only rows still marked posted_mall = '0' are requested, starting from lastCount + 1.
        ' rowCount is then handed to ftpUpload.
        Dim csvStr As String = rpt.prepareReportWestCoastPlazaString(targetDate, targetDate, rptType_selection.report_west_coast_plaza, " and posted_mall = '0' ", lastCount + 1, rowCount)

        Dim exportData As String = rpt.exportCSV(csvStr, ",")
        Dim sw As StreamWriter = Nothing
        ' The file is rewritten with only the new rows, replacing the file read above.
        sw = New StreamWriter(SettingLoc & "rpt\" & reportFile)
        sw.Write(exportData)
        sw.Close()

        ftpUpload(reportFile, targetDate.ToString, rowCount)

        strSel = "select pos_day_batch_uploaded from pos_day_batch where pos_day_batch_date >= @dateFrom and pos_day_batch_date <= @dateTo;"
        cmdSel.CommandText = strSel
        cmdSel.Parameters.Clear()
        cmdSel.Parameters.AddWithValue("@dateFrom", targetDate.ToString("yyyy-MM-dd 00:00:00"))
        cmdSel.Parameters.AddWithValue("@dateTo", targetDate.ToString("yyyy-MM-dd 23:59:59"))
        Dim countUploaded As Integer = 0
        ' ExecuteScalar returns the uploaded flag from the first matching batch row. Only the
        ' value 1 confirms the batch.
        countUploaded = Val(cmdSel.ExecuteScalar)
        If countUploaded = 1 Then
            ' When the batch is confirmed, the day's remaining unposted rows are marked posted.
            ' This keeps them out of the next run's export.
            strSel = "update pos set posted_mall = '1', offline = '2' where transdate >= @dateFrom and transdate <= @dateTo and posted_mall = '0' and companyid = @companyid;"
            cmdSel.CommandText = strSel
            cmdSel.Parameters.Clear()
            cmdSel.Parameters.AddWithValue("@dateFrom", targetDate.ToString("yyyy-MM-dd 00:00:00"))
            cmdSel.Parameters.AddWithValue("@dateTo", targetDate.ToString("yyyy-MM-dd 23:59:59"))
            cmdSel.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmdSel.ExecuteNonQuery()
        Else
            ' Otherwise the sequence number in the file is rolled back. With a separator s and
            ' lastCount 3, every "yyyyMMdd s 4 s" becomes "yyyyMMdd s 3 s". The next run then
            ' reads 3 again and reuses 4.
            exportData = exportData.Replace(targetDate.ToString("yyyyMMdd") & WELSALIXAdmin3x.varCSVSeparator & (lastCount + 1).ToString & WELSALIXAdmin3x.varCSVSeparator, targetDate.ToString("yyyyMMdd") & WELSALIXAdmin3x.varCSVSeparator & lastCount.ToString & WELSALIXAdmin3x.varCSVSeparator)
            sw = Nothing
            sw = New StreamWriter(SettingLoc & "rpt\" & reportFile)
            sw.Write(exportData)
            sw.Close()
        End If

        cmdSel.Connection.Close()
    End Sub

    ''' <summary>
    ''' Writes the hourly report for the target date to TH_yyyyMMdd.txt and passes the name and row
    ''' count to ftpUpload.
    ''' </summary>
    Public Sub ftpUploadTheSeletarMallReport(Optional ByVal manualTriggerDate As DateTime = #12:00:00 AM#)
        Dim rpt As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim paidSelection As paid_selection = paid_selection.all
        Dim targetDate As DateTime
        ' The same target-date rule as the daily-sequence method: a non-default argument wins,
        ' otherwise today or yesterday.
        If manualTriggerDate <> #12:00:00 AM# Then
            targetDate = manualTriggerDate
        Else
            targetDate = DateTime.Now
            If WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim t As New TimeSpan(1, 0, 0, 0)
                targetDate = targetDate.Subtract(t)
            End If
        End If

        Dim rowCount As Integer = 0
        Dim csvStr As String = rpt.prepareHourlyReportTheSeletarMallString(targetDate, targetDate, rptType_selection.hourly_report_the_seletar_mall, rowCount)
        Dim exportData As String = rpt.exportCSV(csvStr, ",")

        Dim sw As StreamWriter = Nothing
        Dim reportFile As String = "TH_" & targetDate.ToString("yyyyMMdd") & ".txt"
        sw = New StreamWriter(SettingLoc & "rpt\" & reportFile)
        sw.Write(exportData)
        sw.Close()

        ftpUpload(reportFile, targetDate.ToString, rowCount)
    End Sub

    'Jurong Point
    Public Sub ftpUploadJurongPointReport(Optional ByVal manualTriggerDate As DateTime = #12:00:00 AM#)
        ' Builds an hourly report, writes it to a file named with the machine ID followed by
        ' yyyyMMdd, and uploads that file.
        Dim rpt As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim paidSelection As paid_selection = paid_selection.all
        Dim targetDate As DateTime
        If manualTriggerDate <> #12:00:00 AM# Then
            targetDate = manualTriggerDate
        Else
            targetDate = DateTime.Now
            If WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim t As New TimeSpan(1, 0, 0, 0)
                targetDate = targetDate.Subtract(t)
            End If
        End If

        Dim rowCount As Integer = 0
        Dim csvStr As String = rpt.prepareHourlyReportDesignVillageString(targetDate, targetDate, rptType_selection.hourly_report_jurong_point, rowCount)
        Dim exportData As String = rpt.exportCSV(csvStr, ",")

        Dim sw As StreamWriter = Nothing
        ' No separator is placed between the machine ID and the date, so the name depends entirely
        ' on varMachineID.
        Dim reportFile As String = WELSALIXAdmin3x.varMachineID & targetDate.ToString("yyyyMMdd") & ".txt"
        sw = New StreamWriter(SettingLoc & "rpt\" & reportFile)
        sw.Write(exportData)
        sw.Close()

        ftpUpload(reportFile, targetDate.ToString, rowCount)
    End Sub

    'City Square
    Public Sub ftpUploadCitySquareReport(Optional ByVal manualTriggerDate As DateTime = #12:00:00 AM#)
        ' The builder's output is written unchanged to yyyy-MM-dd-sales.json, without going
        ' through exportCSV, and then uploaded.
        Dim rpt As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim paidSelection As paid_selection = paid_selection.all
        Dim targetDate As DateTime
        If manualTriggerDate <> #12:00:00 AM# Then
            targetDate = manualTriggerDate
        Else
            targetDate = DateTime.Now
            If WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim t As New TimeSpan(1, 0, 0, 0)
                targetDate = targetDate.Subtract(t)
            End If
        End If


        Dim rowCount As Integer = 0
        Dim csvStr As String = rpt.prepareReportCitySquareString(targetDate, targetDate, rptType_selection.report_city_square, rowCount)
        Dim exportData As String = csvStr

        Dim sw As StreamWriter = Nothing
        Dim reportFile As String = targetDate.ToString("yyyy-MM-dd") & "-sales.json"
        sw = New StreamWriter(SettingLoc & "rpt\" & reportFile)
        sw.Write(exportData)
        sw.Close()

        ftpUpload(reportFile, targetDate.ToString, rowCount)
    End Sub

    'DCS Synthesis Tangent 360
    Public Sub ftpUploadDCSSynthesisTangent360JSONReport(Optional ByVal manualTriggerDate As DateTime = #12:00:00 AM#)
        ' A two-step HTTP exchange. It first gets a bearer token with the password grant, then
        ' posts the day's hourly rows as JSON. The JSON is also saved to a file, the batch status
        ' is recorded and the file is uploaded.
        Dim rpt As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim paidSelection As paid_selection = paid_selection.all
        Dim targetDate As DateTime
        If manualTriggerDate <> #12:00:00 AM# Then
            targetDate = manualTriggerDate
        Else
            targetDate = DateTime.Now
            If WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim t As New TimeSpan(1, 0, 0, 0)
                targetDate = targetDate.Subtract(t)
            End If
        End If

        'Get bearer token from server
        Dim newFTPWebRequest As System.Net.WebRequest
        Dim newftpAddress As New Uri(WELSALIXAdmin3x.varFTPAddress & "posmy/v1/api/token")
        newFTPWebRequest = System.Net.WebRequest.Create(newftpAddress)
        newFTPWebRequest.ContentType = "application/x-www-form-urlencoded"
        newFTPWebRequest.Method = "POST"

        ' Username and password are URL-encoded so that characters such as & or = cannot break the
        ' form body.
        Dim postPackage As String = "grant_type=password&username=" & System.Web.HttpUtility.UrlEncode(WELSALIXAdmin3x.varFTPUsername) & "&password=" & System.Web.HttpUtility.UrlEncode(WELSALIXAdmin3x.varFTPPassword)
        Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(postPackage)
        Dim respText As String = ""
        Dim postStream As System.IO.Stream = Nothing
        Try
            newFTPWebRequest.ContentLength = byteArray.Length
            postStream = newFTPWebRequest.GetRequestStream()
            postStream.Write(byteArray, 0, byteArray.Length)

            Dim myWebResponse As System.Net.WebResponse = newFTPWebRequest.GetResponse()
            Dim responseReader = New StreamReader(myWebResponse.GetResponseStream())
            Dim responseData As String = responseReader.ReadToEnd()
            respText = responseData
        Catch ex As Exception
            alert_dll.insertAlert("", "", "", "Failed to connect to server.", clsAlert3x.alertType.sales, WELSALIX3x.currentAdminUUID, "", 1, False)
        End Try

        ' This Close runs even when the connection failed. If the stream is Nothing, the error is
        ' swallowed.
        Try
            postStream.Close()
        Catch ex As Exception

        End Try

        ' respText stays empty when the token request fails, so this check also covers connection
        ' errors and sends them to the alert branch.
        If respText.Contains("access_token") Then
            Dim token As String = extractToken(respText)

            'Post hourly sales to server
            Dim ftpAddress As New Uri(WELSALIXAdmin3x.varFTPAddress & "posmy/v1/api/SalesHourly")
            Dim myWebRequest As System.Net.WebRequest
            myWebRequest = System.Net.WebRequest.Create(ftpAddress)
            myWebRequest.Headers("Authorization") = "Bearer " & token
            myWebRequest.ContentType = "application/json"
            myWebRequest.Method = "POST"

            Dim rowCount As Integer = 0
            Dim csvStr As String = rpt.prepareHourlyReportIOICityMallString(targetDate, targetDate, rptType_selection.hourly_report_ioi_city_mall, rowCount)
            ' The builder's rows are expected to be "|"-separated with 18 fields in the order
            ' generateTangentJSON reads them.
            Dim tangentJSON As String = generateTangentJSON(csvStr)

            Dim byteArray2 As Byte() = System.Text.Encoding.ASCII.GetBytes(tangentJSON)

            Dim postStream2 As System.IO.Stream = Nothing
            Dim responseFromServer As String = ""
            Try
                myWebRequest.ContentLength = byteArray2.Length
                postStream2 = myWebRequest.GetRequestStream()
                postStream2.Write(byteArray2, 0, byteArray2.Length)

                Dim myWebResponse As System.Net.WebResponse = myWebRequest.GetResponse()
                Dim responseReader = New StreamReader(myWebResponse.GetResponseStream())
                Dim responseData As String = responseReader.ReadToEnd()
                responseFromServer = responseData
            Catch ex As Exception
                alert_dll.insertAlert("", "", "", "Failed to connect to server.", clsAlert3x.alertType.sales, WELSALIX3x.currentAdminUUID, "", 1, False)
            End Try
            Try
                postStream2.Close()
            Catch ex As Exception

            End Try

            Dim sw As StreamWriter = Nothing
            'H12345678_YYYYMMDD
            Dim reportFile As String = "H" & WELSALIXAdmin3x.varMachineID & "_" & targetDate.ToString("yyyyMMdd") & ".txt"
            sw = New StreamWriter(SettingLoc & "rpt\" & reportFile)
            sw.Write(tangentJSON)
            sw.Close()

            ' A success status in the response records the batch as uploaded (1). Anything else,
            ' including an empty response after an error, records 0.
            If responseFromServer.Contains("status"":""success") Then
                updateBatchUploadStatus(rowCount, 1)
            Else
                updateBatchUploadStatus(rowCount, 0)
            End If

            ' The raw server response is logged after passing through qualifySQL, so that every
            ' attempt leaves an alert.
            alert_dll.insertAlert("", "", "", qualifySQL(responseFromServer), clsAlert3x.alertType.sales, WELSALIX3x.currentAdminUUID, "", 1, False)
            ftpUpload(reportFile, targetDate.ToString, rowCount)
        Else
            alert_dll.insertAlert("", "", "", "Failed to fetch access token from server." & qualifySQL(respText), clsAlert3x.alertType.sales, WELSALIX3x.currentAdminUUID, "", 1, False)
        End If
    End Sub

    ''' <summary>
    ''' Turns "|"-separated lines into a JSON object with a "sales" array. Each non-empty line
    ''' becomes one object, and every value is written as a quoted string in fixed field order.
    ''' Input with no lines still yields an object with an empty array.
    ''' </summary>
    Public Function generateTangentJSON(ByVal data As String) As String
        Dim rStr As String = "{" & vbCrLf
        rStr &= " ""sales"": [" & vbCrLf
        Dim counter As Integer = 0
        Using reader As StringReader = New StringReader(data)
            ' Peek returns -1 at the end of the data, which ends the loop. A character code of 0
            ' would also stop it.
            Do While reader.Peek > 0
                Dim lineData = reader.ReadLine

                If lineData <> "" Then
                    ' counter puts a comma before every entry except the first. For example, two
                    ' lines give "{...},\r\n{...}" with no trailing comma.
                    rStr &= If(counter > 0, "," & vbCrLf, "")
                    rStr &= "  {" & vbCrLf
                    rStr &= "   ""sale"": {" & vbCrLf
                    ' Fields 0 to 17 are read, so every line needs at least 18 fields or indexing
                    ' throws.
                    Dim lineSplit As String() = Split(lineData, "|")
                    rStr &= "    ""machineid"": """ & lineSplit(0) & """," & vbCrLf
                    rStr &= "    ""batchid"": """ & lineSplit(1) & """," & vbCrLf
                    rStr &= "    ""date"": """ & lineSplit(2) & """," & vbCrLf
                    rStr &= "    ""hour"": """ & lineSplit(3) & """," & vbCrLf
                    rStr &= "    ""receiptcount"": """ & lineSplit(4) & """," & vbCrLf
                    rStr &= "    ""gto"": """ & lineSplit(5) & """," & vbCrLf
                    rStr &= "    ""gst"": """ & lineSplit(6) & """," & vbCrLf
                    rStr &= "    ""discount"": """ & lineSplit(7) & """," & vbCrLf
                    rStr &= "    ""servicecharge"": """ & lineSplit(8) & """," & vbCrLf
                    rStr &= "    ""noofpax"": """ & lineSplit(9) & """," & vbCrLf
                    rStr &= "    ""cash"": """ & lineSplit(10) & """," & vbCrLf
                    rStr &= "    ""tng"": """ & lineSplit(11) & """," & vbCrLf
                    rStr &= "    ""visa"": """ & lineSplit(12) & """," & vbCrLf
                    rStr &= "    ""mastercard"": """ & lineSplit(13) & """," & vbCrLf
                    rStr &= "    ""amex"": """ & lineSplit(14) & """," & vbCrLf
                    rStr &= "    ""voucher"": """ & lineSplit(15) & """," & vbCrLf
                    rStr &= "    ""othersamount"": """ & lineSplit(16) & """," & vbCrLf
                    rStr &= "    ""gstregistered"": """ & lineSplit(17) & """" & vbCrLf
                    rStr &= "   }" & vbCrLf
                    rStr &= "  }"

                    counter += 1
                End If
            Loop
        End Using
        ' The array is closed on a new line, so the empty case becomes "sales": [ followed by a
        ' line break and ].
        rStr &= vbCrLf & " ]"
        rStr &= "}"

        Return rStr
    End Function

    ''' <summary>
    ''' Finds the token by plain splitting, not by a JSON parser. The response is split on commas,
    ''' and the first piece containing access_token is split on colons. The quotes are trimmed from
    ''' its second part. For example, {"access_token":"abc","token_type":"x"} gives the piece
    ''' {"access_token":"abc", whose second part "abc" becomes abc.
    ''' </summary>
    Private Function extractToken(ByVal respText As String) As String
        Dim sArr As String() = respText.Split(","c)
        For Each str As String In sArr
            If str.Contains("access_token") Then
                Dim sArr2 As String() = str.Split(":"c)
                ' Only the text between the first and second colons is taken, so a token that
                ' contains a colon would come back shortened.
                Dim tokenStr As String = sArr2(1)
                Dim token As String = tokenStr.Trim(Chr(34))

                Return token
            End If
        Next

        ' An empty string is returned when no piece contains access_token.
        Return ""
    End Function

End Class
