' Prepares the report-options form for one chosen report. loadReport first hides every optional
' filter, clears the order-by list and the report-file field, and seeds the date range. A single
' Select Case on the report kind then shows only the filters that report uses and sets its title.
' The hide and show helpers it calls, and the fields reportType and devExpressReportFile, all
' belong to this form, so whatever one call leaves behind is the starting state for the next call.
' Because the branches mostly switch controls on, the reset block must run before the branch;
' dropping one hide call would let a filter from a previously loaded report stay visible.
Partial Public Class frmReportOption
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Callers pass the report kind, a flag saying whether to use their own date range, the range
    ''' itself, and, for the devExpress report kinds, a report value that is otherwise ignored. The
    ''' method returns nothing. Its result is the state of the form: which filter controls are
    ''' visible, the text of lblReportTitle, and the two fields reportType and devExpressReportFile.
    ''' dateFrom and dateTo are read only when useDate is True.
    ''' </summary>
    Public Sub loadReport(ByVal report_name As reportName, useDate As Boolean, dateFrom As Date, dateTo As Date, Optional devExpressReport As String = "")

        ' Every optional filter group is hidden up front, so each branch below only has to show
        ' what its report needs. The date controls are not in this reset list. Branches that call
        ' neither showdate nor hidedate therefore keep whatever date visibility the previous load
        ' left on this form instance.
        hideCategory()
        hideOption()
        hideShift()
        hideBLD()
        hideLD()
        hidePaymentType()
        hideListEmployee()
        hideListCustomer()
        hideListEmployeeDepartment()
        hideListEmployeeGroup()
        hideTop()
        hideListTaxCode()
        hideTerminal()
        hideListVendor()
        hidePosNeg()

        ' The order-by box and the tax-calculation box are also reset to hidden. Only
        ' item_sales_OrderByQuantity makes cboOrderBy visible again, and only the three summary
        ' reports pass True to showCboTaxCalcu.
        cboOrderBy.Visible = False
        showCboTaxCalcu(False)

        ' This field is cleared on every load so that a value from an earlier devExpress report
        ' cannot carry into a different report. Only the devExpress branches at the end copy the
        ' devExpressReport argument into it. When the caller omits that argument, the field stays
        ' empty even for those kinds.
        devExpressReportFile = ""

        ' With useDate the caller's range is used as given. Nothing here checks that dateFrom
        ' comes before dateTo. Both pickers are filled even for reports whose branch later hides
        ' them.
        If useDate = True Then
            dtpDateFrom.Value = dateFrom
            dtpDateto.Value = dateTo
        Else
            ' The default range runs from day 1 of the current month to day 1 of the next month.
            ' For example, a call made during month 3 gets day 1 of month 3 to day 1 of month 4.
            ' In month 12, AddMonths(1) rolls into month 1, so the year is also read from the
            ' shifted date rather than from Now.Year; that gives day 1 of month 1 of the following
            ' year.
            dtpDateFrom.Value = New Date(Now.Year, Now.Month, 1)
            dtpDateto.Value = New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1)
        End If

        ' The list is emptied on each load because only one branch refills it. Without this clear,
        ' the two order-by entries would be appended again every time that report is reloaded into
        ' the same form.
        cboOrderBy.Items.Clear()

        ' An index of -1 removes any day selection left by a previous load instead of choosing a
        ' default entry.
        cboReportDay.SelectedIndex = -1

        ' Records which report the form is now set up for. Several branches below share identical
        ' title text, so this value, not lblReportTitle, is what tells those reports apart.
        reportType = report_name
        ' A kind that matches no Case leaves every reset filter hidden and the date pickers as
        ' they were. It also keeps the previous title text, because the title is assigned only
        ' inside the branches.
        Select Case report_name
            Case reportName.vendor_info
                ' Vendor information takes no date range, so the pickers are hidden even though
                ' their values were set above. The same applies to vendor_list and
                ' vendor_item_list below.
                hidedate()

                lblReportTitle.Text = "Vendor information"

            ' The three vendor sales and receive reports pair the date range with the vendor list
            ' filter.
            Case reportName.vendor_Item_Sales_ByMonth
                showdate()
                showListVendor()

                lblReportTitle.Text = "Vendor Sales Report (Vendor Item)"
            Case reportName.vendor_Item_Sales_ByMonth_Trans
                showdate()
                showListVendor()

                lblReportTitle.Text = "Vendor Sales Report (Transaction)"
            Case reportName.vendor_item_receive_report
                showdate()
                showListVendor()

                lblReportTitle.Text = "Vendor Item Receive Report"
            Case reportName.vendor_list
                hidedate()

                lblReportTitle.Text = "Vendor list"
            Case reportName.vendor_item_list

                hidedate()
                lblReportTitle.Text = "Vendor Item list"
            Case reportName.receipt_status
                showdate()
                lblReportTitle.Text = "Receipt status report"
            ' This is the only report that uses the order-by box. Its entries are added in this
            ' order, so index 0 means order by quantity and index 1 means order by item sales
            ' value. No entry is pre-selected here, because the items were cleared above and no
            ' SelectedIndex is set.
            Case reportName.item_sales_OrderByQuantity
                showdate()
                showcategory()

                lblReportTitle.Text = "Item sales report by Quantity"
                cboOrderBy.Visible = True
                cboOrderBy.Items.Add("Order by quantity")
                cboOrderBy.Items.Add("Order by item sales value")
            ' The reorder-level check hides the dates but can still be narrowed by vendor. It is
            ' the only vendor-filtered report without a date range.
            Case reportName.item_approaching_reoder_level
                hidedate()
                showListVendor()

                lblReportTitle.Text = "Item approaching reorder level"
            ' The plain category-with-tax report shows dates and terminal but not the category
            ' filter. The 80mm variant below adds showcategory, while the opened-by variant
            ' matches this one.
            Case reportName.item_sales_by_category
                showdate()
                showTerminal()

                lblReportTitle.Text = "Item Sales by Category with Tax"

            Case reportName.item_sales_by_category_80
                showcategory()
                showdate()
                showTerminal()

                lblReportTitle.Text = "Item Sales by Category with Tax (80mm)"

            Case reportName.item_sales_by_category_by_opened_by
                showdate()
                showTerminal()

                lblReportTitle.Text = "Item Sales by Category By Opened By"

            ' Stock on hand is shown without a date range; profit_cost_of_stock_balance further
            ' down does the same.
            Case reportName.stockOnhandSummary
                hidedate()

                lblReportTitle.Text = "Stock On Hand Summary Report"

            Case reportName.service_by
                showdate()

                lblReportTitle.Text = "Service by report"

            Case reportName.category
                showdate()

                lblReportTitle.Text = "Category Sales "

            ' showTop receives two captions here, sales and receipts opened. The item sales
            ' reports below pass sales and quantity sold instead, so the top choice depends on the
            ' report.
            Case reportName.customer_total_sales_only
                showdate()
                showTop("Sales", "Receipts Opened")
                lblReportTitle.Text = "Customer with Total Sales"

            Case reportName.customer_no_sales
                showdate()

                lblReportTitle.Text = "Customer with No Sales"

            Case reportName.contact_service_vehicle
                showdate()

                ' After showdate, the to-date label and picker are hidden again, which leaves this
                ' report with only a start date. dtpDateto still holds the value set above.
                lbldateto.Visible = False
                dtpDateto.Visible = False
                lblReportTitle.Text = "Vehicle Contact Service"

            ' customer_sales and customer_sales_2 show the same three filters: dates, category and
            ' terminal. customer_sales_by_time shows only the dates.
            Case reportName.customer_sales
                showdate()
                showcategory()
                showTerminal()

                lblReportTitle.Text = "Item sales by customer"
            Case reportName.customer_sales_2
                showdate()
                showcategory()
                showTerminal()

                lblReportTitle.Text = "Item sales by customer 2"
            Case reportName.customer_sales_by_time
                showdate()

                lblReportTitle.Text = "Item sales by customer by time"

            Case reportName.customer_last_visit
                showdate()

                lblReportTitle.Text = "Customer Last Visit"

            Case reportName.service_by_detail
                showdate()

                lblReportTitle.Text = "Service by detail report"

            Case reportName.service_by_detail_with_receipt_no
                showdate()

                lblReportTitle.Text = "Service by detail with receipt number report"

            ' Service by category shows dates, category and the employee list, the same set as
            ' item_sales_by_type further down.
            Case reportName.service_by_category
                showdate()
                showcategory()
                showListEmployee()

                lblReportTitle.Text = "Service by Category Report"

            ' Item sales, barcode, 80mm and 80mm-with-set all show dates, category and the top
            ' filter with the sales and quantity captions. Of these, only the 80mm report also
            ' shows the terminal filter.
            Case reportName.item_sales_report
                showdate()
                showcategory()
                showTop("Sales", "Quantity Sold")
                lblReportTitle.Text = "Item sales report"
            Case reportName.item_sales_barcode

                showdate()
                showcategory()
                showTop("Sales", "Quantity Sold")
                lblReportTitle.Text = "Item sales (Barcode) report"
            Case reportName.item_sales_report_80

                showdate()
                showcategory()
                showTop("Sales", "Quantity Sold")
                showTerminal()
                lblReportTitle.Text = "Item Sales Report"

            Case reportName.item_sales_report_80_with_set

                showdate()
                showcategory()
                showTop("Sales", "Quantity Sold")

                lblReportTitle.Text = "Item Sales Report - New"

            ' Unlike the item sales report above, these category-filtered variants, from open-by
            ' through serial, do not show the top filter.
            Case reportName.item_sales_with_open_by_report

                showdate()
                showcategory()

                lblReportTitle.Text = "Item sales with open by report"

            Case reportName.item_sales_by_type

                showdate()
                showcategory()
                showListEmployee()

                lblReportTitle.Text = "Item Sales by Type"

            ' The payment type reports, here and further down, show the terminal filter with the
            ' dates. payment_type_by_customer instead shows the customer list.
            Case reportName.payment_type_with_item_sales

                showdate()
                showTerminal()

                lblReportTitle.Text = "Payment Type with Item Sales"

            Case reportName.voided_by
                showdate()

                lblReportTitle.Text = "Voided by report"

            ' Opened by is the only report that shows the employee group list. It appears together
            ' with the employee list.
            Case reportName.opened_by
                showdate()
                showListEmployeeGroup()
                showListEmployee()

                lblReportTitle.Text = "Opened by report"

            Case reportName.opened_by_detail
                showdate()

                lblReportTitle.Text = "Opened by detail report"

            ' Single-vehicle history hides the dates. The maker, model and list vehicle reports
            ' that follow show dates and the customer list instead.
            Case reportName.vehicle_single_pos_history
                hidedate()

                lblReportTitle.Text = "Single vehicle POS service report"

            Case reportName.vehicle_by_maker_pos_history
                showdate()
                showListCustomer()

                lblReportTitle.Text = "POS service report by vehicle maker"

            Case reportName.vehicle_by_model_pos_history
                showdate()
                showListCustomer()

                lblReportTitle.Text = "POS service report by vehicle model"

            Case reportName.vehicle_pos_list
                showdate()
                showListCustomer()

                lblReportTitle.Text = "POS service report for vehicle"

            ' Vehicle sales shows four filter groups: dates, category, terminal and customer list.
            Case reportName.vehicle_sales
                showdate()
                showcategory()
                showTerminal()
                showListCustomer()

                lblReportTitle.Text = "Item sales by vehicle"

            Case reportName.hourly_report_80mm
                showdate()

                lblReportTitle.Text = "Hourly Traffic Report (80mm)"

            Case reportName.invoice_gst
                showdate()

                lblReportTitle.Text = "GST by Invoice"

            ' Only the plain invoice list adds the customer list. Its commission and balance
            ' variants show dates only.
            Case reportName.invoice_list
                showdate()
                showListCustomer()

                lblReportTitle.Text = "Invoice List"

            Case reportName.invoice_list_with_commission
                showdate()

                lblReportTitle.Text = "Invoice List with Commission"

            Case reportName.invoice_list_with_balance
                showdate()

                lblReportTitle.Text = "Invoice List with Balance"

            Case reportName.customer_next_service_report
                showdate()

                lblReportTitle.Text = "Customer's Upcoming Service Date"

            Case reportName.item_selling_price_history_report
                showdate()

                lblReportTitle.Text = "Item selling price history report"

            Case reportName.item_sales_by_discount

                showdate()
                showcategory()

                lblReportTitle.Text = "Item sales by discount"

            Case reportName.item_sales_with_remark

                showdate()
                showcategory()

                lblReportTitle.Text = "Item sales with remark"

            Case reportName.item_sales_by_prepaid

                showdate()
                showcategory()

                lblReportTitle.Text = "Item sales by prepaid"

            Case reportName.item_sales_by_serial

                showdate()
                showcategory()

                lblReportTitle.Text = "Item sales by serial"

            ' Item sales by cash shows no payment type filter, while the bank card report next to
            ' it does.
            Case reportName.item_sales_by_cash

                showdate()

                lblReportTitle.Text = "Item sales by cash"
            Case reportName.item_sales_by_credit_card

                showdate()
                ' Two arguments are passed to showPaymentType here, whereas
                ' selected_payment_type_with_sales passes Nothing.
                showPaymentType(3, 4)
                lblReportTitle.Text = "Item sales by bank card"

            ' This is one of three summary reports that turn the tax-calculation box back on,
            ' alongside summary_report and summary_cust_report.
            Case reportName.summarywithcat_report
                showdate()
                showCboTaxCalcu(True)

                lblReportTitle.Text = "Summary with Category Report"
            Case reportName.receipt_extra_discount
                showdate()
                lblReportTitle.Text = "Receipt Extra Discount"

            Case reportName.allowance_oc
                showdate()
                lblReportTitle.Text = "Allowance Report (OC)"
            Case reportName.allowance_oc_details_by_customer
                showdate()
                lblReportTitle.Text = "Allowance Report (OC) Details by Customer"
            Case reportName.allowance_entertainment
                showdate()
                lblReportTitle.Text = "Allowance Report (Entertainment)"
            Case reportName.allowance_entertainment_details_by_customer
                showdate()
                lblReportTitle.Text = "Allowance Report (Entertainment) Details by Customer"
            Case reportName.appointment_agenda
                showdate()
                showListEmployee()

                lblReportTitle.Text = "Appointment"
            Case reportName.room_service
                showdate()

                lblReportTitle.Text = "Room Service"
            Case reportName.receipt_log
                showdate()

                lblReportTitle.Text = "Receipt Log"
            Case reportName.po_invoice_summary
                showdate()

                lblReportTitle.Text = "Purchase Order Invoice Summary"
            ' Z-Report is the only branch that shows the shift filter. It also shows the dates and
            ' the terminal.
            Case reportName.z_report
                showdate()
                showShift()
                showTerminal()

                lblReportTitle.Text = "Z-Report"
            Case reportName.average_sales_per_pax
                showdate()

                lblReportTitle.Text = "Average Sales Per Pax"
            ' Lunch-and-dinner uses showLD, while the breakfast, lunch and dinner reports further
            ' down use showBLD. Both groups were hidden in the reset, so only the one called here
            ' is visible.
            Case reportName.lunch_and_dinner_sales
                showdate()
                showLD()

                lblReportTitle.Text = "Lunch And Dinner Sales"
            Case reportName.voided_by_void_date
                showdate()

                lblReportTitle.Text = "Voided By Void Date"
            Case reportName.voidedOR
                showdate()

                lblReportTitle.Text = "Voided Official Receipts"
            Case reportName.item_sales_with_void
                showdate()

                lblReportTitle.Text = "Item Sales"
            Case reportName.credit_card_sales_by_day
                showdate()

                lblReportTitle.Text = "Credit Card Sales By Day"
            Case reportName.credit_card_sales_by_month
                showdate()

                lblReportTitle.Text = "Credit Card Sales By Month"
            Case reportName.item_sales_by_tax_code
                showdate()
                showcategory()

                lblReportTitle.Text = "Item Sales By Tax Code"
            ' The servicer variant of opened-by detail shows the employee list and category, the
            ' item-description variant shows the terminal, and plain opened_by_detail shows dates
            ' only.
            Case reportName.opened_by_detail_with_servicer
                showdate()
                showListEmployee()
                showcategory()

                lblReportTitle.Text = "Opened by Details with Servicer"
            Case reportName.opened_by_detail_with_item_desc
                showdate()
                showTerminal()

                lblReportTitle.Text = "Opened by Details with Item Description"
            Case reportName.employee_info
                hidedate()

                lblReportTitle.Text = "Employee Information"
            Case reportName.petty_cash
                showdate()

                lblReportTitle.Text = "Petty Cash Report"
            ' The profit-and-cost version of the item sales report shows category but not the top
            ' or terminal filters of the other item sales reports.
            Case reportName.item_sales_report_80_profit_cost
                showdate()
                showcategory()
                lblReportTitle.Text = "Item sales Report (with profit and cost)"
            Case reportName.payment_type_day_with_profit
                showdate()
                showTerminal()

                lblReportTitle.Text = "Payment Type Report by Day With Profit"

            Case reportName.payment_type_day

                showdate()
                showTerminal()

                lblReportTitle.Text = "Payment Type Report by Day"

            Case reportName.payment_type_by_customer

                showdate()
                showListCustomer()

                lblReportTitle.Text = "Payment Type Report by Customer"

            Case reportName.item_sales_report_with_total_sales
                showdate()

                lblReportTitle.Text = "Item Sales with Total Sales"

            Case reportName.service_history_list
                showdate()

                lblReportTitle.Text = "Service History List"

            Case reportName.service_history_contact
                showdate()

                lblReportTitle.Text = "Service History of Customers"

            Case reportName.service_history_by
                showdate()

                lblReportTitle.Text = "Service History by Employees"

            Case reportName.receipt_detail_exclusive
                showdate()

                lblReportTitle.Text = "Receipt Details (Exclusive Tax)"

            Case reportName.receipt_detail_inclusive
                showdate()

                lblReportTitle.Text = "Receipt Details (Inclusive Tax)"

            Case reportName.payment_type_with_item_sales_80
                showdate()
                showTerminal()

                lblReportTitle.Text = "Payment Type Report"

            Case reportName.customer_purchase_history
                showdate()

                lblReportTitle.Text = "Customer Purchase History"

            Case reportName.customer_soa
                showdate()

                lblReportTitle.Text = "Customer Statement of Account"

            Case reportName.item_batch_expiration
                showdate()

                lblReportTitle.Text = "Item Batch Expiration"

            Case reportName.cost_of_goods_sold
                showdate()

                lblReportTitle.Text = "Cost of Good Sold"

            Case reportName.credit_note
                showdate()

                lblReportTitle.Text = "Credit Note Report"

            Case reportName.item_purchase_history
                showdate()

                lblReportTitle.Text = "Item Purchase History"

            ' This is the only report that shows the positive/negative filter. The
            ' balance-and-remark variant below shares its title text but not this filter.
            Case reportName.item_transaction_history
                showdate()
                showPosNeg()
                lblReportTitle.Text = "Selected Item Transaction History"

            Case reportName.item_transaction_history_with_bal_and_remark
                showdate()

                lblReportTitle.Text = "Selected Item Transaction History"

            Case reportName.item_sales_by_member_category
                showdate()

                lblReportTitle.Text = "Item Sales by Member Category"

            Case reportName.receipt_detail_custom
                showdate()

                lblReportTitle.Text = "Custom Receipt Details (Inclusive Tax)"

            Case reportName.service_individual
                showdate()

                lblReportTitle.Text = "Individual Service History"

            Case reportName.bank_charges
                showdate()

                lblReportTitle.Text = "Total Bank Charges"

            Case reportName.daily_sales_summary
                showdate()

                lblReportTitle.Text = "Daily Sales Report Summary"

            Case reportName.call_list
                showdate()

                lblReportTitle.Text = "Call Details List"

            Case reportName.receipt_tax
                showdate()

                lblReportTitle.Text = "Receipt with Tax Summary"

            Case reportName.item_sales_by_category_with_barcode
                showdate()

                lblReportTitle.Text = "Item Sales by Category with Barcode"

            ' Stock balance is the only branch that shows the option filter.
            Case reportName.stock_balance
                showdate()
                showOption()
                lblReportTitle.Text = "Opening and Closing Balance"

            ' Profit and cost of stock balance hides both the dates and the option filter.
            ' hideOption already ran in the reset, so the option stays hidden either way.
            Case reportName.profit_cost_of_stock_balance
                hidedate()
                hideOption()
                lblReportTitle.Text = "Profit and Cost of Stock Balance"

            Case reportName.credit_note_of_customer
                showdate()

                lblReportTitle.Text = "Credit Note of Customer"

            Case reportName.service_history_status_daily
                showdate()

                lblReportTitle.Text = "Daily Service History by Status"

            Case reportName.service_history_status_monthly
                showdate()

                lblReportTitle.Text = "Monthly Service History by Status"

            Case reportName.receipt_payment_type_bank_charges
                showdate()

                lblReportTitle.Text = "Receipt by Payment Types with Bank Charges"

            Case reportName.receipt_gst
                showdate()

                lblReportTitle.Text = "GST by Receipts"

            Case reportName.receipt_gst_details
                showdate()

                lblReportTitle.Text = "GST by Receipts Details"

            Case reportName.payment_type_with_sales
                showdate()
                showTerminal()

                lblReportTitle.Text = "Payment Types with Sales"

            Case reportName.recurr_status
                showdate()

                lblReportTitle.Text = "Recurrence by Status"

            Case reportName.receipt_payment_details
                showdate()

                lblReportTitle.Text = "Receipt with Payment Details"

            Case reportName.receipt_payment_type_tax
                showdate()

                lblReportTitle.Text = "Receipt by Payment Types with Tax"

            Case reportName.receipt_payment_type_service
                showdate()

                lblReportTitle.Text = "Receipt by Payment Types with Serv. Charges"

            ' The commission reports show the department list together with the employee list. The
            ' same pair appears for both commission variants of this report and for both
            ' commission variants of service_by further down.
            Case reportName.receipt_detail_with_commission
                showdate()
                showListEmployeeDepartment()
                showListEmployee()

                lblReportTitle.Text = "Receipt Detail with Commission"

            Case reportName.receipt_detail_with_commission_with_tax
                showdate()
                showListEmployeeDepartment()
                showListEmployee()
                lblReportTitle.Text = "Receipt Detail with Commission (With Tax)"
            Case reportName.daily_table_serve_pax
                showdate()

                lblReportTitle.Text = "Daily Table Serve Pax"

            Case reportName.daily_credit_report_by_terminal_and_customer_group
                showdate()

                lblReportTitle.Text = "Daily Credit Report"

            ' Daily item sales summary is one of the few daily reports that also offers the
            ' category filter.
            Case reportName.daily_item_sales_summary
                showdate()
                showcategory()

                lblReportTitle.Text = "Daily Item Sales Summary"

            Case reportName.case_task_summary
                showdate()

                lblReportTitle.Text = "Case and Task Summary by Customer"

            Case reportName.item_sales_report_desc
                showdate()
                showTerminal()

                lblReportTitle.Text = "Item Sales with Desciption"

            Case reportName.item_sales_report_with_total_sales_desc
                showdate()

                lblReportTitle.Text = "Item Sales with Total Sales and Desc."
            Case reportName.call_list_individual
                showdate()

                lblReportTitle.Text = "Customer Call Details List"

            Case reportName.service_by_custom
                showdate()
                lblReportTitle.Text = "Service By Custom Report"
            Case reportName.order_report
                showdate()
                lblReportTitle.Text = "Order Report"
            Case reportName.receipt_payment_type_details
                showdate()
                lblReportTitle.Text = "Receipt by Payment Type with Details"

            Case reportName.prepaid_history_contact
                showdate()
                lblReportTitle.Text = "Prepaid Credit History by Contact"

            Case reportName.prepaid_history_contact_adjust
                showdate()
                lblReportTitle.Text = "Prepaid Credit History Adjusted by Contact"

            Case reportName.prepaid_history_summary
                showdate()
                lblReportTitle.Text = "Monthly Prepaid Credit History Summary"

            Case reportName.opened_by_detail_with_sales_tax
                showdate()
                lblReportTitle.Text = "Opened by Details with Sales + Tax"

            Case reportName.opened_by_with_item_sales
                showdate()
                showListEmployee()

                lblReportTitle.Text = "Opened by with Item Sales"
            Case reportName.receipt_gst_total
                showdate()
                lblReportTitle.Text = "GST by Receipt with Total"

            Case reportName.item_sales_report_with_total_sales_salestax
                showdate()
                lblReportTitle.Text = "Item Sales with Total Sales and Sales + Taxes"

            ' Both breakfast, lunch and dinner reports share showBLD and differ only in title and
            ' reportType.
            Case reportName.breakfast_lunch_and_dinner_sales
                showdate()
                showBLD()
                lblReportTitle.Text = "Breakfast, Lunch And Dinner Sales"

            Case reportName.breakfast_lunch_and_dinner_sales_with_items
                showdate()
                showBLD()
                lblReportTitle.Text = "Breakfast, Lunch And Dinner Sales With Items"

            Case reportName.aging_receipt
                showdate()
                lblReportTitle.Text = "Incomplete Payment Receipts"

            ' Summary report combines the tax-calculation box with the terminal filter.
            ' summarywithcat_report and summary_cust_report show the tax box without the terminal.
            Case reportName.summary_report
                showdate()
                showCboTaxCalcu(True)
                showTerminal()
                lblReportTitle.Text = "Summary Report"

            Case reportName.payment_type_with_sales_80
                showdate()
                showTerminal()
                lblReportTitle.Text = "Payment Types with Sales Report"

            Case reportName.daily_summary
                showdate()
                lblReportTitle.Text = "Daily Summary"

            Case reportName.daily_summary_with_tax
                showdate()
                lblReportTitle.Text = "Daily Summary with Tax"

            Case reportName.opened_by_comm
                showdate()
                lblReportTitle.Text = "Opened by Commission"

            Case reportName.service_by_comm
                showdate()
                showListEmployeeDepartment()
                showListEmployee()
                lblReportTitle.Text = "Service by Commission"
            Case reportName.service_by_comm_with_tax
                showdate()
                showListEmployeeDepartment()
                showListEmployee()
                lblReportTitle.Text = "Service by Commission (With Tax)"
            ' The profit commission report shows the employee list without the department list
            ' that the other service_by commission reports add.
            Case reportName.service_by_profit_comm
                showdate()
                showListEmployee()
                lblReportTitle.Text = "Service by Profit Commission"
            Case reportName.item_serial_status
                showdate()
                lblReportTitle.Text = "Item Serial Status Report"
            Case reportName.customer_redemption_balance
                showdate()
                lblReportTitle.Text = "Customers Redemption Balance Summary"
            Case reportName.customer_redemption_history
                showdate()
                lblReportTitle.Text = "Customer Redemption History"

            Case reportName.customer_redemption_history_summary
                showdate()
                showcategory()
                lblReportTitle.Text = "Monthly Customer Redemption History Summary"
            Case reportName.item_transaction_history_full
                showdate()
                lblReportTitle.Text = "Items Transaction History"
            ' The hourly and daily item sales reports add the category filter. hourly_report_80mm
            ' above shows dates only.
            Case reportName.item_sales_report_hourly
                showdate()
                showcategory()
                lblReportTitle.Text = "Hourly Item Sales"
            Case reportName.item_sales_report_daily
                showdate()
                showcategory()
                lblReportTitle.Text = "Daily Item Sales"
            Case reportName.receipt_tax_voucher_coupon
                showdate()
                lblReportTitle.Text = "Receipt with Tax Summary (with Voucher/Coupon)"

            Case reportName.jobsheet_order_list
                showdate()
                lblReportTitle.Text = "Order List without Payment"
            Case reportName.jobsheet_collected
                showdate()
                lblReportTitle.Text = "Collected Items"
            Case reportName.jobsheet_item_order
                showdate()
                lblReportTitle.Text = "Item Ordered List"
            Case reportName.jobsheet_cash_to_date
                showdate()
                lblReportTitle.Text = "Cash-to-date"
            Case reportName.jobsheet_uncollected
                showdate()
                lblReportTitle.Text = "Uncollected Items"
            Case reportName.item_option
                showdate()
                lblReportTitle.Text = "Item Options"
            Case reportName.profit
                showdate()
                lblReportTitle.Text = "Profit Report"
            Case reportName.daily_summary_with_taxcode
                showdate()
                lblReportTitle.Text = "Daily Summary with Tax Code"
            Case reportName.payment_type_with_collected
                showdate()
                showTerminal()
                lblReportTitle.Text = "Payment Types with Collected Values"
            ' Plain aging shows dates only. The item and vehicle aging variants add the customer
            ' list.
            Case reportName.aging
                showdate()
                lblReportTitle.Text = "Aging Report"
            Case reportName.aging_item
                showdate()
                showListCustomer()
                lblReportTitle.Text = "Aging with Items Report"

            Case reportName.summary_cust_report
                showdate()
                showCboTaxCalcu(True)
                lblReportTitle.Text = "Customised Summary Report"

            Case reportName.customer_sales_individual
                showdate()

                lblReportTitle.Text = "Selected Customer  Receipt Sales Report"

            Case reportName.customer_itemsales_individual
                showdate()

                lblReportTitle.Text = "Selected Customer Item Sales Report"
            Case reportName.item_sales_report_selected
                showdate()

                lblReportTitle.Text = "Selected Item Sales Report"

            ' Only the details report in the petty cash group shows the terminal filter. The
            ' plain, weekly and monthly petty cash reports show dates only.
            Case reportName.petty_cash_details
                showdate()
                showTerminal()
                lblReportTitle.Text = "Petty Cash Details Report"
            Case reportName.petty_cash_weekly_summary
                showdate()

                lblReportTitle.Text = "Petty Cash Weekly Summary Report"
            Case reportName.petty_cash_monthly_summary
                showdate()

                lblReportTitle.Text = "Petty Cash Monthly Summary Report"

            Case reportName.monthly_sales
                showdate()

                lblReportTitle.Text = "Monthly Sales Report"

            Case reportName.item_sales_by_tax_code_details
                showdate()

                lblReportTitle.Text = "Item Details Sales by Taxcode"

            Case reportName.item_sales_with_remark_details
                showdate()

                lblReportTitle.Text = "Item sales Details with remark"

            Case reportName.item_sales_with_remark_details_2
                showdate()

                lblReportTitle.Text = "Item sales Details with remark 2"

            Case reportName.item_sales_with_cost_n_profit_details
                showdate()

                lblReportTitle.Text = "Item sales Details with Cost And Profit"

            Case reportName.salesbypoints
                showdate()

                lblReportTitle.Text = "Sales by Points"

            Case reportName.daily_nets_pay
                showdate()

                lblReportTitle.Text = "Daily Nets Payment"

            Case reportName.delivered_by
                showdate()

                lblReportTitle.Text = "Delivered By Report"
            Case reportName.item_sales_with_latest_cost

                showdate()
                showcategory()

                lblReportTitle.Text = "Item sales with Latest Cost report"

            Case reportName.selected_payment_type_with_sales
                showdate()
                ' Nothing is passed here, unlike the two values given to showPaymentType by
                ' item_sales_by_credit_card.
                showPaymentType(Nothing)
                lblReportTitle.Text = "Selected Payment Types with Sales Report"
            Case reportName.receipt_gst_payment_details
                showdate()

                lblReportTitle.Text = "GST By Receipt With Payment Details"

            Case reportName.receipt_all_payment_type_details
                showdate()

                lblReportTitle.Text = "Receipt by All Payment Types with Details"

            ' Unlike every other branch, this one resizes the whole form to 467 by 493 and moves
            ' gcEmployee to 58,302 before showing the employee list. Nothing in this method
            ' restores that size or location, so they carry over to any report loaded next into
            ' the same form instance.
            Case reportName.receipt_customer
                showdate()
                showcategory()
                showListCustomer()
                showTerminal()
                Me.Size = New System.Drawing.Size(467, 493)
                gcEmployee.Location = New Point(58, 302)
                showListEmployee()

                lblReportTitle.Text = "Receipt By Customer"
            ' The commission and IC/member-number variants show the same filters minus the
            ' employee list. They also keep the title Receipt By Customer, so only reportType
            ' distinguishes the three reports.
            Case reportName.receipt_customer_with_commission
                showdate()
                showcategory()
                showListCustomer()
                showTerminal()
                lblReportTitle.Text = "Receipt By Customer"
            Case reportName.receipt_customer_with_ic_and_custom_member_no
                showdate()
                showcategory()
                showListCustomer()
                showTerminal()
                lblReportTitle.Text = "Receipt By Customer"
            Case reportName.goods_exchange
                showdate()

                lblReportTitle.Text = "Goods Exchange"
            Case reportName.receipt_detail_with_remark

                showdate()

                lblReportTitle.Text = "Receipt Details With Remark"
            Case reportName.receipt_detail_with_trans_remark

                showdate()

                lblReportTitle.Text = "Receipt Details With Transaction Remark"
            ' This is the only branch that shows the tax code list.
            Case reportName.salesWithTaxCodeType

                showdate()
                showListTaxCode()

                lblReportTitle.Text = "Sales with Tax Code Type"
            Case reportName.item_sales_report_with_onhand

                showdate()
                showcategory()

                lblReportTitle.Text = "Item Sales With Onhand Report"

            ' This branch and all_sales_by_customer set the same dummy title and the same filters,
            ' so only reportType separates them.
            Case reportName.dummy_sales_by_customer

                showdate()
                showcategory()
                lblReportTitle.Text = "Sales by Customer Dummy Report"

            Case reportName.all_sales_by_customer

                showdate()
                showcategory()
                lblReportTitle.Text = "Sales by Customer Dummy Report"
            Case reportName.item_sales_transaction_history

                showdate()
                lblReportTitle.Text = "Selected Item Sales Transaction History"

            Case reportName.receipt_payment_type_with_date

                showdate()
                lblReportTitle.Text = "Receipt By Payment Type with Date"
            Case reportName.aging_vehicle

                showdate()
                showListCustomer()
                lblReportTitle.Text = "Aging with Vehicle Report"
            Case reportName.aging_vehicle_details
                showdate()
                showListCustomer()
                lblReportTitle.Text = "Aging with Vehicle Details Report"
            Case reportName.close_shift_summary
                showdate()
                lblReportTitle.Text = "Close Shift Summary Report"
            Case reportName.daily_serve_pax_admin
                showdate()
                lblReportTitle.Text = "Daily Serve Pax Admin"
            Case reportName.daily_serve_pax_report
                showdate()
                lblReportTitle.Text = "Daily Serve Pax Report"
            Case reportName.locker_full
                showdate()
                lblReportTitle.Text = "Locker Transactions"
            ' Locker transactions by employee adds the employee list, while locker_full shows
            ' dates only.
            Case reportName.locker_trans_by_employee
                showdate()
                showListEmployee()
                lblReportTitle.Text = "Locker Transactions By Employee"
            Case reportName.po_detail
                showdate()
                lblReportTitle.Text = "Purchase Order Details"
            Case reportName.po_by_tax_code
                showdate()
                lblReportTitle.Text = "Purchase Order By Tax Code"

            Case reportName.or_detail

                showdate()
                lblReportTitle.Text = "Official Receipt Detail"
            Case reportName.inserted_by
                showdate()
                lblReportTitle.Text = "Inserted By Report"
            Case reportName.bank_card_payment_history
                showdate()
                lblReportTitle.Text = "Bank Card Payment History Report"

            ' From here on, the devExpress branches copy the caller's devExpressReport value into
            ' devExpressReportFile, which the reset otherwise left empty. Of these, only this one
            ' and the two invoice list kinds call showdate.
            Case reportName.devExpressInventoryItemTransactions
                showdate()
                devExpressReportFile = devExpressReport
                lblReportTitle.Text = "Inventory Item Transactions"
            ' The price list shows the category filter but calls neither showdate nor hidedate.
            ' Its date pickers therefore keep whatever visibility the previous load left.
            Case reportName.devExpressItemPriceList
                showcategory()
                devExpressReportFile = devExpressReport
                lblReportTitle.Text = "Item Price List"
            Case reportName.devExpressInvoiceList
                showdate()
                devExpressReportFile = devExpressReport
                lblReportTitle.Text = "Invoice List"
            Case reportName.devExpressInvoiceDetailList
                showdate()
                devExpressReportFile = devExpressReport
                lblReportTitle.Text = "Invoice Details List"
            ' This branch and the ones after it call no filter helpers at all. Every reset filter
            ' group stays hidden, and the date pickers keep the visibility left by the previous
            ' load.
            Case reportName.devExpressCustomerPrepaidCredit
                devExpressReportFile = devExpressReport
                lblReportTitle.Text = "Customer Prepaid Credit"
            Case reportName.devExpressGeneralLedger
                devExpressReportFile = devExpressReport
                lblReportTitle.Text = "General Ledger"
            Case reportName.devExpressPOSItemDeleteRecord
                devExpressReportFile = devExpressReport
                lblReportTitle.Text = "POS Item Delete Record"
            Case reportName.devExpressPOSPaymentHistory
                devExpressReportFile = devExpressReport
                lblReportTitle.Text = "POS Payment Hist"
            Case reportName.devExpressQueueNoHistReport
                devExpressReportFile = devExpressReport
                lblReportTitle.Text = "Queue Number History"
            Case reportName.devExpressReceiptReport
                devExpressReportFile = devExpressReport
                lblReportTitle.Text = "Receipt Report"
            Case reportName.devExpressReceiptList
                devExpressReportFile = devExpressReport
                lblReportTitle.Text = "Receipt Details"
            Case reportName.devExpressIngredientsReport
                devExpressReportFile = devExpressReport
                lblReportTitle.Text = "Ingredients Report"
            ' The catch-all devExpress kind sets the title to an empty string rather than keeping
            ' the previous report's title.
            Case reportName.devExpressOtherReports
                devExpressReportFile = devExpressReport
                lblReportTitle.Text = ""
        End Select

    End Sub
End Class
