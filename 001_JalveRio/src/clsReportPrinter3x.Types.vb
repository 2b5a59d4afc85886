Imports System.Drawing.Printing

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' The parts of a receipt to print; clsReceipt3x builds one and hands it to the prepare
    ''' functions of both classes.
    ''' </summary>
    Public Structure receiptContent
        Public Logo As Boolean
        Public Header As Boolean
        Public TransInfo As Boolean
        Public ItemDetails As Boolean
        Public PaymentInfo As Boolean
        Public Footer As Boolean
    End Structure

    ''' <summary>Same order as ixlavel.clsReportPrinter.paid_selection, whose functions take these values.</summary>
    Public Enum paid_selection
        all
        paid
        unpaid
    End Enum

    ''' <summary>Every print goes to the printer settings given here; taxes are counted as the program's other documents count them.</summary>
    Public Sub New(ByVal printer As PrinterSettings)
        printDoc = New PrintDocument
        printDoc.PrinterSettings = printer
        tax_cls = New ixlavel.clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)
    End Sub

End Class
