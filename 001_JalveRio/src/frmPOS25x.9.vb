' Menu and button handlers for the main point-of-sale form, plus one helper that counts unpaid
' sales. Most handlers open another form, and many first pass a gate: an expiry check on
' modGlobals.expired, a licence check through SN3x.checkModule, or a permission check that can
' raise the frmPassword3x prompt. Some forms are opened through their shared My.Forms default
' instance, so fields such as a selected uuid are cleared before showing. Others are first
' searched for in Application.OpenForms so an open window is brought forward instead of a second
' copy being made. A few handlers change state instead of opening a form: the service-by combo
' updates the POS grid rows, and the category and menu toggles save their new setting straight
' away.
Imports DevExpress.XtraEditors
Imports System.Data.SqlClient

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes a new credit-note form on each click and shows it modeless, so several can be open at
    ''' once; the uuid is cleared before Show so the form starts with no selection.
    ''' </summary>
    Private Sub NewCreditNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewCreditNoteToolStripMenuItem.Click
        ' Expiry gate used by many handlers below: when modGlobals.expired is True the user gets a
        ' message and the target form is not opened.
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        Dim frmCN As New frmAccNewCN()
        frmCN.selectedCNuuid = ""
        frmCN.Show()
    End Sub

    Private Sub CreditNoteListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreditNoteListToolStripMenuItem.Click
        ' List handlers like this one have no expiry gate, so they open whatever the value of
        ' modGlobals.expired.
        My.Forms.frmCreditNoteList.ShowDialog()
    End Sub

    Private Sub MakeBulkPaymentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MakeBulkPaymentToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        My.Forms.frmReceiptBulk.ShowDialog()
    End Sub

    Private Sub BulkReceiptListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BulkReceiptListToolStripMenuItem.Click
        My.Forms.frmReceiptBulkList.ShowDialog()
    End Sub

    Private Sub PrintBarcodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintBarcodeToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        My.Forms.frmBarcodePrinter3x.ShowDialog()
    End Sub

    Private Sub PresetEmailSMSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PresetEmailSMSToolStripMenuItem.Click
        My.Forms.frmPresetAddress.ShowDialog()
    End Sub

    Private Sub SMSEmailSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SMSEmailSettingToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        Try
            ' Permission gate for settings forms: if the user lacks perm_Setting, the password
            ' dialog is shown for that permission and the handler continues only when
            ' permission_authenticated is set. If anything in this check throws, the handler
            ' returns without opening the settings form.
            If Not modGlobals.WELSALIX3x.getPermission(modGlobals.WELSALIX3x.perm_Setting) Then
                My.Forms.frmPassword3x.permission_to_verify = modGlobals.WELSALIX3x.perm_Setting
                My.Forms.frmPassword3x.ShowDialog()
                If Not My.Forms.frmPassword3x.permission_authenticated Then
                    Return
                End If
            End If
        Catch ex As Exception
            Return
        End Try
        My.Forms.frmPosSettingEmailSMS.ShowDialog()
    End Sub

    Private Sub VendorListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VendorListToolStripMenuItem.Click
        My.Forms.frmVendorList.ShowDialog()
    End Sub

    Private Sub NewVendorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewVendorToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        ' frmVendor is the shared default instance, and a form closed after ShowDialog keeps its
        ' field values, so the vendor uuid is cleared here so an earlier vendor is not reopened.
        My.Forms.frmVendor.selectedVendoruuid = ""
        My.Forms.frmVendor.ShowDialog()
    End Sub

    Private Sub NewContactToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewContactToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        Try
            ' The default contact form is reset (uuid and text boxes) before the modal show,
            ' because it keeps values from its last use.
            My.Forms.frmContactEdit4x.selectedCustomeruuid = ""
            My.Forms.frmContactEdit4x.clearTextBox()
            My.Forms.frmContactEdit4x.ShowDialog()
            ' Runs after the modal dialog closes, reloading the contact lookup so a contact just
            ' added shows up in leContacts. Any exception in this sequence is ignored.
            modGlobals.pos_cls.populateContacttoCbo(populatingContact, leContacts, GridLookUpEdit1View)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub VendorTermsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VendorTermsToolStripMenuItem.Click
        My.Forms.frmVendorTerms.ShowDialog()
    End Sub

    Private Sub VendorInvoiceListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VendorInvoiceListToolStripMenuItem.Click
        My.Forms.frmVendorBill_list.Show()
    End Sub

    Private Sub RecurrenceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecurrenceToolStripMenuItem.Click
        My.Forms.frmRecurrence.Show()
    End Sub

    Private Sub QuickReceiveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuickReceiveToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        ' Places the quick-receive dialog 300 pixels right of this form's left edge at a fixed Y
        ' of 200, then clears it before showing it modally.
        My.Forms.frmQuickReceive3x.Location = New System.Drawing.Point(Location.X + 300, 200)
        My.Forms.frmQuickReceive3x.clear()
        My.Forms.frmQuickReceive3x.ShowDialog()
    End Sub

    Private Sub tsReports_Click(sender As Object, e As EventArgs) Handles tsReports.Click
        My.Forms.frmReports.ShowDialog()
    End Sub

    Private Sub NewAccountCodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewAccountCodeToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        Dim frmNew As frmAccNewAccountCode
        ' Single-instance pattern: if a form of this type is already open it is activated and no
        ' new one is made; otherwise a fresh instance is created and shown.
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmAccNewAccountCode Then
                frm.Activate()
                Return
            End If
        Next
        frmNew = New frmAccNewAccountCode()
        frmNew.ShowDialog()
    End Sub

    Private Sub tsmAccList_Click(sender As Object, e As EventArgs) Handles tsmAccList.Click
        Dim frmNew As frmAccCode
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmAccCode Then
                frm.Activate()
                Return
            End If
        Next
        frmNew = New frmAccCode()
        frmNew.ShowDialog()
    End Sub

    Private Sub JournalEntriesListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JournalEntriesListToolStripMenuItem.Click
        Dim frmNew As frmJournalEntryList
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmJournalEntryList Then
                frm.Activate()
                Return
            End If
        Next
        frmNew = New frmJournalEntryList()
        frmNew.ShowDialog()
    End Sub

    Private Sub NewJournalEntriesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewJournalEntriesToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        Dim frmNew As frmJournalEntries
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmJournalEntries Then
                frm.Activate()
                Return
            End If
        Next
        frmNew = New frmJournalEntries()
        frmNew.ShowDialog()
    End Sub

    Private Sub tsmPurchaseLedgerSetup_Click(sender As Object, e As EventArgs) Handles tsmPurchaseLedgerSetup.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        Dim frmNew As frmAccPurchaseLedgerSetup
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmAccPurchaseLedgerSetup Then
                frm.Activate()
                Return
            End If
        Next
        frmNew = New frmAccPurchaseLedgerSetup()
        frmNew.ShowDialog()
    End Sub

    Private Sub tsmSalesLedger_Click(sender As Object, e As EventArgs) Handles tsmSalesLedger.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        Dim frmNew As frmACCSalesLedger
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmACCSalesLedger Then
                frm.Activate()
                Return
            End If
        Next
        frmNew = New frmACCSalesLedger()
        frmNew.ShowDialog()
    End Sub

    Private Sub NewVendorInvoiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewVendorInvoiceToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        My.Forms.frmVendorBill_new.currentVendorBilluuid = ""
        My.Forms.frmVendorBill_new.ShowDialog()
    End Sub

    Private Sub UpdateDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateDatabaseToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        ' The update form gets the shared SQL CE helper and both database locations through its
        ' constructor. updateModule is set to "ALL" before the dialog opens.
        Dim frmUpdate As New frmUpdateDatabase(modGlobals.sqlce_cls, modGlobals.sqlceloc, modGlobals.sqlServerloc, "Primary Datatabase Update")
        frmUpdate.updateModule = "ALL"
        frmUpdate.ShowDialog()
    End Sub

    Private Sub SQLAccountingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SQLAccountingToolStripMenuItem.Click
        ' Licence gate: the handler stops quietly when the "post_sql_accounting" module is not
        ' enabled for this installation.
        If Not modGlobals.SN3x.checkModule("post_sql_accounting", False) Then
            Return
        End If
        My.Forms.frmPostInvoice.Show()
    End Sub

    Private Sub TermsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TermsToolStripMenuItem.Click
        My.Forms.frmDebtorTerms.ShowDialog()
    End Sub

    Private Sub ContactSourceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContactSourceToolStripMenuItem.Click
        ' frmGeneralTable is one editor for several lookup tables, chosen by the table_available
        ' value passed in; Shipping_method below uses the same form.
        Dim frmTable As New frmGeneralTable(frmGeneralTable.table_available.crm_my_calls_source)
        frmTable.ShowDialog()
    End Sub

    Private Sub SQLAccountingSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SQLAccountingSettingsToolStripMenuItem.Click
        ' Here the licence check comes before the expiry check, so an unlicensed user gets no
        ' expiry message.
        If Not modGlobals.SN3x.checkModule("post_sql_accounting", False) Then
            Return
        End If
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        My.Forms.frmSQLAccountingSett.ShowDialog()
    End Sub

    Private Sub PayWithRFIDToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PayWithRFIDToolStripMenuItem.Click
        My.Forms.frmRFIDPayment.Show()
    End Sub

    ''' <summary>
    ''' Same expiry and perm_Setting gate as the email/SMS settings handler, leading to the payment
    ''' setting dialog.
    ''' </summary>
    Private Sub PaymentSettingToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        Try
            If Not modGlobals.WELSALIX3x.getPermission(modGlobals.WELSALIX3x.perm_Setting) Then
                My.Forms.frmPassword3x.permission_to_verify = modGlobals.WELSALIX3x.perm_Setting
                My.Forms.frmPassword3x.ShowDialog()
                If Not My.Forms.frmPassword3x.permission_authenticated Then
                    Return
                End If
            End If
        Catch ex As Exception
            Return
        End Try
        My.Forms.frmPaymentSetting.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same gate as the other settings handlers, leading to the inventory setting dialog.
    ''' </summary>
    Private Sub InventorySettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InventorySettingToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        Try
            If Not modGlobals.WELSALIX3x.getPermission(modGlobals.WELSALIX3x.perm_Setting) Then
                My.Forms.frmPassword3x.permission_to_verify = modGlobals.WELSALIX3x.perm_Setting
                My.Forms.frmPassword3x.ShowDialog()
                If Not My.Forms.frmPassword3x.permission_authenticated Then
                    Return
                End If
            End If
        Catch ex As Exception
            Return
        End Try
        My.Forms.frmInvSetting.ShowDialog()
    End Sub

    Private Sub CouponUsageListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CouponUsageListToolStripMenuItem.Click
        My.Forms.frmCouponUsage.ShowDialog()
    End Sub

    Private Sub UploadAttendanceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UploadAttendanceToolStripMenuItem.Click
        ' Attendance upload needs both the "attendance" module and an unexpired account; the
        ' shared tLabel is handed to uploadAttendance.
        If Not modGlobals.SN3x.checkModule("attendance", False) Then
            Return
        End If
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        modGlobals.WELSALIX3x.uploadAttendance(modGlobals.tLabel)
    End Sub

    ''' <summary>
    ''' Two-tick fade: the first tick after the timer starts only sets the shared firstRun flag, and
    ''' the second hides the label, clears the flag and stops the timer. So the label stays up for
    ''' about two intervals; with a 1000 ms interval it disappears about 2 s after start. Resetting
    ''' firstRun to False lets the next start follow the same two-tick path.
    ''' </summary>
    Private Sub tmrLabelFade_Tick(sender As Object, e As EventArgs) Handles tmrLabelFade.Tick
        If Not modGlobals.pos_cls.firstRun Then
            modGlobals.pos_cls.firstRun = True
        Else
            modGlobals.pos_cls.firstRun = False
            lblFadeLabel.Visible = False
            tmrLabelFade.Stop()
        End If
    End Sub

    Private Sub cboServiceBy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboServiceBy.SelectedIndexChanged
        ' Records the combo as the current control so the on-screen keyboard (XwKey1) sends its
        ' input here.
        selCtrl = selCtrl_enum.cboServiceBy
        XwKey1.focusCtrl = cboServiceBy
        ' Only when the compulsory service-by setting is on and the POS is not being loaded in
        ' code: the chosen user code is resolved to an admin uuid, and every grid row index from 0
        ' to RowCount - 1 gets that name in Serv and that uuid in ServByid. The populatingPOS
        ' guard keeps rows from being overwritten while a sale is being loaded.
        If modGlobals.WELSALIXAdmin3x.varPosCompulServiceByUsingOpenedBy And Not modGlobals.pos_cls.populatingPOS Then
            Dim adminUUID As String = modGlobals.employee3x_cls.getAdminUUID(modGlobals.WELSALIX3x.getAdminIDFromAdminUsercode(cboServiceBy.Text))
            Dim dr As DataRow
            For i As Integer = 0 To gvPOS.RowCount - 1
                dr = gvPOS.GetDataRow(i)
                dr("Serv") = cboServiceBy.Text
                dr("ServByid") = adminUUID
            Next
        End If
    End Sub

    Private Sub btnMinMaxCategory_Click(sender As Object, e As EventArgs)
        ' For this "disable" permission the sense is reversed: a True result from getPermission
        ' means the action is restricted, so the password prompt is shown.
        If modGlobals.WELSALIX3x.getPermission(modGlobals.WELSALIX3x.perm_disable_hide_show_categories) Then
            My.Forms.frmPassword3x.permission_to_verify = modGlobals.WELSALIX3x.perm_disable_hide_show_categories
            My.Forms.frmPassword3x.ShowDialog()
        End If
        ' Refuses when the restriction applies and the password dialog's permission_authenticated
        ' flag is not set; otherwise the category toggle goes ahead.
        If Not My.Forms.frmPassword3x.permission_authenticated And modGlobals.WELSALIX3x.getPermission(modGlobals.WELSALIX3x.perm_disable_hide_show_categories) Then
            MsgBox("You do not have permission to perform this action.", MsgBoxStyle.OkOnly, "")
        Else
            ' Toggling from hidden to shown rebuilds the category buttons in genPanel; toggling to
            ' hidden only sets the flag. In both cases the new value is saved at once through
            ' saveSetting_Adhoc.
            If modGlobals.WELSALIXAdmin3x.varHideAllCategories Then
                modGlobals.WELSALIXAdmin3x.varHideAllCategories = False
                populateCategoryButton(populatingCategory, genPanel)
            Else
                modGlobals.WELSALIXAdmin3x.varHideAllCategories = True
            End If
            modGlobals.WELSALIXAdmin3x.saveSetting_Adhoc(modGlobals.sqlServerloc, modGlobals.sqlceloc, "", False)
        End If
        ' Focus goes back to the code entry box whatever the outcome.
        txtMfgCode2.Focus()
    End Sub

    Private Sub SettingToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem1.Click
        ' Disposing the default instance first means the My.Forms access below builds a fresh
        ' settings form rather than reusing an old one.
        My.Forms.frmSetting3x.Dispose()
        Try
            My.Forms.frmSetting3x.Show()
            ' Finds the tree node whose Setting field is "Payment Voucher"; when it exists it is
            ' focused and its page is loaded with paymentvoucher(). Any exception here is ignored,
            ' leaving whatever part of the settings form was already shown.
            Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode = My.Forms.frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Payment Voucher")
            If node IsNot Nothing Then
                My.Forms.frmSetting3x.SettingList.FocusedNode = node
                My.Forms.frmSetting3x.paymentvoucher()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub VendorPaymentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VendorPaymentToolStripMenuItem.Click
        ' This window is modeless (Show), so the OpenForms scan stops a second click from opening
        ' a duplicate list; the existing one is activated instead.
        Dim frmNew As frmAccPaymentVoucher_list
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmAccPaymentVoucher_list Then
                frm.Activate()
                Return
            End If
        Next
        frmNew = New frmAccPaymentVoucher_list()
        frmNew.Show()
    End Sub

    Private Sub NewVendorPaymentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewVendorPaymentToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        ' Expiry-gated single-instance opener for a new payment voucher, shown modeless like the
        ' list above.
        Dim frmNew As frmAccPaymentVoucher
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmAccPaymentVoucher Then
                frm.Activate()
                Return
            End If
        Next
        frmNew = New frmAccPaymentVoucher()
        frmNew.Show()
    End Sub

    Private Sub GeneralLedgerToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles GeneralLedgerToolStripMenuItem1.Click
        ' Single-instance, modeless opener for the general ledger, with no expiry gate.
        Dim frmNew As frmGeneralLedger
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmGeneralLedger Then
                frm.Activate()
                Return
            End If
        Next
        frmNew = New frmGeneralLedger()
        frmNew.Show()
    End Sub

    Private Sub NewInvoiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewInvoiceToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        ' Same reversed sense as the category toggle: when perm_disable_add_invoice applies, the
        ' password prompt is shown, and without authentication the invoice form is not opened.
        If modGlobals.WELSALIX3x.getPermission(modGlobals.WELSALIX3x.perm_disable_add_invoice) Then
            My.Forms.frmPassword3x.permission_to_verify = modGlobals.WELSALIX3x.perm_disable_add_invoice
            My.Forms.frmPassword3x.ShowDialog()
        End If
        If Not My.Forms.frmPassword3x.permission_authenticated And modGlobals.WELSALIX3x.getPermission(modGlobals.WELSALIX3x.perm_disable_add_invoice) Then
            MsgBox("You do not have permission to issue new invoice.", MsgBoxStyle.OkOnly, "")
        Else
            ' Both quote and invoice uuids on the shared default instance are cleared so the
            ' dialog starts a new invoice and does not reuse the last quote or invoice.
            My.Forms.frmAccNewInvoice.selectedQuoteuuid = ""
            My.Forms.frmAccNewInvoice.selectedInvoiceuuid = ""
            My.Forms.frmAccNewInvoice.ShowDialog()
        End If
    End Sub

    Private Sub InvoiceListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InvoiceListToolStripMenuItem.Click
        My.Forms.frmInvoiceList.ShowDialog()
    End Sub

    Private Sub ShippingMethodToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShippingMethodToolStripMenuItem.Click
        Dim frmTable As New frmGeneralTable(frmGeneralTable.table_available.Shipping_method)
        frmTable.ShowDialog()
    End Sub

    Private Sub ReceiptConfigToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReceiptConfigToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        Try
            If Not modGlobals.WELSALIX3x.getPermission(modGlobals.WELSALIX3x.perm_Setting) Then
                My.Forms.frmPassword3x.permission_to_verify = modGlobals.WELSALIX3x.perm_Setting
                My.Forms.frmPassword3x.ShowDialog()
                If Not My.Forms.frmPassword3x.permission_authenticated Then
                    Return
                End If
            End If
        Catch ex As Exception
            Return
        End Try
        My.Forms.frmReceiptConfig.ShowDialog()
    End Sub

    Private Sub ListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ListToolStripMenuItem.Click
        ' The calendar needs the "appointment" module. Because it uses the default instance shown
        ' modeless, an open calendar is activated rather than shown again.
        If Not modGlobals.SN3x.checkModule("appointment", False) Then
            Return
        End If
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmNewCalendar Then
                frm.Activate()
                Return
            End If
        Next
        My.Forms.frmNewCalendar.Show()
    End Sub

    Private Sub btnMenu_Click(sender As Object, e As EventArgs) Handles btnMenu.Click
        ' Toggles the top menu strip and mirrors the state in L.topMenuStrip. The value is copied
        ' into WELSALIXInterface and saved at once, and focus returns to the code box.
        If mnu1.Visible Then
            L.topMenuStrip = False
            mnu1.Visible = False
        ElseIf Not mnu1.Visible Then
            L.topMenuStrip = True
            mnu1.Visible = True
        End If
        modGlobals.WELSALIXInterface.L_topMenuStrip = L.topMenuStrip
        modGlobals.WELSALIXInterface.saveSetting_Adhoc()
        txtMfgCode2.Focus()
    End Sub

    Private Sub InvoiceSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InvoiceSettingToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        ' Expiry-gated, modeless default instance of the invoice setting form.
        My.Forms.frmAccInvoiceSetting.Show()
    End Sub

    Private Sub NewReceiptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewReceiptToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        ' Expiry-gated, modeless default instance of the official receipt form.
        My.Forms.frmAccOfficialReceipt.Show()
    End Sub

    Private Sub officialReceiptListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReceiptListToolStripMenuItem.Click
        My.Forms.frmAccReceiptList.Show()
    End Sub

    Private Sub OfficialReceiptSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OfficialReceiptSettingToolStripMenuItem.Click
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        ' Expiry-gated, modal default instance of the official receipt setting form.
        My.Forms.frmORsetting.ShowDialog()
    End Sub

    Private Sub ViewContactPurchaseHistoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewContactPurchaseHistoryToolStripMenuItem.Click
        Dim customerUUID As String
        Dim frmContact As New frmContactEdit()
        ' With no contact selected, CStr gives Nothing, which VB string comparison treats as equal
        ' to "". The assignment is then skipped, and the history dialog keeps whatever customer it
        ' held from an earlier open.
        customerUUID = CStr(leContacts.EditValue)
        If customerUUID <> "" Then
            My.Forms.frmPurchaseHist.selectedCustomeruuid = customerUUID
        End If
        My.Forms.frmPurchaseHist.ShowDialog()
    End Sub

    Private Sub ViewContactJobSheetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewContactJobSheetToolStripMenuItem.Click
        ' Opens the job sheet only when the "jobsheet_opto" module is enabled, passing both the
        ' displayed contact name and its uuid from leContacts.
        If modGlobals.SN3x.checkModule("jobsheet_opto", False) Then
            My.Forms.frmOptoJobSheetOpen.customerName = leContacts.Text
            My.Forms.frmOptoJobSheetOpen.customeruuid = CStr(leContacts.EditValue)
            My.Forms.frmOptoJobSheetOpen.ShowDialog()
        End If
    End Sub

    Private Sub PaymentTypesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PaymentTypesToolStripMenuItem.Click
        My.Forms.frmPaymentHistory.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns how many non-void POS transactions in a time window have a payment row with an
    ''' amount above zero and paid amount below that amount. The second parameter is not read.
    ''' </summary>
    Private Function checkCloseShiftNoUnpaid(lastCloseShift As DateTime, currentCloseShift As DateTime) As Integer
        Dim unpaidCount As Integer
        Dim toDate As DateTime
        Dim sql As String
        Dim cmd As SqlCommand
        Dim fromDate As DateTime
        ' A year after 2010 marks a real earlier close: the window starts one second after it and
        ' runs to now, so a sale stamped exactly at the last close (say 18:00:00) is not counted
        ' again (the window starts at 18:00:01). Any earlier value, such as the default DateTime,
        ' falls back to the whole of today.
        If lastCloseShift.Year > 2010 Then
            fromDate = lastCloseShift.Add(New TimeSpan(0, 0, 1))
            toDate = DateTime.Now
        Else
            ' Midnight and end of day are built by formatting now as text and parsing it back with
            ' CDate, which uses the current culture's date parsing.
            fromDate = CDate(DateTime.Now.ToString("dd MMM yyyy 00:00:00"))
            toDate = CDate(DateTime.Now.ToString("dd MMM yyyy 23:59:59"))
        End If
        cmd = modGlobals.getCmd()
        ' The connection is opened outside the Try, so a failure to open reaches the caller
        ' instead of returning 0.
        cmd.Connection.Open()
        ' Although written as a left join, the conditions on pp in the WHERE clause drop sales
        ' with no payment row, because NULL comparisons fail. count(p.posuuid) counts joined rows,
        ' so a sale with two underpaid payment rows adds 2.
        sql = "select count(p.posuuid) from pos p left join pos_payment pp on pp.posuuid = p.posuuid where p.transdate >= @fromDate" &
            " and p.transdate <= @toDate" &
            " and pp.paidamount < pp.amount and pp.amount > 0 and (p.void is null or p.void != '1');"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        ' The bounds are passed as "yyyy-MM-dd HH:mm:ss" strings; AddWithValue types them as
        ' strings, and SQL Server converts them when comparing with transdate.
        cmd.Parameters.AddWithValue("@fromDate", fromDate.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@toDate", toDate.ToString("yyyy-MM-dd HH:mm:ss"))
        unpaidCount = 0
        ' Any error while running the query is reported as 0 unpaid, the same result as a window
        ' with no unpaid sales.
        Try
            unpaidCount = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            unpaidCount = 0
        End Try
        cmd.Connection.Close()
        Return unpaidCount
    End Function

End Class
