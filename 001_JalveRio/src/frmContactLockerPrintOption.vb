''' <summary>
''' A print-option dialog for the contact locker search that turns the search held by
''' frmContact_locker3x (its passQ and index) into printable text through reportprinter_dll, in a
''' report, 80 mm receipt or A4 receipt layout. Each print button builds a clsReportPrinter3x with
''' the matching printer setting and stores the prepared text in g_dataToPrint. It then hands that
''' text and the printer's printDoc to the shared frmReportPreview, calls print_preview, and shows
''' the preview modally. A fourth button opens frmReportOption on the locker transaction report for
''' the current month.
''' </summary>
Public Class frmContactLockerPrintOption
    Private Sub btnReportPrint_Click(sender As Object, e As EventArgs) Handles btnReportPrint.Click
        Dim printRep As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim s As String = ""

        Dim dt As New DataTable

        ' The single-column table carries each locker's lockeruuid, one row per grid row from 0 to
        ' RowCount - 1, in grid order; an empty grid gives an empty table.
        dt.Columns.Add("lockeruuid")
        For i As Integer = 0 To frmContact_locker3x.gvContactLocker.RowCount - 1
            Dim row As String() = New String() {frmContact_locker3x.gvContactLocker.GetDataRow(i).Item("lockeruuid").ToString}
            dt.Rows.Add(row)
        Next

        s = reportprinter_dll.prepareLockerSearch(frmContact_locker3x.passQ, frmContact_locker3x.index, dt, False)

        printRep.g_dataToPrint = s

        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReportPrinterSetting
        frmReportPreview.g_dataToPrint = printRep.g_dataToPrint
        ' The preview form gets the document, printer setting and text before print_preview runs
        ' and before ShowDialog blocks.
        frmReportPreview.prtPreview.Document = printRep.printDoc
        printRep.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    Private Sub btnReceipt80_Click(sender As Object, e As EventArgs) Handles btnReceipt80.Click
        ' All six content sections are switched on, so the receipt includes every part.
        Dim receiptContent As New ixlavel.clsReportPrinter.receiptContent
        receiptContent.Logo = True
        receiptContent.Header = True
        receiptContent.TransInfo = True
        receiptContent.ItemDetails = True
        receiptContent.PaymentInfo = True
        receiptContent.Footer = True

        Dim printRep As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim s As String = ""

        s = reportprinter_dll.prepareReceipt80LockerSearch(ixlavel.clsReportPrinter.rptType_selection.selection_ContactLocker, frmContact_locker3x.passQ, frmContact_locker3x.index, receiptContent, False)

        printRep.g_dataToPrint = s

        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = printRep.g_dataToPrint
        frmReportPreview.prtPreview.Document = printRep.printDoc
        printRep.print_preview()
        frmReportPreview.ShowDialog()


    End Sub

    Private Sub btnReceiptA4_Click(sender As Object, e As EventArgs) Handles btnReceiptA4.Click
        Dim receiptContent As New ixlavel.clsReportPrinter.receiptContent
        receiptContent.Logo = True
        receiptContent.Header = True
        receiptContent.TransInfo = True
        receiptContent.ItemDetails = True
        receiptContent.PaymentInfo = True
        receiptContent.Footer = True


        Dim printRep As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
        Dim s As String = ""

        s = reportprinter_dll.prepareReceiptA4LockerSearch(ixlavel.clsReportPrinter.rptType_selection.selection_ContactLockerRecPrinterA4, frmContact_locker3x.passQ, frmContact_locker3x.index, receiptContent, False)

        printRep.g_dataToPrint = s

        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = printRep.g_dataToPrint
        frmReportPreview.prtPreview.Document = printRep.printDoc
        printRep.print_preview()
        frmReportPreview.ShowDialog()

    End Sub

    Private Sub frmContactLockerPrintOption_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The global varTopMost flag decides whether this dialog stays above other windows.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
    End Sub

    Private Sub btnLockerTransactionByEmployee_Click(sender As Object, e As EventArgs) Handles btnLockerTransactionByEmployee.Click
        Dim rptID = frmReportOption.reportName.rpt_look_back_locker_transaction
        ' The range runs from day 1 of the current month to day 1 of the next; AddMonths(1)
        ' supplies both year and month, so December rolls into January of the following year.
        frmReportOption.loadReport(rptID, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()

    End Sub
End Class
