' Three helper classes hold references to the settings form's controls and supply their event
' handlers for the queue manager, queue number and reminder pages. Change handlers copy control
' values into the modGlobals.WELSALIXAdmin3x globals at once. Each Save handler follows the same
' order: push DataTable edits through a SqlDataAdapter, run parameterised SQL on a command from
' modGlobals.DB.getlzcmd, call saveSetting_Adhoc, then show a message. Every public field must be
' assigned by the owning form before its handlers are wired, because no handler checks for
' Nothing.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports MySql.Data.MySqlClient
Imports DevExpress.XtraGrid.Views.Grid
Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    Partial Friend Class QueueManagerSetting
        ''' <summary>
        ''' btnSave_Click asks this builder for insert, update and delete commands. The builder must
        ''' therefore be bound to myDataAdapter, and that adapter needs a select command that
        ''' returns key columns, or SqlCommandBuilder throws.
        ''' </summary>
        Public myDataAdapter As SqlDataAdapter
        Public myCommandBuilder As SqlCommandBuilder
        Public cbLayout As ComboBox
        Public cbQueueNo As ComboBox
        Public cBoxIpClient As CheckBox
        Public cBoxWELSALIXOnline As CheckBox
        Public qsettTable As DataTable
        ''' <summary>
        ''' Only read by btnSave_Click, where it chooses UPDATE over INSERT. Save never changes it,
        ''' so it keeps whatever value the caller gave it across repeated saves.
        ''' </summary>
        Public hasSetting As Boolean
        Public nudRefreshRate As NumericUpDown
        Public txtCounterNo As TextBox
        Public txtQnoIp As TextBox
        Public txtQnoPort As TextBox

        ''' <summary>
        ''' These handlers write straight to the WELSALIXAdmin3x globals. A change applies in memory
        ''' as soon as it is made, even if Save is never pressed.
        ''' </summary>
        Public Sub cbLayout_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varQmanagerLayout = cbLayout.Text
        End Sub

        ''' <summary>
        ''' Writes pending qsettTable edits first, then writes the control values into qsett with a
        ''' separate statement. The in-memory globals are saved only after both database writes have
        ''' run.
        ''' </summary>
        Public Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' The commands are fetched from the builder on every save. Update then sends each
            ' Added, Modified or Deleted row of qsettTable to the database as an INSERT, UPDATE or
            ' DELETE.
            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
            myDataAdapter.DeleteCommand = myCommandBuilder.GetDeleteCommand()
            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()
            myDataAdapter.Update(qsettTable)
            Dim cmd As SqlCommand
            Dim qSQL As String = ""
            If hasSetting Then
                ' The UPDATE has no WHERE clause, so every row in qsett receives these values.
                qSQL = "Update qsett set refreshrate = @refreshrate, counterno = @counterno, selected_qnoid = @selected_qnoid, qnoip = @qnoip, qnoport = @qnoport, ipclient = @ipclient, qbmo_online = @qbmo_online "
            Else
                qSQL = "insert into qsett (refreshrate, counterno, selected_qnoid, qnoip, qnoport, ipclient, qbmo_online) values (@refreshrate, @counterno, @selected_qnoid, @qnoip, @qnoport, @ipclient, @qbmo_online)"
            End If
            ' The command's connection is opened here and closed after ExecuteNonQuery. The
            ' handler has no Try block, so an exception in between leaves the Close call
            ' unreached.
            cmd = modGlobals.DB.getlzcmd()
            cmd.Connection.Open()
            cmd.CommandText = qSQL
            cmd.Parameters.Clear()
            ' Every value is sent as a string. A refresh rate of 5 becomes "5", and each checkbox
            ' becomes "1" or "0".
            cmd.Parameters.AddWithValue("@refreshrate", nudRefreshRate.Value.ToString())
            cmd.Parameters.AddWithValue("@counterno", txtCounterNo.Text)
            ' Convert.ToString turns a missing selection (SelectedValue Nothing) into a string
            ' instead of throwing.
            cmd.Parameters.AddWithValue("@selected_qnoid", Convert.ToString(cbQueueNo.SelectedValue))
            cmd.Parameters.AddWithValue("@qnoip", txtQnoIp.Text)
            cmd.Parameters.AddWithValue("@qnoport", txtQnoPort.Text)
            cmd.Parameters.AddWithValue("@ipclient", If(cBoxIpClient.Checked, "1", "0"))
            cmd.Parameters.AddWithValue("@qbmo_online", If(cBoxWELSALIXOnline.Checked, "1", "0"))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            ' Runs only if every statement above succeeded. Any exception earlier skips this call
            ' and the confirmation box.
            modGlobals.WELSALIXAdmin3x.saveSetting_Adhoc(modGlobals.sqlServerloc, modGlobals.sqlceloc, "", False)
            MsgBox("Data updated", MsgBoxStyle.Information, "Setting")
        End Sub
    End Class

    ''' <summary>
    ''' Binds the qnumber grid (gvQueue over qnumberTable) and the receipt options stored in qsett.
    ''' Save pushes grid edits, fills in missing qnouuid values and then writes the receipt fields.
    ''' </summary>
    Friend Class QueueNumberSetting
        Public myDataAdapter As SqlDataAdapter
        Public myCommandBuilder As SqlCommandBuilder
        Public cbReceiptPrinter As ComboBox
        Public cbReceiptQtype As ComboBox
        Public cBoxReceiptQenable As CheckBox
        Public qnumberTable As DataTable
        ''' <summary>
        ''' This table's row count, not a flag, decides whether Save updates or inserts the receipt
        ''' settings in qsett.
        ''' </summary>
        Public qsettTable As DataTable
        Public gvQueue As GridView
        Public nudL2CollectLimit As NumericUpDown
        Public nudL2PrepareLimit As NumericUpDown
        Public txtBgImage As TextBox
        ''' <summary>
        ''' Back-reference to the owning form. Save uses its newRowInserted flag and its
        ''' Queue_Number method to reload the grid.
        ''' </summary>
        Public settingForm As frmSetting3x

        Public Sub txtBgImage_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varQnumBgImg = txtBgImage.Text
        End Sub

        ''' <summary>
        ''' The filter offers two entries, so the user picks either PNG or JPG in the dialog.
        ''' All-files is not offered.
        ''' </summary>
        Public Sub btnBrowseBgImage_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim ofd As New OpenFileDialog
            ofd.Filter = "PNG files (*.png)|*.png|JPG files (*.jpg)|*.jpg"
            Dim result As System.Windows.Forms.DialogResult = ofd.ShowDialog()
            If result = System.Windows.Forms.DialogResult.OK Then
                modGlobals.WELSALIXAdmin3x.varQnumBgImg = ofd.FileName
                ' Setting Text raises txtBgImage_TextChanged, which writes the same path to the
                ' global a second time.
                txtBgImage.Text = modGlobals.WELSALIXAdmin3x.varQnumBgImg
            End If
        End Sub

        Public Sub nudL2PrepareLimit_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' CInt rounds a fractional NumericUpDown value to even: 2.5 becomes 2 and 3.5 becomes
            ' 4.
            modGlobals.WELSALIXAdmin3x.varQnumL2PrepareLimit = CInt(nudL2PrepareLimit.Value)
        End Sub

        Public Sub nudL2CollectLimit_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varQnumL2CollectLimit = CInt(nudL2CollectLimit.Value)
        End Sub

        ''' <summary>
        ''' Order matters here. Grid rows are saved first, so the following statement can give a
        ''' qnouuid and companyid to the rows that were just inserted.
        ''' </summary>
        Public Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs)
            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
            myDataAdapter.DeleteCommand = myCommandBuilder.GetDeleteCommand()
            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()
            myDataAdapter.Update(qnumberTable)
            Dim cmd As SqlCommand
            ' companyid is joined into the SQL text, not passed as a parameter. newid() gives each
            ' matching row its own GUID. Rows that already have a qnouuid are left unchanged, so
            ' repeated saves are harmless.
            Dim qSQL As String = "Update qnumber set companyid = " & modGlobals.WELSALIX3x.companyid & ", qnouuid = newid() where qnouuid is null"
            ' The statement is passed through ixlavel.tsql_mysql.t_my_insert before it is
            ' executed.
            qSQL = ixlavel.tsql_mysql.t_my_insert(qSQL)
            cmd = modGlobals.DB.getlzcmd()
            cmd.Connection.Open()
            cmd.CommandText = qSQL
            cmd.ExecuteNonQuery()
            ' If no qsett row exists, an empty row is added to qsettTable after the INSERT is
            ' chosen. A second Save in the same session then takes the UPDATE branch instead of
            ' inserting again.
            If qsettTable.Rows.Count > 0 Then
                ' With no WHERE clause, this UPDATE changes every qsett row.
                qSQL = "Update qsett set receiptQtype = @receiptQtype, receiptQenable = @receiptQenable, receiptQPrint = @receiptQPrint"
            Else
                qSQL = "insert into qsett(receiptQtype, receiptQenable, receiptQPrint) values(@receiptQtype, @receiptQenable, @receiptQPrint)"
                qsettTable.Rows.Add()
            End If
            cmd.CommandText = qSQL
            ' The same open connection is reused. The parameters are cleared because this command
            ' object may still carry parameters from an earlier use.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@receiptQtype", Convert.ToString(cbReceiptQtype.SelectedValue))
            cmd.Parameters.AddWithValue("@receiptQenable", If(cBoxReceiptQenable.Checked, "1", "0"))
            ' The printer is stored by its displayed text, not by SelectedValue.
            cmd.Parameters.AddWithValue("@receiptQPrint", cbReceiptPrinter.Text)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            modGlobals.WELSALIXAdmin3x.saveSetting_Adhoc(modGlobals.sqlServerloc, modGlobals.sqlceloc, "", False)
            MsgBox("Data updated", MsgBoxStyle.Information, "Setting")
            ' The flag is cleared before the reload so that Queue_Number runs only once for each
            ' batch of inserted rows.
            If settingForm.newRowInserted Then
                settingForm.newRowInserted = False
                settingForm.Queue_Number()
            End If
        End Sub

        Public Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Only the bound data row is removed here. The database row is deleted on the next
            ' Save, when myDataAdapter.Update runs its DeleteCommand.
            gvQueue.DeleteRow(gvQueue.FocusedRowHandle)
        End Sub

        Public Sub btnResetNo_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Anything other than OK, including closing the box, leaves the number unchanged.
            Dim result As MsgBoxResult = MsgBox("You are resetting current No.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Setting")
            If result = MsgBoxResult.Ok Then
                Dim cmd As SqlCommand
                Dim qSQL As String
                ' If no row is focused, the cell value is Nothing and CInt gives 0. The UPDATE
                ' then targets qnoid 0.
                Dim qnoid As Integer = CInt(gvQueue.GetFocusedRowCellValue("qnoid"))
                ' The reset goes straight to the database and bypasses qnumberTable. The grid
                ' keeps showing the old currentno until the form reloads it.
                qSQL = "Update qnumber set currentno = startno where qnoid = " & qnoid.ToString()
                cmd = modGlobals.DB.getlzcmd()
                cmd.Connection.Open()
                cmd.CommandText = qSQL
                cmd.ExecuteNonQuery()
                cmd.Connection.Close()
                MsgBox("Current number reset.", MsgBoxStyle.OkOnly)
            End If
        End Sub

        Public Sub btnBrowseLayout_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim ofd As New OpenFileDialog
            ofd.Filter = "Report files (*.repx)|*.repx|All files (*.*)|*.*"
            ofd.DefaultExt = "repx"
            ' SettingLoc is joined to "xreports" with no separator, so it must already end with a
            ' path separator.
            ofd.InitialDirectory = modGlobals.SettingLoc & "xreports"
            If ofd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' The full path goes into the layout cell of the focused row. It reaches the
                ' database only when Save runs.
                gvQueue.SetRowCellValue(gvQueue.FocusedRowHandle, "layout", ofd.FileName)
            End If
        End Sub
    End Class

    Partial Friend Class ReminderSetting
        ''' <summary>
        ''' Reminder options come as checkbox and NumericUpDown pairs: one enables a reminder, the
        ''' other sets its day count or threshold. Each handler copies one control into its matching
        ''' WELSALIXAdmin3x global, and this class has no Save of its own.
        ''' </summary>
        Public cBoxAgingAlert1 As CheckBox
        Public cBoxAgingAlert2 As CheckBox
        Public cBoxAgingAlert3 As CheckBox
        Public cBoxBdayReminder1 As CheckBox
        Public cBoxBdayReminder2 As CheckBox
        Public cBoxNoTransAlert1 As CheckBox
        Public cBoxNoTransAlert2 As CheckBox
        Public cBoxNoTransAlert3 As CheckBox
        Public cBoxCustomExpiry1 As CheckBox
        Public cBoxCustomExpiry2 As CheckBox
        Public cBoxCustomExpiry3 As CheckBox
        Public cBoxMFGExpiry1 As CheckBox
        Public cBoxMFGExpiry2 As CheckBox
        Public cBoxMFGExpiry3 As CheckBox
        Public cBoxOption1 As CheckBox
        Public cBoxOption2 As CheckBox
        Public cBoxOption3 As CheckBox
        Public cBoxOption4 As CheckBox
        Public cBoxOption5 As CheckBox
        Public cBoxOption6 As CheckBox
        Public nudAgingAlert1 As NumericUpDown
        Public nudAgingAlert2 As NumericUpDown
        Public nudAgingAlert3 As NumericUpDown
        Public nudNoTransAlert1 As NumericUpDown
        Public nudNoTransAlert2 As NumericUpDown
        Public nudNoTransAlert3 As NumericUpDown
        Public nudCustomExpiryDay1 As NumericUpDown
        Public nudCustomExpiryDay2 As NumericUpDown
        Public nudCustomExpiryDay3 As NumericUpDown
        Public nudBdayReminderDay1 As NumericUpDown
        Public nudBdayReminderDay2 As NumericUpDown
        Public nudBdayReminderDay3 As NumericUpDown
        Public nudOption1 As NumericUpDown
        Public nudOption2 As NumericUpDown
        Public nudOption3 As NumericUpDown
        Public nudMFGExpiryDay1 As NumericUpDown
        Public nudMFGExpiryDay2 As NumericUpDown
        Public nudMFGExpiryDay3 As NumericUpDown
        Public nudOption4 As NumericUpDown
        Public nudOption5 As NumericUpDown
        Public nudOption6 As NumericUpDown

        Public Sub cBoxBdayReminder1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' The global follows the checkbox only through this event. Setting Checked in code to
            ' its current value raises no event and changes nothing.
            modGlobals.WELSALIXAdmin3x.varEnableBirthdayReminder1 = cBoxBdayReminder1.Checked
        End Sub

        Public Sub nudBdayReminderDay1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varBirthdayReminderDay1 = CInt(nudBdayReminderDay1.Value)
        End Sub

        Public Sub cBoxBdayReminder2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varEnableBirthdayReminder2 = cBoxBdayReminder2.Checked
        End Sub

        Public Sub nudBdayReminderDay2_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varBirthdayReminderDay2 = CInt(nudBdayReminderDay2.Value)
        End Sub

        Public Sub cBoxBdayReminder3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varEnableBirthdayReminder2 = cBoxBdayReminder2.Checked
        End Sub

        Public Sub nudBdayReminderDay3_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varBirthdayReminderDay3 = CInt(nudBdayReminderDay3.Value)
        End Sub

        Public Sub cBoxAgingAlert1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' The three aging alerts are independent. Enabling alert 2 neither needs nor changes
            ' alert 1 or 3.
            modGlobals.WELSALIXAdmin3x.varEnableCustomerAgingAlert1 = cBoxAgingAlert1.Checked
        End Sub

        Public Sub nudAgingAlert1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' The day counts are copied even while the matching checkbox is cleared, so
            ' re-enabling restores the last value entered.
            modGlobals.WELSALIXAdmin3x.varCustomerAgingAlert1 = CInt(nudAgingAlert1.Value)
        End Sub

        Public Sub cBoxAgingAlert2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varEnableCustomerAgingAlert2 = cBoxAgingAlert2.Checked
        End Sub

        Public Sub nudAgingAlert2_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varCustomerAgingAlert2 = CInt(nudAgingAlert2.Value)
        End Sub

        Public Sub cBoxAgingAlert3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varEnableCustomerAgingAlert3 = cBoxAgingAlert3.Checked
        End Sub

        Public Sub nudAgingAlert3_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varCustomerAgingAlert3 = CInt(nudAgingAlert3.Value)
        End Sub

        Public Sub cBoxNoTransAlert1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' The no-transaction alerts follow the same pattern: the checkbox sets the Enable flag
            ' and the numeric control sets the threshold.
            modGlobals.WELSALIXAdmin3x.varEnableCustomerNoTransAlert1 = cBoxNoTransAlert1.Checked
        End Sub

        Public Sub nudNoTransAlert1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varCustomerNoTransAlert1 = CInt(nudNoTransAlert1.Value)
        End Sub

        Public Sub cBoxNoTransAlert2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varEnableCustomerNoTransAlert2 = cBoxNoTransAlert2.Checked
        End Sub

        Public Sub nudNoTransAlert2_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varCustomerNoTransAlert2 = CInt(nudNoTransAlert2.Value)
        End Sub

        Public Sub cBoxNoTransAlert3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varEnableCustomerNoTransAlert3 = cBoxNoTransAlert3.Checked
        End Sub

        Public Sub nudNoTransAlert3_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varCustomerNoTransAlert3 = CInt(nudNoTransAlert3.Value)
        End Sub

        Public Sub cBoxMFGExpiry1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' The manufacturing-expiry reminders keep their enable flags and day counts in
            ' separate globals. Both must be set for a reminder to take effect.
            modGlobals.WELSALIXAdmin3x.varEnableMFGExpiryReminder1 = cBoxMFGExpiry1.Checked
        End Sub

        Public Sub nudMFGExpiryDay1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varMFGExpiryReminderDay1 = CInt(nudMFGExpiryDay1.Value)
        End Sub

        Public Sub cBoxMFGExpiry2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varEnableMFGExpiryReminder2 = cBoxMFGExpiry2.Checked
        End Sub

        Public Sub nudMFGExpiryDay2_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varMFGExpiryReminderDay2 = CInt(nudMFGExpiryDay2.Value)
        End Sub

        Public Sub cBoxMFGExpiry3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varEnableMFGExpiryReminder3 = cBoxMFGExpiry3.Checked
        End Sub

        Public Sub nudMFGExpiryDay3_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varMFGExpiryReminderDay3 = CInt(nudMFGExpiryDay3.Value)
        End Sub

        Public Sub cBoxCustomExpiry1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' The custom-expiry reminders use the same scheme, with the checkbox writing the
            ' Enable global and the numeric control writing the day value.
            modGlobals.WELSALIXAdmin3x.varEnableCustomExpiryReminder1 = cBoxCustomExpiry1.Checked
        End Sub

        Public Sub nudCustomExpiryDay1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varCustomExpiryReminderDay1 = CInt(nudCustomExpiryDay1.Value)
        End Sub

        Public Sub cBoxCustomExpiry2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            modGlobals.WELSALIXAdmin3x.varEnableCustomExpiryReminder2 = cBoxCustomExpiry2.Checked
        End Sub

        Public Sub nudCustomExpiryDay2_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' CInt converts the decimal Value to an Integer, so a control with decimal places is
            ' rounded before it is stored.
            modGlobals.WELSALIXAdmin3x.varCustomExpiryReminderDay2 = CInt(nudCustomExpiryDay2.Value)
        End Sub

        Public Sub cBoxCustomExpiry3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' The third custom-expiry checkbox writes only its enable flag here. Its day control,
            ' nudCustomExpiryDay3, has no handler in this class.
            modGlobals.WELSALIXAdmin3x.varEnableCustomExpiryReminder3 = cBoxCustomExpiry3.Checked
        End Sub
    End Class

End Class
