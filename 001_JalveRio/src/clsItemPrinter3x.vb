' Prints barcode labels and builds receipt text for a printer chosen by the caller. The
' constructor binds the printer settings to the print document and opens a SQLite handle only if
' the database file exists. print turns text into a barcode image through inventory3x_cls and then
' starts printing, which raises PrintPage on printDoc. printReceipt asks clsReceipt3x for receipt
' text.
Imports System.Drawing
Imports System.Drawing.Printing

Public Class clsItemPrinter3x
    Private WithEvents printDoc As New System.Drawing.Printing.PrintDocument
    Dim img2Print As System.Drawing.Image
    Private sqlite_con As System.Data.SQLite.SQLiteConnection
    Private sqlite_cmd As System.Data.SQLite.SQLiteCommand
    Private path_sqlite As String

    Public Sub New(ByVal item_printer_setting As System.Drawing.Printing.PrinterSettings, ByVal sqliteFilePath As String)
        printDoc.PrinterSettings = item_printer_setting
        ' When the file is absent, both sqlite_con and sqlite_cmd stay Nothing.
        If System.IO.File.Exists(sqliteFilePath) Then
            sqlite_con = New System.Data.SQLite.SQLiteConnection(sqliteFilePath)
            sqlite_cmd = New System.Data.SQLite.SQLiteCommand(sqlite_con)
        End If
    End Sub

    Public Sub print(ByVal text2Print As String, Optional height As Integer = 30, Optional width As Integer = 60)
        ' The image is kept in a field shared with the PrintPage handler, which printDoc.Print
        ' raises.
        img2Print = inventory3x_cls.returnBarcodeFormatImage(text2Print, 30, 60)
        printDoc.Print()
    End Sub
    Public Function printReceipt(ByVal pouuid As String,
                                 Optional ByRef prtPreview As System.Windows.Forms.PrintPreviewControl = Nothing) As Boolean
        ' The receipt reads from modGlobals.DBloc, not from the connection opened in the
        ' constructor.
        Dim cReceipt As New clsReceipt3x(modGlobals.DBloc, "")
        Dim cReceipt_content As clsReportPrinter3x.receiptContent
        ' Only transaction info and item details are switched on.
        cReceipt_content.TransInfo = True
        cReceipt_content.ItemDetails = True
        Dim receiptValue As String
        receiptValue = cReceipt.prepareReceiptString(pouuid, cReceipt_content)
        Return True
    End Function
    Private Sub printDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles printDoc.PrintPage
    End Sub

End Class
