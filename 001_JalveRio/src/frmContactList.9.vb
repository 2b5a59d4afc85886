' Event handlers for the contact list form: grid display, context menus, report and dialog
' launchers, and per-user list settings. When the total-spending box is checked, a worker thread
' runs write_ttl_spend while the tPopulateTTLSpent timer moves its "row~~total" strings from
' ttl_spent_dt into contactDT and refreshes gcContact. Layout-saving and spending handlers check
' the shared fillingContact flag and do nothing while it is set, and the checkbox handlers check
' loadingFormSettings so that restoring settings does not write them back. Most dialog launchers
' take the first selected grid row's customeruuid, and several first check expiry, module or
' permission.
Imports ixlavel
Imports ixlavel.Contacts
Imports System.Data.SqlClient
Imports System.IO.Stream
Imports DevExpress.XtraSplashScreen
Partial Public Class frmContactList
    Inherits System.Windows.Forms.Form

#Region "load contact"
#End Region
#Region "contact listing"
    ''' <summary>
    ''' Worker thread for write_ttl_spend; the timer tick reads its ThreadState, so the tick assumes
    ''' the checkbox handler has already created it.
    ''' </summary>
    Private ttl_spent As System.Threading.Thread
    ''' <summary>
    ''' Starts the worker and the polling timer together, and only when the user checks the box
    ''' outside a reload. Unchecking does nothing here.
    ''' </summary>
    Private Sub chkTtlSpending_CheckedChanged(sender As Object, e As EventArgs) Handles chkTtlSpending.CheckedChanged
        If fillingContact = False And chkTtlSpending.Checked Then
            ttl_spent = New System.Threading.Thread(AddressOf Me.write_ttl_spend)
            ttl_spent.Start()
            tPopulateTTLSpent.Start()
        End If
    End Sub
    ''' <summary>
    ''' Runs on the UI thread, so contactDT is only written here and not by the worker. While the
    ''' list is idle and the box is checked, it applies pending totals; once the worker has stopped,
    ''' it also stops itself after a final pass.
    ''' </summary>
    Private Sub tPopulateTTLSpent_Tick(sender As Object, e As EventArgs) Handles tPopulateTTLSpent.Tick
        If fillingContact = False And chkTtlSpending.Checked Then


            If ttl_spent_dt IsNot Nothing Then

                ' Each entry is "rowIndex~~total". For example, "12~~350.5" sets total_spent of
                ' contactDT row 12 to 350.5. Val gives 0 for text it cannot read. Pop takes the
                ' newest entry first, but order does not matter because each entry names its own
                ' row.
                While (ttl_spent_dt.Count > 0)
                    Dim parts() As String = Split(ttl_spent_dt.Pop, "~~")
                    Dim row As Integer = Val(parts(0))
                    Dim ttl As Double = Val(parts(1))
                    contactDT.Rows(row).Item("total_spent") = ttl
                End While


            End If
            ' Rebinding and refreshing makes the grid show the totals written straight into
            ' contactDT during this tick.
            gcContact.DataSource = contactDT
            gcContact.RefreshDataSource()
            gvContact.RefreshData()
        End If

        ' Checked on every tick, even when the first block was skipped. This final drain catches
        ' entries pushed after the last regular pass, so no total is lost when the worker ends
        ' between ticks.
        If ttl_spent.ThreadState = Threading.ThreadState.Stopped Then
            tPopulateTTLSpent.Stop()


            If ttl_spent_dt IsNot Nothing Then

                ' Unlike the regular pass, this one stops while a reload is running and skips
                ' entries that do not split into exactly two parts.
                While (ttl_spent_dt.Count > 0 And Not fillingContact)
                    Dim parts() As String = Split(ttl_spent_dt.Pop, "~~")
                    If parts.Length = 2 Then
                        Dim row As Integer = Val(parts(0))
                        Dim ttl As Double = Val(parts(1))
                        contactDT.Rows(row).Item("total_spent") = ttl
                    End If
                End While


            End If
            gcContact.DataSource = contactDT
            gcContact.RefreshDataSource()
            gvContact.RefreshData()
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Saves the show-group choice at once through saveSetting_Adhoc. The guard skips the save when
    ''' the checkbox is changed by loading stored settings.
    ''' </summary>
    Private Sub chkContactListShowGroup_CheckedChanged(sender As Object, e As EventArgs) Handles chkContactListShowGroup.CheckedChanged
        If loadingFormSettings = False Then
            WELSALIXAdmin3x.varContactListShowGroup = chkContactListShowGroup.Checked
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the show-group box, for the assign column setting.
    ''' </summary>
    Private Sub chkContactListShowAssign_CheckedChanged(sender As Object, e As EventArgs) Handles chkContactListShowAssign.CheckedChanged
        If loadingFormSettings = False Then
            WELSALIXAdmin3x.varContactListShowAssign = chkContactListShowAssign.Checked
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        End If
    End Sub


    ''' <summary>
    ''' Passes the full selected-contact uuid from getSelectedContactUUID_full to the prepaid reset
    ''' dialog, unless the account is flagged expired.
    ''' </summary>
    Private Sub BulkEditPrepaidResetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BulkEditPrepaidResetToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim customeruuid = getSelectedContactUUID_full()
        frmContactPrepaidReset.selectedCustomeruuid = customeruuid
        frmContactPrepaidReset.ShowDialog()
    End Sub
    ''' <summary>
    ''' Ctrl+C copies only the focused cell's display text. Setting Handled stops the grid from
    ''' running its own copy as well.
    ''' </summary>
    Private Sub gvContact_KeyDown(sender As Object, e As KeyEventArgs) Handles gvContact.KeyDown
        If e.Control And e.KeyCode = Keys.C Then
            Clipboard.SetText(gvContact.GetFocusedDisplayText)
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same save-on-change pattern as the other list checkboxes, for the alternate email column.
    ''' </summary>
    Private Sub chkAltEmail_CheckedChanged(sender As Object, e As EventArgs) Handles chkContactListAltEmail.CheckedChanged
        If loadingFormSettings = False Then
            WELSALIXAdmin3x.varContactListShowAltEmail = chkContactListAltEmail.Checked
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        End If

    End Sub
    ''' <summary>
    ''' Numbers the row indicator from 1. Handle 0 shows "1" and handle 9 shows "10". Negative
    ''' handles, such as group rows, keep the default indicator.
    ''' </summary>
    Private Sub gvContact_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvContact.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString
        End If

    End Sub
    ''' <summary>
    ''' The report range runs from the 1st of the current month to the 1st of the next month.
    ''' AddMonths is taken for both year and month, so a December run rolls into January of the next
    ''' year.
    ''' </summary>
    Private Sub CustomerTopSalesReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomerTopSalesReportToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.customerTopSpenders, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' The comname footer shows "selected of visible", for example "3 of 120". RowCount counts rows
    ''' currently shown by the view.
    ''' </summary>
    Private Sub gvContact_CustomDrawFooterCell(sender As Object, e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles gvContact.CustomDrawFooterCell
        If e.Column.FieldName = "comname" Then
            Dim str As Integer = gvContact.SelectedRowsCount
            e.Info.DisplayText = str.ToString + " of " + gvContact.RowCount.ToString
        End If
    End Sub

    ''' <summary>
    ''' Forces the footer to redraw, because selection changes do not by themselves recalculate the
    ''' "x of y" text.
    ''' </summary>
    Private Sub gvContact_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvContact.SelectionChanged
        gvContact.UpdateSummary()
    End Sub
    ''' <summary>
    ''' Same month-to-next-month range as the other report launchers, for the no-sales report.
    ''' </summary>
    Private Sub CustomerWithNoSalesReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomerWithNoSalesReportToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.customerWithNoSales, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub CustomerSalesReportDailyWeeklyMonthlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomerSalesReportDailyWeeklyMonthlyToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.customerSalesReport, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' Gates run in order: module licence, expiry, then permission. When the disable-add permission
    ''' applies, the password dialog must set permission_authenticated, or the quotation form is not
    ''' opened.
    ''' </summary>
    Private Sub NewQuotationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewQuotationToolStripMenuItem.Click
        If SN3x.checkModule("quotation", False) = False Then Exit Sub

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_quotation) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_add_quotation
            frmPassword3x.ShowDialog()
        End If

        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_quotation) Then
            MsgBox("You do not have permission issue new quotation.", , "")
            Exit Sub
        End If

        frmQuotationNew.selectedQuotationuuid = ""
        frmQuotationNew.ShowDialog()

    End Sub

    ''' <summary>
    ''' The quotation list, status and header dialogs share the same module check, with no expiry or
    ''' permission gate.
    ''' </summary>
    Private Sub QuotationListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuotationListToolStripMenuItem.Click
        If SN3x.checkModule("quotation", False) = False Then Exit Sub
        frmQuotation.ShowDialog()
    End Sub

    Private Sub QuotationStatusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuotationStatusToolStripMenuItem.Click
        If SN3x.checkModule("quotation", False) = False Then Exit Sub
        frmQuotationStatus.ShowDialog()
    End Sub
    Private Sub QuotationHeaderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuotationHeaderToolStripMenuItem.Click
        If SN3x.checkModule("quotation", False) = False Then Exit Sub
        frmQuotationHeader.ShowDialog()
    End Sub
    ''' <summary>
    ''' Builds the locker content text through reportprinter_dll, hands the same text and print
    ''' document to the preview form, and renders the preview before showing it. Nothing happens
    ''' when the grid has no rows.
    ''' </summary>
    Private Sub PrintLockerContentListByLockerNoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintLockerContentListByLockerNoToolStripMenuItem.Click
        If gvContact.RowCount > 0 Then
            Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
            Dim str As String = reportprinter_dll.prepareLockerContentByLockerNo(ixlavel.clsReportPrinter.rptType_selection.lockerContentByLockerNo)
            rptPrinter.g_dataToPrint = str

            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterA4Setting
            frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
            frmReportPreview.prtPreview.Document = rptPrinter.printDoc
            rptPrinter.print_preview()
            frmReportPreview.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Same monthly range as the other report launchers.
    ''' </summary>
    Private Sub DailyCreditReportByTerminalAndCustomerGroupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DailyCreditReportByTerminalAndCustomerGroupToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.CreditReportByTerminalAndCustomerGroup, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

