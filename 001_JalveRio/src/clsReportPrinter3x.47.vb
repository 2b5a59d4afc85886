' Builds per-day sales report files for several upload targets, writes each file under
' SettingLoc's rpt folder and passes it to ftpUpload together with the report date and receipt
' count. Each public upload method works out the report date the same way: it uses the manual date
' if one is given, otherwise today, or yesterday when varFTPReportDay says so. It then asks a
' fresh clsReportPrinter3x instance for the report text, converts it through exportCSV and names
' the file by that target's pattern. One method inserts rows directly into a remote SQL Server
' table instead of sending a file. It uses checkUploadedReceipt and updatePostedMall to confirm
' each row and then flag the matching local pos record as posted.
Imports System.Drawing.Printing
Imports ixlavel.clsReportPrinter
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' Declared WithEvents so print events can be handled, and public so a preview form can take
    ''' this document as its source, as the gateway report method does with a separate instance.
    ''' </summary>
    Public WithEvents printDoc As System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Writes a header line, the trimmed report body and an END trailer, joined by the configured
    ''' line ending, then uploads the file. The file name is machine ID, yyMMdd date, "_D_" and day
    ''' of month.
    ''' </summary>
    Public Sub ftpUploadSgWangReport(Optional ByVal manualTriggerDate As Date = Nothing)
        ' The report builders are called on a new instance built from the receipt printer setting,
        ' not on Me.
        Dim dContent As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim ps As clsReportPrinter3x.paid_selection = paid_selection.all
        Dim rptDate As Date
        ' An omitted Date optional parameter is Nothing, the default Date value, so only a
        ' caller-supplied date skips the today/yesterday logic.
        If manualTriggerDate <> Nothing Then
            rptDate = manualTriggerDate
        Else
            rptDate = Date.Now()
            ' Only the exact text "Yesterday's" shifts the date back by one day; any other setting
            ' reports the current day, including its time of day.
            If WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim oneDay As System.TimeSpan = New System.TimeSpan(1, 0, 0, 0)
                rptDate = rptDate.Subtract(oneDay)
            End If
        End If

        Dim txtUpload As String
        Dim receiptCount As Integer = 0
        ' The same date is passed as both start and end of the range. receiptCount starts at 0 and
        ' whatever it holds after this call is what ftpUpload receives.
        Dim reportToString = dContent.prepareDailyReportSgWangString(rptDate, rptDate, clsReportPrinter3x.rptType_selection.report_sg_wang, receiptCount)

        Dim contentToPrint As String = dContent.exportCSV(reportToString, ",")
        Dim arrLines() As String

        Dim header As String = "EID" & WELSALIXAdmin3x.varCSVSeparator &
            "TxnYear" & WELSALIXAdmin3x.varCSVSeparator &
            "TxnMonth" & WELSALIXAdmin3x.varCSVSeparator &
            "TxnDate" & WELSALIXAdmin3x.varCSVSeparator &
            "TxnAmount" & WELSALIXAdmin3x.varCSVSeparator &
            "TxnVoid"

        Dim trailer As String = "END"
        Dim crLf As String = ""

        ' The line ending follows two flags: both set gives CR+LF, only LF gives LF, and every
        ' other combination gives CR, including CR only or neither flag set.
        If WELSALIXAdmin3x.varExportLF = True And WELSALIXAdmin3x.varExportCR = True Then
            crLf = vbCrLf
        ElseIf WELSALIXAdmin3x.varExportLF = True Then
            crLf = vbLf
        Else
            crLf = vbCr
        End If

        Dim fs As System.IO.StreamWriter
        fs = Nothing

        arrLines = contentToPrint.Split(WELSALIXAdmin3x.varCSVSeparator)
        ' A sample name is the machine ID, then the yyMMdd date, "_D_" and the two-digit day, with
        ' a .txt suffix. A rerun for the same date overwrites the earlier file, because
        ' StreamWriter opened on a path replaces its contents.
        txtUpload = WELSALIXAdmin3x.varMachineID & "_" & rptDate.ToString("yyMMdd") & "_D_" & rptDate.ToString("dd") & ".txt"
        fs = New System.IO.StreamWriter(SettingLoc & "rpt\" & txtUpload)
        fs.Write(header & crLf & contentToPrint.Trim() & crLf & trailer)
        fs.Close()
        ftpUpload(txtUpload, rptDate.ToString(), receiptCount)
    End Sub

    ''' <summary>
    ''' Writes the trimmed CSV body with no header or trailer. The file name is "D" plus machine ID
    ''' plus a dot and the receipt count as the extension.
    ''' </summary>
    Public Sub ftpUploadCapitalandReport(Optional ByVal manualTriggerDate As Date = Nothing)
        Dim dContent As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim ps As clsReportPrinter3x.paid_selection = paid_selection.all
        Dim rptDate As Date
        If manualTriggerDate <> Nothing Then
            rptDate = manualTriggerDate
        Else
            rptDate = Date.Now()
            If WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim oneDay As System.TimeSpan = New System.TimeSpan(1, 0, 0, 0)
                rptDate = rptDate.Subtract(oneDay)
            End If
        End If

        Dim txtUpload As String
        Dim receiptCount As Integer = 0
        Dim reportToString = dContent.prepareDailyReportCapitalandString(rptDate, rptDate, clsReportPrinter3x.rptType_selection.report_capitaland, receiptCount)
        Dim contentToPrint As String = dContent.exportCSV(reportToString, ",")
        Dim crLf As String = ""

        If WELSALIXAdmin3x.varExportLF = True And WELSALIXAdmin3x.varExportCR = True Then
            crLf = vbCrLf
        ElseIf WELSALIXAdmin3x.varExportLF = True Then
            crLf = vbLf
        Else
            crLf = vbCr
        End If

        Dim fs As System.IO.StreamWriter
        fs = Nothing

        ' The count is left-padded to three digits, so 7 receipts give "D" & machineID & ".007". A
        ' count of 1000 or more keeps all its digits.
        txtUpload = "D" & WELSALIXAdmin3x.varMachineID & "." & receiptCount.ToString().PadLeft(3, "0")
        fs = New System.IO.StreamWriter(SettingLoc & "rpt\" & txtUpload)
        fs.Write(contentToPrint.Trim())
        fs.Close()
        ftpUpload(txtUpload, rptDate.ToString(), receiptCount)
    End Sub

    ''' <summary>
    ''' Sends the day's receipts row by row into a remote SQL Server table instead of uploading a
    ''' file. currentRow and totalRows are ByRef so a caller can show progress, and uploadDone is
    ''' set True whether the run ends in failure or success.
    ''' </summary>
    Public Sub ftpUploadOneUtamaReport(Optional ByVal manualTriggerDate As Date = Nothing, Optional ByRef currentRow As Integer = Nothing, Optional ByRef totalRows As Integer = Nothing, Optional ByRef uploadDone As Boolean = False)
        Dim dContent As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim ps As clsReportPrinter3x.paid_selection = paid_selection.all
        Dim rptDate As Date
        If manualTriggerDate <> Nothing Then
            rptDate = manualTriggerDate
        Else
            rptDate = Date.Now()
            If WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim oneDay As System.TimeSpan = New System.TimeSpan(1, 0, 0, 0)
                rptDate = rptDate.Subtract(oneDay)
            End If
        End If

        Dim reportToString = dContent.prepareReportOneUtamaString(rptDate, rptDate, clsReportPrinter3x.rptType_selection.report_one_utama_mall)
        Dim contentToPrint As String = dContent.exportCSV(reportToString, ",")

        Dim crLf As String = ""

        If WELSALIXAdmin3x.varExportLF = True And WELSALIXAdmin3x.varExportCR = True Then
            crLf = vbCrLf
        ElseIf WELSALIXAdmin3x.varExportLF = True Then
            crLf = vbLf
        Else
            crLf = vbCr
        End If

        ' Lines are split on CR+LF only. totalRows counts every piece, including empty ones, and
        ' currentRow also advances for empty lines, so the counter reaches totalRows at the end.
        Dim arrLines = Split(contentToPrint, vbCrLf)
        totalRows = arrLines.Length

        Try
            For Each contentLine In arrLines
                Dim sqlInsert As String = ""
                sqlInsert = "insert into " & WELSALIXAdmin3x.varFTPTable & "(sale_id, sale_datetime, sale_status, sub_total, discount_percent, discount_amount, tax_percent, tax_amount, grand_total) values(@sale_id, @sale_datetime, @sale_status, @sub_total, @discount_percent, @discount_amount, @tax_percent, @tax_amount, @grand_total)"
                ' A new connection and command are built, opened and closed for each line, so no
                ' connection state carries from one row to the next.
                Dim mssqlconstr As String = "Data Source=" & WELSALIXAdmin3x.varFTPAddress & "," & WELSALIXAdmin3x.varFTPPort & ";Initial Catalog=" & WELSALIXAdmin3x.varFTPDatabase & ";User Id=" & WELSALIXAdmin3x.varFTPUsername & ";Password=" & WELSALIXAdmin3x.varFTPPassword & ";"
                Dim mssqlcon As New SqlClient.SqlConnection(mssqlconstr)
                Dim mssqlcmd As New SqlClient.SqlCommand("", mssqlcon)

                mssqlcmd.Connection.Open()
                mssqlcmd.CommandText = sqlInsert
                mssqlcmd.Parameters.Add("@sale_id", SqlDbType.NVarChar, 50)
                mssqlcmd.Parameters.Add("@sale_datetime", SqlDbType.DateTime)
                mssqlcmd.Parameters.Add("@sale_status", SqlDbType.NVarChar, 50)
                mssqlcmd.Parameters.Add("@sub_total", SqlDbType.Money)
                mssqlcmd.Parameters.Add("@discount_percent", SqlDbType.Float)
                mssqlcmd.Parameters.Add("@discount_amount", SqlDbType.Money)
                mssqlcmd.Parameters.Add("@tax_percent", SqlDbType.Float)
                mssqlcmd.Parameters.Add("@tax_amount", SqlDbType.Money)
                mssqlcmd.Parameters.Add("@grand_total", SqlDbType.Money)

                currentRow = currentRow + 1
                If contentLine <> "" Then
                    ' Columns 0 to 7 fill the fields through tax amount, column 10 gives the grand
                    ' total and column 11 is the local pos key used to mark the row posted. A line
                    ' with fewer than 12 columns raises an index error, which the outer handler
                    ' reports as a connection failure.
                    Dim contentData As String() = Split(contentLine, WELSALIXAdmin3x.varCSVSeparator)
                    mssqlcmd.Parameters("@sale_id").Value = contentData(0)
                    mssqlcmd.Parameters("@sale_datetime").Value = contentData(1)
                    mssqlcmd.Parameters("@sale_status").Value = contentData(2)
                    ' Val reads the leading numeric part of the text and yields 0 when there is
                    ' none, so a blank amount column is stored as 0.
                    mssqlcmd.Parameters("@sub_total").Value = Val(contentData(3))
                    mssqlcmd.Parameters("@discount_percent").Value = Val(contentData(4))
                    mssqlcmd.Parameters("@discount_amount").Value = Val(contentData(5))
                    mssqlcmd.Parameters("@tax_percent").Value = Val(contentData(6))
                    mssqlcmd.Parameters("@tax_amount").Value = Val(contentData(7))
                    mssqlcmd.Parameters("@grand_total").Value = Val(contentData(10))

                    Try
                        mssqlcmd.ExecuteNonQuery()
                        System.Threading.Thread.Sleep(100)

                        ' After a successful insert the row is counted back by sale_id and
                        ' sale_datetime. The local record is flagged only when the server reports
                        ' at least one match.
                        Dim recCount As Integer = checkUploadedReceipt(contentData(0), contentData(1))
                        If recCount > 0 Then
                            updatePostedMall(contentData(11))
                        End If
                    Catch ex As Exception
                        ' A primary key violation means the receipt already exists on the server.
                        ' The same bound parameters are then reused with an UPDATE keyed on
                        ' sale_id and sale_datetime, and the local row is marked posted.
                        If ex.Message.Contains("Violation of PRIMARY KEY constraint") Then
                            System.Threading.Thread.Sleep(100)

                            Dim sqlUpdate As String = "update " & WELSALIXAdmin3x.varFTPTable & " set sale_status = @sale_status, sub_total = @sub_total, discount_percent = @discount_percent, discount_amount = @discount_amount, tax_percent = @tax_percent, tax_amount = @tax_amount, grand_total = @grand_total where sale_id = @sale_id and sale_datetime = @sale_datetime"
                            mssqlcmd.CommandText = sqlUpdate
                            mssqlcmd.ExecuteNonQuery()
                            System.Threading.Thread.Sleep(100)

                            ' If the update itself throws, the exception leaves this inner handler
                            ' and reaches the outer one. That ends the whole loop with the
                            ' connection-failure alert.
                            updatePostedMall(contentData(11))
                        Else
                            ' Any other insert error raises an alert naming the receipt and leaves
                            ' its local row unflagged, so it is not marked posted. The loop then
                            ' moves on to the next line.
                            alert_dll.insertAlert("", "", "", "Data upload failed, receipt no. " & contentData(0), ixlavel.clsAlert3x.alertType.vpn_upload, WELSALIX3x.currentAdminUUID, "", 1, False)
                        End If
                    End Try
                End If

                mssqlcmd.Connection.Close()
            Next
        Catch ex As Exception
            alert_dll.insertAlert("", "", "", "Database server connection failed", ixlavel.clsAlert3x.alertType.vpn_upload, WELSALIX3x.currentAdminUUID, "", 1, False)
            uploadDone = True
            Exit Sub
        End Try

        alert_dll.insertAlert("", "", "", "Data successfully uploaded to VPN server on " & Date.Now(), ixlavel.clsAlert3x.alertType.vpn_upload, WELSALIX3x.currentAdminUUID, "", 1, False)
        ' The backup is written only when a copy folder is configured and the report text is not
        ' blank. The folder is created if it does not yet exist.
        If WELSALIXAdmin3x.varFTPSaveCopyAt <> "" And Trim(reportToString) <> "" Then
            Dim dicInfo As New IO.DirectoryInfo(WELSALIXAdmin3x.varFTPSaveCopyAt)
            If Not dicInfo.Exists Then
                System.IO.Directory.CreateDirectory(WELSALIXAdmin3x.varFTPSaveCopyAt)
            End If

            Dim fs As System.IO.StreamWriter
            fs = Nothing

            ' The backup name uses the current time to the minute, not the report date. Two runs
            ' in the same minute therefore produce the same name.
            Dim txtUpload As String = "1Utama_" & DateAndTime.Now.ToString("yyMMddHHmm") & ".txt"
            fs = New System.IO.StreamWriter(SettingLoc & "rpt\" & txtUpload)
            fs.Write(contentToPrint.Trim())
            fs.Close()

            Dim backupFile As String = SettingLoc & "rpt\" & txtUpload
            ' An existing file of that name in the copy folder is deleted first, because File.Copy
            ' without the overwrite flag throws when the target exists.
            If IO.File.Exists(WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & txtUpload) Then
                IO.File.Delete(WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & txtUpload)
            End If

            IO.File.Copy(backupFile, WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & txtUpload)
        End If

        uploadDone = True
    End Sub

    ''' <summary>
    ''' Returns how many server rows match the receipt's sale_id and sale_datetime. The date is
    ''' bound as the original text, and an error from the query itself yields 0.
    ''' </summary>
    Public Function checkUploadedReceipt(ByVal sale_id As String, ByVal sale_datetime As String) As Integer
        Dim mssqlconstr As String = "Data Source=" & WELSALIXAdmin3x.varFTPAddress & "," & WELSALIXAdmin3x.varFTPPort & ";Initial Catalog=" & WELSALIXAdmin3x.varFTPDatabase & ";User Id=" & WELSALIXAdmin3x.varFTPUsername & ";Password=" & WELSALIXAdmin3x.varFTPPassword & ";"
        Dim mssqlcon As New SqlClient.SqlConnection(mssqlconstr)
        Dim mssqlcmd As New SqlClient.SqlCommand("", mssqlcon)

        ' A failure to open the connection is not caught here, so it reaches the caller. In the
        ' row loop above it lands in the per-row handler and raises a receipt alert.
        mssqlcmd.Connection.Open()
        mssqlcmd.CommandText = "select count(sale_id) from " & WELSALIXAdmin3x.varFTPTable & " where sale_id = @sale_id and sale_datetime = @sale_datetime;"
        mssqlcmd.Parameters.AddWithValue("@sale_id", sale_id)
        mssqlcmd.Parameters.AddWithValue("@sale_datetime", sale_datetime)
        Dim result As Integer = 0
        Try
            result = CInt(mssqlcmd.ExecuteScalar())
        Catch ex As Exception
            result = 0
        End Try

        mssqlcmd.Connection.Close()
        System.Threading.Thread.Sleep(100)

        Return result
    End Function

    ''' <summary>
    ''' Marks the local pos row with the given key as posted, setting posted_mall to '1' and offline
    ''' to '2', through the command returned by getCmd.
    ''' </summary>
    Public Sub updatePostedMall(ByVal posuuid As String)
        Dim cmd = getCmd()

        cmd.Connection.Open()
        cmd.CommandText = "update pos set posted_mall = '1', offline = '2' where posuuid = @posuuid;"
        ' The parameter list is cleared first so only @posuuid is bound on this command, whatever
        ' it held before.
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Writes the CSV text exactly as exported, without trimming, to machineID_ddMMyyyy.txt and
    ''' uploads it. A rerun for the same day replaces that file.
    ''' </summary>
    Public Sub ftpUploadDpulzeMallReport(Optional ByVal manualTriggerDate As Date = Nothing)
        Dim dContent As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim ps As clsReportPrinter3x.paid_selection = paid_selection.all
        Dim rptDate As Date
        If manualTriggerDate <> Nothing Then
            rptDate = manualTriggerDate
        Else
            rptDate = Date.Now()
            If WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim oneDay As System.TimeSpan = New System.TimeSpan(1, 0, 0, 0)
                rptDate = rptDate.Subtract(oneDay)
            End If
        End If

        Dim txtUpload As String
        Dim receiptCount As Integer = 0
        Dim reportToString = dContent.prepareReportDpulzemallString(rptDate, rptDate, clsReportPrinter3x.rptType_selection.report_dpulze_mall, receiptCount)
        Dim contentToPrint As String = dContent.exportCSV(reportToString, ",")

        Dim fs As System.IO.StreamWriter
        fs = Nothing

        Dim countALPsh As Integer = 65

        txtUpload = WELSALIXAdmin3x.varMachineID & "_" & rptDate.ToString("ddMMyyyy") & ".txt"
        fs = New System.IO.StreamWriter(SettingLoc & "rpt\" & txtUpload)
        fs.Write(contentToPrint)
        fs.Close()
        ftpUpload(txtUpload, rptDate.ToString(), receiptCount)
    End Sub

    ''' <summary>
    ''' Same flow and naming as the method above, but the report text comes from the Atria builder.
    ''' </summary>
    Public Sub ftpUploadAtriaMallReport(Optional ByVal manualTriggerDate As Date = Nothing)
        Dim dContent As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim ps As clsReportPrinter3x.paid_selection = paid_selection.all
        Dim rptDate As Date
        If manualTriggerDate <> Nothing Then
            rptDate = manualTriggerDate
        Else
            rptDate = Date.Now()
            If WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim oneDay As System.TimeSpan = New System.TimeSpan(1, 0, 0, 0)
                rptDate = rptDate.Subtract(oneDay)
            End If
        End If

        Dim txtUpload As String
        Dim receiptCount As Integer = 0
        Dim reportToString = dContent.prepareReportAtriaMallString(rptDate, rptDate, clsReportPrinter3x.rptType_selection.report_atria_mall, receiptCount)
        Dim contentToPrint As String = dContent.exportCSV(reportToString, ",")

        Dim fs As System.IO.StreamWriter
        fs = Nothing

        Dim countALPsh As Integer = 65

        txtUpload = WELSALIXAdmin3x.varMachineID & "_" & rptDate.ToString("ddMMyyyy") & ".txt"
        fs = New System.IO.StreamWriter(SettingLoc & "rpt\" & txtUpload)
        fs.Write(contentToPrint)
        fs.Close()
        ftpUpload(txtUpload, rptDate.ToString(), receiptCount)
    End Sub

    ''' <summary>
    ''' The setting varFTPReport picks one of two hourly report builders, and either result is
    ''' written to a file named "H" plus machine ID plus the yyyyMMdd date.
    ''' </summary>
    Public Sub ftpUploadDesignVillageReport(Optional ByVal manualTriggerDate As Date = Nothing)
        Dim dContent As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim ps As clsReportPrinter3x.paid_selection = paid_selection.all
        Dim rptDate As Date
        If manualTriggerDate <> Nothing Then
            rptDate = manualTriggerDate
        Else
            rptDate = Date.Now()
            If WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim oneDay As System.TimeSpan = New System.TimeSpan(1, 0, 0, 0)
                rptDate = rptDate.Subtract(oneDay)
            End If
        End If

        Dim txtUpload As String
        Dim receiptCount As Integer = 0
        Dim reportToString As String = ""

        ' Only an exact match on this setting text selects the first builder; every other value
        ' falls through to the second.
        If WELSALIXAdmin3x.varFTPReport = "IOI City Mall" Then
            reportToString = dContent.prepareHourlyReportIOICityMallString(rptDate, rptDate, clsReportPrinter3x.rptType_selection.hourly_report_ioi_city_mall, receiptCount)
        Else
            reportToString = dContent.prepareHourlyReportDesignVillageString(rptDate, rptDate, clsReportPrinter3x.rptType_selection.hourly_report_png_design_village, receiptCount)
        End If

        Dim contentToPrint As String = dContent.exportCSV(reportToString, ",")

        Dim fs As System.IO.StreamWriter
        fs = Nothing

        txtUpload = "H" & WELSALIXAdmin3x.varMachineID & "_" & rptDate.ToString("yyyyMMdd") & ".txt"
        fs = New System.IO.StreamWriter(SettingLoc & "rpt\" & txtUpload)
        fs.Write(contentToPrint)
        fs.Close()
        ftpUpload(txtUpload, rptDate.ToString(), receiptCount)
    End Sub

    ''' <summary>
    ''' Uploads a daily report whose range ends at forceReadDate, then prepares a Z report, exports
    ''' it to PDF through a preview form and uploads that PDF as a second file.
    ''' </summary>
    Public Sub ftpUploadGatewayAtKLIA2Report(Optional ByVal manualTriggerDate As Date = Nothing)
        Dim dContent As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim ps As clsReportPrinter3x.paid_selection = paid_selection.all
        Dim rptDate As Date
        If manualTriggerDate <> Nothing Then
            rptDate = manualTriggerDate
        Else
            rptDate = Date.Now()
            If WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim oneDay As System.TimeSpan = New System.TimeSpan(1, 0, 0, 0)
                rptDate = rptDate.Subtract(oneDay)
            End If
        End If
        Dim forceReadDate As Date

        ' forceReadDate is assigned only through this call, so the report range and the later Z
        ' report dates both depend on what it sets.
        calculateForceDailyHour(rptDate, forceReadDate)


        Dim txtUpload As String
        Dim receiptCount As Integer = 0
        Dim reportToString = dContent.prepareReportAtriaMallString(rptDate, forceReadDate, clsReportPrinter3x.rptType_selection.report_atria_mall, receiptCount)
        Dim contentToPrint As String = dContent.exportCSV(reportToString, ",")

        Dim fs As System.IO.StreamWriter
        fs = Nothing

        Dim countALPsh As Integer = 65

        ' Names get a one-character suffix taken from the counter's character code. Each existing
        ' file advances the counter by one, so a rerun for the same day adds a new file instead of
        ' replacing one.
        txtUpload = WELSALIXAdmin3x.varMachineID & "_" & rptDate.ToString("ddMMyyyy") & "_" & Convert.ToChar(countALPsh) & ".txt"
        While System.IO.File.Exists(SettingLoc & "rpt\" & txtUpload)
            countALPsh += 1
            ' At 91 the search stops with an alert, but writing still goes ahead under the last
            ' name built, which replaces an existing file.
            If countALPsh = 91 Then
                alert_dll.insertAlert("", "", "", WELSALIXAdmin3x.varFTPReportDay & " report failed on " & Date.Now() & ", file limit exceeded", ixlavel.clsAlert3x.alertType.ftp_upload_failed, WELSALIX3x.currentAdminUUID, "", 1, False)
                Exit While
            End If
            txtUpload = WELSALIXAdmin3x.varMachineID & "_" & rptDate.ToString("ddMMyyyy") & "_" & Convert.ToChar(countALPsh) & ".txt"
        End While
        fs = New System.IO.StreamWriter(SettingLoc & "rpt\" & txtUpload)
        fs.Write(contentToPrint)
        fs.Close()
        ftpUpload(txtUpload, rptDate.ToString(), receiptCount)


        Dim toPrintDateFrom As Date = rptDate
        Dim toPrintDateTo As Date = forceReadDate

        ' The prepare form receives the same range as the uploaded report and is shown modally
        ' before the Z report text is built.
        frmReportPrepare.dateFrom = toPrintDateFrom
        frmReportPrepare.dateTo = toPrintDateTo

        frmReportPrepare.ShowDialog()

        reportToString = reportprinter_dll.prepareZReportString(toPrintDateFrom, toPrintDateTo, ixlavel.clsReportPrinter.rptType_selection.z_report, "")
        dContent.g_dataToPrint = reportToString
        Dim frmToView As New frmReportPreview
        frmToView.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmToView.g_dataToPrint = dContent.g_dataToPrint
        ' The preview is wired to the builder instance's printDoc, and print_preview is called
        ' before the form opens so the document carries the Z report text.
        frmToView.prtPreview.Document = dContent.printDoc
        dContent.print_preview()
        frmToView.Height = 150
        frmToView.Width = 300
        ' With autoExportPDFAndClose set, the small preview form is expected to write
        ' temp_pdf_file.pdf under SettingLoc and close itself. The copy below depends on that
        ' file.
        frmToView.autoExportPDFAndClose = True
        frmToView.ShowDialog()

        Dim uploadPdf As String = WELSALIXAdmin3x.varMachineID & "_" & rptDate.ToString("ddMMyyyy") & "_ZRPT.pdf"
        Try
            If uploadPdf <> "" Then
                If System.IO.File.Exists(SettingLoc & "rpt\" & uploadPdf) Then
                    System.IO.File.Delete(SettingLoc & "rpt\" & uploadPdf)
                End If
                ' The existing copy is deleted and Copy runs with overwrite. A missing temporary
                ' PDF only shows a message box, and the upload below is still attempted.
                System.IO.File.Copy(SettingLoc & "temp_pdf_file.pdf", SettingLoc & "rpt\" & uploadPdf, True)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' The PDF upload passes 0 as its count, because the receipt count belongs to the text
        ' report.
        ftpUpload(uploadPdf, rptDate.ToString(), 0)
    End Sub

    ''' <summary>
    ''' Writes the exported CSV to a .csv file named from the report prefix setting, the machine ID
    ''' and the yyyyMMdd date, then uploads it.
    ''' </summary>
    Public Sub ftpUploadKuantanCityMallReport(Optional ByVal manualTriggerDate As Date = Nothing)
        Dim dContent As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim ps As clsReportPrinter3x.paid_selection = paid_selection.all
        Dim rptDate As Date
        If manualTriggerDate <> Nothing Then
            rptDate = manualTriggerDate
        Else
            rptDate = Date.Now()
            If WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim oneDay As System.TimeSpan = New System.TimeSpan(1, 0, 0, 0)
                rptDate = rptDate.Subtract(oneDay)
            End If
        End If

        Dim txtUpload As String
        Dim receiptCount As Integer = 0
        Dim reportToString = dContent.prepareReportKuantanCityMallString(rptDate, rptDate, clsReportPrinter3x.rptType_selection.report_kuantan_city_mall, receiptCount)
        Dim contentToPrint As String = dContent.exportCSV(reportToString, ",")

        Dim fs As System.IO.StreamWriter
        fs = Nothing

        txtUpload = WELSALIXAdmin3x.varReportPrefix & "_" & WELSALIXAdmin3x.varMachineID & "_" & rptDate.ToString("yyyyMMdd") & ".csv"
        fs = New System.IO.StreamWriter(SettingLoc & "rpt\" & txtUpload)
        fs.Write(contentToPrint)
        fs.Close()
        ftpUpload(txtUpload, rptDate.ToString(), receiptCount)
    End Sub

    ''' <summary>
    ''' Writes the trimmed CSV using the same "D" plus machine ID plus padded receipt count naming
    ''' as the Capitaland method. Two days with the same count therefore share a file name.
    ''' </summary>
    Public Sub ftpUploadMelawatiMallReport(Optional ByVal manualTriggerDate As Date = Nothing)
        Dim dContent As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim ps As clsReportPrinter3x.paid_selection = paid_selection.all
        Dim rptDate As Date
        If manualTriggerDate <> Nothing Then
            rptDate = manualTriggerDate
        Else
            rptDate = Date.Now()
            If WELSALIXAdmin3x.varFTPReportDay = "Yesterday's" Then
                Dim oneDay As System.TimeSpan = New System.TimeSpan(1, 0, 0, 0)
                rptDate = rptDate.Subtract(oneDay)
            End If
        End If

        Dim txtUpload As String
        Dim receiptCount As Integer = 0
        Dim reportToString = dContent.prepareReportMelawatiMallString(rptDate, rptDate, clsReportPrinter3x.rptType_selection.report_melawati_mall, receiptCount)
        Dim contentToPrint As String = dContent.exportCSV(reportToString, ",")
        Dim crLf As String = ""

        If WELSALIXAdmin3x.varExportLF = True And WELSALIXAdmin3x.varExportCR = True Then
            crLf = vbCrLf
        ElseIf WELSALIXAdmin3x.varExportLF = True Then
            crLf = vbLf
        Else
            crLf = vbCr
        End If

        Dim fs As System.IO.StreamWriter
        fs = Nothing

        txtUpload = "D" & WELSALIXAdmin3x.varMachineID & "." & receiptCount.ToString().PadLeft(3, "0")
        fs = New System.IO.StreamWriter(SettingLoc & "rpt\" & txtUpload)
        fs.Write(contentToPrint.Trim())
        fs.Close()
        ftpUpload(txtUpload, rptDate.ToString(), receiptCount)
    End Sub
End Class
