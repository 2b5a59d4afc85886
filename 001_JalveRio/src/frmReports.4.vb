' Builds an hourly report for the date range picked on the receipt form, turns it into JSON and
' shows that JSON in the modal preview dialog.
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Management
Imports Winsoft.Ocr
Imports MySql.Data.MySqlClient

Partial Public Class frmReports
    Inherits System.Windows.Forms.Form

    Private Sub hourlyTangent360JSON(ByVal rpt_type As clsReportPrinter3x.rptType_selection)
        Dim prtClass As New clsReportPrinter3x(modGlobals.WELSALIXAdmin3x.varReportPrinterSetting)

        Dim content As String = prtClass.prepareHourlyReportIOICityMallString(My.Forms.frmReceipt3x.dtpReceiptFrom.Value, _
                                                            My.Forms.frmReceipt3x.dtpReceiptto.Value, _
                                                            rpt_type, 0)
        ' The preview shows this JSON text, not the plain report string.
        Dim tangentStr As String = prtClass.generateTangentJSON(content)

        prtClass.g_dataToPrint = tangentStr

        ' The preview gets the receipt printer setting, while prtClass was built with the report
        ' printer setting.
        frmReportPreview.printerSetting = modGlobals.WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = prtClass.g_dataToPrint
        frmReportPreview.prtPreview.Document = prtClass.printDoc
        prtClass.print_preview()
        ' ShowDialog blocks until the preview is closed.
        frmReportPreview.ShowDialog()

        Return
    End Sub

End Class
