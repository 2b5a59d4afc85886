' Routes main-menu clicks to the program's other forms, with each handler deciding whether and how
' its target window opens. Where gates are used they run in a fixed order: the module check
' through SN3x.checkModule, then the shared expired flag, then a permission check that may need
' the password dialog before anything is shown. Forms opened through their VB default instance
' keep their field values between openings, so some handlers reset selection fields such as the
' uuid properties before showing them. Other handlers scan Application.OpenForms and bring an
' existing window forward instead of creating a second one.
Imports System.Drawing.Printing
Imports JalveRio.modGlobals
Imports Zen.Barcode
Partial Public Class frmMenu
    Inherits System.Windows.Forms.Form

#Region "contact locker"

    ''' <summary>
    ''' Opens the contact locker only after three gates pass in order: the "locker" module check,
    ''' the expired flag, and the disable-locker permission. Each gate returns at once on failure,
    ''' so an account that fails an earlier gate never sees the password prompt.
    ''' </summary>
    Private Sub OpenLockerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenLockerToolStripMenuItem.Click
        If SN3x.checkModule("locker", False) = False Then Exit Sub
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' getPermission returning True marks the locker as restricted for this user. In that case
        ' frmPassword3x is told which permission to verify and is shown modally, and its outcome
        ' is read back through permission_authenticated once the dialog closes.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_locker) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_locker
            frmPassword3x.ShowDialog()
        End If
        ' And does not short-circuit in VB, but the result still blocks only when the permission
        ' is restricted and the dialog did not authenticate it. Example: restricted and the dialog
        ' cancelled gives True And True, so the message shows. Unrestricted gives something And
        ' False, so the locker opens without looking at the dialog result.
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_locker) Then
            MsgBox("You do not have permission to open locker.", , "")
            Exit Sub
        End If

        frmContact_locker3x.ShowDialog()
    End Sub

#End Region

#Region "CustomerItem"

    ''' <summary>
    ''' Opens with no module, expiry or permission gate.
    ''' </summary>
    Private Sub CustomerItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomerItemToolStripMenuItem.Click
        frmCustomerItem.ShowDialog()
    End Sub

#End Region

#Region "quotation4x"


    ''' <summary>
    ''' Uses the same gate order as the locker: the "quotation" module check, then expiry, then the
    ''' add-quotation permission with an optional password prompt.
    ''' </summary>
    Private Sub NewQuotationToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles NewQuotationToolStripMenuItem1.Click
        If SN3x.checkModule("quotation", False) = False Then Exit Sub
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_quotation) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_add_quotation
            frmPassword3x.ShowDialog()

        End If
        ' The same two-part test as the locker: it blocks only when add-quotation is restricted
        ' and the password dialog did not authenticate it.
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_quotation) Then
            MsgBox("You do not have permission issue new quotation.", , "")
            Exit Sub
        End If

        ' frmQuotationNew is a default instance that keeps its field values between openings.
        ' Resetting the selected id here stops an id set by an earlier caller from being carried
        ' into this opening.
        frmQuotationNew.selectedQuotationuuid = ""

        frmQuotationNew.ShowDialog()
    End Sub

    ''' <summary>
    ''' The list dialog, like the status and header dialogs, runs only the module check and skips
    ''' the expiry and permission gates.
    ''' </summary>
    Private Sub QuotationListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles QuotationListToolStripMenuItem1.Click
        If SN3x.checkModule("quotation", False) = False Then Exit Sub
        frmQuotation.ShowDialog()
    End Sub

    Private Sub QuotationStatusToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles QuotationStatusToolStripMenuItem1.Click
        If SN3x.checkModule("quotation", False) = False Then Exit Sub
        frmQuotationStatus.ShowDialog()
    End Sub


#End Region

#Region "quotation4x"

    Private Sub QuotationHeaderToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles QuotationHeaderToolStripMenuItem1.Click
        If SN3x.checkModule("quotation", False) = False Then Exit Sub
        frmQuotationHeader.ShowDialog()
    End Sub

#End Region

#Region "recurrence"

    Private Sub RecurrenceToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles RecurrenceToolStripMenuItem1.Click
        frmRecurrence.ShowDialog()
    End Sub

#End Region

#Region "Problem Event"

    ''' <summary>
    ''' Single-instance pattern: if an event list window is already open anywhere in the
    ''' application, it is activated and the handler returns. Only otherwise is a new instance
    ''' created. Because Show is modeless, the menu stays usable, and a second click lands in the
    ''' first branch.
    ''' </summary>
    Private Sub ListToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ListToolStripMenuItem2.Click
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmEventList Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmEventList
        note.Show()
    End Sub
