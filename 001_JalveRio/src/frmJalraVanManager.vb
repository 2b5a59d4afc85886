' Lists the company's day batches from pos_day_batch in a DevExpress grid, lets the user change
' batch IDs and uploaded flags or delete batches, and writes one CSV text report file per day for
' a chosen date range. populateBatch is the only loader and runs at form load and again after
' every generate, edit or delete, so the grid always shows what the database now holds. Edit and
' delete act only on selected rows, which is why row clicks and the uploaded checkbox also select
' rows. Each handler opens the connection of the command from getCmd and closes it before
' reloading.
Imports System.IO
Imports DevExpress.XtraSplashScreen
Public Class frmJalraVanManager
    Private Sub populateBatch()
        Dim dtt As DataTable = New DataTable
        dtt.Columns.Add("pos_day_batch_uuid")
        dtt.Columns.Add("pos_day_batch_date", GetType(DateTime))
        dtt.Columns.Add("pos_day_batch_id")
        dtt.Columns.Add("pos_day_batch_uploaded", GetType(Boolean))

        Dim row As String()

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim dr As SqlClient.SqlDataReader
        Dim strSQL As String = ""
        Dim SQL As String = ""

        ' strSQL is always empty here, so the query filters only by company and drops rows whose
        ' offline value is '3' while keeping null ones, oldest date first.
        SQL = "select pos_day_batch_uuid, pos_day_batch_date, pos_day_batch_id, pos_day_batch_uploaded from pos_day_batch p where p.companyid = @companyid " & strSQL & " and (p.offline <> '3' or p.offline is null) order by pos_day_batch_date;"
        cmd.CommandText = SQL
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        dr = cmd.ExecuteReader
        Do While dr.Read = True
            Dim day_date As DateTime = CDate(dr.Item("pos_day_batch_date").ToString())
            ' Any value whose text is not exactly "1", null included, counts as not uploaded.
            Dim bl_uploaded As Integer = If(dr.Item("pos_day_batch_uploaded").ToString = "1", 1, 0)
            Dim uploaded As Boolean = If(bl_uploaded = 1, True, False)
            ' The row array is String(), so the Boolean and the formatted date are passed as text
            ' and converted by the DataTable into the column types declared above.
            row = {dr.Item("pos_day_batch_uuid").ToString(), day_date.ToString("dd-MM-yyyy"), dr.Item("pos_day_batch_id").ToString(), uploaded}
            dtt.Rows.Add(row)
        Loop
        dr.Close()

        cmd.Connection.Close()

        gcBatch.DataSource = dtt.DefaultView
        gcBatch.RefreshDataSource()
        gvBatch.RefreshData()

        ' The uuid stays in the table though hidden, because edit and delete look rows up by it.
        gvBatch.Columns("pos_day_batch_uuid").Visible = False
        gvBatch.Columns("pos_day_batch_uuid").OptionsColumn.ShowInCustomizationForm = False
        gvBatch.Columns("pos_day_batch_date").Width = 100
        gvBatch.Columns("pos_day_batch_date").Caption = "Date"
        gvBatch.Columns("pos_day_batch_date").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        ' Only batch ID and uploaded can be edited in the grid; those edits reach the database
        ' only through btnEdit.
        gvBatch.Columns("pos_day_batch_date").OptionsColumn.AllowEdit = False
        gvBatch.Columns("pos_day_batch_id").Width = 80
        gvBatch.Columns("pos_day_batch_id").Caption = "Batch ID"
        gvBatch.Columns("pos_day_batch_id").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvBatch.Columns("pos_day_batch_id").OptionsColumn.AllowEdit = True
        gvBatch.Columns("pos_day_batch_uploaded").Width = 80
        gvBatch.Columns("pos_day_batch_uploaded").Caption = "Uploaded"
        gvBatch.Columns("pos_day_batch_uploaded").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvBatch.Columns("pos_day_batch_uploaded").OptionsColumn.AllowEdit = True
    End Sub

    Private Sub btnGenerate_Click(sender As Object, e As EventArgs) Handles btnGenerate.Click
        Dim rpt As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim ps As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        Dim dtime1, dtime2, _date As Date
        dtime1 = dtpReceiptFrom.Value
        dtime2 = dtpReceiptTo.Value
        _date = dtime1
        ' Inclusive day count: from the 1st to the 3rd gives 2 + 1 = 3.
        Dim nDays As Integer = DateDiff(DateInterval.Day, dtime1, dtime2) + 1
        ' This count only drives the progress percentage; the loop itself is post-tested, so at
        ' least one day is always generated.
        If nDays < 0 Then nDays = nDays * -1      'make no days always positive
        Dim dayCounter As Integer = 0
        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
        Do
            Dim span As New TimeSpan(dayCounter, 0, 0, 0)
            _date = dtime1.Add(span)
            ' E.g. day 2 of 3 gives Floor(200 / 3) = 66%; the last day is forced to 100 and
            ' overshoot is capped.
            Dim roundUpPercent As Integer = Math.Floor(((dayCounter + 1) * 100) / (nDays))
            If nDays = (dayCounter + 1) Then
                roundUpPercent = 100
            ElseIf roundUpPercent > 100 Then
                roundUpPercent = 100
            End If
            SplashScreenManager.Default.SetWaitFormDescription("Generating report " & _date.ToString("dd-MM-yyyy") & "(" & roundUpPercent & "%)")
            ' Each day's report is prepared from that day up to the overall To value, then
            ' converted to comma-separated text.
            Dim strContent As String = rpt.prepareHourlyReportFenvoDexString(_date, dtime2, clsReportPrinter3x.rptType_selection.transaction, 0)
            Dim output As String = rpt.exportCSV(strContent, ",")

            Dim outFile As System.IO.StreamWriter
            Dim localTime As DateTime = DateTime.Now()
            Dim outfileTime As String = localTime.ToString("HHmmss")
            ' The name is machine ID, report day and current time, e.g. M1_20240105_143012.txt, so
            ' reruns make new files rather than overwriting.
            Dim outfileName As String = WELSALIXAdmin3x.varMachineID & "_" & _date.ToString("yyyyMMdd") & "_" & outfileTime & ".txt"
            outFile = New System.IO.StreamWriter(SettingLoc & "rpt\" & outfileName)
            outFile.Write(output)
            outFile.Close()

            ' The copy step is skipped when no copy folder is set; the folder is created if
            ' absent.
            If WELSALIXAdmin3x.varFTPSaveCopyAt <> "" Then
                Dim dir As New DirectoryInfo(WELSALIXAdmin3x.varFTPSaveCopyAt)
                If Not dir.Exists Then Directory.CreateDirectory(WELSALIXAdmin3x.varFTPSaveCopyAt)
                ' File.Copy without overwrite throws if the target exists, so any same-name file
                ' is removed first.
                If File.Exists(WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & outfileName) Then
                    File.Delete(WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & outfileName)
                End If
                File.Copy(SettingLoc & "rpt\" & outfileName, WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & outfileName)
            End If

            dayCounter = dayCounter + 1
        Loop While _date < dtime2
        SplashScreenManager.CloseForm(False)
        populateBatch()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If gvBatch.SelectedRowsCount > 0 Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim SQL As String = ""

            ' One command is reused for every selected row; parameters are cleared each pass so
            ' only the current uuid is bound.
            For i As Integer = 0 To gvBatch.SelectedRowsCount - 1
                ' GetSelectedRows returns grid row handles, mapped here to the underlying DataRow.
                Dim dr As DataRow = gvBatch.GetDataRow(gvBatch.GetSelectedRows()(i))
                Dim uuid As String = dr("pos_day_batch_uuid")

                SQL = "delete from pos_day_batch where pos_day_batch_uuid = @uuid;"
                cmd.CommandText = SQL
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@uuid", uuid)

                cmd.ExecuteNonQuery()
            Next

            cmd.Connection.Close()
            populateBatch()
        End If
    End Sub

    Private Sub frmJalraVanManager_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        populateBatch()
    End Sub
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If gvBatch.SelectedRowsCount > 0 Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim SQL As String = ""

            For i As Integer = 0 To gvBatch.SelectedRowsCount - 1
                Dim dr As DataRow = gvBatch.GetDataRow(gvBatch.GetSelectedRows()(i))
                Dim uuid As String = dr("pos_day_batch_uuid")
                Dim batchID As String = dr("pos_day_batch_id")
                ' The grid's Boolean is stored as "1" or "0", matching the "1" test in
                ' populateBatch.
                Dim uploaded As String = If(dr("pos_day_batch_uploaded"), "1", "0")

                ' Writes the row's current grid values, so unsaved in-grid edits on selected rows
                ' are persisted here.
                SQL = "update pos_day_batch set pos_day_batch_id = @batchID, pos_day_batch_uploaded = @uploaded where pos_day_batch_uuid = @uuid;"
                cmd.CommandText = SQL
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@batchID", batchID)
                cmd.Parameters.AddWithValue("@uploaded", uploaded)
                cmd.Parameters.AddWithValue("@uuid", uuid)

                cmd.ExecuteNonQuery()
            Next

            cmd.Connection.Close()
            populateBatch()
        End If
    End Sub

    Private Sub gvBatch_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvBatch.CustomDrawRowIndicator
        ' Shows a 1-based row number; negative handles, which are not data rows, keep their
        ' default text.
        If e.RowHandle > -1 Then e.Info.DisplayText = e.RowHandle + 1
    End Sub

    Private Sub gvBatch_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvBatch.RowClick
        ' Clicking a row adds it to the selection so a row edited in the grid is included by Edit
        ' and Delete.
        gvBatch.SelectRow(e.RowHandle)
    End Sub

    Private Sub chkCheckUploaded_CheckedChanged(sender As Object, e As EventArgs) Handles chkCheckUploaded.CheckedChanged
        ' Sets every visible row's uploaded flag to the checkbox state and selects it so Edit
        ' saves it; nothing reaches the database until Edit is pressed.
        For i As Integer = 0 To gvBatch.RowCount - 1
            gvBatch.SelectRow(i)
            gvBatch.SetRowCellValue(i, "pos_day_batch_uploaded", chkCheckUploaded.Checked)
        Next
    End Sub
End Class
