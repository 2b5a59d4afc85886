''' <summary>
''' Lists the report connections returned by clsReportDB and records the user's choice in
''' selectedConn before closing; selectedConn stays empty if the form is closed without pressing
''' Load.
''' </summary>
Public Class frmReportConnection
    Public selectedConn As String
    Private Sub frmReportConnection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        selectedConn = ""
        Dim reportDb As New clsReportDB
        lstConnectionList.Items.Clear()
        Dim tempArray As ArrayList = reportDb.get_report_conn
        For Each element As String In tempArray
            lstConnectionList.Items.Add(element)
        Next

    End Sub
    Private Sub btnLoad_Click(sender As Object, e As EventArgs) Handles btnLoad.Click
        ' With nothing selected, selectedConn becomes Nothing.
        selectedConn = lstConnectionList.SelectedItem
        Me.Close()
    End Sub
End Class
