' Handles the settings screen's events: it opens helper dialogs, picks logo and image paths, and
' edits automatic discount rules through clsMembership. It also reads and writes group permission
' rows over SqlClient, checks, repairs and shrinks SQL Server Compact database files, and
' registers or removes a Task Scheduler task that runs runner_CS.exe. Most handlers write their
' result both into a form control and into a shared WELSALIXAdmin3x field. The permission helpers
' each open and close their own command connection, and updateGroupPermission calls
' checkPermissionExisted first to choose between insert and update. The schedule routines all use
' one fixed task name, so they act on the same registered task.
Imports Winsoft.Ocr
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports System.Threading
Imports System.Drawing.Image
Imports System.Security.Cryptography
Imports System.IO.File
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Math
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports CommonTools
Imports DevExpress.XtraReportsLocalization
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Data
Imports DevExpress.XtraGrid
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraEditors.Repository
Imports System.Data.SqlServerCe
Imports System.Net.Mail
Imports Microsoft.Win32.TaskScheduler
Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the help page in the default browser through the shell, then closes this settings
    ''' form.
    ''' </summary>
    Private Sub tsBtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Diagnostics.Process.Start("http://www.pos-help.example/how-to-configure-offline-pos-terminal-settings/")
        Me.Close()
    End Sub

    Private Sub btnReceiptLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The picked JPEG is passed through resizePhoto with 200 and stored under one fixed file
        ' name in My.Settings.fileLoc, so each new logo replaces the previous one.
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.FileName = "*.jpg"
        openFileDialog1.Filter = "jpg (*.jpg)|*.jpg"
        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim myImg As System.Drawing.Image = resizePhoto(System.Drawing.Image.FromFile(openFileDialog1.FileName), 200)

            ' The old file is deleted before saving; File.Delete does not throw when the file is
            ' absent, so the first logo also works.
            System.IO.File.Delete(My.Settings.fileLoc & "\receiptLogoNew.jpg")
            myImg.Save(My.Settings.fileLoc & "\receiptLogoNew.jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            ' The picture box and the text box both point at the saved copy, not at the file the
            ' user picked.
            picReceiptLogo.ImageLocation = My.Settings.fileLoc & "\receiptLogoNew.jpg"
            txtReceiptLogo.Text = My.Settings.fileLoc & "\receiptLogoNew.jpg"
        End If
    End Sub

    Private Sub btnCurrency_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The dialog is modal, so varCurrency is read only after the currency form closes and has
        ' had the chance to change it.
        frmCurrency.ShowDialog()
        txtCurrency.Text = WELSALIXAdmin3x.varCurrency
    End Sub

    Private Sub tsBtnGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Opens the compiled help file in the application folder at its index page.
        System.Windows.Forms.Help.ShowHelp(Me, Application.StartupPath & "\POSguide.chm", HelpNavigator.Index, "")
    End Sub

    ''' <summary>
    ''' Returns the usercode and adminuuid rows for the current company, filtered to one group when
    ''' groupPermissionID is positive and otherwise to every row whose grouppermissionid compares
    ''' above '0'.
    ''' </summary>
    Private Function populateAdmin(Optional ByVal groupPermissionID = "0") As DataTable
        If Not WELSALIX3x Is Nothing Then

            Dim query As String
            Dim sql As String = ""

            ' Val turns the text into a number, so "0", an empty string or non-numeric text all
            ' take the unfiltered branch.
            If Val(groupPermissionID) > 0 Then
                sql = " grouppermissionid = @grouppermissionid "
            Else
                sql = " grouppermissionid > '0' "
            End If

            Dim tblAdmin As New DataTable
            query = "Select usercode, adminuuid From admin where " & sql & " And company_id=@companyid;"
            Dim adp As SqlDataAdapter = getAdp(query)
            ' The parameter is added in both branches, even though only the first branch's SQL
            ' refers to it.
            adp.SelectCommand.Parameters.AddWithValue("@grouppermissionid", groupPermissionID & "")
            adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")
            adp.Fill(tblAdmin)

            populateAdmin = tblAdmin
        Else
            ' Callers must handle Nothing when WELSALIX3x is not set.
            populateAdmin = Nothing
        End If
    End Function

    ''' <summary>
    ''' Opens its own connection from getCmd and closes it before returning.
    ''' </summary>
    Private Function getGroupPermissionID(ByVal adminuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' COALESCE turns a NULL column into an empty string; when no row matches, ExecuteScalar
        ' returns Nothing, and that is what the function returns.
        cmd.CommandText = "Select COALESCE(grouppermissionid,'') from admin Where adminuuid = @adminuuid;"
        cmd.Parameters.AddWithValue("@adminuuid", adminuuid & "")

        getGroupPermissionID = ""
        getGroupPermissionID = cmd.ExecuteScalar()

        cmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Writes one function permission for a group: permission "1" inserts a new row with offline
    ''' '1' or sets offline '2' on an existing row, and "0" sets offline '3' on the existing row.
    ''' Returns True when the statement ran without an exception.
    ''' </summary>
    Private Function updateGroupPermission(ByVal functionID, ByVal permission, ByVal groupPermissionID) As Boolean
        Dim ifExisted As Boolean

        ' Runs before this method's own connection opens, because checkPermissionExisted opens and
        ' closes a separate command.
        ifExisted = checkPermissionExisted(functionID, groupPermissionID)

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql = ""

        If permission = "1" Then
            If ifExisted = False Then
                sql = "Insert Into grouppermission_function(companyid, grouppermissionid, functionid, function_allow, offline) Values(@companyid, @grouppermissionid, @functionid, '1', '1');"
            Else
                sql = "Update grouppermission_function set offline = '2' where companyid = @companyid And grouppermissionid = @grouppermissionid And functionid = @functionid;"
            End If
        ElseIf permission = "0" Then
            sql = "Update grouppermission_function set offline = '3' where companyid = @companyid And grouppermissionid = @grouppermissionid And functionid = @functionid;"
        End If

        cmd.CommandText = sql
        ' The company comes from WELSALIXAdmin3x.getCompanyID here, while populateAdmin uses
        ' WELSALIX3x.companyid.
        cmd.Parameters.AddWithValue("@companyid", WELSALIXAdmin3x.getCompanyID() & "")
        cmd.Parameters.AddWithValue("@grouppermissionid", groupPermissionID & "")
        cmd.Parameters.AddWithValue("@functionid", functionID & "")

        Try
            cmd.ExecuteNonQuery()
            updateGroupPermission = True
        Catch ex As Exception
            updateGroupPermission = False
        End Try

        cmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Counts the matching grouppermission_function rows for the company, group and function.
    ''' </summary>
    Private Function checkPermissionExisted(ByVal functionID, ByVal groupPermissionID) As Boolean
        Dim countResult As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "select count(*) from grouppermission_function where companyid = @companyid and grouppermissionid = @grouppermissionid and functionid = @functionid;"
        cmd.Parameters.AddWithValue("@companyid", WELSALIXAdmin3x.getCompanyID() & "")
        cmd.Parameters.AddWithValue("@grouppermissionid", groupPermissionID & "")
        cmd.Parameters.AddWithValue("@functionid", functionID & "")
        countResult = ""
        countResult = cmd.ExecuteScalar()

        cmd.Connection.Close()

        ' ExecuteScalar's count is turned into text, so a count of 0 becomes "0" and gives False;
        ' any other count, including duplicates, gives True.
        If countResult = "0" Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Reads the user's ScrollWidth value from the desktop window metrics; when the value is
    ''' absent, GetValue returns Nothing and CInt turns it into 0.
    ''' </summary>
    Private Function GetScrollWidth() As Integer
        Dim Result As Object = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop\WindowMetrics", _
                   "ScrollWidth", Nothing)

        Return CInt(Result)
    End Function

    ''' <summary>
    ''' Writes the value as given, as a string, into the same registry key that GetScrollWidth
    ''' reads.
    ''' </summary>
    Private Sub SetScrollWidth(ByVal _
           iScrollWidth As String)

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Control Panel\Desktop\WindowMetrics", _
            "ScrollWidth", iScrollWidth)
    End Sub

    Private Sub btnAddDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mem As New clsMembership
        ' The first argument is passed empty and the returned uuid is passed back to
        ' populateAutoDiscount, so the grid is reloaded with the new rule's uuid.
        Dim autoDiscUUID As String = mem.addAutoDiscount("", chkAutoDiscountIncludeCurrent.Checked, txtAutoDiscountValue.Text, cboAutoDiscountType.Text, txtAutoDiscountMin.Text, cboAutoDiscountRange.Text, cboCategoryDiscount.SelectedValue, nuMinQty.Value, chkEnableDiscount.Checked, txtDiscTitle.Text, 0)
        mem.populateAutoDiscount(dgwAutoDiscount, "", autoDiscUUID)
    End Sub

    Private Sub btnDelDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mem As New clsMembership
        ' The rule to delete is taken from the pos_discount_uuid cell of the grid's current row,
        ' and the grid is reloaded afterwards with no uuid.
        mem.delAutoDiscount(dgwAutoDiscount.Item("pos_discount_uuid", dgwAutoDiscount.CurrentRow.Index).Value.ToString)
        mem.populateAutoDiscount(dgwAutoDiscount, "", "")
    End Sub

    Private Sub btnUpdDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mem As New clsMembership
        ' Updates the rule in the current grid row with the editor values, in the same argument
        ' order that btnAddDiscount_Click uses.
        Dim autoDisctUUID As String = dgwAutoDiscount.Item("pos_discount_uuid", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        mem.updAutoDiscount(autoDisctUUID, chkAutoDiscountIncludeCurrent.Checked, txtAutoDiscountValue.Text, cboAutoDiscountType.Text, txtAutoDiscountMin.Text, cboAutoDiscountRange.Text, cboCategoryDiscount.SelectedValue, nuMinQty.Value, chkEnableDiscount.Checked, txtDiscTitle.Text, 0)
        mem.populateAutoDiscount(dgwAutoDiscount, "", autoDisctUUID)
    End Sub

    ''' <summary>
    ''' Copies every field of the clicked row back into the editors, so that the update button then
    ''' sends these values back.
    ''' </summary>
    Private Sub dgwAutoDiscount_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        txtAutoDiscountMin.Text = dgwAutoDiscount.Item("minimum_purchase", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        txtAutoDiscountValue.Text = dgwAutoDiscount.Item("discount_amount", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        cboAutoDiscountType.Text = dgwAutoDiscount.Item("discount_type", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        cboAutoDiscountRange.Text = dgwAutoDiscount.Item("sales_sum_range", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        ' The grid shows the flags as the text "Yes"; any other text unchecks the box.
        chkAutoDiscountIncludeCurrent.Checked = If(dgwAutoDiscount.Item("include_current_receipt", dgwAutoDiscount.CurrentRow.Index).Value.ToString = "Yes", True, False)
        cboCategoryDiscount.SelectedValue = dgwAutoDiscount.Item("categoryuuid", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        nuMinQty.Value = dgwAutoDiscount.Item("min_qty", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        txtDiscTitle.Text = dgwAutoDiscount.Item("discount_title", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        chkEnableDiscount.Checked = If(dgwAutoDiscount.Item("discount_enabled", dgwAutoDiscount.CurrentRow.Index).Value.ToString = "Yes", True, False)
        ' A row with a category uuid selects the category radio button; a row without one selects
        ' the sales radio button.
        If dgwAutoDiscount.Item("categoryuuid", dgwAutoDiscount.CurrentRow.Index).Value.ToString <> "" Then
            rdoChooseCategory.Checked = True
            rdoChooseSales.Checked = False
        Else
            rdoChooseCategory.Checked = False
            rdoChooseSales.Checked = True
        End If
    End Sub

    Private Sub btnBrowseCorruptDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim openFileDialog As New OpenFileDialog
        openFileDialog.Filter = "supported files|*.sdf"
        If openFileDialog.ShowDialog = DialogResult.OK Then
            txtCorruptDBLoc.Text = openFileDialog.FileName
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless both a file and a recovery method are chosen; a file that passes Verify
    ''' is reported as OK and left untouched.
    ''' </summary>
    Private Sub btnBeginRecovery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If txtCorruptDBLoc.Text <> "" And cboRecoveryMethod.Text <> "" Then
            Try
                Dim sqlEngine As New SqlCeEngine("Data Source = " & txtCorruptDBLoc.Text & ";Password=YOUR_DB_PASSWORD")
                If sqlEngine.Verify = False Then
                    MessageBox.Show("Database is corrupted.")

                    If cboRecoveryMethod.Text = "RecoverAllPossibleRows" Then
                        ' Each combo text is matched to the RepairOption member of the same name;
                        ' any other text repairs nothing, yet "Operation completed" is still
                        ' shown.
                        sqlEngine.Repair(Nothing, RepairOption.RecoverAllPossibleRows)
                    ElseIf cboRecoveryMethod.Text = "DeleteCorruptedRows" Then
                        sqlEngine.Repair(Nothing, RepairOption.DeleteCorruptedRows)
                    ElseIf cboRecoveryMethod.Text = "RecoverAllOrFail" Then
                        sqlEngine.Repair(Nothing, RepairOption.RecoverAllOrFail)
                    End If

                    MsgBox("Operation completed")
                Else
                    MsgBox("Database is OK")
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub btnExtraBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim fd As New FolderBrowserDialog
        If fd.ShowDialog() = DialogResult.OK Then
            txtExtraBackup.Text = fd.SelectedPath
            ' The picked path is lowercased and given a trailing backslash before the comparison,
            ' so it matches only if SettingLoc is kept in that same form.
            If txtExtraBackup.Text.ToLower & "\" = SettingLoc Then
                MsgBox("Extra backup path cannot be the same as main POS client path. Please create a sub folder or choose a different path.")
                txtExtraBackup.Text = ""
            End If
        End If
    End Sub

    Private Sub btnBrowseDBManagement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseDBManagement.Click
        Dim openFileDialog As New OpenFileDialog
        openFileDialog.Filter = "supported files|*.sdf"
        If openFileDialog.ShowDialog = DialogResult.OK Then
            txtDBManagement.Text = openFileDialog.FileName
        End If
    End Sub

    ''' <summary>
    ''' Only the "Shrink" choice changes anything; any other non-empty choice just shows "Operation
    ''' completed".
    ''' </summary>
    Private Sub btnBeginManagement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBeginManagement.Click
        If txtDBManagement.Text <> "" And cboDBManagement.Text <> "" Then
            Try
                Dim sqlEngine As New SqlCeEngine("Data Source = " & txtDBManagement.Text & ";Password=YOUR_DB_PASSWORD")

                If cboDBManagement.Text = "Shrink" Then
                    Dim f As New IO.FileInfo(txtDBManagement.Text)
                    ' Splits the current minute into ten-second buckets for the copy's name. For
                    ' example, at second 37, 37 / 10 = 3.7 and CInt rounds it to 4, giving a name
                    ' such as "Mon_4.bshrink"; the seconds give values 0 to 6.
                    Dim doneSection As Integer = CInt(Val(Date.Now.ToString("ss")) / 10)
                    Dim fileName As String = Date.Now.ToString("ddd") & "_" & doneSection.ToString & ".bshrink"
                    ' The file is copied before Shrink runs, so a copy of the unshrunk file
                    ' exists; the same weekday and bucket overwrite an older copy.
                    f.CopyTo(DBloc & fileName, True)

                    sqlEngine.Shrink()
                End If

                MsgBox("Operation completed")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub btnClearExtraBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearExtraBackup.Click
        txtExtraBackup.Text = ""
    End Sub

    Private Sub btnSetSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetSchedule.Click
        ' The success message is shown in every case, because setSchedule catches its own errors
        ' and reports them in a separate message box.
        setSchedule()
        MsgBox("Runner has been schedule successfully")
        Call refreshTask()
    End Sub

    Private Sub btnDeleteSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSchedule.Click
        deleteTask()
        Call refreshTask()
    End Sub

    Private Sub btnRefreshTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshTask.Click
        Call refreshTask()
    End Sub

    Private Sub deleteTask()
        Try
            Dim service As New TaskService()
            ' The second argument asks the library not to throw when the task is missing; other
            ' failures show the manual-delete message.
            service.RootFolder.DeleteTask("BMO Runner", True)
        Catch ex As Exception
            MsgBox("Unable to delete task BMO Runner in task scheduler, please delete task manually.")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the registered task's triggers as text, or says that no task is defined; any exception
    ''' is swallowed and leaves the label as it was.
    ''' </summary>
    Private Sub refreshTask()
        Try
            Dim service As New TaskService()
            Dim task As Task = service.GetTask("BMO Runner")

            'Check whether task is null
            If Not task Is Nothing Then
                lblTaskInfo.Text = task.Definition.Triggers.ToString
            Else
                lblTaskInfo.Text = "No task defined"
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reports whether the fixed-name task is registered; a scheduler error is treated the same as
    ''' no task.
    ''' </summary>
    Private Function getTask() As Boolean
        Try
            Dim service As New TaskService()
            Dim task As Task = service.GetTask("BMO Runner")
            If task Is Nothing Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub setSchedule()
        Try
            Using service As New TaskService()


                ' If all three values are zero, the interval is set to ten minutes, so the trigger
                ' arithmetic below always works on a non-zero hour and minute part.
                If nuRTask_day.Value = 0 And nuRTask_hour.Value = 0 And nuRTask_minute.Value = 0 Then
                    nuRTask_minute.Value = 10
                End If

                Dim defn As TaskDefinition = service.NewTask()
                defn.RegistrationInfo.Description = "BMO Runner for BMO scheduled tasks."

                ' The day value enters only the repetition interval; the trigger spacing below
                ' uses hours and minutes alone.
                Dim repInterval As New TimeSpan(nuRTask_day.Value, nuRTask_hour.Value, nuRTask_minute.Value, 0, 0)
                Dim repDuration As Integer = 0
                Dim runDuration As Integer = 1440
                Dim timeInterval As Integer = (nuRTask_hour.Value * 60) + nuRTask_minute.Value
                ' For intervals of an hour or more, one daily trigger is made per step across a
                ' day. For example, 2 hours gives 1440 / 120 = 12, and the loop from 0 to 12 makes
                ' 13 triggers at 00:00, 02:00 and so on up to 24:00.
                Dim totalTrigger As Integer = Math.Floor(runDuration / timeInterval)
                ' Intervals under an hour become 24 hourly triggers, from 00:00 to 23:00, and each
                ' one repeats at the chosen interval for 59 minutes. For example, 10 minutes runs
                ' the program every 10 minutes through each hour.
                If timeInterval < 60 Then
                    totalTrigger = 23
                    repDuration = 59
                    timeInterval = 60
                End If
                Dim runTimer As Integer = 0
                For i As Integer = 0 To totalTrigger
                    Dim trgTask As New DailyTrigger(1)
                    ' Each trigger starts at today's midnight plus runTimer minutes and then
                    ' recurs every day.
                    Dim trgStart As DateTime = New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0)
                    Dim addMin As New TimeSpan(0, runTimer, 0)

                    trgStart = trgStart.Add(addMin)
                    trgTask.StartBoundary = trgStart

                    Dim timeRep As New TimeSpan(0, 0, repDuration, 0, 0)

                    If repDuration = 59 Then
                        trgTask.SetRepetition(repInterval, timeRep, False)
                    End If

                    defn.Triggers.Add(trgTask)
                    runTimer = runTimer + timeInterval
                Next

                Dim actionPath As String = Application.StartupPath & "\runner_CS.exe"
                ' The action launches runner_CS.exe from the application's own folder, with no
                ' arguments and no working directory.
                defn.Actions.Add(New ExecAction(actionPath, Nothing, Nothing))

                'uncheck stop if battery starts
                defn.Settings.DisallowStartIfOnBatteries = False
                defn.Settings.StopIfGoingOnBatteries = False

                ' The definition is registered under the same fixed name that getTask, refreshTask
                ' and deleteTask use.
                service.RootFolder.RegisterTaskDefinition("BMO Runner", defn)


                ' The box is checked only after registration, so the CheckedChanged handler finds
                ' the task through getTask and does not schedule it a second time.
                chkEnableTask.Checked = True
                WELSALIXAdmin3x.varEnableTask = True

                ' Saves the enabled flag into the stored settings.
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            End Using
        Catch ex As Exception
            MsgBox("Unable to set/update task BMO Runner in task scdeculer, please delete task manually.")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the scheduler in step with the check box: checking creates the task only if it is
    ''' missing, and unchecking deletes it only if it exists.
    ''' </summary>
    Private Sub chkEnableTask_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableTask.CheckedChanged
        If chkEnableTask.Checked Then
            If getTask() = False Then
                setSchedule()
            End If
        Else
            If getTask() = True Then
                deleteTask()
            End If
        End If
    End Sub


    Private Sub chkUseLogoOrderFooter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseLogoOrderFooter.CheckedChanged
        ' The cash footer logo option follows the order footer option each time that option
        ' changes.
        chkUseLogoCashFooter.Checked = chkUseLogoOrderFooter.Checked
    End Sub

    Private Sub btnPettyCashSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPettyCashSetting.Click
        frmPosSettingPettyCash.ShowDialog()
    End Sub

    Private Sub btnPOSSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPOSSetting.Click
        ' The dialog is opened on its interface tab.
        frmPosSetting.TabControl1.SelectedTab = frmPosSetting.tsInterface
        frmPosSetting.ShowDialog()
    End Sub

    Private Sub btnKeyBinds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyBinds.Click
        frmSettingKeybinds.ShowDialog()
    End Sub

    Private Sub btnScreenImageClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Finds the text box by name anywhere inside the container and clears it together with the
        ' shared screen image setting.
        CType(container.Controls.Find("txtScreenImage", True)(0), TextBox).Text = ""
        WELSALIXAdmin3x.varScreenImage = ""
    End Sub

    Private Sub btnScreenImageBottomClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CType(container.Controls.Find("txtScreenImageBottom", True)(0), TextBox).Text = ""
        WELSALIXAdmin3x.varScreenImageBottom = ""
    End Sub

    Private Sub btnScreenImageBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim folderBrowserDlg As New FolderBrowserDialog

        If folderBrowserDlg.ShowDialog() = DialogResult.OK Then

            ' Stores the chosen folder path both in the text box and in the shared setting, so
            ' that the two agree.
            CType(container.Controls.Find("txtScreenImageBottom", True)(0), TextBox).Text = folderBrowserDlg.SelectedPath
            WELSALIXAdmin3x.varScreenImageBottom = folderBrowserDlg.SelectedPath

        End If

    End Sub

    Private Sub btnFTPSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFTPSettings.Click
        frmReportSetting.ShowDialog()
    End Sub

    Private Sub btnAttnTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAttnTime.Click
        frmPosSettingAttendance.ShowDialog()
    End Sub

    Private Sub btnEmailSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailSMS.Click
        frmPosSettingEmailSMS.ShowDialog()
    End Sub

    Private Sub rdoPrepaidResetCollectively_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoPrepaidResetCollectively.CheckedChanged
        ' The frequency and value fields are enabled only while the collective reset option is
        ' selected.
        If rdoPrepaidResetCollectively.Checked Then
            cboPrepaidResetFrequency.Enabled = True
            txtPrepaidResetValue.Enabled = True
        Else
            cboPrepaidResetFrequency.Enabled = False
            txtPrepaidResetValue.Enabled = False
        End If
    End Sub

    Private Sub rdoPrepaidResetIndividually_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoPrepaidResetIndividually.CheckedChanged
        ' The per-contact setup button is enabled only while the individual reset option is
        ' selected.
        If rdoPrepaidResetIndividually.Checked Then
            btnSetPrepaidResetIndividually.Enabled = True
        Else
            btnSetPrepaidResetIndividually.Enabled = False
        End If
    End Sub

    Private Sub btnSetPrepaidResetIndividually_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetPrepaidResetIndividually.Click
        frmContactPrepaidReset.ShowDialog()
    End Sub

    Private Sub chkPrepaidResetWhenMemberExpire_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrepaidResetWhenMemberExpire.CheckedChanged
        ' Turning on the reset at member expiry turns off the credits reset; turning it off leaves
        ' the credits reset as it is.
        If chkPrepaidResetWhenMemberExpire.Checked Then
            chkPrepaidCreditsResetEnable.Checked = False
        End If
    End Sub


End Class