#End Region

#Region "utilities"
    ''' <summary>
    ''' Follows the same single-instance pattern for the utilities list, also opened modelessly.
    ''' </summary>
    Private Sub ListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ListToolStripMenuItem.Click
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmUtilitiesList Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmUtilitiesList
        note.Show()
    End Sub
#End Region

#Region "Print Category"

    Private Sub CategoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CategoryToolStripMenuItem.Click
        ' The category print dialog gets the receipt id read from frmPOS4's current posReceipt, so
        ' what it works on follows whatever receipt that form holds at the moment of the click.
        frmPrintCategory.posuuid = frmPOS4.posReceipt.posuuid
        frmPrintCategory.ShowDialog()
    End Sub

#End Region

#Region "prepaidcredit cls"
    Private Sub ResetContactPrepaidCreditToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ResetContactPrepaidCreditToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Only the expiry gate applies here; the reset itself runs in
        ' pos_cls.pos_btnClearPrepaidCreditClick.
        pos_cls.pos_btnClearPrepaidCreditClick()
    End Sub

#End Region

#Region "pet"

    ''' <summary>
    ''' New pets pass both the "pet" module check and the expiry check, while the pet list below
    ''' checks only the module.
    ''' </summary>
    Private Sub NewPetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewPetToolStripMenuItem.Click
        If SN3x.checkModule("pet", False) = False Then Exit Sub
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmPetNew.ShowDialog()
    End Sub

    Private Sub petList_Click(sender As Object, e As EventArgs) Handles petList.Click
        If SN3x.checkModule("pet", False) = False Then Exit Sub
        frmPetList.ShowDialog()
    End Sub

    Private Sub PetJobSheetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PetJobSheetToolStripMenuItem.Click
        ' Unlike the other pet entries, this one opens modelessly and skips the module and expiry
        ' checks.
        frmPetJobSheetOpen.Show()
    End Sub

#End Region

#Region "extra personal info"

    Private Sub ExtraPersonalInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExtraPersonalInformationToolStripMenuItem.Click
        frmdocPIM3x.ShowDialog()
    End Sub

#End Region

#Region "contact source"
    Private Sub ContactSourceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContactSourceToolStripMenuItem.Click
        ' A new frmGeneralTable is built on each click, and the enum value passed in chooses which
        ' table it shows. The shipping method entry further down uses the same form with another
        ' enum value.
        Dim frm As New frmGeneralTable(frmGeneralTable.table_available.crm_my_calls_source)
        frm.ShowDialog()
    End Sub

#End Region

#Region "terms"

    Private Sub TermsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TermsToolStripMenuItem.Click
        frmDebtorTerms.ShowDialog()
    End Sub

#End Region

#Region "contact edit 4x"

    Private Sub ContactEdit4xToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContactEdit4xToolStripMenuItem.Click
        frmContactEdit4x.ShowDialog()
    End Sub

#End Region

#Region "vendor"

    Private Sub VendorListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VendorListToolStripMenuItem.Click
        frmVendorList.ShowDialog()
    End Sub

    Private Sub NewVendorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewVendorToolStripMenuItem.Click
        ' Reset on the shared default instance before showing, for the same carry-over reason as
        ' the quotation id.
        frmVendor.selectedVendoruuid = ""
        frmVendor.ShowDialog()
    End Sub

    Private Sub VendorTermsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VendorTermsToolStripMenuItem.Click
        frmVendorTerms.ShowDialog()
    End Sub

#End Region

#Region "purchase order"

    Private Sub NewPurchaseOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewPurchaseOrderToolStripMenuItem.Click
        If SN3x.checkModule("purchase_order", False) = False Then Exit Sub
        ' Both fields are reset because the default instance keeps them from earlier openings;
        ' this entry point forces receive to False.
        frmPONew.selectedPOuuid = ""
        frmPONew.receive = False
        frmPONew.ShowDialog()
    End Sub

    Private Sub PurchaseOrderListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PurchaseOrderListToolStripMenuItem.Click
        If SN3x.checkModule("purchase_order", False) = False Then Exit Sub
        frmPOList.ShowDialog()
    End Sub

    Private Sub POAttachmentsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles POAttachmentsToolStripMenuItem.Click
        ' Opens the default instance modelessly, with no module or expiry gate, as does the
        ' delivery order entry below.
        frmPOPay.Show()
    End Sub

    Private Sub DeliveryOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeliveryOrderToolStripMenuItem.Click
        frmDOlist.Show()
    End Sub

#End Region

#Region "quick receive"

    Private Sub QuickReceiveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuickReceiveToolStripMenuItem.Click
        ' Places the dialog 300 pixels right of the menu form's left edge, at a fixed Y of 200.
        ' With the menu at X=120, the dialog goes to (420, 200). clear is called before ShowDialog
        ' so the modal form opens without entries left from its previous use.
        frmQuickReceive3x.Location = New Point(Me.Location.X + 300, 200)
        frmQuickReceive3x.clear()
        frmQuickReceive3x.ShowDialog()
    End Sub

#End Region

#Region "inventory"

    Private Sub btnInventory_Click(sender As Object, e As EventArgs) Handles btnInventory.Click
        frmInventory4x.ShowDialog()
    End Sub

#End Region

#Region "item"

    ''' <summary>
    ''' Prepares the shared frmItem4x default instance for a new item before it is shown. It clears
    ''' the text boxes, enables the name, cost type and property controls, removes existing
    ''' properties and disables Save.
    ''' </summary>
    Private Sub NewItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewItemToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmItem4x.clearTextBox()
        frmItem4x.txtItemName.Enabled = True
        frmItem4x.txtItemName.ReadOnly = False
        frmItem4x.cbocosttype.Enabled = True
        frmItem4x.txtcost.Text = ""
        frmItem4x.txtMfgCode.Text = ""
        frmItem4x.txtonHand.Text = "0"
        frmItem4x.cboProp.Enabled = True
        frmItem4x.removeAllProp()
        frmItem4x.tsBtnSave.Enabled = False

        frmItem4x.txtonHand.ReadOnly = False

        ' Tax type, amount and the enabled flag start from the WELSALIXAdmin3x values instead of
        ' being left blank.
        frmItem4x.cboTaxType.SelectedValue = WELSALIXAdmin3x.varTaxType
        frmItem4x.txtTaxAmount.Text = WELSALIXAdmin3x.varTaxAmount.ToString
        frmItem4x.chkTaxEnabled.Checked = WELSALIXAdmin3x.varTaxEnabled


        ' An index of -1 leaves the colour combo with no selection.
        frmItem4x.cboColour.SelectedIndex = -1

        ' The on-hand box was made writable above but ends read-only here, so a new item opens
        ' with on-hand fixed at the "0" set earlier.
        frmItem4x.txtonHand.ReadOnly = True
        ' Show is modeless, so the menu stays usable while the item form is open, and loaditem
        ' runs on the form once it is visible.
        frmItem4x.Show()
        frmItem4x.loaditem("", "", Nothing)
    End Sub

    Private Sub ItemScannerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ItemScannerToolStripMenuItem.Click
        frmItemScanner3x.ShowDialog()
    End Sub

