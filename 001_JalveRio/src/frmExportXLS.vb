''' <summary>
''' Writes a caller-supplied DataTable to an Excel file without user interaction. The caller sets
''' externalDataDT and fname before the form loads; on load, the table is bound to the grid,
''' exported to fname, and the form closes itself.
''' </summary>
Public Class frmExportXLS
    Public externalDataDT As New DataTable
    Dim exportXLSDT As New DataTable
    Public fname As String

    Private Sub frmContactGroup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        populateGrid()
        gvExportXLS.ExportToXls(fname)
        Me.Close()
    End Sub

    Private Sub populateGrid()

        gcExportXLS.DataSource = Nothing
        gvExportXLS.Columns.Clear()
        exportXLSDT.Clear()

        exportXLSDT = externalDataDT

        gcExportXLS.DataSource = exportXLSDT
        gcExportXLS.RefreshDataSource()
        gvExportXLS.RefreshData()
    End Sub
End Class
