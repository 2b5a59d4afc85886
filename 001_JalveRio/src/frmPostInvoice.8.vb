' When the full grid has rows, shows the account settings dialog, then exports receipts for the
' picked date range from the form's dt table into a folder the user chooses.
Imports System.Data.SqlClient
Imports System.Timers
Imports ixlavel
Partial Public Class frmPostInvoice
    Inherits System.Windows.Forms.Form

    Private Sub btnExportExcel_Click(sender As Object, e As EventArgs) Handles btnExportExcel.Click
        If dgwFull.Rows.Count > 0 Then
            frmSQLAccountSettInv.ShowDialog()
            If folderDlg.ShowDialog = DialogResult.OK Then
                Dim sqlacc As New clsSQLAccounting
                sqlacc.exportReceipts(folderDlg.SelectedPath, dt, dtpDateFr.Value, dtpDateTo.Value, False)
            End If
        End If
    End Sub

End Class
