' Builds and delivers the per-mall sales reports from the report form, in three ways. A CSV export
' writes the text made by the report printer class to a file the user picks, then opens that file.
' A set of preview routines each builds one mall's report string for the date range on the receipt
' form's pickers, loads it and the printer's document into the shared preview form, and shows that
' form modally. Two button handlers walk day by day through the manual trigger date range and call
' the upload routine chosen by the configured report name, each blanking one shared admin setting
' during the loop and restoring it afterwards.
Imports System.IO

Partial Public Class frmReports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exports the report as CSV. If the save dialog is cancelled, the report string is still
    ''' prepared but nothing is written, opened or announced. Any exception from creating the
    ''' writer, preparing, writing or launching is shown in a message box and swallowed.
    ''' </summary>
    Private Sub GAFFile()
        'Manual Run - Report - GAF File
        'Create Text file format CSV
        Dim varFileName As String
        Dim sw As StreamWriter = Nothing
        ' The empty string marks "no file chosen" and is tested again before the writer is created
        ' and before anything is written.
        varFileName = ""
        '-------------------------------------
        SaveFileDlg.InitialDirectory = "c:\"
        SaveFileDlg.Filter = "CSV files (*.csv)|*.CSV"
        SaveFileDlg.FilterIndex = 2
        SaveFileDlg.RestoreDirectory = True
        ' Only an OK result sets the file name. Any other result leaves the name empty, which
        ' skips every file step below.
        If SaveFileDlg.ShowDialog() = DialogResult.OK Then
            'Print to txt file directly. Select directory
            varFileName = SaveFileDlg.FileName
        End If
        '-------------------------------------
        Try
            ' The StreamWriter(path) constructor overwrites an existing file at the chosen path
            ' instead of appending to it.
            If varFileName <> "" Then sw = New StreamWriter(varFileName)

            Dim fileData As String
            ' The range comes from the receipt form's From and To pickers, not from pickers on
            ' this form. The last argument "1" is passed as is.
            Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
            fileData = rptPrinter.prepareGAF(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.GAFfile, "1")
            If varFileName <> "" Then
                'send text to be printed to text/csv file
                sw.Write(fileData)
                ' Closing before Process.Start flushes the text and releases the file, so the
                ' application that opens it sees the full content.
                sw.Close()
                MsgBox("Data exported to " & varFileName)

                ' Opens the saved file with whatever program the shell associates with its
                ' extension.
                System.Diagnostics.Process.Start(varFileName)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Previews one mall's daily report. All the preview routines below follow the same order:
    ''' build the string, copy it to the preview form, bind the printer's document to the preview
    ''' control, call print_preview, then block on ShowDialog until the user closes the preview.
    ''' </summary>
    Private Sub SgWangPlaza()
        '----------------------------------------------------------------------
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim typeOfPaid As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        ' The string is stored on the printer object first, so the copy below and the printer's
        ' own document work from the same text.
        rptPrinter.g_dataToPrint = rptPrinter.prepareDailyReportSgWangString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.daily_report_sgwang_plaza, 0)
        '----------------------------------------------------------------------
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        ' The preview form is used as a default instance. Its fields therefore persist between
        ' calls, and each preview overwrites what the previous one left.
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same preview sequence as above, with a different preparer and report type.
    ''' </summary>
    Private Sub Capitaland()
        '----------------------------------------------------------------------
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim typeOfPaid As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        rptPrinter.g_dataToPrint = rptPrinter.prepareDailyReportCapitalandString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.daily_report_capitaland, 0)
        '----------------------------------------------------------------------
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()
    End Sub
    ''' <summary>
    ''' Same preview sequence. Its preparer takes no trailing numeric argument, unlike most of the
    ''' others.
    ''' </summary>
    Private Sub OneUtama()
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim typeOfPaid As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        rptPrinter.g_dataToPrint = rptPrinter.prepareReportOneUtamaString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.report_one_utama_mall)
        '----------------------------------------------------------------------
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()
    End Sub
    Private Sub tsBtnReportEmail_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnReportEmail.Click

    End Sub
    ''' <summary>
    ''' Same preview sequence for another mall's report string.
    ''' </summary>
    Private Sub Dpulze()
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim typeOfPaid As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        rptPrinter.g_dataToPrint = rptPrinter.prepareReportDpulzemallString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.report_dpulze_mall, 0)
        '----------------------------------------------------------------------
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc

        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()
    End Sub
    ''' <summary>
    ''' Same preview sequence for another mall's report string.
    ''' </summary>
    Private Sub Atria()
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim typeOfPaid As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        rptPrinter.g_dataToPrint = rptPrinter.prepareReportAtriaMallString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.report_atria_mall, 0)
        '----------------------------------------------------------------------
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Re-sends mall reports for each day from the manual From date to the To date inclusive. It
    ''' does nothing unless the module check for "ftp_mall" passes.
    ''' </summary>
    Private Sub btnReupload_Click(sender As Object, e As EventArgs) Handles btnReupload.Click
        'FTP address for mall
        If SN3x.checkModule("ftp_mall", False) = False Then
            Exit Sub
        End If
        Dim varFTPSaveCopyAt As String
        Dim varReportDate As Date
        Dim numDaysDiff As Integer
        Dim rptPrinter As clsReportPrinter3x

        '------------------------------------
        varFTPSaveCopyAt = WELSALIXAdmin3x.varFTPSaveCopyAt
        ' The save-copy path is blanked for the whole loop and restored only after it. Any code
        ' that reads this shared field during the uploads sees an empty value.
        WELSALIXAdmin3x.varFTPSaveCopyAt = ""
        ' Unlike the previews, the upload printer object is built with the receipt printer
        ' setting.
        rptPrinter = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        ' Worked example: From on the 1st and To on the 3rd gives 2, so the loop runs for i = 0, 1
        ' and 2, covering both end days. If To is before From, the difference is negative and no
        ' day is processed.
        numDaysDiff = DateDiff(DateInterval.Day, dtpManualTriggerDate.Value, dtpManualTriggerDateTo.Value)
        ' The loop works on its own copy of the date, and AddDays keeps the time of day of the
        ' From picker.
        varReportDate = dtpManualTriggerDate.Value
        For i As Integer = 0 To numDaysDiff
            ' The report is chosen by exact string comparison with the configured name. A name
            ' that matches no branch uploads nothing, but the loop still advances through every
            ' day.
            If WELSALIXAdmin3x.varFTPReport = "JalraVan Hourly Report" Then
                rptPrinter.ftpUploadJalraVanReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Far East Organization" Then
                rptPrinter.ftpUploadFarEastReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "The Quill City Mall" Then
                rptPrinter.ftpUploadQuillCityReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Paradigm Mall" Then
                rptPrinter.ftpUploadParadigmMallReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Sungei Wang Plaza" Then
                rptPrinter.ftpUploadSgWangReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Capitaland" Then
                rptPrinter.ftpUploadCapitalandReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "1Utama" Then
                ' For this name, the loop opens the upload dialog modally instead of uploading,
                ' once for each day in the range.
                frmReportUpload.ShowDialog()
            ElseIf WELSALIXAdmin3x.varFTPReport = "Dpulze mall" Then
                rptPrinter.ftpUploadDpulzeMallReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Atria Mall" Then
                rptPrinter.ftpUploadAtriaMallReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Design Village" Then
                rptPrinter.ftpUploadDesignVillageReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Gateway@KLIA2" Then
                rptPrinter.ftpUploadGatewayAtKLIA2Report(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Kuantan City Mall" Then
                rptPrinter.ftpUploadKuantanCityMallReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Melawati Mall" Then
                rptPrinter.ftpUploadMelawatiMallReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "TEQ Solutions" Then
                ' This name also opens the upload dialog once per day rather than calling an
                ' upload routine.
                frmReportUpload.ShowDialog()
            ElseIf WELSALIXAdmin3x.varFTPReport = "West Coast Plaza" Then
                ' This upload also receives the state of the restart checkbox on this form.
                rptPrinter.ftpUploadWestCoastPlazaReport(varReportDate, chkRestartFrom1.Checked)
            ElseIf WELSALIXAdmin3x.varFTPReport = "The Seletar Mall" Then
                rptPrinter.ftpUploadTheSeletarMallReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Jurong Point" Then
                rptPrinter.ftpUploadJurongPointReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "City Square" Then
                rptPrinter.ftpUploadCitySquareReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "IOI City Mall" Then
                rptPrinter.ftpUploadDesignVillageReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Tangent 360 JSON" Then
                rptPrinter.ftpUploadDCSSynthesisTangent360JSONReport(varReportDate)
            End If

            'move to the next day
            varReportDate = varReportDate.AddDays(1)
        Next
        ' Restores the save-copy path saved before the loop, so later uploads see the configured
        ' value again.
        WELSALIXAdmin3x.varFTPSaveCopyAt = varFTPSaveCopyAt
    End Sub

    ''' <summary>
    ''' Mirrors the re-upload handler, but here the FTP address is the field blanked during the
    ''' loop. Two branches also differ: the branch that opened a dialog above calls its upload
    ''' routine directly, and there is no branch for the name "TEQ Solutions", so that name does
    ''' nothing here.
    ''' </summary>
    Private Sub btnSaveCopyNow_Click(sender As Object, e As EventArgs) Handles btnSaveCopyNow.Click
        'FTP address for mall
        If SN3x.checkModule("ftp_mall", False) = False Then
            Exit Sub
        End If
        Dim varfTPAddress As String
        Dim varReportDate As Date
        Dim numDaysDiff As Integer
        Dim rptPrinter As clsReportPrinter3x

        '------------------------------------
        varfTPAddress = WELSALIXAdmin3x.varFTPAddress
        ' Blanked for the whole loop and restored only after it. Code reading the shared FTP
        ' address during these uploads sees an empty value.
        WELSALIXAdmin3x.varFTPAddress = ""
        rptPrinter = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        'manual upload
        numDaysDiff = DateDiff(DateInterval.Day, dtpManualTriggerDate.Value, dtpManualTriggerDateTo.Value)
        varReportDate = dtpManualTriggerDate.Value
        For i As Integer = 0 To numDaysDiff
            If WELSALIXAdmin3x.varFTPReport = "JalraVan Hourly Report" Then
                rptPrinter.ftpUploadJalraVanReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Far East Organization" Then
                rptPrinter.ftpUploadFarEastReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "The Quill City Mall" Then
                rptPrinter.ftpUploadQuillCityReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Paradigm Mall" Then
                rptPrinter.ftpUploadParadigmMallReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Sungei Wang Plaza" Then
                rptPrinter.ftpUploadSgWangReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Capitaland" Then
                rptPrinter.ftpUploadCapitalandReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "1Utama" Then
                ' The literal arguments 0, 0 and False are passed as they stand instead of showing
                ' the upload dialog.
                rptPrinter.ftpUploadOneUtamaReport(varReportDate, 0, 0, False)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Dpulze mall" Then
                rptPrinter.ftpUploadDpulzeMallReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Atria Mall" Then
                rptPrinter.ftpUploadAtriaMallReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Design Village" Then
                rptPrinter.ftpUploadDesignVillageReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Gateway@KLIA2" Then
                rptPrinter.ftpUploadGatewayAtKLIA2Report(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Kuantan City Mall" Then
                rptPrinter.ftpUploadKuantanCityMallReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Melawati Mall" Then
                rptPrinter.ftpUploadMelawatiMallReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "West Coast Plaza" Then
                ' Passes the same restart checkbox state as the re-upload handler does.
                rptPrinter.ftpUploadWestCoastPlazaReport(varReportDate, chkRestartFrom1.Checked)
            ElseIf WELSALIXAdmin3x.varFTPReport = "The Seletar Mall" Then
                rptPrinter.ftpUploadTheSeletarMallReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Jurong Point" Then
                rptPrinter.ftpUploadJurongPointReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "City Square" Then
                rptPrinter.ftpUploadCitySquareReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "IOI City Mall" Then
                rptPrinter.ftpUploadDesignVillageReport(varReportDate)
            ElseIf WELSALIXAdmin3x.varFTPReport = "Tangent 360 JSON" Then
                rptPrinter.ftpUploadDCSSynthesisTangent360JSONReport(varReportDate)
            End If

            'move to the next day
            varReportDate = varReportDate.AddDays(1)
        Next

        ' Puts back the FTP address saved before the loop.
        WELSALIXAdmin3x.varFTPAddress = varfTPAddress
    End Sub


    ''' <summary>
    ''' Hourly preview whose report type comes from the caller rather than being fixed inside the
    ''' routine, so one routine can serve more than one report type.
    ''' </summary>
    Private Sub hourlyDesignVillage(ByVal rpt_type As clsReportPrinter3x.rptType_selection)
        '----------------------------------------------------------------------
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim typeOfPaid As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        'prepare data to print 
        rptPrinter.g_dataToPrint = rptPrinter.prepareHourlyReportDesignVillageString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, rpt_type, 0)
        '----------------------------------------------------------------------
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same preview sequence as the other mall previews.
    ''' </summary>
    Private Sub GatewayAtKLIA2()
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim typeOfPaid As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        rptPrinter.g_dataToPrint = rptPrinter.prepareReportAtriaMallString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.report_atria_mall, 0)
        '----------------------------------------------------------------------
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same preview sequence for another mall's report string.
    ''' </summary>
    Private Sub KuantanCityMall()
        '----------------------------------------------------------------------
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim typeOfPaid As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        rptPrinter.g_dataToPrint = rptPrinter.prepareReportKuantanCityMallString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.report_kuantan_city_mall, 0)
        '----------------------------------------------------------------------
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same preview sequence for another mall's report string.
    ''' </summary>
    Private Sub MelawatiMall()
        '----------------------------------------------------------------------
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim typeOfPaid As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        rptPrinter.g_dataToPrint = rptPrinter.prepareReportMelawatiMallString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.report_melawati_mall, 0)
        '----------------------------------------------------------------------
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same preview sequence for another mall's report string.
    ''' </summary>
    Private Sub CitySquare()
        '----------------------------------------------------------------------
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim typeOfPaid As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        rptPrinter.g_dataToPrint = rptPrinter.prepareReportCitySquareString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.report_city_square, 0)
        '----------------------------------------------------------------------
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same preview sequence for another report string.
    ''' </summary>
    Private Sub TEQSolutions()
        '----------------------------------------------------------------------
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim typeOfPaid As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        ' This preparer takes only the report type and no date range, so the receipt form's
        ' pickers have no effect on this preview.
        rptPrinter.g_dataToPrint = rptPrinter.prepareReportTEQSolutionsString(clsReportPrinter3x.rptType_selection.report_teq_solutions)
        '----------------------------------------------------------------------
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same preview sequence for another mall's report string.
    ''' </summary>
    Private Sub WestCoastPlaza()
        '----------------------------------------------------------------------

        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim typeOfPaid As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        ' The trailing literals "", 1 and 0 are passed as they stand on every preview. Only the
        ' date range varies between calls.
        rptPrinter.g_dataToPrint = rptPrinter.prepareReportWestCoastPlazaString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.report_west_coast_plaza, "", 1, 0)
        '----------------------------------------------------------------------
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()

    End Sub

    ''' <summary>
    ''' Hourly preview with a fixed report type, following the same build, bind, preview and show
    ''' order.
    ''' </summary>
    Private Sub TheSeletarMall()
        '----------------------------------------------------------------------
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim typeOfPaid As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        'prepare data to print 
        rptPrinter.g_dataToPrint = rptPrinter.prepareHourlyReportTheSeletarMallString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.report_the_seletar_mall, 0)
        '----------------------------------------------------------------------
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Hourly preview that, like the routine taking a caller's report type above, passes the report
    ''' type from its parameter straight to the preparer.
    ''' </summary>
    Private Sub hourlyIOICityMall(ByVal rpt_type As clsReportPrinter3x.rptType_selection)
        '----------------------------------------------------------------------
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim typeOfPaid As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        'prepare data to print 
        rptPrinter.g_dataToPrint = rptPrinter.prepareHourlyReportIOICityMallString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, rpt_type, 0)
        '----------------------------------------------------------------------
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        ' print_preview runs after the preview control is bound to the printer's document and
        ' before the modal dialog opens.
        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()
    End Sub


End Class