#Region "Right Menu"
    ''' <summary>
    ''' The right-click history handlers act on the first selected row only, even when several rows
    ''' are selected, and do nothing when none are selected.
    ''' </summary>
    Private Sub PurchaseHistory_Click(sender As Object, e As EventArgs)
        If gvContact.SelectedRowsCount > 0 Then
            frmPurchaseHist.selectedCustomeruuid = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid")
            frmPurchaseHist.ShowDialog()
        End If
    End Sub
    Private Sub PrepaidHistory_Click(sender As Object, e As EventArgs)
        If gvContact.SelectedRowsCount > 0 Then
            frmContactPrepaidHistory3x.currentContact = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid")
            frmContactPrepaidHistory3x.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Writes one QR image per selected contact into the chosen folder. Each file is named after
    ''' the contact's custom_member_no and encodes that number as its text. Scale 10 makes each
    ''' module 10 pixels, and error correction L is the lowest level. The folder dialog opens only
    ''' when a row is selected.
    ''' </summary>
    Private Sub memNoAsQR_Click(sender As Object, e As EventArgs)
        Dim fbDialog As New FolderBrowserDialog
        If gvContact.SelectedRowsCount > 0 Then
            If fbDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                For n As Integer = 0 To gvContact.SelectedRowsCount - 1
                    Dim memNo As String = gvContact.GetDataRow(gvContact.GetSelectedRows(n))("custom_member_no")

                    Dim qrcoder As New ThoughtWorks.QRCode.Codec.QRCodeEncoder
                    qrcoder.QRCodeEncodeMode = ThoughtWorks.QRCode.Codec.QRCodeEncoder.ENCODE_MODE.BYTE
                    qrcoder.QRCodeScale = 10
                    qrcoder.QRCodeVersion = 0
                    qrcoder.QRCodeErrorCorrect = ThoughtWorks.QRCode.Codec.QRCodeEncoder.ERROR_CORRECTION.L
                    Dim keyStr As String = memNo
                    Dim byt() = System.Text.Encoding.UTF8.GetBytes(keyStr)
                    Dim QRStr As String = Convert.ToBase64String(byt)
                    Dim bm As System.Drawing.Image = qrcoder.Encode(keyStr)
                    Dim qrImage As New Bitmap(bm)

                    qrImage.Save(fbDialog.SelectedPath & "\" & memNo & ".jpg")
                Next

                WelsalixOnline.clsTopMostMessageBox.Show("", "Done", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Builds a new context menu on every right-click and wires each item to the same handler the
    ''' main menu uses. Separators group the items, and each Tag repeats the item's label.
    ''' </summary>
    Private Sub gcContact_MouseClick(sender As Object, e As MouseEventArgs) Handles gcContact.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim switchMenu As New ContextMenuStrip


            Dim newItem As ToolStripItem = switchMenu.Items.Add("New")
            newItem.Tag = "New Contact"
            AddHandler newItem.Click, AddressOf NewToolStripMenuItem_Click

            Dim itEdit As ToolStripItem = switchMenu.Items.Add("Edit")
            itEdit.Tag = "Edit Contact"
            AddHandler itEdit.Click, AddressOf EditToolStripMenuItem_Click


            Dim itDelete As ToolStripItem = switchMenu.Items.Add("Delete")
            itDelete.Tag = "Delete Contact"
            AddHandler itDelete.Click, AddressOf DeleteToolStripMenuItem_Click

            Dim itEmail As ToolStripItem = switchMenu.Items.Add("Email")
            itEmail.Tag = "Email"
            AddHandler itEmail.Click, AddressOf EmailToolStripMenuItem_Click

            switchMenu.Items.Add(New ToolStripSeparator)

            Dim itTaskList As ToolStripItem = switchMenu.Items.Add("Task List")
            itTaskList.Tag = "Task List"
            AddHandler itTaskList.Click, AddressOf tsServiceHistoryList_Click

            Dim itAssign As ToolStripItem = switchMenu.Items.Add("Assign")
            itAssign.Tag = "Assign"
            AddHandler itAssign.Click, AddressOf Assign_Click

            switchMenu.Items.Add(New ToolStripSeparator)

            Dim itRelation As ToolStripItem = switchMenu.Items.Add("Relation")
            itRelation.Tag = "Relation"
            AddHandler itRelation.Click, AddressOf RelationToolStripMenuItem_Click


            Dim openLocker As ToolStripItem = switchMenu.Items.Add("Open Locker")
            openLocker.Tag = "Open Locker"
            AddHandler openLocker.Click, AddressOf OpenLockerToolStripMenuItem_Click
            switchMenu.Items.Add(New ToolStripSeparator)


            Dim itPurchaseHist As ToolStripItem = switchMenu.Items.Add("Purchase History")
            itPurchaseHist.Tag = "Purchase History"
            AddHandler itPurchaseHist.Click, AddressOf PurchaseHistory_Click

            Dim itPrepaidHist As ToolStripItem = switchMenu.Items.Add("Prepaid History")
            itPrepaidHist.Tag = "Prepaid History"
            AddHandler itPrepaidHist.Click, AddressOf PrepaidHistory_Click

            Dim aging As ToolStripItem = switchMenu.Items.Add("Aging")
            aging.Tag = "Aging"
            AddHandler aging.Click, AddressOf Me.aging_Click

            Dim spent As ToolStripItem = switchMenu.Items.Add("Contact Spent")
            spent.Tag = "Contact Spent"
            AddHandler spent.Click, AddressOf Me.contactSpent_Click
            switchMenu.Items.Add(New ToolStripSeparator)

            Dim memNoAsQR As ToolStripItem = switchMenu.Items.Add("Member No as QR Code")
            memNoAsQR.Tag = "Member No as QR"
            AddHandler memNoAsQR.Click, AddressOf Me.memNoAsQR_Click
            switchMenu.Items.Add(New ToolStripSeparator)

            Dim itLoadAllCustBal As ToolStripItem = switchMenu.Items.Add("Load All Customers' Balance")
            itLoadAllCustBal.Tag = "Load All Customers Balance"
            AddHandler itLoadAllCustBal.Click, AddressOf Me.loadAllCustBal_Click
            switchMenu.Items.Add(New ToolStripSeparator)

            Dim itReset As ToolStripItem = switchMenu.Items.Add("Reset Columns")
            itReset.Tag = "Reset Columns"
            AddHandler itReset.Click, AddressOf Me.resetColumns

            switchMenu.Show(gcContact, e.X, e.Y)

        End If
    End Sub
    ''' <summary>
    ''' Opens aging for the first selected row's customer.
    ''' </summary>
    Private Sub aging_Click(sender As Object, e As EventArgs)
        If gvContact.SelectedRowsCount > 0 Then
            frmAging.selectedcustomeruuid = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid")
            frmAging.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Creates a new non-modal frmContactSpent each time, so several contacts' spending windows can
    ''' be open together.
    ''' </summary>
    Private Sub contactSpent_Click(sender As Object, e As EventArgs)
        If gvContact.SelectedRowsCount > 0 Then
            Dim selectedContactSpent As New frmContactSpent
            Dim selectedCustomeruuid As String = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid").ToString
            selectedContactSpent.customeruuid = selectedCustomeruuid
            selectedContactSpent.Show()
        End If
    End Sub
    ''' <summary>
    ''' Clears the shared current contact and the editor's selected uuid and text boxes before
    ''' opening it, so the dialog starts empty. It then re-runs the search after the modal editor
    ''' closes so the new contact appears.
    ''' </summary>
    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        contact_dll.current_contact = Nothing
        frmContactEdit4x.selectedCustomeruuid = ""
        frmContactEdit4x.clearTextBox()
        frmContactEdit4x.ShowDialog()
        btnSearch_click()
    End Sub
    Private Sub SyncNowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SyncNowToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmSyncHistory.ShowDialog()
    End Sub
    ''' <summary>
    ''' Passes the first selected contact's uuid and name to the fingerprint enrol dialog, then
    ''' clicks search to refresh the list. With no selection, a top-most notice is shown instead.
    ''' </summary>
    Private Sub EnrollToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnrollToolStripMenuItem.Click
        If gvContact.SelectedRowsCount > 0 Then
            Dim customeruuid As String = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid").ToString
            Dim customerName As String = gvContact.GetDataRow(gvContact.GetSelectedRows(0))("comname").ToString
            frmContactFPenroll.customeruuid = customeruuid
            frmContactFPenroll.customerName = customerName
            frmContactFPenroll.ShowDialog()
            btnSearchCustomer.PerformClick()

        Else
            Dim notice As New frmTopMsgBox

            notice.showMsg("Please select a contact", True, "Ok", True, "", False, "", False, 1300, False, True)
        End If

    End Sub
    Private Sub VerificationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerificationToolStripMenuItem.Click
        frmContactFPVerify.ShowDialog()
    End Sub
    ''' <summary>
    ''' Resets permission_authenticated before the password dialog, so an earlier success cannot
    ''' carry over. After confirmation, it sets offline to '3' on every customer_fp row for the
    ''' first selected contact instead of deleting the rows.
    ''' </summary>
    Private Sub DeletToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeletToolStripMenuItem.Click

        If gvContact.SelectedRowsCount > 0 Then
            frmPassword3x.permission_to_verify = ""
            frmPassword3x.permission_to_verify2 = "delete customer fingerprint"
            frmPassword3x.permission_authenticated = False
            frmPassword3x.ShowDialog()
            If frmPassword3x.permission_authenticated = False Then
                Exit Sub
            End If

            Dim responds As Microsoft.VisualBasic.MsgBoxResult
            responds = MsgBox("Confirm delete " + gvContact.GetDataRow(gvContact.GetSelectedRows(0))("comname").ToString + " fingerprint?", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Update")
            If responds = MsgBoxResult.Cancel Then Exit Sub
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update customer_fp set offline = '3' where customeruuid = @customeruuid;"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@customeruuid", gvContact.GetDataRow(gvContact.GetSelectedRows(0))("customeruuid").ToString)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            btnSearchCustomer.PerformClick()

        Else
            Dim notice As New frmTopMsgBox

            notice.showMsg("Please select a contact", True, "Ok", True, "", False, "", False, 1300, False, True)
        End If

    End Sub

    ''' <summary>
    ''' Uses the focused row, not the selection, then repopulates the relation combo so changes made
    ''' in the dialog appear.
    ''' </summary>
    Private Sub RelationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RelationToolStripMenuItem.Click
        Dim rCuuid As String = gvContact.GetFocusedDataRow("customeruuid")
        frmRelation.customeruuid = rCuuid
        frmRelation.ShowDialog()
        populateRelationCBO()
    End Sub

    Private Sub RecurrenceToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles RecurrenceToolStripMenuItem1.Click
        frmRecurrence.Show()
    End Sub

    ''' <summary>
    ''' Saves the grid layout whenever the user moves a column, except during a reload, where
    ''' programmatic changes would overwrite the saved layout.
    ''' </summary>
    Private Sub gvContact_ColumnPositionChanged(sender As Object, e As EventArgs) Handles gvContact.ColumnPositionChanged
        If fillingContact = True Then Exit Sub
        Dim settingLayout As New clsLayoutSetting(SettingLoc)
        settingLayout.saveLayout(gvContact, clsLayoutSetting.GridName.ContactList)
    End Sub

    ''' <summary>
    ''' Same save for width changes.
    ''' </summary>
    Private Sub gvContact_ColumnWidthChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvContact.ColumnWidthChanged
        If fillingContact = True Then Exit Sub

        Dim settingLayout As New clsLayoutSetting(SettingLoc)
        settingLayout.saveLayout(gvContact, clsLayoutSetting.GridName.ContactList)
    End Sub
    ''' <summary>
    ''' Sets fillingContact around the delete and rebuild, so column events raised by
    ''' layoutContactGV do not save the default layout straight back.
    ''' </summary>
    Private Sub resetColumns()
        fillingContact = True
        Dim settingLayout As New clsLayoutSetting(SettingLoc)
        settingLayout.deleteLayout(gvContact, clsLayoutSetting.GridName.ContactList)
        gcContact.SuspendLayout()
        layoutContactGV()
        gcContact.ResumeLayout()
        fillingContact = False
    End Sub
    Private Sub InvoiceListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InvoiceListToolStripMenuItem.Click
        frmInvoiceList.Show()
    End Sub
    Private Sub AdminCreditAdjustByCustomerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AdminCreditAdjustByCustomerToolStripMenuItem.Click
        Dim selectedCustomeruuid As String = getSelectedContactUUID_full()
        frmReportOption.loadReport(JalveRio.frmReportOption.reportName.adminCreditAdjustmentReport, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.customeruuid = selectedCustomeruuid

        frmReportOption.ShowDialog()
    End Sub
    ''' <summary>
    ''' Runs one query per contact on a single open connection, updating the splash text with
    ''' "(k/N)". The balance is the sum of amount minus paidamount over unpaid payments only. For
    ''' example, payments of 100 with 40 paid and 50 with 50 paid give 60.00. With no unpaid rows
    ''' the sum is NULL, ExecuteScalar returns DBNull, its text is empty, and Val gives 0.
    ''' </summary>
    Private Sub loadAllCustBal_Click()
        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
        SplashScreenManager.Default.SetWaitFormDescription("Loading all customers' balance...")

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim counter As Integer = 1
        For Each row As DataRow In contactDT.Rows
            SplashScreenManager.Default.SetWaitFormDescription("Loading all customers' balance...(" + counter.ToString + "/" + contactDT.Rows.Count.ToString + ")")
            Dim customeruuid As String = row("customeruuid")
            cmd.CommandText = "Select Cast(sum(pp.amount - pp.paidamount) AS DEC(12, 2)) AS bal  From pos Left Join pos_payment pp On pos.posuuid = pp.posuuid  Where pos.customeruuid = @customeruuid and pp.amount > pp.paidamount;"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
            row("bal") = Val(cmd.ExecuteScalar.ToString)
            counter += 1
        Next
        cmd.Connection.Close()
        SplashScreenManager.CloseForm(False)

    End Sub
    ''' <summary>
    ''' Opens the import dialog in contact mode, unless the account is flagged expired.
    ''' </summary>
    Private Sub ImportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmImportContact.im_type = frmImportContact.importType.importContact
        frmImportContact.ShowDialog()
    End Sub

End Class
