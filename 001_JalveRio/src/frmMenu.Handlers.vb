Partial Public Class frmMenu
    Inherits System.Windows.Forms.Form

    ' This menu is the sales screen's own menu; each item runs what the same item does on the sales screen.

    Private Sub BulkReceiptListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BulkReceiptListToolStripMenuItem.Click
        getPOSfrm.BulkReceiptListToolStripMenuItem.PerformClick()
    End Sub

    Private Sub ChangeReceiptStatusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChangeReceiptStatusToolStripMenuItem.Click
        getPOSfrm.ChangeReceiptStatusToolStripMenuItem.PerformClick()
    End Sub

    Private Sub CloseShiftToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseShiftToolStripMenuItem.Click
        getPOSfrm.CloseShiftToolStripMenuItem.PerformClick()
    End Sub

    Private Sub CombineReceiptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CombineReceiptToolStripMenuItem.Click
        getPOSfrm.CombineReceiptToolStripMenuItem.PerformClick()
    End Sub

    Private Sub CopyCurrentReceiptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyCurrentReceiptToolStripMenuItem.Click
        getPOSfrm.CopyCurrentReceiptToolStripMenuItem.PerformClick()
    End Sub

    Private Sub DesignToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DesignToolStripMenuItem.Click
        getPOSfrm.DesignToolStripMenuItem.PerformClick()
    End Sub

    Private Sub DummyCashListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DummyCashListToolStripMenuItem.Click
        getPOSfrm.DummyCashListToolStripMenuItem.PerformClick()
    End Sub

    Private Sub EditCurrentReceiptNoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditCurrentReceiptNoToolStripMenuItem.Click
        getPOSfrm.EditCurrentReceiptNoToolStripMenuItem.PerformClick()
    End Sub

    Private Sub ListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ListToolStripMenuItem1.Click
        getPOSfrm.ListToolStripMenuItem1.PerformClick()
    End Sub

    Private Sub MakeBulkPaymentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MakeBulkPaymentToolStripMenuItem.Click
        getPOSfrm.MakeBulkPaymentToolStripMenuItem.PerformClick()
    End Sub

    Private Sub NewContactToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewContactToolStripMenuItem.Click
        getPOSfrm.NewContactToolStripMenuItem.PerformClick()
    End Sub

    Private Sub PaymentTypesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PaymentTypesToolStripMenuItem.Click
        getPOSfrm.PaymentTypesToolStripMenuItem.PerformClick()
    End Sub

    Private Sub Print80MmToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Print80MmToolStripMenuItem.Click
        getPOSfrm.Print80MmToolStripMenuItem.PerformClick()
    End Sub

    Private Sub PrintA4ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintA4ToolStripMenuItem.Click
        getPOSfrm.PrintA4ToolStripMenuItem.PerformClick()
    End Sub

    Private Sub PrintByCategoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintByCategoryToolStripMenuItem.Click
        getPOSfrm.PrintByCategoryToolStripMenuItem.PerformClick()
    End Sub

    Private Sub PrintDefaultToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintDefaultToolStripMenuItem.Click
        getPOSfrm.PrintDefaultToolStripMenuItem.PerformClick()
    End Sub

    Private Sub PrintFullItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintFullItemToolStripMenuItem.Click
        getPOSfrm.PrintFullItemToolStripMenuItem.PerformClick()
    End Sub

    Private Sub PrintItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintItemToolStripMenuItem.Click
        getPOSfrm.PrintItemToolStripMenuItem.PerformClick()
    End Sub

    Private Sub PrintOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintOrderToolStripMenuItem.Click
        getPOSfrm.PrintOrderToolStripMenuItem.PerformClick()
    End Sub

    Private Sub PrintSelItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintSelItemToolStripMenuItem.Click
        getPOSfrm.PrintSelItemToolStripMenuItem.PerformClick()
    End Sub

    Private Sub QRCodeOnlineOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QRCodeOnlineOrderToolStripMenuItem.Click
        getPOSfrm.QRCodeOnlineOrderToolStripMenuItem.PerformClick()
    End Sub

    Private Sub RecurrenceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecurrenceToolStripMenuItem.Click
        getPOSfrm.RecurrenceToolStripMenuItem.PerformClick()
    End Sub

    Private Sub SaveAsDummyCashToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsDummyCashToolStripMenuItem.Click
        getPOSfrm.SaveAsDummyCashToolStripMenuItem.PerformClick()
    End Sub

    Private Sub TodaysReceiptsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TodaysReceiptsToolStripMenuItem.Click
        getPOSfrm.TodaysReceiptsToolStripMenuItem.PerformClick()
    End Sub

    Private Sub ViewContactJobSheetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewContactJobSheetToolStripMenuItem.Click
        getPOSfrm.ViewContactJobSheetToolStripMenuItem.PerformClick()
    End Sub

    Private Sub ViewContactPurchaseHistoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewContactPurchaseHistoryToolStripMenuItem.Click
        getPOSfrm.ViewContactPurchaseHistoryToolStripMenuItem.PerformClick()
    End Sub

    Private Sub btnContact_Click(sender As Object, e As EventArgs) Handles btnContact.Click
        getPOSfrm.btnContact.PerformClick()
    End Sub

    Private Sub btnContactDetail_Click(sender As Object, e As EventArgs) Handles btnContactDetail.Click
        getPOSfrm.btnContactDetail.PerformClick()
    End Sub

    Private Sub btnReceipt_Click(sender As Object, e As EventArgs) Handles btnReceipt.Click
        getPOSfrm.btnReceipt.PerformClick()
    End Sub

    Private Sub btnReceiptOpt_Click(sender As Object, e As EventArgs) Handles btnReceiptOpt.Click
        getPOSfrm.btnReceiptOpt.PerformClick()
    End Sub

    Private Sub btnReopen_Click(sender As Object, e As EventArgs) Handles btnReopen.Click
        getPOSfrm.btnReopen.PerformClick()
    End Sub

    Private Sub btnVoid_Click(sender As Object, e As EventArgs) Handles btnVoid.Click
        getPOSfrm.btnVoid.PerformClick()
    End Sub

    Private Sub tsReports_Click(sender As Object, e As EventArgs) Handles tsReports.Click
        getPOSfrm.tsReports.PerformClick()
    End Sub

End Class
