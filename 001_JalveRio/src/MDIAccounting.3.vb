' Menu handlers and window persistence for the main accounting MDI window. Most handlers open a
' child or dialog form and then call refreshWindowsList. Many first search Application.OpenForms
' for a form of the same type, activate it, and leave without creating a second copy. Some
' handlers first pass through gates in this order: SN3x.checkModule, then the expired flag, then a
' WELSALIX3x permission that may route through frmPassword3x. On load, the window restores its
' state and size from the frm_setting row named "MDIAccounting", extends the fiscal year, sets
' menu visibility per module and fills the pos_cls cache; on closing, it writes the state and size
' back to that row.
Imports System.ComponentModel
Imports System.Data.SqlClient

Partial Public Class MDIAccounting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Single-instance pattern repeated by many handlers below: the first open form of the matching
    ''' type is brought to front, and Exit Sub skips both creation and refreshWindowsList, so the
    ''' window list is refreshed only when a new window appears.
    ''' </summary>
    Private Sub tsmNewVendor_Click(sender As Object, e As EventArgs) Handles tsmNewVendor.Click
        Dim i As Form
        For Each i In Application.OpenForms
            If TypeOf i Is frmVendor Then
                i.Activate()
                Exit Sub
            End If
        Next
        ' Reached only when no frmVendor is open, so there is at most one such window created
        ' through this menu item.
        Dim myChild As New frmVendor
        myChild.Show()
        refreshWindowsList()
    End Sub

    Private Sub tsmVendorTerm_Click(sender As Object, e As EventArgs) Handles tsmVendorTerm.Click
        Dim i As Form

        For Each i In Application.OpenForms
            If TypeOf i Is frmVendorTerms Then
                i.Activate()
                Exit Sub
            End If
        Next

        Dim myChild As New frmVendorTerms
        myChild.Show()
        refreshWindowsList()

    End Sub

    ''' <summary>
    ''' No open-form check here, so each click adds another contact list window.
    ''' </summary>
    Private Sub ContactListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContactListToolStripMenuItem.Click
        Dim myChild As New frmContactList
        myChild.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewContactToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewContactToolStripMenuItem.Click
        Dim i As Form
        For Each i In Application.OpenForms
            If TypeOf i Is frmContactEdit4x Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim myChild As New frmContactEdit4x
        ' The uuid and text boxes are set before Show because Show raises the form's Load event on
        ' first display, so load code sees the empty uuid and cleared fields.
        myChild.selectedCustomeruuid = ""
        myChild.clearTextBox()
        myChild.Show()
        refreshWindowsList()
    End Sub

    Private Sub DebtorTermsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DebtorTermsToolStripMenuItem.Click
        Dim i As Form
        For Each i In Application.OpenForms
            If TypeOf i Is frmDebtorTerms Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim myChild As New frmDebtorTerms
        myChild.Show()
        refreshWindowsList()

    End Sub

    Private Sub tsNewTask_Click(sender As Object, e As EventArgs) Handles tsNewTask.Click
        ' frmServiceHistTaskNew is used through its VB default instance rather than New.
        ' ShowDialog blocks until the dialog closes, so refreshWindowsList runs only afterwards.
        frmServiceHistTaskNew.selectedContactHistoryTaskuuid = ""
        frmServiceHistTaskNew.ShowDialog()
        refreshWindowsList()
    End Sub

    Private Sub tsTasksList_Click(sender As Object, e As EventArgs) Handles tsTasksList.Click
        frmServiceHistTask.ShowDialog()
        refreshWindowsList()
    End Sub

    Private Sub tsNewServiceHistory_Click(sender As Object, e As EventArgs) Handles tsNewServiceHistory.Click
        frmServiceHistNew.selectedContactHistoryuuid = ""
        frmServiceHistNew.ShowDialog()
        refreshWindowsList()
    End Sub

    Private Sub tsServiceHistoryList_Click(sender As Object, e As EventArgs) Handles tsServiceHistoryList.Click
        frmServiceHist.ShowDialog()
        refreshWindowsList()
    End Sub

    Private Sub ShippingMethodToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShippingMethodToolStripMenuItem.Click
        ' The constructor argument picks which table frmGeneralTable edits, here the
        ' Shipping_method member of its table_available enum; the window is modal.
        Dim myChild As New frmGeneralTable(frmGeneralTable.table_available.Shipping_method)
        myChild.ShowDialog()
        refreshWindowsList()
    End Sub

    Private Sub InventoryListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InventoryListToolStripMenuItem.Click
        ' Unlike the vendor handlers, inventory lists are not deduplicated, and each click opens a
        ' fresh one.
        Dim newform As New frmInventory4x

        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewItemToolStripMenuItem.Click
        Dim i As Form
        For Each i In Application.OpenForms

            If TypeOf i Is frmItem3x Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim newform As New frmItem3x
        ' The new item window is prepared field by field before Show: the name and cost type
        ' become editable, cost and manufacturer code are blanked, and on-hand starts at "0" and
        ' can be edited.
        newform.clearTextBox()
        newform.txtItemName.Enabled = True
        newform.txtItemName.ReadOnly = False
        newform.cbocosttype.Enabled = True
        newform.txtcost.Text = ""
        newform.txtMfgCode.Text = ""
        newform.txtonHand.Text = "0"
        newform.cboProp.Enabled = True
        newform.removeAllProp()
        ' Save starts disabled.
        newform.tsBtnSave.Enabled = False
        newform.txtonHand.ReadOnly = False
        newform.Show()
        ' loaditem is called after Show, so it runs after the form's Load event has already fired,
        ' and it overrides anything Load set in the controls.
        newform.loaditem(Nothing, "", "", Nothing)
        refreshWindowsList()
    End Sub

    Private Sub VendorInvoiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VendorInvoiceToolStripMenuItem.Click
        Dim i As Form
        For Each i In Application.OpenForms
            If TypeOf i Is frmVendorBill_list Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim newform As New frmVendorBill_list
        newform.Show()

        refreshWindowsList()

    End Sub

    Private Sub NewVendorInvoiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewVendorInvoiceToolStripMenuItem.Click
        Dim i As Form
        For Each i In Application.OpenForms

            If TypeOf i Is frmVendorBill_new Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim newform As New frmVendorBill_new
        ' Set before Show so the Load event sees an empty bill uuid.
        newform.currentVendorBilluuid = ""
        newform.Show()
        refreshWindowsList()

    End Sub

    Private Sub NewAccountCodeToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim i As Form
        For Each i In Application.OpenForms

            If TypeOf i Is frmAccNewAccountCode Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim newform As New frmAccNewAccountCode
        newform.Show()
        refreshWindowsList()
    End Sub

    ''' <summary>
    ''' Saves window geometry to frm_setting, keyed by frm_name, using one command object and one
    ''' connection that stay open for both statements.
    ''' </summary>
    Private Sub MDIAccounting_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'set form width and length

        Dim cmd As SqlCommand = DB.getlzcmd()
        Dim frm_name As String
        cmd.Connection.Open()

        'general setting
        frm_name = "MDIAccounting"
        ' This select only tests whether a row exists for this form name; the branch decides
        ' between UPDATE and INSERT.
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frm_name & "'"
        Dim r As SqlDataReader = cmd.ExecuteReader()
        If r.Read Then
            Dim i As Integer
            i = r("windows_state")
            ' The reader must be closed before ExecuteNonQuery on the same connection, because an
            ' open SqlDataReader blocks other commands on that connection unless multiple active
            ' result sets are enabled.
            r.Close()

            ' WindowState is written as its FormWindowState number, for example 2 when the window
            ' is maximized, together with the current Width and Height in pixels.
            cmd.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frm_name & "'"
            cmd.ExecuteNonQuery()

        Else
            ' The reader is closed in this branch too, before the INSERT creates the first row for
            ' this form name.
            r.Close()
            ' The first close writes the row; each later close takes the UPDATE branch.
            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height) values ('" & frm_name & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "')"
            cmd.ExecuteNonQuery()

        End If

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Restores the geometry saved by FormClosing, then runs start-up tasks: the fiscal year
    ''' extension, module-based menu visibility, and the cache load.
    ''' </summary>
    Private Sub MDIAccounting_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim cmd As SqlCommand = DB.getlzcmd()
        Dim frm_name As String
        cmd.Connection.Open()

        'general setting
        frm_name = "MDIAccounting"
        ' Only windows_state, frm_width and frm_height are read below.
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm_name & "'"
        Dim r As SqlDataReader = cmd.ExecuteReader()
        If r.Read Then
            Dim i As Integer
            i = r("windows_state")
            ' The stored integer is assigned straight to WindowState. For example, a saved 2
            ' reopens the window maximized, and a saved 1 reopens it minimized.
            Me.WindowState = i
            ' With no saved row the Else branch does nothing, so the window keeps the size and
            ' state set in the designer.
            Me.Width = r("frm_width")
            Me.Height = r("frm_height")

        Else
            'windows state  - normal=0,minimized=1,maximized=2

        End If

        ' The reader and connection are closed in both branches before the other start-up work
        ' begins.
        r.Close()
        cmd.Connection.Close()

        Dim fs As New clsFiscal()
        ' Runs every time this window loads, not just on the first run.
        fs.extendFiscalYear()


        'expiry date logic
        If SN3x.getModule("pet") <> 1 Then
            ' The expiry test applies only when getModule("pet") is not 1. For example, with a
            ' module value of 0 the menu is shown while the expiry date is today or later and
            ' hidden once it has passed; with a value of 1 this block leaves the designer
            ' visibility as it is.
            If SN3x.getExpiryDate >= DateTime.Now Then
                PetToolStripMenuItem.Visible = True
            Else
                PetToolStripMenuItem.Visible = False
            End If
        End If

        If SN3x.getModule("vehicle") <> 1 Then
            ' Same rule as the pet menu: the expiry date decides visibility only when the vehicle
            ' module value is not 1.
            If SN3x.getExpiryDate >= DateTime.Now Then
                VehicleToolStripMenuItem.Visible = True
            Else
                VehicleToolStripMenuItem.Visible = False
            End If
        End If

        If SN3x.getModule("led_display") <> 1 Then
            ' The LED and appointment menus use no date test. Any value other than 1 hides them.
            tsLEDAnnouncement.Visible = False
        End If

        If SN3x.getModule("appointment") <> 1 Then
            AppointmentsToolStripMenuItem.Visible = False
        End If

        If pos_cls.dic_cateuuid_uuid_all Is Nothing Then
            ' The cache is loaded only while dic_cateuuid_uuid_all is Nothing, so reopening this
            ' window does not load it again.
            pos_cls.load_cache()
        End If


    End Sub
    Private Sub SettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem.Click
        ' Disposing the VB default instance first means the next reference to frmSetting3x creates
        ' a new instance, so the settings window always opens fresh rather than reusing an earlier
        ' one.
        frmSetting3x.Dispose()
        Try

            frmSetting3x.Show()
            ' The tree is searched for the node whose "Setting" field is "Payment Voucher". When
            ' the node is found, it is focused and the matching page is loaded through
            ' paymentvoucher(); when it is not found, the window opens without a preselected page.
            Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Payment Voucher")
            If Not node Is Nothing Then
                frmSetting3x.SettingList.FocusedNode = node

                frmSetting3x.paymentvoucher()
            End If

        Catch ex As Exception

        End Try

        ' The Catch is empty, so any error while showing or selecting the node is discarded, and
        ' this refresh still runs.
        refreshWindowsList()
    End Sub

    Private Sub NewPaymentVoucherToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewPaymentVoucherToolStripMenuItem.Click
        Dim i As Form
        For Each i In Application.OpenForms

            If TypeOf i Is frmAccPaymentVoucher Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim newform As New frmAccPaymentVoucher
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub VendorPaymentListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VendorPaymentListToolStripMenuItem.Click
        Dim i As Form
        For Each i In Application.OpenForms

            If TypeOf i Is frmAccPaymentVoucher_list Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim newform As New frmAccPaymentVoucher_list
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewJournalEntriesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewJournalEntriesToolStripMenuItem.Click
        Dim i As Form
        For Each i In Application.OpenForms

            If TypeOf i Is frmJournalEntries Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim newform As New frmJournalEntries
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub JournalEntriesListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JournalEntriesListToolStripMenuItem.Click
        Dim i As Form
        For Each i In Application.OpenForms

            If TypeOf i Is frmJournalEntryList Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim newform As New frmJournalEntryList
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewBankReconToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewBankReconToolStripMenuItem.Click
        Dim newform As New frmBankRecon
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub tsBtnSync_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub GeneralLedgerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GeneralLedgerToolStripMenuItem.Click
        Dim i As Form
        For Each i In Application.OpenForms

            If TypeOf i Is frmGeneralLedger Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim newform As New frmGeneralLedger
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewPurchaseOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewPurchaseOrderToolStripMenuItem.Click
        ' The module check happens before the open-form search, so when it fails no window is
        ' activated or created.
        If SN3x.checkModule("purchase_order", False) = False Then
            Exit Sub
        End If

        Dim i As Form
        For Each i In Application.OpenForms

            If TypeOf i Is frmPONew Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim newform As New frmPONew
        ' The uuid is set to empty and receive to False before Show, so the form's Load event sees
        ' both values.
        newform.selectedPOuuid = ""
        newform.receive = False
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub PurchaseOrderListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PurchaseOrderListToolStripMenuItem.Click
        If SN3x.checkModule("purchase_order", False) = False Then
            Exit Sub
        End If

        Dim i As Form
        For Each i In Application.OpenForms

            If TypeOf i Is frmPOList Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim newform As New frmPOList
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub SyncToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SyncToolStripMenuItem.Click
        ' Modal, so the refresh waits until the sync history dialog closes.
        frmSyncHistory.ShowDialog()
        refreshWindowsList()
    End Sub

    Private Sub NewInvoiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewInvoiceToolStripMenuItem.Click

        ' The password dialog is shown only when getPermission returns True for
        ' perm_disable_add_invoice, and it is told which permission to verify.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_invoice) = True Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_add_invoice
            frmPassword3x.ShowDialog()
        End If

        ' The form opens unless the permission is set and the password dialog did not
        ' authenticate. For example, when getPermission returns False, the right operand is False
        ' and the invoice form opens whatever permission_authenticated holds. And evaluates both
        ' sides, so getPermission is called again here.
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_invoice) = True Then
            MsgBox("You do not have permission to issue new invoice.", MsgBoxStyle.OkOnly, "")
        Else
            Dim newform As New frmAccNewInvoice
            newform.Show()
        End If

        refreshWindowsList()
    End Sub

    Private Sub InvoiceListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles InvoiceListToolStripMenuItem1.Click
        ' A new invoice list window is created on each click.
        Dim newform As New frmInvoiceList
        newform.Show()
        refreshWindowsList()

    End Sub

    Private Sub NewReceiptToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles NewReceiptToolStripMenuItem1.Click
        Dim i As Form

        For Each i In Application.OpenForms
            If TypeOf i Is frmAccOfficialReceipt Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim newform As New frmAccOfficialReceipt
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub ReceiptListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ReceiptListToolStripMenuItem1.Click
        ' Uses the default instance, so repeated clicks reuse the same receipt list instead of
        ' creating more.
        frmAccReceiptList.Show()
        refreshWindowsList()

    End Sub

    Private Sub RecurrenceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecurrenceToolStripMenuItem.Click
        frmRecurrence.ShowDialog()
        refreshWindowsList()
    End Sub

    Private Sub ListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ListToolStripMenuItem.Click
        ' The appointment module check comes before the search for an open calendar.
        If SN3x.checkModule("appointment", False) = False Then
            Exit Sub
        End If
        Dim i As Form
        For Each i In Application.OpenForms

            If TypeOf i Is frmNewCalendar Then
                i.Activate()
                Exit Sub
            End If
        Next
        ' The loop above already returned if a calendar was open, so this Show always displays the
        ' default instance.
        frmNewCalendar.Show()
        refreshWindowsList()
    End Sub

    Private Sub OpenLockerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenLockerToolStripMenuItem.Click

        If SN3x.checkModule("locker", False) = False Then
            Exit Sub
        End If

        ' The expired flag is checked after the module check and before any permission prompt, so
        ' an expired account never sees the password dialog.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_locker) = True Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_locker
            frmPassword3x.ShowDialog()
        End If

        ' Same rule as for new invoices: the locker opens when perm_disable_locker is not set, or
        ' when it is set and frmPassword3x reports success.
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_locker) = True Then
            MsgBox("You do not have permission to open locker.", MsgBoxStyle.OkOnly, "")
        Else
            frmContact_locker3x.ShowDialog()
        End If

        refreshWindowsList()

    End Sub

    Private Sub GeneralLedgerToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles GeneralLedgerToolStripMenuItem1.Click
        ' This second general ledger entry does not check for an open ledger, so it may open
        ' another copy beside the one from the first entry.
        Dim newform As New frmGeneralLedger
        newform.Show()
        refreshWindowsList()

    End Sub

    Private Sub NewQuotationToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles NewQuotationToolStripMenuItem1.Click
        If SN3x.checkModule("quotation", False) = False Then
            Exit Sub
        End If

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' The gating order for a new quotation is module, then expiry, then permission, and each
        ' failure exits or shows a message before the form opens.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_quotation) = True Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_add_quotation
            frmPassword3x.ShowDialog()
        End If

        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_quotation) = True Then
            MsgBox("You do not have permission issue new quotation.", MsgBoxStyle.OkOnly, "")
        Else
            ' The uuid is cleared on the default instance before the modal ShowDialog.
            frmQuotationNew.selectedQuotationuuid = ""
            frmQuotationNew.ShowDialog()
        End If

        refreshWindowsList()
    End Sub

    Private Sub QuotationListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles QuotationListToolStripMenuItem1.Click
        If SN3x.checkModule("quotation", False) = False Then
            Exit Sub
        End If

        ' The quotation list, status and header dialogs need only the module check, with no expiry
        ' or permission gate.
        frmQuotation.ShowDialog()
        refreshWindowsList()

    End Sub

    Private Sub QuotationStatusToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles QuotationStatusToolStripMenuItem1.Click
        If SN3x.checkModule("quotation", False) = False Then
            Exit Sub
        End If

        frmQuotationStatus.ShowDialog()
        refreshWindowsList()
    End Sub

    Private Sub QuotationHeaderToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles QuotationHeaderToolStripMenuItem1.Click
        If SN3x.checkModule("quotation", False) = False Then
            Exit Sub
        End If

        frmQuotationHeader.ShowDialog()
        refreshWindowsList()

    End Sub

    Private Sub CreditNoteListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreditNoteListToolStripMenuItem.Click
        Dim newform As New frmCreditNoteList
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewCreditNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewCreditNoteToolStripMenuItem.Click
        Dim newform As New frmAccNewCN
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub AccountCodeFromSQLAccountToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AccountCodeFromSQLAccountToolStripMenuItem.Click
        refreshWindowsList()
    End Sub

    Private Sub ImportFromSQLAccountToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportFromSQLAccountToolStripMenuItem.Click
        ' Starts an external executable from a subfolder of the application's startup directory,
        ' without waiting for it to finish.
        Process.Start(Application.StartupPath + "/sqlacc/sqlacc.exe")
        refreshWindowsList()
    End Sub

    Private Sub PetListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PetListToolStripMenuItem.Click
        If SN3x.checkModule("pet", False) = False Then
            Exit Sub
        End If

        ' The pet list checks only the module, while creating a pet also checks the expiry flag.
        frmPetList.ShowDialog()
        refreshWindowsList()
    End Sub

    Private Sub NewPetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewPetToolStripMenuItem.Click
        If SN3x.checkModule("pet", False) = False Then
            Exit Sub
        End If

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If


        Dim i As Form
        For Each i In Application.OpenForms
            If TypeOf i Is frmPetNew Then
                i.Activate()
                Exit Sub
            End If
        Next
        Dim newform As New frmPetNew
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewVehicleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewVehicleToolStripMenuItem.Click
        If SN3x.checkModule("vehicle", False) = False Then
            Exit Sub
        End If

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' The uuid is cleared on the frmVehicleList default instance, and then the new vehicle
        ' dialog opens modally.
        frmVehicleList.selectedVehicleuuid = ""
        frmVehicleNew.ShowDialog()
        refreshWindowsList()
    End Sub

    Private Sub VehicleListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VehicleListToolStripMenuItem.Click
        If SN3x.checkModule("vehicle", False) = False Then
            Exit Sub
        End If
        frmVehicleList.ShowDialog()
    End Sub

    Private Sub BankReconListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BankReconListToolStripMenuItem.Click
        ' Each click opens another bank reconciliation list window.
        Dim newform As New frmBankReconList
        newform.Show()
        refreshWindowsList()

        refreshWindowsList()
    End Sub

    Private Sub NewCashSalesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewCashSalesToolStripMenuItem.Click
        ' The cash sales entry and list windows are created on each click with no open-form check.
        Dim newform As New frmCashBook
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub CashSalesListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CashSalesListToolStripMenuItem.Click
        Dim newform As New frmCashBookList
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub cashbooksetting_Click(sender As Object, e As EventArgs) Handles cashbooksetting.Click
        ' Same approach as the payment voucher setting: a fresh settings instance that tries to
        ' focus the "Cash Sales" node and load it through cashsales(), with any error discarded.
        frmSetting3x.Dispose()
        Try

            frmSetting3x.Show()
            Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Cash Sales")
            If Not node Is Nothing Then
                frmSetting3x.SettingList.FocusedNode = node

                frmSetting3x.cashsales()
            End If

        Catch ex As Exception

        End Try
        refreshWindowsList()
    End Sub

    Private Sub NewPaymentVoucherWoInvoiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewPaymentVoucherWoInvoiceToolStripMenuItem.Click
        ' No single-instance check here, so each click opens a new voucher window.
        Dim newform As New frmPaymentVoucherwoInvoice
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub IncomeStatementToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IncomeStatementToolStripMenuItem.Click
        Dim newform As New frmIncomeStatement
        newform.Show()
        refreshWindowsList()
    End Sub

    Private Sub SettingToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem1.Click
        ' This entry opens the settings window modally without choosing a page, and it reuses the
        ' current default instance because it does not dispose it first.
        frmSetting3x.ShowDialog()

        refreshWindowsList()
    End Sub

    Private Sub ImportToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ImportToolStripMenuItem1.Click
    End Sub

    Private Sub ChartOfAccountToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChartOfAccountToolStripMenuItem.Click
    End Sub

    Private Sub DebitNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DebitNoteToolStripMenuItem.Click
        refreshWindowsList()
    End Sub

    Private Sub NewAccountCodeToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles NewAccountCodeToolStripMenuItem.Click
        With frmAccNewAccountCode
            ' acccode is set to Nothing on the default instance before Show, so the form opens
            ' with no account code given.
            .acccode = Nothing
            .Show()

        End With
        refreshWindowsList()
    End Sub

    Private Sub BalanceSheetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BalanceSheetToolStripMenuItem.Click
        ' Show on the default instance keeps a single balance sheet window across clicks.
        With frmBalanceSheet
            .Show()
        End With
        refreshWindowsList()
    End Sub

    Private Sub LEDProgramToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LEDProgramToolStripMenuItem.Click
        ' These LED and aging dialogs are modal and do not call refreshWindowsList.
        frmLED.ShowDialog()
    End Sub

    Private Sub LEDProgramScheduleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LEDProgramScheduleToolStripMenuItem.Click
        frmLEDSchedule.ShowDialog()
    End Sub

    Private Sub AgingReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AgingReportToolStripMenuItem.Click
        frmAging.ShowDialog()
    End Sub


End Class
