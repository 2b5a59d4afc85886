' Handles the contact list's report menu items, selection inversion, resuming a saved call list,
' and bulk contact assignment. Every report item goes through frmReportOption. loadReport picks
' the report, a flag and a date range, customeruuid carries the chosen contact, and ShowDialog or
' showReport(Me) displays it. Contact ids come either from the first selected row of gvContact or
' from getSelectedContactUUID_full. Database work uses a command from getCmd: its connection is
' opened before the statements and closed afterwards. The call-list check reads and empties
' crm_call_temp2 for this terminal, and the assignment buttons update contact_assignto.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports ixlavel.BmoOnline

Partial Public Class frmContactList
    Inherits System.Windows.Forms.Form

    Private Sub SummaryCaseandTaskToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' This is the default range for the monthly reports, from the first day of the current
        ' month to the first day of the next month. The end date is built from Now.AddMonths(1),
        ' so the year rolls over: in December the range ends on 1 January of the following year.
        ' The same pair of dates recurs in the handlers below.
        frmReportOption.loadReport(frmReportOption.reportName.case_task, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub CallDetailRecordsToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' Opens the call detail list modally; no report option is set first.
        frmCallDetailList.ShowDialog()

    End Sub

    Private Sub ByEmployeesToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' Employee variant of the call detail report, with the same month-to-next-month range.
        frmReportOption.loadReport(frmReportOption.reportName.calldetails_emp, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub ByContactsToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' Contact variant of the call detail report, with the same range.
        frmReportOption.loadReport(frmReportOption.reportName.calldetails_cus, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub IndividualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IndividualToolStripMenuItem.Click
        ' Only the first selected row is used, even when several rows are selected.
        ' GetSelectedRows(0) maps the selection to a row handle, and ToString turns a DBNull uuid
        ' into an empty string.
        If gvContact.SelectedRowsCount > 0 Then
            Dim cusId As String = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid").ToString
            ' An empty id ends the handler without opening the report.
            If cusId = "" Then
                Exit Sub
            End If

            ' This report gets Now for both dates, and the contact id is set after loadReport and
            ' before the dialog opens.
            frmReportOption.loadReport(frmReportOption.reportName.service_individual, True, Now, Now, "")
            frmReportOption.customeruuid = cusId
            frmReportOption.ShowDialog()
        End If

    End Sub

    Private Sub CustomersRedemptionBalanceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomersRedemptionBalanceToolStripMenuItem.Click
        If gvContact.SelectedRowsCount > 0 Then
            Dim cusId As String
            ' The result of getSelectedContactUUID_full is placed inside an SQL IN (...) fragment
            ' below, so it has to be text that fits that clause.
            cusId = getSelectedContactUUID_full()
            ' customeruuidQ is blanked while customeruuid receives the filter fragment; an id list
            ' X gives " and c.customeruuid in (X) ".
            frmReportOption.customeruuidQ = ""
            ' With an empty list no filter is assigned here, and the report is still loaded and
            ' opened.
            If cusId <> "" Then
                frmReportOption.customeruuid = " and c.customeruuid in (" & cusId & ") "
            End If

            frmReportOption.loadReport(frmReportOption.reportName.customer_redemption_balance, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
            frmReportOption.ShowDialog()
        End If
    End Sub

    Private Sub CustomerRedemptionHistoryToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles CustomerRedemptionHistoryToolStripMenuItem1.Click
        If gvContact.SelectedRowsCount > 0 Then
            Dim cusId As String
            ' Single-contact report: the id comes from the first selected row, and nothing opens
            ' when it is empty.
            cusId = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid").ToString
            If cusId <> "" Then

                frmReportOption.loadReport(frmReportOption.reportName.customer_redemption_history, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.customeruuid = cusId
                frmReportOption.ShowDialog()

            End If
        End If
    End Sub

    Private Sub CreditBalanceListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreditBalanceListToolStripMenuItem.Click
        If gvContact.SelectedRowsCount > 0 Then
            Dim cusId As String
            ' Builds the filter the same way as the redemption balance handler, here for the
            ' credit list report.
            cusId = getSelectedContactUUID_full()
            frmReportOption.customeruuidQ = ""
            If cusId <> "" Then
                frmReportOption.customeruuid = " and c.customeruuid in (" & cusId & ") "
            End If

            frmReportOption.loadReport(frmReportOption.reportName.credit_list, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
            frmReportOption.ShowDialog()

        End If

    End Sub

    Private Sub CreditHistoryByContactToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreditHistoryByContactToolStripMenuItem.Click
        ' Unlike its neighbours, this handler checks neither the selection count nor an empty id,
        ' so whatever getSelectedContactUUID_full returns is passed as customeruuid.
        Dim cusId As String
        cusId = getSelectedContactUUID_full()
        frmReportOption.loadReport(frmReportOption.reportName.credit_history_by_contact, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.customeruuid = cusId
        frmReportOption.ShowDialog()


    End Sub

    Private Sub AgingReportToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AgingReportToolStripMenuItem1.Click

        ' Uses the aging_individual report with the monthly range and sets no contact id here. The
        ' selected-contact version below passes False with Now for both dates instead.
        frmReportOption.loadReport(frmReportOption.reportName.aging_individual, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub AgingWithItemsReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AgingWithItemsReportToolStripMenuItem.Click

        ' The flag is False here and both dates are Now.
        frmReportOption.loadReport(frmReportOption.reportName.aging_item, False, Now, Now, "")
        frmReportOption.ShowDialog()

    End Sub

    Private Sub IndividualAgingReportToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles IndividualAgingReportToolStripMenuItem1.Click
        If gvContact.SelectedRowsCount > 0 Then
            Dim cusId As String
            cusId = getSelectedContactUUID_full()
            If cusId <> "" Then

                frmReportOption.loadReport(frmReportOption.reportName.aging_individual, False, Now, Now, "")
                frmReportOption.customeruuid = cusId
                ' Instead of ShowDialog, this report is displayed through showReport with this
                ' form as the argument.
                frmReportOption.showReport(Me)
            End If
        End If
    End Sub

    Private Sub CallListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles CallListToolStripMenuItem1.Click
        ' Whole contact call list with the monthly range; no contact filter is set here.
        frmReportOption.loadReport(frmReportOption.reportName.contact_whole_list, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub IndividualCallListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles IndividualCallListToolStripMenuItem1.Click
        If gvContact.SelectedRowsCount > 0 Then
            Dim cusId As String
            ' The id comes from the first selected row only; an empty id opens nothing.
            cusId = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid").ToString
            If cusId <> "" Then
                frmReportOption.loadReport(frmReportOption.reportName.contact_individual, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.customeruuid = cusId
                frmReportOption.ShowDialog()
            End If
        End If
    End Sub

    Private Sub IndividualWServCallRecordsToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles IndividualWServCallRecordsToolStripMenuItem1.Click
        If gvContact.SelectedRowsCount > 0 Then
            Dim cusId As String
            cusId = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid").ToString
            If cusId <> "" Then
                frmReportOption.loadReport(frmReportOption.reportName.customer_info_w_service_call, False, Now, Now, "")
                frmReportOption.customeruuid = cusId
                ' Like the individual aging report, this one is displayed through showReport(Me)
                ' rather than ShowDialog.
                frmReportOption.showReport(Me)
            End If
        End If
    End Sub

    Private Sub CustomerSalesReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomerSalesReportToolStripMenuItem.Click
        ' Customer sales report over the monthly range, with no contact filter set here.
        frmReportOption.loadReport(frmReportOption.reportName.sales_customer, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub IndividualSalesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IndividualSalesToolStripMenuItem.Click
        If gvContact.SelectedRowsCount > 0 Then
            Dim cusId As String
            ' Sales reports for the selection use getSelectedContactUUID_full and open nothing
            ' when it yields an empty string.
            cusId = getSelectedContactUUID_full()
            If cusId <> "" Then
                frmReportOption.loadReport(frmReportOption.reportName.sales_individual, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.customeruuid = cusId
                frmReportOption.ShowDialog()
            End If
        End If
    End Sub

    Private Sub IndividualItemSalesReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IndividualItemSalesReportToolStripMenuItem.Click
        If gvContact.SelectedRowsCount > 0 Then
            Dim cusId As String
            ' Item-level sales report, built the same way as the individual sales handler above.
            cusId = getSelectedContactUUID_full()
            If cusId <> "" Then
                frmReportOption.loadReport(frmReportOption.reportName.sales_item_individual, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.customeruuid = cusId
                frmReportOption.ShowDialog()
            End If
        End If
    End Sub

    Private Sub btnInvertSelection_Click(sender As Object, e As EventArgs) Handles btnInvertSelection.Click
        Dim i As Integer
        ' Walks every row handle from 0 to RowCount - 1 and flips its selection, so selected rows
        ' become unselected and the rest become selected.
        For i = 0 To gvContact.RowCount - 1
            gvContact.InvertRowSelection(i)
        Next
    End Sub

    Private Sub checkUnfinishedCallList()
        ' Checks this terminal's saved call list in crm_call_temp2. When unfinished rows exist,
        ' the user can resume the list in PhoneForm; in each path that completes, the terminal's
        ' rows are deleted.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim strSQL As String
        Dim cnt As Integer

        ' Appending an empty string turns a Nothing terminal name into an empty string. Parameters
        ' is never cleared, so this one parameter stays on cmd and is reused by every later
        ' statement in this method.
        cmd.Parameters.AddWithValue("@terminal", WELSALIXAdmin3x.varTerminalName & "")
        ' A row counts as unfinished when called is anything other than 'Done', including NULL,
        ' which the != comparison alone would not match.
        strSQL = "select count(*) from crm_call_temp2 where (called != 'Done' or called is null) and terminal = @terminal;"
        cmd.CommandText = strSQL
        ' ExecuteScalar returns the count as an Object, which is converted implicitly to Integer.
        cnt = cmd.ExecuteScalar
        If cnt > 0 Then
            Dim msgb As New frmTopMsgBox
            msgb.Label1.Visible = True
            msgb.Timer_autooff.Interval = 1500
            ' The interval is set, but the timer is left disabled.
            msgb.Timer_autooff.Enabled = False
            msgb.Label1.Text = "You have an unfinished call list, would you like to resume?" & vbCrLf & "Note: If you choose cancel the list will be deleted."
            msgb.Button1.Visible = True
            msgb.Button1.Text = "Cancel"
            msgb.Button2.Visible = True
            msgb.Button2.Text = "Ok"
            msgb.Button2.Select()
            msgb.ShowDialog()
            ' clicked = 2 corresponds to Button2, the button labelled Ok. Any other value takes
            ' the delete branch, matching the note shown to the user.
            If msgb.clicked = 2 Then
                Dim strMobileList As String = ""
                Dim reader As SqlClient.SqlDataReader

                ' All rows for the terminal are read, finished ones included, in id order so the
                ' dial list keeps its saved sequence.
                strSQL = "select * from crm_call_temp2 where terminal = @terminal order by id;"
                cmd.CommandText = strSQL
                reader = cmd.ExecuteReader
                ' Each row becomes customeruuid~~comname~~mobile_no~~gender~~called, and rows are
                ' joined by ;;. For example, two rows give
                ' "u1~~n1~~m1~~g1~~Done;;u2~~n2~~m2~~g2~~" when the second row's called is NULL.
                Do While (reader.Read)
                    If strMobileList = "" Then
                        strMobileList = reader("customeruuid").ToString & "~~" & reader("comname").ToString & "~~" & reader("mobile_no").ToString & "~~" & reader("gender").ToString & "~~" & reader("called").ToString
                    Else
                        strMobileList = strMobileList & ";;" & reader("customeruuid").ToString & "~~" & reader("comname").ToString & "~~" & reader("mobile_no").ToString & "~~" & reader("gender").ToString & "~~" & reader("called").ToString
                    End If
                Loop
                ' The reader has to be closed before the same command and connection can run the
                ' delete.
                reader.Close()

                ' The saved rows are removed once they are held in strMobileList. The connection
                ' is closed here because Exit Sub below skips the close at the end of the method.
                strSQL = "delete from crm_call_temp2 where terminal = @terminal;"
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                cmd.Connection.Close()

                ' PhoneForm is shown and activated before populateDialList receives the rebuilt
                ' string.
                Call PhoneForm.Show()
                Call PhoneForm.Activate()
                Call PhoneForm.populateDialList(strMobileList)
                Exit Sub

            Else
                ' Cancel or closing the prompt discards the saved list for this terminal.
                strSQL = "delete from crm_call_temp2 where terminal = @terminal;"
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
            End If
        Else
            ' With no unfinished rows, any remaining rows for the terminal, all marked Done, are
            ' cleared.
            strSQL = "delete from crm_call_temp2 where terminal = @terminal;"
            cmd.CommandText = strSQL
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()

    End Sub

    Private Sub StatusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StatusToolStripMenuItem.Click
        frmServiceStatus.ShowDialog()


    End Sub

    Private Sub ImportTaskListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportTaskListToolStripMenuItem.Click
        ' expired is checked before the import dialog opens; when it is set, only a message is
        ' shown.
        If expired Then
            MsgBox("Your online account may be expired")
        Else
            frmImportServiceTask.ShowDialog()
        End If
    End Sub

    Private Sub btnSubmitAssign_Click(sender As Object, e As EventArgs) Handles btnSubmitAssign.Click
        If expired Then
            MsgBox("Your online account may be expired")
        Else
            Dim cmd As SqlClient.SqlCommand
            Dim cusId, assignto As String
            Dim i As Integer
            Dim err As String
            cmd = getCmd()
            cmd.Connection.Open()
            ' Each selected row is handled in turn. Its existing contact_assignto rows are set to
            ' offline '3', then a new assignment is inserted through contact_dll when both the
            ' chosen assignee and the id are non-empty.
            If gvContact.SelectedRowsCount > 0 Then
                For i = 0 To gvContact.SelectedRowsCount - 1
                    ' The field value is assigned straight to a String, so a DBNull uuid raises a
                    ' cast error here rather than becoming an empty string as in the report
                    ' handlers.
                    cusId = gvContact.GetDataRow(gvContact.GetSelectedRows(i))("customeruuid")
                    assignto = cboAssignContactTo.SelectedValue
                    ' Clearing the parameters on each pass keeps exactly one @cusid on the reused
                    ' command.
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@cusid", cusId)
                    cmd.CommandText = "update contact_assignto set offline = '3' where customeruuid = @cusid;"
                    cmd.ExecuteNonQuery()

                    ' And evaluates both sides. An empty assignee leaves the contact with only the
                    ' offline update.
                    If assignto <> "" And cusId <> "" Then
                        err = contact_dll.insertContactAssignTo(cusId, assignto)
                    End If
                Next
            End If
            cmd.Connection.Close()
            ' The confirmation names cboAssignContactTo.Text and is shown after the loop whatever
            ' the number of selected rows.
            clsTopMostMessageBox.Show("", "Selected contacts successfully assigned to " & cboAssignContactTo.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub


    Private Sub btnClearSelectedAssign_Click(sender As Object, e As EventArgs) Handles btnClearSelectedAssign.Click
        Dim cmd As SqlClient.SqlCommand
        Dim cusId As String
        Dim i As Integer
        cmd = getCmd()
        cmd.Connection.Open()
        ' Applies the same offline '3' update as the assign button to each selected contact,
        ' without inserting a new assignment.
        If gvContact.SelectedRowsCount > 0 Then
            For i = 0 To gvContact.SelectedRowsCount - 1
                cusId = gvContact.GetDataRow(gvContact.GetSelectedRows(i))("customeruuid")
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@cusid", cusId)
                cmd.CommandText = "update contact_assignto set offline = '3' where customeruuid = @cusid;"
                cmd.ExecuteNonQuery()
            Next
        End If
        cmd.Connection.Close()
        clsTopMostMessageBox.Show("", "Selected assignments successfully cleared", MessageBoxButtons.OK, MessageBoxIcon.Information)


    End Sub

    Private Sub btnClearAllAssign_Click(sender As Object, e As EventArgs) Handles btnClearAllAssign.Click
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        ' There is no WHERE clause, so every row in contact_assignto is updated regardless of the
        ' grid selection.
        cmd.CommandText = "update contact_assignto set offline = '3';"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        clsTopMostMessageBox.Show("", "All assignments cleared", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub AgingWithCustomerVehicleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AgingWithCustomerVehicleToolStripMenuItem.Click
        If gvContact.SelectedRowsCount > 0 Then
            Dim cusId As String
            cusId = getSelectedContactUUID_full()
            If cusId <> "" Then
                ' Vehicle aging reports take the getSelectedContactUUID_full result, pass False
                ' with Now for both dates, and open nothing when the id is empty.
                frmReportOption.loadReport(frmReportOption.reportName.aging_vehicle, False, Now, Now, "")
                frmReportOption.customeruuid = cusId
                frmReportOption.ShowDialog()
            End If
        End If
    End Sub

    Private Sub AgingWithCustomerVehicleDetailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AgingWithCustomerVehicleDetailsToolStripMenuItem.Click
        If gvContact.SelectedRowsCount > 0 Then
            Dim cusId As String
            cusId = getSelectedContactUUID_full()
            If cusId <> "" Then
                ' Details variant of the vehicle aging report, built the same way with the same
                ' checks.
                frmReportOption.loadReport(frmReportOption.reportName.aging_vehicle_details, False, Now, Now, "")
                frmReportOption.customeruuid = cusId
                frmReportOption.ShowDialog()
            End If
        End If
    End Sub

End Class