#End Region

#Region "vehicle"

    Private Sub NewVehicleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewVehicleToolStripMenuItem.Click
        ' Both vehicle entries check only the "vehicle" module; new vehicles also reset the
        ' selected id on the default instance.
        If SN3x.checkModule("vehicle", False) = False Then Exit Sub
        frmVehicleNew.selectedVehicleuuid = ""
        frmVehicleNew.ShowDialog()
    End Sub

    Private Sub VehicleListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VehicleListToolStripMenuItem.Click
        If SN3x.checkModule("vehicle", False) = False Then Exit Sub
        frmVehicleList.ShowDialog()
    End Sub


#End Region

#Region "edititem"

    Private Sub btnEditItem_Click(sender As Object, e As EventArgs) Handles btnEditItem.Click
    End Sub

#End Region

#Region "offline voucher"

    ''' <summary>
    ''' Offline vouchers, like barcode printing below, check only the expired flag before opening.
    ''' </summary>
    Private Sub OfflineVoucherToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OfflineVoucherToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmOfflineVoucher.ShowDialog()
    End Sub

#End Region

#Region "Print barcode"

    Private Sub PrintBarcodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintBarcodeToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmBarcodePrinter3x.ShowDialog()
    End Sub

#End Region

#Region "coupon usage"

    Private Sub CouponUsageListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CouponUsageListToolStripMenuItem.Click
        frmCouponUsage.ShowDialog()
    End Sub

#End Region

#Region "stock issue"
    Private Sub StockRequestToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StockRequestToolStripMenuItem.Click
        ' The request and issue dialogs use the same "stock_issue_request" module key, so that one
        ' module gates both entries.
        If SN3x.checkModule("stock_issue_request", False) = False Then Exit Sub
        frmStockRequest.ShowDialog()
    End Sub

    Private Sub SockIssueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SockIssueToolStripMenuItem.Click
        If SN3x.checkModule("stock_issue_request", False) = False Then Exit Sub
        frmStockIssue.ShowDialog()
    End Sub

#End Region

#Region "Account"

    Private Sub NewAccountCodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewAccountCodeToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Runs the expiry check first, then the single-instance scan. A new account code form is
        ' opened modally, so the menu takes no clicks until it closes.
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmAccNewAccountCode Then
                frm.Activate()
                Exit Sub
            End If
        Next

        Dim note As New frmAccNewAccountCode
        note.ShowDialog()
    End Sub

    Private Sub tsmAccList_Click(sender As Object, e As EventArgs) Handles tsmAccList.Click

        ' The account list opens modally, so the scan matters only when a frmAccCode is already
        ' open elsewhere in the application.
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmAccCode Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmAccCode
        note.ShowDialog()
    End Sub

    ''' <summary>
    ''' Two menu entries, this one and GeneralLedgerToolStripMenuItem below, lead to the same single
    ''' modeless frmGeneralLedger window.
    ''' </summary>
    Private Sub GeneralLedgerToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles GeneralLedgerToolStripMenuItem1.Click
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmGeneralLedger Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmGeneralLedger
        note.Show()
    End Sub

    Private Sub JournalEntriesListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JournalEntriesListToolStripMenuItem.Click
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmJournalEntryList Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmJournalEntryList
        note.ShowDialog()
    End Sub

    Private Sub NewJournalEntriesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewJournalEntriesToolStripMenuItem.Click
        ' Expiry comes before the single-instance scan, so an expired account cannot even bring an
        ' existing journal entry window forward through this entry.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmJournalEntries Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmJournalEntries
        note.ShowDialog()
    End Sub

#End Region

#Region "Bank Recon4x"

    Private Sub NewBankReconToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewBankReconToolStripMenuItem.Click
        ' Both bank reconciliation entries call Show on default instances with no gates, so
        ' repeated clicks reuse the same window.
        frmBankRecon.Show()
    End Sub

    Private Sub BankReconListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BankReconListToolStripMenuItem.Click
        frmBankReconList.Show()
    End Sub

#End Region

#Region "generalledger4x"
    Private Sub GeneralLedgerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GeneralLedgerToolStripMenuItem.Click
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmGeneralLedger Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmGeneralLedger
        note.Show()
    End Sub
#End Region

#Region "reports"

    Private Sub AgingReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AgingReportToolStripMenuItem.Click
        ' The aging report opens modally with no gates.
        frmAging.ShowDialog()
    End Sub

    Private Sub ProfitAndLossToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProfitAndLossToolStripMenuItem.Click
        ' Profit and Loss, Income Statement and Inventories all look for any open
        ' frmIncomeStatement. If one of these entries already opened it, that window is activated
        ' with its existing caption. Example: with "Profit & Loss Report" open, clicking
        ' Inventories only brings that window forward.
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmIncomeStatement Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmIncomeStatement
        ' Setting Text before Show gives the window its caption; the Income Statement entry keeps
        ' the form's own caption.
        note.Text = "Profit & Loss Report"
        note.Show()
    End Sub

    Private Sub IncomeStatementToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IncomeStatementToolStripMenuItem.Click
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmIncomeStatement Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmIncomeStatement
        note.Show()
    End Sub

    Private Sub InventoriesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InventoriesToolStripMenuItem.Click
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmIncomeStatement Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmIncomeStatement
        note.Text = "Inventories Report"
        note.Show()
    End Sub

    Private Sub BalanceSheetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BalanceSheetToolStripMenuItem.Click
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmBalanceSheet Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmBalanceSheet
        note.Show()
    End Sub

    Private Sub StatementOfCashFlowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StatementOfCashFlowToolStripMenuItem.Click
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmCashFlow Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmCashFlow
        note.Show()
    End Sub

#End Region

#Region "purchase ledger setup"

    Private Sub tsmPurchaseLedgerSetup_Click(sender As Object, e As EventArgs) Handles tsmPurchaseLedgerSetup.Click
        ' Purchase and sales ledger setup both check expiry before scanning for an open window,
        ' then open a new one modally.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmAccPurchaseLedgerSetup Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmAccPurchaseLedgerSetup
        note.ShowDialog()
    End Sub

#End Region

#Region "sales ledger"

    Private Sub tsmSalesLedger_Click(sender As Object, e As EventArgs) Handles tsmSalesLedger.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmACCSalesLedger Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmACCSalesLedger
        note.ShowDialog()
    End Sub

#End Region

#Region "stock maintenance"

    Private Sub StockMaintenanceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StockMaintenanceToolStripMenuItem.Click
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmStockValue Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmStockValue
        note.Show()
    End Sub

#End Region

#Region "invoice"
    Private Sub NewInvoiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewInvoiceToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' Uses the same permission pattern as the locker: the password dialog appears only when
        ' adding invoices is restricted, and the test below blocks only if that restriction was
        ' not authenticated.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_invoice) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_add_invoice
            frmPassword3x.ShowDialog()

        End If
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_invoice) Then
            MsgBox("You do not have permission to issue new invoice.", , "")
            Exit Sub
        End If

        ' Both ids are reset on the default instance, so the dialog does not open with a quote or
        ' invoice chosen in an earlier use.
        frmAccNewInvoice.selectedQuoteuuid = ""
        frmAccNewInvoice.selectedInvoiceuuid = ""

        frmAccNewInvoice.ShowDialog()

    End Sub

    Private Sub InvoiceListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InvoiceListToolStripMenuItem.Click
        frmInvoiceList.ShowDialog()
    End Sub

    ''' <summary>
    ''' Only the settings entry checks expiry; the invoice list opens with no gate.
    ''' </summary>
    Private Sub InvoiceSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InvoiceSettingToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmAccInvoiceSetting.ShowDialog()
    End Sub

