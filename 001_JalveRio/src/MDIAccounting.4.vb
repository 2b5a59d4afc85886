' Menu handlers of the main accounting window open the accounting, inventory, billing, tax and
' report forms. Most create a new form instance, show it modelessly and then call
' refreshWindowsList. Others show a Visual Basic default instance, or open a modal dialog with
' ShowDialog and skip that call. Several handlers first search Application.OpenForms and bring an
' existing instance forward instead of opening a second one. The price checker depends on the
' shared expired flag, and the calendar depends on SN3x.checkModule.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTab
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid

Partial Public Class MDIAccounting
    Inherits System.Windows.Forms.Form


    Private Sub PriceCheckerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PriceCheckerToolStripMenuItem.Click
        ' When expired is True, the user only sees the message and the scanner never opens.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' ShowDialog returns only after the scanner closes, so there is no open window left to add
        ' to the list.
        frmItemScanner3x.ShowDialog()
    End Sub


    Private Sub NewEventToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewEventToolStripMenuItem.Click
        ' A False result from checkModule for "appointment" ends the handler before any calendar
        ' form is looked up or shown.
        If Not SN3x.checkModule("appointment", False) Then
            Exit Sub
        End If


        ' Only one calendar is kept open: an existing one is activated and the handler exits
        ' before refreshWindowsList, because the set of open windows has not changed.
        For Each f As Form In Application.OpenForms
            If TypeOf f Is frmNewCalendar Then
                f.Activate()
                Exit Sub
            End If
        Next f
        ' This is the default instance, so further calls reuse this form object instead of
        ' building a new one.
        frmNewCalendar.Show()

        refreshWindowsList()
    End Sub

    Private Sub CustomerItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomerItemToolStripMenuItem.Click
        frmCustomerItem.ShowDialog()
    End Sub

    Private Sub StatementOfCashFlowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StatementOfCashFlowToolStripMenuItem.Click
        ' A new instance is created on each click, so clicking twice opens two independent cash
        ' flow windows.
        Dim fCF As New frmCashFlow
        fCF.Show()
        refreshWindowsList()
    End Sub


    Private Sub POSReceiptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles POSReceiptToolStripMenuItem.Click
        frmReceipt3x.ShowDialog()
    End Sub

    Private Sub ProfitAndLossToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProfitAndLossToolStripMenuItem.Click
        ' Both profit and loss and inventories open frmIncomeStatement, and here they differ only
        ' in the caption assigned before Show.
        Dim fISB As New frmIncomeStatement
        fISB.Text = "Profit & Loss Report"
        fISB.Show()
        refreshWindowsList()
    End Sub

    Private Sub InventoriesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InventoriesToolStripMenuItem.Click
        Dim fISB As New frmIncomeStatement
        fISB.Text = "Inventories Report"
        fISB.Show()
        refreshWindowsList()
    End Sub

    Private Sub StockMaintenanceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StockMaintenanceToolStripMenuItem.Click
        ' The caption is set in code before the form is shown, so it replaces whatever caption the
        ' form would otherwise display.
        Dim fSV As New frmStockValue
        fSV.Text = "Stock Value"
        fSV.Show()
        refreshWindowsList()
    End Sub

    Private Sub ItemsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ItemsToolStripMenuItem.Click
        Dim fEI As New frmExpenseItem
        fEI.Text = "Items"
        fEI.Show()
        refreshWindowsList()
    End Sub

    Private Sub ItemTypesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ItemTypesToolStripMenuItem.Click
        Dim fEIT As New frmExpenseItemType
        fEIT.Text = "Item Types"
        fEIT.Show()
        refreshWindowsList()

    End Sub

    Private Sub UtilitiesBillToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles UtilitiesBillToolStripMenuItem1.Click

        ' Single-instance guard: a second click brings the open utilities entry form to the front
        ' instead of creating another.
        For Each f As Form In Application.OpenForms
            If TypeOf f Is frmUtilitiesEntry Then
                f.Activate()
                Exit Sub
            End If
        Next f

        Dim pop As New frmUtilitiesEntry
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub UtilitiesTypeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UtilitiesTypeToolStripMenuItem.Click
        ' The enum value passed to the constructor tells frmGeneralTable which table to work on,
        ' and the form is shown modally.
        Dim f As New frmGeneralTable(frmGeneralTable.table_available.utilities_type)
        f.ShowDialog()
    End Sub

    Private Sub BillListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BillListToolStripMenuItem.Click
        ' Same single-instance pattern, applied to the bill list.
        For Each f As Form In Application.OpenForms
            If TypeOf f Is frmUtilitiesList Then
                f.Activate()
                Exit Sub
            End If
        Next f
        Dim pop As New frmUtilitiesList
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewOfficialReceiptWoInvoiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewOfficialReceiptWoInvoiceToolStripMenuItem.Click

        ' This item and NewOfficialReceiptWoInvoiceToolStripMenuItem1 open the same form class,
        ' each time as a fresh instance.
        Dim ftemp As New frmReceiptVoucherwoInvoice
        ftemp.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewDebitNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewDebitNoteToolStripMenuItem.Click
        Dim f As New frmAccNewDN

        f.Show()
        refreshWindowsList()
    End Sub

    Private Sub DebitNoteListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DebitNoteListToolStripMenuItem.Click
        Dim pop As New frmARDebitNoteList
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewAPInvoiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewAPInvoiceToolStripMenuItem.Click
        Dim pop As New frmAccNewAPInvoice
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub ARReturnListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ARReturnListToolStripMenuItem.Click
        Dim pop As New frmARReturnList
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewARReturnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewARReturnToolStripMenuItem.Click
        Dim pop As New frmARReturnNew
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub GST03ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GST03ToolStripMenuItem.Click

    End Sub

    Private Sub TaxCodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TaxCodeToolStripMenuItem.Click

        ' Only one tax code list is allowed, and an open one is reactivated rather than
        ' duplicated.
        For Each f As Form In Application.OpenForms
            If TypeOf f Is frmTaxCodeList Then
                f.Activate()
                Exit Sub
            End If
        Next f
        Dim pop As New frmTaxCodeList
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub DeliveryOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeliveryOrderToolStripMenuItem.Click
        Dim pop As New frmDONew
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub DeliveryOrderListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeliveryOrderListToolStripMenuItem.Click
        Dim pop As New frmDOlist
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub DesignToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DesignToolStripMenuItem.Click
        ' The designer and report list use default instances, so Show on an already open one
        ' reuses that same form.
        frmReportDesigner.Show()
        refreshWindowsList()
    End Sub

    Private Sub ListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ListToolStripMenuItem1.Click
        frmReportDevList.Show()
        refreshWindowsList()
    End Sub

    Private Sub APCreditNoteListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles APCreditNoteListToolStripMenuItem.Click
        Dim pop As New frmAccAPCNList
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewAPCreditNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewAPCreditNoteToolStripMenuItem.Click
        Dim pop As New frmAccAPNewCN
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewPaymentVoucherWoInvoiceToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles NewPaymentVoucherWoInvoiceToolStripMenuItem1.Click
        Dim pop As New frmPaymentVoucherwoInvoice
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewOfficialReceiptWoInvoiceToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles NewOfficialReceiptWoInvoiceToolStripMenuItem1.Click
        Dim pop As New frmReceiptVoucherwoInvoice
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub APDebitNoteListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles APDebitNoteListToolStripMenuItem.Click
        Dim pop As New frmAccAPDNList
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub NewAPDebitNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewAPDebitNoteToolStripMenuItem.Click
        Dim pop As New frmAccAPNewDN
        pop.Show()
        refreshWindowsList()
    End Sub

    Private Sub FiscalYearToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FiscalYearToolStripMenuItem.Click
        ' Disposing the default instance makes the next reference to frmSetting3x create a fresh
        ' form, so the settings window always opens newly built rather than in its previous state.
        frmSetting3x.Dispose()

        ' Any exception raised while showing the form or looking up the node is caught here and
        ' ends the handler without a message.
        Try
            frmSetting3x.Show()

            ' The tree is searched for the node whose "Setting" field equals "Fiscal Year". It
            ' returns Nothing when no such row exists, and then the form stays open with its
            ' default focus.
            Dim treeNode As DevExpress.XtraTreeList.Nodes.TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Fiscal Year")
            If treeNode IsNot Nothing Then
                frmSetting3x.SettingList.FocusedNode = treeNode
                ' fiscal_year is called only after the node is focused, so the form shows the
                ' fiscal year section that matches the selected tree row.
                frmSetting3x.fiscal_year()
            End If
        Catch ex As Exception
        End Try

    End Sub

End Class
