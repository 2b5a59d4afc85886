' Lets the job sheet form restore the right-eye picture from its saved file, refresh the prefix
' after the settings dialog closes, and print or preview reports. Right-clicking the purchase
' history grid offers a preview or a print of the selected sale's receipt in the custom layout.
' The job sheet menu items preview, or open in the designer, a single-job report filtered by
' selectedjobuuid.
Imports ixlavel
Imports ixlavel.clsPointOfSale
Imports ixlavel.WelsalixOnline

Partial Public Class frmOptoJobSheet
    Inherits System.Windows.Forms.Form

    Private Sub btnRevertR_Click(sender As Object, e As EventArgs) Handles btnRevertR.Click
        If txtREye.Text <> "" Then
            ' The file is looked up under the job number's folder; if it is missing, the picture
            ' box is left showing whatever it had.
            If System.IO.File.Exists(generalImgPath & "\jobsheet\" & txtJobNo.Text & "\" & txtREye.Text) Then
                pbREye.ImageLocation = generalImgPath & "\jobsheet\" & txtJobNo.Text & "\" & txtREye.Text
            End If
        End If
    End Sub

    Private Sub tsBtnSetting_Click(sender As Object, e As EventArgs) Handles tsBtnSetting.Click
        frmOptoJobSheetSett.ShowDialog()
        ' ShowDialog blocks until the dialog closes, so the prefix is read only after any change
        ' made there.
        txtPrefix.Text = WELSALIXAdmin3x.varOptoJobSheetPrefix
    End Sub

    Private Sub gcPurchaseHistory_MouseClick(sender As Object, e As MouseEventArgs) Handles gcPurchaseHistory.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim menu As New ContextMenuStrip
            With menu.Items.Add("Custom Preview")
                .Tag = "Custom Preview"
                AddHandler .Click, Sub() customDesignPrint(True)
            End With
            With menu.Items.Add("Custom Print")
                .Tag = "Custom Print"
                AddHandler .Click, Sub() customDesignPrint(False)
            End With
            ' The menu is built anew on each right-click and shown at the click point relative to
            ' the grid.
            menu.Show(gcPurchaseHistory, e.X, e.Y)
        End If
    End Sub

    Private Sub customDesignPrint(printPreview As Boolean)
        If gvPurchaseHistory.SelectedRowsCount > 0 Then
            Dim reportDB As New clsReportDB
            Dim Report As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayout80, True)
            ' Only the first selected row is used, and single quotes in its posuuid are doubled so
            ' the value stays inside the quoted literal.
            reportDB.setReportDataSource(Report, " and p.posuuid = '" & Convert.ToString(gvPurchaseHistory.GetDataRow(gvPurchaseHistory.GetSelectedRows(0))("posuuid")).Replace("'", "''") & "'", "", Nothing, "")
            Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(Report)
            If printPreview = True Then
                printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
            Else
                ' Printing goes straight to the configured receipt printer with no preview.
                printTool.Print(WELSALIXAdmin3x.varReceiptPrinterSetting.PrinterName)
            End If
        End If
    End Sub

    Private Sub PrintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem.Click
        If selectedjobuuid <> "" Then
            Dim reportDB As New clsReportDB
            Dim Report As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\OptoJobSheetSingle.repx", True)
            reportDB.setReportDataSource(Report, " and jo.jobuuid = '" & selectedjobuuid.Replace("'", "''") & "'", "", Nothing, "")
            Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(Report)
            printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
        End If
    End Sub

    Private Sub LayoutSharedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LayoutSharedToolStripMenuItem.Click
        If selectedjobuuid <> "" Then
            frmReportDesigner.autoLoadReport = SettingLoc & "xreports\OptoJobSheetSingle.repx"
            ' The report path and filter are set on the designer before Show, so it can load them
            ' when it opens.
            frmReportDesigner.autoConnDetails = " and jo.jobuuid = '" & selectedjobuuid.Replace("'", "''") & "'"
            frmReportDesigner.Show()
        Else
            clsTopMostMessageBox.Show("", "Please select/create a jobsheet.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Class
