' Lists the receipts handed in through dtpos and deletes them on a background thread, while a
' timer shows which transaction is being processed. It can also back up the database before
' deleting. For a LocalDB server the backup is a plain file copy. Otherwise a background thread
' runs a SQL Server BACKUP and records its session id so the progress timer can poll
' sys.dm_exec_requests, then zips the .bak file and removes it. The zip progress handler feeds the
' same timer and closes the wait form once saving completes.
Imports ixlavel
Imports ixlavel.WelsalixOnline
Imports System.IO
Imports System.Data.SqlClient
Imports Ionic.Zip
Imports System.Threading
Imports DevExpress.XtraSplashScreen

Public Class frmDeleteData
    ''' <summary>
    ''' Must be set before the form loads. It must have posuuid and transno columns, and it is both
    ''' the grid source and the list deletePOS walks.
    ''' </summary>
    Public dtpos As DataTable
    ''' <summary>
    ''' Written by the deletion thread and read by tmDel_Tick on the UI thread.
    ''' </summary>
    Public transno As String
    Dim delThread As Threading.Thread
    ''' <summary>
    ''' Written from the zip SaveProgress handler on the backup thread and shown by
    ''' tmCSBackupProgress_Tick.
    ''' </summary>
    Dim informationProgress As String = ""
    Dim informationPercent As Integer = 0
    ''' <summary>
    ''' Nonzero only while the BACKUP command runs; the progress timer uses it to choose server-side
    ''' percent over zip progress.
    ''' </summary>
    Dim session_id As Integer = 0

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim ans As MsgBoxResult = MsgBox("Please confirm if you want to delete the receipts, the process is not recoverable.", MsgBoxStyle.OkCancel)

        If ans = MsgBoxResult.Ok Then
            ' Deletion runs off the UI thread; tmDel polls transno and the thread state to update
            ' the label.
            delThread = New Threading.Thread(AddressOf deletePOS)
            delThread.Start()
            tmDel.Start()
        End If
    End Sub

    Private Sub deletePOS()
        ' Rows are processed in table order; an empty table skips straight to the migration
        ' dialog.
        For i As Integer = 0 To dtpos.Rows.Count - 1 Step 1
            Dim dr As DataRow = dtpos.Rows(i)
            Dim id As String = dr.Item("posuuid")
            transno = dr.Item("transno")
            transno = "Deleting " & transno

            runningReceipt3x.raw_delete_receipt(id, False)

        Next
        ' Opens only after every row has been passed to raw_delete_receipt.
        frmDataMigrationCSCS.ShowDialog()
    End Sub

    Private Sub frmDeleteData_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        dgwPOS.DataSource = dtpos

        ' Hidden from view but still read as the delete key in deletePOS.
        dgwPOS.Columns.Item("posuuid").Visible = False

        lblDelData.Text = ""
    End Sub

    Private Sub tmDel_Tick(sender As Object, e As EventArgs) Handles tmDel.Tick
        ' The random suffix makes the text change on every tick even while the same receipt is
        ' being deleted.
        lblDelData.Text = transno & " " & Rnd().ToString
        If delThread.ThreadState = Threading.ThreadState.Stopped Then
            tmDel.Stop()
            lblDelData.Text = ""
        End If
    End Sub

    Private Sub btnDBBackup_Click(sender As Object, e As EventArgs) Handles btnDBBackup.Click
        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)

        If WELSALIXAdmin3x.varServerIP.ToUpper.Contains("LOCALDB") = True Then
            SplashScreenManager.Default.SetWaitFormDescription("Backing up database")

            Dim dbInfo As New FileInfo(sqlceLoc_raw)

            ' Seconds divided by 10 and rounded into an Integer, e.g. 37 gives 3.7, stored as 4.
            ' The slot ranges 0 to 6, so a name like Tue_4_deletePOS.bck overwrites the earlier
            ' copy in that weekday slot.
            Dim nr As Integer = Val(Date.Now.ToString("ss")) / 10
            Dim sName = Date.Now.ToString("ddd") & "_" & nr.ToString & "_deletePOS.bck"
            dbInfo.CopyTo(DBloc & sName, True)

            SplashScreenManager.CloseForm(False)

            clsTopMostMessageBox.Show("", "Database backup done", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' The timer starts before the thread so progress can show as soon as session_id is
            ' set.
            tmCSBackupProgress.Start()
            Dim kb As New Threading.Thread(AddressOf CSBackup)
            kb.Start()
        End If
    End Sub

    Private Sub CSBackup()
        Dim cmd As String = ""
        Dim zip As ZipFile

        cmd = "BACKUP DATABASE @dbName TO  DISK = @backupPath WITH NOFORMAT, INIT,  NAME = N'welsalix_offline-Full Database Backup', SKIP, NOREWIND, NOUNLOAD,  STATS = 10"

        ' SqlClient requires Asynchronous Processing=true on the connection string for
        ' BeginExecuteNonQuery.
        Dim conn As New System.Data.SqlClient.SqlConnection(sqlServerloc & "Asynchronous Processing=true;")
        Try
            conn.Open()
            ' The spid identifies this connection's request in sys.dm_exec_requests for
            ' percentComplete.
            Dim getSpid As New System.Data.SqlClient.SqlCommand("SELECT @@SPID", conn)
            session_id = getSpid.ExecuteScalar
            Dim cm As New SqlCommand(cmd, conn)
            cm.Parameters.AddWithValue("@dbName", WELSALIXAdmin3x.varServerDBName)
            ' The weekday number counts from Sunday as 1, so a Tuesday run writes
            ' welsalix_offline3.bak.
            cm.Parameters.AddWithValue("@backupPath", My.Settings.DBLoc & "\welsalix_offline" & Weekday(Today, vbSunday).ToString & ".bak")

            Dim result = cm.BeginExecuteNonQuery()
            ' Polls every 500 ms so this thread waits until the backup finishes before zipping.
            While Not result.IsCompleted
                System.Threading.Thread.Sleep(500)
            End While

            cm.EndExecuteNonQuery(result)
            ' Resetting to 0 switches the timer from server percent to zip progress.
            session_id = 0
            conn.Close()
        Catch sqlExcept As SqlException
            Console.WriteLine("Error ({0}): {1}", sqlExcept.Number, sqlExcept.Message)
        Catch ex2 As InvalidOperationException
            Console.WriteLine("Error: {0}", ex2.Message)
        Catch ex As Exception
            Console.WriteLine("Error: {0}", ex.Message)
        Finally
            If conn IsNot Nothing Then
                conn.Dispose()
            End If
        End Try

        zip = New ZipFile
        Using zip
            ' The archive is saved even when no .bak exists.
            If File.Exists(My.Settings.DBLoc & "\welsalix_offline" & Weekday(Today, vbSunday).ToString & ".bak") = True Then
                zip.AddFile(My.Settings.DBLoc & "\welsalix_offline" & Weekday(Today, vbSunday).ToString & ".bak")
            End If

            AddHandler zip.SaveProgress, AddressOf MySaveProgress

            Dim dtNow As String = DateTime.Now.ToString("yyyyMMddHHmmss")

            Dim sName = Date.Now.ToString("ddd") & "_" & dtNow.ToString & "_deletePOS.zip"
            zip.Save(My.Settings.fileLoc & "\" & sName)

            ' Only the zip is kept; the raw .bak is removed after zipping.
            If File.Exists(My.Settings.DBLoc & "\welsalix_offline" & Weekday(Today, vbSunday).ToString & ".bak") = True Then
                File.Delete(My.Settings.DBLoc & "\welsalix_offline" & Weekday(Today, vbSunday).ToString & ".bak")
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Uses its own command from getCmd. It returns "0" when the query fails, for example when the
    ''' finished request no longer has a row and ExecuteScalar yields Nothing.
    ''' </summary>
    Private Function percentComplete(ByVal session_id As Integer) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = ""
        sql = "SELECT percent_complete FROM sys.dm_exec_requests WHERE session_id = @session_id"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@session_id", session_id)
        Dim pProgress As String = "0"
        Try
            pProgress = cmd.ExecuteScalar.ToString
        Catch e As Exception
        End Try
        cmd.Connection.Close()

        Return pProgress
    End Function

    Public Sub MySaveProgress(ByVal sender As Object, ByVal e As SaveProgressEventArgs)
        If e.EventType = ZipProgressEventType.Saving_Started Then
            informationProgress = "Saving: " & e.ArchiveName

        ElseIf e.EventType = ZipProgressEventType.Saving_Completed Then
            informationProgress = "Done: " & e.ArchiveName
            informationPercent = 0

            ' Completion of the zip save ends the whole backup display.
            tmCSBackupProgress.Stop()

            SplashScreenManager.CloseForm(False)

        ElseIf e.EventType = ZipProgressEventType.Saving_BeforeWriteEntry Then
            informationProgress = "Writing: " & e.CurrentEntry.FileName & " (" & e.EntriesSaved & "/" & e.EntriesTotal & ")"

        ElseIf e.EventType = ZipProgressEventType.Saving_EntryBytesRead Then
            ' Percent is bytes read over one hundredth of the total, e.g. 250 of 1000 bytes gives
            ' 250 / 10 = 25.
            informationPercent = e.BytesTransferred / (0.01 * e.TotalBytesToTransfer)
            informationProgress = "Compressing: " & e.BytesTransferred & "/" & e.TotalBytesToTransfer & " (" & informationPercent & "%)"

        End If
    End Sub

    Private Sub tmCSBackupProgress_Tick(sender As Object, e As EventArgs) Handles tmCSBackupProgress.Tick
        If session_id > 0 Then
            Dim pComplete = percentComplete(session_id)
            SplashScreenManager.Default.SetWaitFormDescription("Backing up database (" & pComplete & "%)")
        Else
            ' Zip messages show only once a byte-level percent exists.
            If informationPercent > 0 Then
                SplashScreenManager.Default.SetWaitFormDescription(informationProgress)
            End If
        End If
    End Sub
End Class