#End Region

#Region "Receipt"
    ''' <summary>
    ''' Each of the new receipt, receipt voucher and official receipt setting entries checks only
    ''' expiry, while the receipt list is ungated.
    ''' </summary>
    Private Sub NewReceiptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewReceiptToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmAccOfficialReceipt.ShowDialog()
    End Sub

    Private Sub NewReceiptVoucherToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewReceiptVoucherToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmReceiptVoucherwoInvoice.ShowDialog()
    End Sub

    Private Sub ReceiptListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReceiptListToolStripMenuItem.Click
        frmAccReceiptList.ShowDialog()
    End Sub

    Private Sub OfficialReceiptSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OfficialReceiptSettingToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmORsetting.ShowDialog()
    End Sub

#End Region
    Private Sub NewARReturnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewARReturnToolStripMenuItem.Click
        ' AR return entries and the cash sales list open default instances modelessly with no
        ' gates.
        frmARReturnNew.Show()
    End Sub

    Private Sub ARReturnListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ARReturnListToolStripMenuItem.Click
        frmARReturnList.Show()
    End Sub

    Private Sub CashSalesListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CashSalesListToolStripMenuItem.Click
        ' Shows the default frmCashBookList, while the Cash Book List entry below scans open forms
        ' and may create a separate instance.
        frmCashBookList.Show()
    End Sub
    Private Sub ShippingMethodToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShippingMethodToolStripMenuItem.Click
        ' A fresh instance is built for the shipping method table, so nothing carries over from a
        ' previous opening.
        Dim frm As New frmGeneralTable(frmGeneralTable.table_available.Shipping_method)
        frm.ShowDialog()
    End Sub


