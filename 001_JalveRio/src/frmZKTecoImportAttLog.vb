''' <summary>
''' Imports an attendance-log CSV into the database for a chosen device. On load, the device combo
''' is filled from the device list with a blank first entry, and the grid is emptied. Choosing a
''' file rebuilds the grid with Person ID and Attendance Time columns and fills it from the CSV.
''' Saving needs rows and a non-blank device, and shows the backup dialog. It then starts a
''' background thread that inserts each grid row as one attendance record while a DevExpress wait
''' form shows progress.
''' </summary>
Public Class frmZKTecoImportAttLog

    Private Sub populateDevice()
        Dim SQL As String
        Dim strArr() As String
        Dim dt As New DataTable
        Dim dr As DataRow

        SQL = ""

        ' Devices whose offline flag is '3' are left out, while a null flag still counts as
        ' listed. The coalesce stops a null model from nulling the label, so a device M1 without a
        ' model gets ' - M1'.
        SQL = "select machine_id, coalesce(model, '') + ' - ' + machine_id as model from zkteco_device_list a where a.companyid = @companyid and (a.offline != '3' or a.offline is null);"
        Dim da As SqlClient.SqlDataAdapter = getAdp(SQL)
        da.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        da.Fill(dt)

        ' A two-element array of empty strings matches the query's two columns. This gives a blank
        ' row at index 0, which btnSave_Click treats as no device chosen.
        ReDim strArr(1)
        strArr(0) = ""
        strArr(1) = ""

        dr = dt.NewRow
        dr.ItemArray = strArr
        dt.Rows.InsertAt(dr, 0)

        cboDevice.SuspendLayout()
        cboDevice.DataSource = dt
        ' Value and display both bind to machine_id, so the list shows bare machine ids and the
        ' selected id is what processContact stores.
        cboDevice.ValueMember = "machine_id"
        cboDevice.DisplayMember = "machine_id"
        cboDevice.SelectedIndex = 0
        cboDevice.ResumeLayout()
    End Sub

    Private Sub btnSelectFile_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectFile.Click

        OpenFileDlg.ShowDialog()
        Dim i As Integer
        Dim sSource As String
        Dim strArr() As String
        Dim j As Integer
        Dim sr As System.IO.StreamReader

        Try
            If OpenFileDlg.FileName <> "" Then
                txtSysFolder.Text = OpenFileDlg.FileName

                sr = New System.IO.StreamReader(OpenFileDlg.FileName)
                j = 1

                ' The grid's column names come from this header text, and processContact looks
                ' cells up by exactly these names.
                sSource = "Person ID,Attendance Time"
                strArr = sSource.Split(",")

                dgwImportZKTecoAttnLog.Rows.Clear()
                dgwImportZKTecoAttnLog.Columns.Clear()

                For i = 0 To strArr.GetUpperBound(0)
                    dgwImportZKTecoAttnLog.Columns.Add(strArr(i), strArr(i))
                Next


                Using MyReader As New _
                Microsoft.VisualBasic.FileIO.TextFieldParser(OpenFileDlg.FileName)
                    'Process the file
                    Dim currentRow As String()
                    MyReader.TextFieldType = FileIO.FieldType.Delimited
                    MyReader.SetDelimiters(",")

                    If WELSALIXAdmin3x.varTextDelimiter <> "" Then
                        MyReader.HasFieldsEnclosedInQuotes = True
                    End If

                    Dim currentField As String
                    Dim irn As Integer

                    j = 1
                    'while not at the end of the file
                    While MyReader.EndOfData = False
                        'read in a row of data
                        Try
                            Dim readLine As Object() = New Object(strArr.Count - 1) {}
                            ' When the parser cannot split a line it raises
                            ' MalformedLineException, which the Catch below swallows, so that line
                            ' is dropped and reading continues.
                            currentRow = MyReader.ReadFields

                            ' A line whose first two fields equal the header is skipped, so files
                            ' with or without a header row load the same way.
                            If currentRow.Count > 1 AndAlso currentRow(0) = "Person ID" AndAlso currentRow(1) = "Attendance Time" Then
                                Continue While
                            End If

                            ' Each line is cut or padded to two cells: '7' becomes ('7', '') and
                            ' '7,08:00,IN' becomes ('7', '08:00'). Padding with empty strings
                            ' means no cell holds Nothing when processContact calls ToString.
                            For irn = 0 To strArr.Count - 1
                                If irn <= currentRow.Count - 1 Then
                                    currentField = currentRow(irn)
                                    readLine(irn) = currentField
                                Else
                                    readLine(irn) = ""
                                End If
                            Next

                            j = j + 1
                            dgwImportZKTecoAttnLog.Rows.Add(readLine)
                        Catch ex As FileIO.MalformedLineException
                        End Try
                    End While
                End Using

                sr.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click

        ' Importing needs grid rows and a non-blank device, so the blank first combo entry blocks
        ' the save.
        If dgwImportZKTecoAttnLog.RowCount > 0 And cboDevice.SelectedValue <> "" Then
            Dim msg As MsgBoxResult = MsgBox("Please confirm if you want to do the data import now, system will backup your data, please restore from backup should any problems occur.", MsgBoxStyle.YesNo)

            If msg = MsgBoxResult.Yes Then
                ' The backup dialog is modal, so the import thread starts only after it closes.
                frmBackingUp.ShowDialog()

                ' The device id is read here on the UI thread and handed to the worker, so the
                ' worker never reads the combo.
                Dim deviceID As String = cboDevice.SelectedValue

                Dim trd = New Threading.Thread(Sub() write_admin(deviceID))
                trd.Start()

            End If
        End If
    End Sub

    Private Sub frmImportItem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        populateDevice()

        ' The grid starts with no columns or rows, so Save does nothing until a file has been
        ' loaded.
        dgwImportZKTecoAttnLog.Rows.Clear()
        dgwImportZKTecoAttnLog.Columns.Clear()
    End Sub

    Private Sub processContact(ByVal i As Integer, ByVal machineID As String)
        Dim cmd As SqlClient.SqlCommand
        Dim strSQL As String = ""

        ' Cells are looked up by column name and passed on as the raw file text; no date parsing
        ' happens before the insert.
        Dim varPersonId As String = dgwImportZKTecoAttnLog.Item("Person ID", i).Value.ToString
        Dim varAttTime As String = dgwImportZKTecoAttnLog.Item("Attendance Time", i).Value.ToString

        ' Each row opens and closes its own connection, so rows are inserted one at a time with no
        ' shared transaction. Rows already written stay if a later row fails.
        cmd = getCmd()
        cmd.Connection.Open()
        strSQL = ""

        strSQL = "insert into zkteco_attendance_log(" & _
                "attendanceuuid, companyid, machine_id, person_id, attendance_time, " & _
                "in_out_state, offline" & _
                ") values(" & _
                "@attendanceuuid, @companyid, @machine_id, @person_id, @attendance_time, " & _
                "'', '1');"

        cmd.CommandText = strSQL
        ' A fresh GUID per row gives each record its own id, even when the same file is imported
        ' twice.
        cmd.Parameters.AddWithValue("@attendanceuuid", System.Guid.NewGuid.ToString)
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@machine_id", If(machineID, ""))
        cmd.Parameters.AddWithValue("@person_id", varPersonId)
        cmd.Parameters.AddWithValue("@attendance_time", varAttTime)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    Private Sub write_admin(ByVal machineID As String)

        ' The wait form is shown from the worker thread with this form as its parent, and it is
        ' closed after the last row.
        DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)

        Dim totalCount As Integer = dgwImportZKTecoAttnLog.Rows.Count

        For i = 0 To totalCount - 1
            ' The progress text counts from 1: with 3 rows it reads 'Importing Raw Attendance Log
            ' 1 of 3' through '3 of 3'.
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Importing Raw Attendance Log " & i + 1 & " of " & totalCount)
            processContact(i, machineID)
        Next

        DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
    End Sub
End Class
