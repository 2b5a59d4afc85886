' Handles the report button by matching the text of the first selected node in the reports tree
' against a long Select Case, where each label pairs a permission flag with the action that
' produces that report. The user's permission table is fetched once per click, before the Select,
' and every check below reads that same table. Most branches configure the shared report-option
' dialog with a report enum and a current-month date range, then show it modally. Others call
' helper routines of this partial class or build a print preview directly. A denied check shows a
' message and leaves before any report work starts, so each check must stay ahead of the action it
' guards.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports Ionic.Zip
Imports DevExpress.XtraReports.UI

Partial Public Class frmReports
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs on each click of btnReport and returns nothing; the outcome is a dialog, a helper call
    ''' or a message, chosen by the selected tree label. No state is kept between clicks, so the
    ''' selection and the permission table are read again every time.
    ''' </summary>
    Private Sub btnReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReport.Click
        ' Stays empty when the tree has no selection. An empty string matches none of the Case
        ' labels below, so the click then does nothing and shows no message.
        Dim strSelection As String = ""
        Dim selRow As DevExpress.XtraTreeList.Nodes.TreeListNode
        ' Only the first node in the selection is used. The Exit For leaves after one pass, so
        ' when several nodes are selected the rest are ignored.
        For Each selRow In tsReports.Selection
            ' The displayed text of the Reports column is the dispatch key. If a node's caption
            ' changes in the tree, the matching Case label has to change with it, or that report
            ' stops opening without any error.
            strSelection = selRow.GetDisplayText("Reports")
            Exit For
        Next

        ' PermList builds a string that getPermissionList turns into a table. This runs before the
        ' Select, so the lookup happens once per click whichever branch is taken.
        Dim strPermList As String = PermList()
        Dim dt2 As New DataTable
        ' The returned table replaces the freshly constructed one. Each getPermissionDT call below
        ' receives this same instance, so every check in one click is judged against one snapshot
        ' of the user's permissions.
        dt2 = WELSALIX3x.getPermissionList(strPermList)

        ' A label that matches no Case skips every branch and reaches the end of the handler
        ' without feedback. Labels are distinct, so the order of the cases does not change which
        ' one runs.
        Select Case strSelection
            ' Export checks a positive flag and refuses when getPermissionDT returns False. The
            ' other branches that check permissions read perm_Disable flags and refuse when it
            ' returns True. A new case copied from this block must use the comparison that fits
            ' its flag's meaning.
            Case "Export"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Export_Receipt) = False Then
                    ' MsgBox is modal, so the user dismisses the message before Exit Sub runs;
                    ' nothing report-related has been touched by this point.
                    MsgBox("Permission denied.")
                    Exit Sub
                End If

                ' Export does all its work inside its own helper. The Exit Sub after it leaves at
                ' once, which has the same effect as falling through, since nothing follows the
                ' Select.
                Export()
                Exit Sub
            ' Print Item and Profit skip the option dialog and call helpers of this partial class
            ' directly, so any date or filter prompt they need happens inside those helpers.
            Case "Print Item"
                ' True means the disable flag is present in the user's table, and that denies the
                ' report. This is the reverse of the Export test above.
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_Print_Item) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                PrintItem()
                Exit Sub
            ' Profit has the same shape as Print Item: a disable-flag check, a direct helper call,
            ' then an immediate exit.
            Case "Profit"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_profit) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                Profit()
                Exit Sub
            ' Most branches from here on follow one pattern: check a disable flag, preload
            ' frmReportOption with a reportName value, then show it modally. The label text, the
            ' flag and the enum are three separate identifiers, so renaming one does not rename
            ' the others.
            Case "Order Report"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_order_report) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                ' The date pair opens the dialog on the current calendar month. Start is day 1 of
                ' Now.Month in Now.Year, and end is day 1 of the month from Now.AddMonths(1), also
                ' in Now.Year. With Now in month 6 this gives day 1 of month 6 to day 1 of month
                ' 7. Every loadReport call in this handler passes the same True and empty string.
                frmReportOption.loadReport(frmReportOption.reportName.Order_Report, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                ' frmReportOption is used through its default instance, so the report set by
                ' loadReport is still there when ShowDialog opens the form. Swapping the two calls
                ' would show the dialog before it is configured. ShowDialog blocks until the
                ' dialog closes, and the case then ends without needing Exit Sub.
                frmReportOption.ShowDialog()
            ' Item Options differs from Order Report only in its label, flag and reportName value.
            ' A new dialog-based report can be added by copying one such block and changing those
            ' three identifiers.
            Case "Item Options"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_options) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Options, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Goods Exchange has its own disable flag, so denying it does not affect the
            ' neighbouring receipt reports.
            Case "Goods Exchange"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_goods_exchange) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Goods_Exchange, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Customers Visited also gets only the default month range here. Any other filter has
            ' to be chosen inside the dialog after it opens.
            Case "Customers Visited"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_customers_visited) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Customers_Visited, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The flag for Category Sales is named after category alone, without sales. The label,
            ' the flag and Category_Sales are matched by hand, not derived from one another.
            Case "Category Sales"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_category) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Category_Sales, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Items by Category uses the singular item_by_category in its flag and the plural
            ' Items_by_Category in its enum. Each must be written exactly as declared.
            Case "Items by Category"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_item_by_category) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Items_by_Category, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The 80mm variant has its own flag and enum, so allowing or denying the full-width
            ' Items by Category report leaves this one unchanged.
            Case "Items by Category (80mm)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_by_category_80mm) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Items_by_Category_80mm, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The barcode variant's flag reads item_category_with_barcode, dropping the word by
            ' that the enum keeps.
            Case "Items by Category with Barcode"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_category_with_barcode) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Items_by_Category_with_Barcode, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The flag shortens category and opened, while the enum spells them out in full.
            Case "Items by Category by Opened by"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_items_by_cate_by_opened) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Items_by_Category_by_Opened_by, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Receipt Status and Receipt Extra Discount each map one label to one flag and one
            ' enum, with no extra step before the dialog.
            Case "Receipt Status"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_status) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_Status, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Receipt Extra Discount"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_extra_discount) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_Extra_Discount, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Voided by Receipt Date is guarded by the generic voided flag. The separate Voided By
            ' Void Date entry further down has its own flag, so the two are allowed or denied
            ' independently.
            Case "Voided by Receipt Date"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_voided) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Voided_by_Receipt_Date, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Receipt Log follows the dialog pattern. Its flag,
            ' perm_Disable_receipt_report_receipt_log, repeats the word receipt.
            Case "Receipt Log"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_receipt_log) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_Log, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Every payment-type receipt report from here through the customer-with-commission
            ' entry goes through loadReport. None of them calls a helper, so any filtering beyond
            ' the default month happens inside the dialog.
            Case "Receipt with Payment Details"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_with_payment_details) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_with_Payment_Details, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The bank-charge variant is controlled by its own flag and enum; it does not share
            ' the flag of the plain payment-details report above.
            Case "Receipt by Payment Types with Bank Charge"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_by_payment_types_with_bank_charge) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_by_Payment_Types_with_Bank_Charge, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The label and enum say partial payment types, but the flag is
            ' receipt_by_payment_types_with_details, without the word partial. To change which
            ' flag guards this report, edit this line, not the flag's name.
            Case "Receipt by Partial Payment Types with Details"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_by_payment_types_with_details) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_by_Partial_Payment_Types_with_Details, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The all-payment-types variant has a flag containing all_payment_types, which
            ' distinguishes it from the partial variant just above.
            Case "Receipt by All Payment Types with Details"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_by_all_payment_types_with_details) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_by_All_Payment_Types_with_Details, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The with-date payment-type report uses the singular payment_type in both flag and
            ' enum, unlike the plural forms around it.
            Case "Receipt by Payment Type with Date"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_by_payment_type_with_date) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_by_Payment_Type_with_Date, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The commission variant of the customer receipt report comes before the plain one.
            ' Their labels are distinct strings, so this order has no effect on matching.
            Case "Receipt by Customer with Commission"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_by_customer_with_commission) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_by_Customer_with_Commission, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Receipt by Customer is matched exactly. A caption that merely starts with these
            ' words, such as the commission variant, goes to its own case.
            Case "Receipt by Customer"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_by_customer) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_by_Customer, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The exclusive and inclusive tax detail reports have separate flags and enums, so a
            ' user can be denied one and allowed the other.
            Case "Receipt Details (Exclusive Tax)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_details_exclusive) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_Details_Exclusive, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Receipt Details (Inclusive Tax)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_details_inclusive) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_Details_Inclusive, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The label, flag and enum each abbreviate inclusive differently (Incl., incl,
            ' Incl_Tax), and each must be used exactly as written.
            Case "Custom Receipt Details (Incl. Tax)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_custom_receipt_details_incl) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Custom_Receipt_Details_Incl_Tax, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The tax-summary report and its voucher variant below are separate entries with
            ' separate flags.
            Case "Receipt with Tax Summary"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_with_tax_summary) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_with_Tax_Summary, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The voucher and coupon variant uses a flag named tax_for_voucher_coupon, which does
            ' not follow the label's wording.
            Case "Receipt with Tax Summary (with Voucher/Coupon)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_tax_for_voucher_coupon) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_with_Tax_Summary_with_Voucher_Coupon, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The tax-only and service-charge-only payment-type reports are distinct enums, so
            ' each needs its own case and its own flag.
            Case "Receipt by Payment Types with Tax only"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_by_payment_types_with_tax_only) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_by_Payment_Types_with_Tax_only, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The flag identifier here is spelled parment and must be referenced exactly that way,
            ' because the compiler resolves members by name.
            Case "Receipt by Payment Types with Service Charges only"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_by_parment_types_with_service_charges_only) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_by_Payment_Types_with_Service_Charges_only, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The commission detail report appears twice, with and without tax, and each version
            ' has its own flag.
            Case "Receipt Detail with Commission"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_detail_with_commission) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_Detail_with_Commission, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The With Tax variant maps to a flag and enum ending in and_tax; the plain commission
            ' detail entry above is controlled separately.
            Case "Receipt Detail with Commission (With Tax)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_detail_with_commission_and_tax) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_Detail_with_Commission_and_Tax, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The flag and enum for this report spell out ic_and_custom_member_no in full,
            ' following the label word for word.
            Case "Receipt by Customer with IC and Custom Member No"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_by_customer_with_ic_and_custom_member_no) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_by_Customer_with_IC_and_Custom_Member_No, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The remark and transaction remark reports use distinct enums,
            ' Receipt_Details_with_Remark and Receipt_Details_with_Transaction_Remark.
            Case "Receipt Details with Remark"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_receipt_details_with_remark) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_Details_with_Remark, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Receipt Details with Transaction Remark"
                frmReportOption.loadReport(frmReportOption.reportName.Receipt_Details_with_Transaction_Remark, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Item Sales is guarded by the short flag perm_Disable_receipt_report_item. Each Item
            ' Sales variant below has its own flag, so each one is allowed or denied
            ' independently.
            Case "Item Sales"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_item) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The flag name ends in 80, while the enum ends in 80mm.
            Case "Item Sales (80mm)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_80) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_80mm, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The With Set variant has an enum and a flag of its own; it shares only its label
            ' prefix with the plain 80mm report.
            Case "Item Sales (80mm) With Set"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_80mm_with_set) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_80mm_with_Set, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Item Sales with Description maps straight through, with flag and enum both ending in
            ' with_description.
            Case "Item Sales with Description"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_with_description) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_with_Description, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The label mentions 80mm, but the enum is Item_Sales_with_Profit_and_Cost and the
            ' flag carries no width either. Only the label refers to 80mm.
            Case "Item Sales (80mm) With Profit and Cost"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_with_profit_and_cost) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_with_Profit_and_Cost, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The total-sales family has four entries here: plain, with open by, with description,
            ' and with sales plus taxes. Each has its own flag and enum.
            Case "Item Sales with Total Sales"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_with_total_sales) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_with_Total_Sales, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Item Sales with Total Sales with Open By"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_with_total_sales_with_open_by) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_with_Total_Sales_with_Open_by, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The ampersand in the label becomes an underscore in the flag and is dropped in the
            ' enum, Item_Sales_with_Total_Sales_Description.
            Case "Item Sales with Total Sales & Description"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_with_total_sales_description) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_with_Total_Sales_Description, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The label's "& Sales + Taxes" becomes sales_taxes in the flag and Sales_Taxes in the
            ' enum.
            Case "Item Sales with Total Sales & Sales + Taxes"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_with_total_sales_sales_taxes) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_with_Total_Sales_Sales_Taxes, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Hourly and daily item sales open the same dialog with the same current-month range,
            ' so the breakdown period comes only from the reportName value.
            Case "Hourly Item Sales"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_hourly_item_sales) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Hourly_Item_Sales, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Daily Item Sales"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_daily_item_sales) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Daily_Item_Sales, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The per-pax and lunch-and-dinner flags leave the word report out of their names,
            ' unlike the item-sales flags just above them.
            Case "Average Sales Per Pax"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_average_sales_per_pax) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Average_Sales_Per_Pax, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Lunch And Dinner Sales"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_lunch_and_dinner_sales) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Lunch_and_Dinner_Sales, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The breakfast variants use enums named Breakfast_Lunch_Dinner_Sales, without the And
            ' that appears in the label.
            Case "Breakfast, Lunch And Dinner Sales"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_breakfast_lunch_and_dinner_sales) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Breakfast_Lunch_Dinner_Sales, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The with-items variant's flag is shortened to breakfast_lunch_dinner_item.
            Case "Breakfast, Lunch And Dinner Sales With Items"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_breakfast_lunch_dinner_item) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Breakfast_Lunch_Dinner_Sales_With_Items, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The latest-cost, other-cost and stock-onhand entries are three separate reports,
            ' each with a flag and enum that follow its label.
            Case "Item Sales with Latest Cost"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_with_latest_cost) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_with_Latest_Cost, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Item Sales with Other Cost"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_with_other_cost) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_with_Other_Cost, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Item Sales with Stock Onhand"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_with_stock_onhand) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_with_Stock_Onhand, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The barcode item report takes its flag and enum from the label, with the parentheses
            ' dropped.
            Case "Item Sales (Barcode)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_barcode) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_Barcode, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Item Sales By Discount follows the dialog pattern without change.
            Case "Item Sales By Discount"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_by_discount) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_By_Discount, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The label says With Remark, but the flag and enum say by remarks. Keep
            ' Item_Sales_By_Remarks as the enum when editing this branch.
            Case "Item Sales With Remark"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_by_remarks) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_By_Remarks, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The details-with-remark enum uses the plural Remarks, while its flag uses the
            ' singular remark.
            Case "Item Sales Details With Remark"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_details_with_remark) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_Details_With_Remarks, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The flag ends in remark2 and the enum in Remarks2, differing in plural and case from
            ' each other.
            Case "Item Sales Details With Remark 2"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_detail_with_remark2) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_Detail_with_Remarks2, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' On denial this branch jumps to the ExitCase label without showing a message. Control
            ' then reaches End Sub, which ends the handler the same way Exit Sub would.
            Case "Item Sales By Prepaid"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_by_prepaid) Then
                    GoTo ExitCase
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_By_Prepaid, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Item Sales By Type returns to the usual message-and-exit form of denial.
            Case "Item Sales By Type"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_by_type) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_By_Type, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' This flag leaves report out of its name; the detailed tax-code variant that follows
            ' keeps it.
            Case "Item Sales By Tax Code"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_item_sales_by_tax_code) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_By_Tax_Code, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Item Details Sales By Tax Code"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_details_sales_by_tax_code) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Details_Sales_By_Tax_Code, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The serial, cash and credit-card item reports each have their own flag, so
            ' payment-method views can be granted separately.
            Case "Item Sales By Serial"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_by_serial) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_By_Serial, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Item Sales By Cash"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_by_cash) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_By_Cash, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Item Sales By Credit Card"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_by_credit_card) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_By_Credit_Card, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Sales By Customer reads the short customer flag. The contact variant below has a
            ' separate one.
            Case "Sales By Customer"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_customer) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Sales_By_Customer, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Sales By Customer With Contact"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_sales_by_customer_with_contact) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Sales_By_Customer_With_Contact, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The quantity report is guarded by the generic item_sales_report flag, whose name
            ' does not mention quantity.
            Case "Item Sales Report By Qty"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_report) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_Report_By_Qty, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The member-category report has a flag ending in by_member_category, matching its
            ' enum.
            Case "Item Sales Report By Member Category"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_report_by_member_category) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_Report_By_Member_Category, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The ampersand in the label appears as and in both the flag and the enum.
            Case "Item Sales Details With Cost & Profit"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_item_sales_details_with_cost_and_profit) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_Details_With_Cost_And_Profit, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Each service-by report has its own flag, so denying the plain Service By report does
            ' not deny the detail, category or custom variants.
            Case "Service By"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_service) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Service_By, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Service By Detail"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_service_by_detail) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Service_By_Detail, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' This flag identifier is spelled reciept and ends in service_by_with_receipt_no;
            ' reference it exactly as declared.
            Case "Service By Detail With Receipt Number"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_reciept_report_service_by_with_receipt_no) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Service_By_Detail_With_Receipt_Number, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Service By Category"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_service_by_category) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Service_By_Category, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Service By Custom maps to the Service_By_Custom enum and has its own flag.
            Case "Service By Custom"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_service_by_custom) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Service_By_Custom, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Here the module check comes before the permission check. When employee_commission is
            ' not enabled, the handler exits without the denial message whatever the user's flags,
            ' and this method itself shows nothing in that case.
            Case "Service by Commission"
                If SN3x.checkModule("employee_commission", False) = False Then Exit Sub
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_service_commission) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Service_by_Commission, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Here the order is reversed: permission first, then the module. A user without
            ' permission sees the denial message even when the commission module is off, and a
            ' permitted user is then stopped by the module check.
            Case "Service by Commission (With Tax)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_service_by_commission_with_tax) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                If SN3x.checkModule("employee_commission", False) = False Then Exit Sub
                frmReportOption.loadReport(frmReportOption.reportName.Service_by_Commission_With_Tax, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The label ends in a trailing space, and the tree node text must contain the same
            ' space for this case to match. Trimming only one side stops the report from opening.
            Case "Service by Profit Commission "
                ' As with the plain commission entry, the module is tested before permissions.
                If SN3x.checkModule("employee_commission", False) = False Then Exit Sub
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_service_by_profit_commission) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Service_by_Profit_Commission, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The opened-by reports have one flag each, from the plain report through the
            ' sales-plus-tax detail variant.
            Case "Opened By"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_opened_by) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Opened_By, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Opened By Detail"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_opened_by_detail) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Opened_By_Detail, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The servicer and item-description detail variants are separate enums, so a new
            ' detail layout needs a new case rather than a changed argument.
            Case "Opened By Detail with Servicer"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_opened_by_detail_with_servicer) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Opened_By_Detail_with_Servicer, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Opened By Detail with Item Description"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_opened_by_detail_with_item_description) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Opened_By_Detail_with_Item_Description, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The plus sign in the label is dropped in the flag and enum, which end in sales_tax.
            Case "Opened By Detail with Sales + Tax"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_opened_by_detail_with_sales_tax) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Opened_By_Detail_with_Sales_Tax, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Like the With Tax commission entry, this one checks permission first and the module
            ' second.
            Case "Opened by Commission"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_opened_by_commission) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                If SN3x.checkModule("employee_commission", False) = False Then Exit Sub
                frmReportOption.loadReport(frmReportOption.reportName.Opened_by_Commission, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Inserted By and Delivered By follow the dialog pattern, each with a flag named after
            ' its label.
            Case "Inserted By"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_inserted_by) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Inserted_By, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The flag shortens the label to service_by_with_items_and_admin, dropping the word
            ' all.
            Case "Service By With All Items And Admin"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_service_by_with_items_and_admin) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Service_By_With_All_Items_And_Admin, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Delivered By"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_delivered_by) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Delivered_By, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The voided-inclusive item sales and void-date reports use flags without report in
            ' their names.
            Case "Item Sales (Include Voided)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_item_sales_voided) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Item_Sales_Include_Voided, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Voided By Void Date"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_voided_by_void_date) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Voided_By_Void_Date, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The audit file comes from GAFFile, not from the option dialog; Exit Sub leaves as
            ' soon as GAFFile returns.
            Case "GST Audit File"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_GST_audit_file) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                GAFFile()
                Exit Sub
            ' The four GST receipt reports each have their own flag and enum; the details
            ' variant's flag uses the singular detail.
            Case "GST by Receipt"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_gst_by_receipt) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.GST_by_Receipt, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "GST by Receipt Details"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_gst_by_receipt_detail) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.GST_by_Receipt_Details, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "GST by Receipt with Total"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_gst_by_receipt_with_total) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.GST_by_Receipt_with_Total, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "GST by Receipt With Payment Details"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_gst_by_receipt_with_payment_details) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.GST_by_Receipt_With_Payment_Details, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Sales By Tax type maps to Sales_By_Tax_Type, with the capital T the label lacks.
            Case "Sales By Tax type"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_sales_by_tax_type) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Sales_By_Tax_Type, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Both daily summary entries read the same perm_Disable_receipt_report_daily_summary
            ' flag, so one setting allows or denies both. They differ only in the enum,
            ' Daily_Summary versus Daily_Summary_1.
            Case "Daily Summary w/o tax srvc"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_daily_summary) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Daily_Summary, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Daily_Summary_1 is the enum for the variant that includes tax and service; the
            ' suffix alone separates it from the one above.
            Case "Daily Summary w tax srvc"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_daily_summary) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Daily_Summary_1, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The tax-code summary variant has its own flag, unlike the two daily summaries above,
            ' which share one.
            Case "Daily Summary w Tax Code Summary"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_daily_summary_with_tax_code) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Daily_Summary_with_tax_code, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The daily sales and daily item sales summaries open the same dialog. Their content
            ' differs only through the reportName value.
            Case "Daily Sales Report Summary"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_daily_sales_report_summary) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Daily_Sales_Report_Summary, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Daily Item Sales Summary"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_daily_item_sales_summary) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Daily_Item_Sales_Summary, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The label says Sales Report Summary, while the flag and enum say
            ' monthly_sales_summary. The dialog still opens on the current month, so a wider range
            ' has to be picked there.
            Case "Monthly Sales Report Summary"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_monthly_sales_summary) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Monthly_Sales_Summary, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The Z-report flag leaves report out after receipt, giving
            ' perm_Disable_receipt_z_report.
            Case "Z-report"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_z_report) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Z_Report, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' This label maps to the bare Summary enum and the bare summary flag. The Summary
            ' Report entry below uses Summary_Report and its own flag, so the two are not
            ' interchangeable.
            Case "Summary with Item Categories"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_summary) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Summary, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Summary Report"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_summary_report) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Summary_Report, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The label spells Customised, while the flag spells customized and the enum keeps
            ' Customised.
            Case "Customised Summary Report"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_customized_summary) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Customised_Summary_Report, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The petty cash flag, like several receipt flags above, leaves report out of its
            ' name.
            Case "Petty Cash Report"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_petty_cash_report) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Petty_Cash_Report, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Daily Table Serve Pax is guarded by its own flag; the two serve-pax entries after it
            ' go straight to loadReport.
            Case "Daily Table Serve Pax"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_daily_table_serve_pax) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Daily_Table_Serve_Pax, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Daily Serve Pax Admin"
                frmReportOption.loadReport(frmReportOption.reportName.Daily_Serve_Pax_Admin, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Daily Serve Pax Report"
                frmReportOption.loadReport(frmReportOption.reportName.Daily_Serve_Pax_Report, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' This daily payment summary has its own flag and enum and goes through the dialog
            ' like the summaries above.
            Case "NETS Payment Daily Summary"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_nets_payment_daily_summary) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.NETS_Payment_Daily_Summary, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The enums for the two monthly history entries add a _Report suffix that their labels
            ' lack.
            Case "Monthly Customer Redemption History Summary"
                frmReportOption.loadReport(frmReportOption.reportName.Monthly_Customer_Redemption_History_Summary_Report, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Monthly Prepaid Credit History Summary"
                frmReportOption.loadReport(frmReportOption.reportName.Monthly_Prepaid_Credit_History_Summary_Report, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Unlike the dialog-based entries, stock reorder builds its printout here and shows it
            ' in frmReportPreview, with no date range.
            Case "Stock Reorder/Max Level"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_stock_reorder_or_max_level) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If

                ' The printer helper is built from the report printer setting held by
                ' WELSALIXAdmin3x; its printDoc is the document the preview control will show.
                Dim p As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
                Dim s As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
                Dim g_dataToPrint As String
                ' prepareStockSummaryAlert returns the whole printout as one string. The same text
                ' goes to the printer helper and, through it, to the preview form.
                g_dataToPrint = reportprinter_dll.prepareStockSummaryAlert()
                p.g_dataToPrint = g_dataToPrint

                ' frmReportPreview is a default instance, so these fields must be set before
                ' ShowDialog for the preview to open with this data.
                frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
                frmReportPreview.g_dataToPrint = p.g_dataToPrint
                ' The preview control is bound to the helper's printDoc before print_preview runs,
                ' so whatever print_preview prepares is shown through that document when the
                ' dialog opens.
                frmReportPreview.prtPreview.Document = p.printDoc
                p.print_preview()
                frmReportPreview.ShowDialog()
                ' Exit Sub runs once the preview dialog is closed.
                Exit Sub
            ' In the 80mm sales flag the word order is reversed, 80mm_payment_type_sales, against
            ' the label's "with Sales (80mm)".
            Case "Payment Type with Sales (80mm)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_80mm_payment_type_sales) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Payment_Type_with_Sales_80mm, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Payment Type with Sales"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_payment_type_with_sales) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Payment_Type_with_Sales, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The day-by-day entries with and without profit are separate enums with separate
            ' flags.
            Case "Payment Type(day by day) with Profit"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_payment_type_day_by_day_with_profit) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Payment_Type_day_by_day_with_Profit, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Payment Type(day by day)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_payment_type_day_by_day) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Payment_Type_day_by_day, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The 80mm item-sales label maps to the bare Payment_Type enum and the bare
            ' payment_type flag, so those generic names belong to this particular layout.
            Case "Payment Type with Item Sales (80mm)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_payment_type) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Payment_Type, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The non-80mm item-sales label maps to Payment_Type_with_Tax and a flag spelled
            ' paymant_type_with_tax; the enum mentions tax although the label does not.
            Case "Payment Type with Item Sales"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_paymant_type_with_tax) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Payment_Type_with_Tax, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The collected-values and by-customer payment-type reports each have a flag named
            ' after their label.
            Case "Payment Type with Collected Values"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_payment_type_with_collected_values) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Payment_Type_with_Collected_Values, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Payment Type by Customer"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_payment_type_by_customer) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Payment_Type_by_Customer, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The entertainment and OC allowances each have a summary and a per-customer detail
            ' entry, giving four independent flags.
            Case "Allowance (Entertainment)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_allowance_entertainment) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Allowance_Entertainment, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The label's "With Details by Customer" is shortened to with_detail in the flag and
            ' With_Detail in the enum.
            Case "Allowance (Entertainment) With Details by Customer"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_allowance_entertainment_with_detail) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Allowance_Entertainment_With_Detail, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            Case "Allowance (OC)"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_allowance_oc) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Allowance_OC, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' For the OC variant the flag and enum use the plural with_details, unlike the
            ' singular entertainment variant above.
            Case "Allowance (OC) With Details by Customer"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_allowance_oc_with_details) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Allowance_OC_With_Details, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Aging follows the dialog pattern unchanged, still starting from the current-month
            ' range.
            Case "Aging"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_aging) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Aging, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()

            ' The label is plural, while the flag and enum are singular,
            ' incomplete_payment_receipt.
            Case "Incomplete Payment Receipts"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_incomplete_payment_receipt) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Incomplete_Payment_Receipt, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Sales By Points has its own flag and enum and passes the same default range.
            Case "Sales By Points"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_sales_by_points) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Sales_By_Points, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The label reads Credits Cards, the enum is Credit_Cards_By_Day, and the flag leaves
            ' out report.
            Case "Credits Cards By Day"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_credit_cards_by_day) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Credit_Cards_By_Day, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The by-month credit-card report still receives a single-month range; any longer
            ' range has to be set in the dialog.
            Case "Credits Cards By Month"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_credit_cards_by_month) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Credit_Cards_By_Month, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The case label is spelled Seleted and must stay identical to the tree caption, while
            ' the flag and enum spell selected.
            Case "Seleted Payment Type Report"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_selected_payment_type) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Selected_Payment_Type_Report, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The bank-card history entry uses a flag and enum that follow its label.
            Case "Bank Card Payment History"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_bank_card_payment_history) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Bank_Card_Payment_History, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The room-service flag, like the credit-card flags, leaves report out of its name.
            Case "Room Service"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_room_service) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Room_Service, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Total Bank Charges is the last plain dialog entry before the helper-based hourly
            ' exports.
            Case "Total Bank Charges"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_total_bank_charges) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Total_Bank_Charges, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' Labels ending in an asterisk match only with the asterisk included. From here to the
            ' end, each entry calls a dedicated helper of this partial class and exits, except the
            ' report-generator entry, which opens a separate manager form, and the 80mm hourly
            ' entry, which uses frmReportOption.
            Case "Hourly Report*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_hourly) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                hourlyReport()
                Exit Sub
            ' The next hourly entry has a flag of its own, separate from the generic hourly flag
            ' above.
            Case "Hourly Report For JalraVan*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_hourly_jalravan) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                HourlyReportJalraVan()
                Exit Sub
            ' This entry opens a separate manager form modally. It has no Exit Sub, so it ends by
            ' falling through to the end of the Select.
            Case "JalraVan Report Generator"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_jalravan_report_generator) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmJalraVanManager.ShowDialog()
            ' This entry and the next call one helper with different rptType_selection values, so
            ' the argument, not a separate method, picks the output.
            Case "Hourly Report For Design Village*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_hourly_report_for_design_village) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                hourlyDesignVillage(clsReportPrinter3x.rptType_selection.hourly_report_png_design_village)
                Exit Sub
            Case "Hourly Report For Jurong Point*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_hourly_report_for_jurong_point) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                hourlyDesignVillage(clsReportPrinter3x.rptType_selection.hourly_report_jurong_point)
                Exit Sub
            ' Like the hourly entries, this label calls its own helper and exits once the helper
            ' returns.
            Case "TEQ Solutions SDN BHD*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_teq_solutions) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                TEQSolutions()
                Exit Sub
            ' This is the only starred entry routed through frmReportOption, using the
            ' Hourly_Report_80mm_V3 enum and the same current-month range.
            Case "Hourly Report (80mm)*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_hourly_80mm) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                frmReportOption.loadReport(frmReportOption.reportName.Hourly_Report_80mm_V3, True, New DateTime(Now.Year, Now.Month, 1), New DateTime(Now.Year, Now.AddMonths(1).Month, 1), "")
                frmReportOption.ShowDialog()
            ' The remaining starred entries each pair one flag with one helper. All prompting,
            ' file writing or printing happens inside that helper.
            Case "Far East Organization*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_far_east_organisation) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                FarEast()
                Exit Sub
            Case "Capitaland*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_capitaland) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If

                Capitaland()
                Exit Sub
            ' Labels without an asterisk in this group still match only on their exact text.
            Case "Gateway@KLIA2"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_klia2) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If

                GatewayAtKLIA2()
                Exit Sub
            Case "West Coast Plaza*"

                WestCoastPlaza()
                Exit Sub
            Case "The Quill City Mall*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_the_quill_city_mall) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                QuillCity()
                Exit Sub
            Case "Sungei Wang Plaza*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_Disable_receipt_report_sungei_wang_plaza) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                SgWangPlaza()
                Exit Sub
            Case "One Utama Mall*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_one_utama_mall) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                OneUtama()
                Exit Sub
            ' Each of these entries returns with Exit Sub straight after its helper, so nothing
            ' else runs in this handler afterwards.
            Case "Paradigm Mall*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_paradigm_mall) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                ParadigmMall()
                Exit Sub
            Case "Hourly Report For The Seletar Mall*"
                TheSeletarMall()
                Exit Sub
            Case "Dpulze Mall*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_dpulze_mall) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                Dpulze()
                Exit Sub
            Case "Atria Mall"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_atria_mall) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                Atria()
                Exit Sub
            Case "Kuantan City Mall*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_kuantan_city_mall) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                KuantanCityMall()
                Exit Sub
            Case "Melawati Mall*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_melawati_mall) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                MelawatiMall()
                Exit Sub
            Case "City Square*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_hourly_report_for_design_village) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                CitySquare()
                Exit Sub
            ' The helper here takes an rptType_selection value, the same way the paired hourly
            ' entries above do.
            Case "IOI City Mall*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_hourly_report_for_design_village) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                hourlyIOICityMall(clsReportPrinter3x.rptType_selection.hourly_report_ioi_city_mall)
                Exit Sub
            Case "Tangent 360 JSON*"
                If WELSALIX3x.getPermissionDT(dt2, WELSALIX3x.perm_disable_receipt_report_hourly_report_for_design_village) Then
                    MsgBox("Permission denied.")
                    Exit Sub
                End If
                hourlyTangent360JSON(clsReportPrinter3x.rptType_selection.hourly_report_ioi_city_mall)
                Exit Sub
        End Select
' ExitCase is the jump target of the prepaid denial. Every branch that neither exits nor jumps
' also arrives here when its case ends, and nothing runs between this label and End Sub.
ExitCase:

    End Sub

End Class