#Region "Cash Book"
    Private Sub NewCashBookToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewCashBookToolStripMenuItem.Click
        ' The cash book uses the single-instance pattern, with a modeless window.
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmCashBook Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmCashBook
        note.Show()
    End Sub
    Private Sub CashBookListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CashBookListToolStripMenuItem.Click
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmCashBookList Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim note As New frmCashBookList
        note.Show()
    End Sub
    Private Sub cashbooksetting_Click(sender As Object, e As EventArgs) Handles cashbooksetting.Click
        ' Disposing the default instance first makes the next reference to frmSetting3x create a
        ' new form. Show then opens a freshly loaded settings window instead of reusing an earlier
        ' one.
        frmSetting3x.Dispose()
        ' Any exception from showing the form, finding the node or running cashsales is caught and
        ' discarded, so the click ends with no message.
        Try
            frmSetting3x.Show()
            ' Searches the DevExpress TreeList for the node whose "Setting" field holds "Cash
            ' Sales". When no node matches, the window stays open without a change of focus and
            ' cashsales is not called.
            Dim nodeCash As DevExpress.XtraTreeList.Nodes.TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Cash Sales")
            If nodeCash IsNot Nothing Then
                ' The node is focused first, and cashsales then runs on the same form instance
                ' that was just shown.
                frmSetting3x.SettingList.FocusedNode = nodeCash
                frmSetting3x.cashsales()
            End If
        Catch ex As Exception
        End Try


    End Sub
#End Region

End Class
