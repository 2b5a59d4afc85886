''' <summary>
''' Uploads the daily sales report of one date to the mall named in varFTPReport (the malls whose
''' upload reports its progress: 1Utama and TEQ Solutions), showing the rows sent so far.
''' </summary>
Public Class frmReportUpload

    Private currentRow As Integer = 0
    Private totalRows As Integer = 0
    Private uploadDone As Boolean = False
    Private uploadThread As System.Threading.Thread

    Private Sub frmReportUpload_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        dtpDate.Value = Today.AddDays(-1)
        ProgressBar1.Value = 0
        lblStatus.Text = WELSALIXAdmin3x.varFTPReport
        btnUpload.Enabled = True
    End Sub

    Private Sub btnUpload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpload.Click
        currentRow = 0
        totalRows = 0
        uploadDone = False
        btnUpload.Enabled = False
        Dim reportDate As Date = dtpDate.Value.Date
        uploadThread = New System.Threading.Thread(Sub() runUpload(reportDate))
        uploadThread.IsBackground = True
        uploadThread.Start()
        tmProgress.Enabled = True
    End Sub

    Private Sub runUpload(ByVal reportDate As Date)
        Try
            Dim report As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
            If WELSALIXAdmin3x.varFTPReport = "TEQ Solutions" Then
                report.ftpUploadTEQSolutionsReport(reportDate, currentRow, totalRows, uploadDone)
            Else
                report.ftpUploadOneUtamaReport(reportDate, currentRow, totalRows, uploadDone)
            End If
        Catch ex As Exception
            alert_dll.insertAlert("", "", "", "Report upload failed: " & ex.Message, ixlavel.clsAlert3x.alertType.others, WELSALIX3x.currentAdminUUID, "", 0, False)
        End Try
        uploadDone = True
    End Sub

    Private Sub tmProgress_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmProgress.Tick
        If totalRows > 0 Then
            ProgressBar1.Value = Math.Min(100, CInt(currentRow * 100 / totalRows))
            lblStatus.Text = currentRow & " / " & totalRows
        End If
        If uploadDone Then
            tmProgress.Enabled = False
            ProgressBar1.Value = 100
            lblStatus.Text = "Upload finished"
            btnUpload.Enabled = True
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
