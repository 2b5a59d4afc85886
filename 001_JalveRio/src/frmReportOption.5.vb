' Narrows the employee list from the group and department grids, lists the report identifiers the
' form works with, and opens the report designer. When group or department rows are selected,
' their uuids are joined into a quoted, comma-separated list and passed to populateLstEmployee:
' the department list goes in the first argument and the group list in the second. The design
' button takes the report text returned by showReport and extracts the SQL inside every
' commandtext element. Each query is unescaped, reshaped and run through tsql_mysql.t_my_select.
' The queries, the report type name and a one-row table of date and meal-time values are then
' handed to frmReportDesigner before it is shown.
Imports System.Text.RegularExpressions
Imports ixlavel

Partial Public Class frmReportOption
    Inherits System.Windows.Forms.Form

#Region "ddl & gvEmployee"

    ''' <summary>
    ''' Each selected row's groupuuid is quoted and appended, so rows with uuids g1 and g2 give
    ''' 'g1','g2'. Any department selection is ignored here because the department argument is
    ''' always sent empty. With no rows selected, both arguments are empty strings.
    ''' </summary>
    Private Sub gvEmployeeGroup_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvEmployeeGroup.SelectionChanged
        If gvEmployeeGroup.SelectedRowsCount > 0 Then
            Dim strSend As String = ""
            ' GetSelectedRows returns grid row handles, and intGroup indexes that array;
            ' GetDataRow turns each handle into the DataRow bound to it.
            For intGroup = 0 To gvEmployeeGroup.SelectedRowsCount - 1
                ' Only the first value is written without a leading comma; every later value is
                ' prefixed with one, so the list never starts or ends with a separator.
                If strSend = "" Then
                    strSend = "'" & gvEmployeeGroup.GetDataRow(gvEmployeeGroup.GetSelectedRows(intGroup))("groupuuid") & "'"
                Else
                    strSend = strSend & ",'" & gvEmployeeGroup.GetDataRow(gvEmployeeGroup.GetSelectedRows(intGroup))("groupuuid") & "'"
                End If
            Next

            ' The group list goes in the second parameter; the first parameter is reserved for
            ' departments.
            populateLstEmployee("", strSend)
        Else
            populateLstEmployee("", "")
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the group handler but reads departmentuuid and passes the list as the first
    ''' argument, with an empty group argument. Only the grid whose selection changed last decides
    ''' the filter.
    ''' </summary>
    Private Sub gvEmployeeDepartment_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvEmployeeDepartment.SelectionChanged
        If gvEmployeeDepartment.SelectedRowsCount > 0 Then
            Dim strSend As String = ""
            For intGroup = 0 To gvEmployeeDepartment.SelectedRowsCount - 1
                If strSend = "" Then
                    ' Selecting department rows d1, d2 and d3 builds 'd1','d2','d3' here and in
                    ' the Else branch below.
                    strSend = "'" & gvEmployeeDepartment.GetDataRow(gvEmployeeDepartment.GetSelectedRows(intGroup))("departmentuuid") & "'"
                Else
                    strSend = strSend & ",'" & gvEmployeeDepartment.GetDataRow(gvEmployeeDepartment.GetSelectedRows(intGroup))("departmentuuid") & "'"
                End If
            Next

            populateLstEmployee(strSend, "")
        Else
            populateLstEmployee("", "")
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Members without an explicit value are numbered from 0 in declaration order. Inserting or
    ''' reordering one of them shifts the numbers of every member after it. The alias block at the
    ''' end assigns existing values and adds no new numbers.
    ''' </summary>
    Public Enum reportName
        aging
        aging_individual
        aging_item
        aging_receipt
        aging_vehicle
        aging_vehicle_details
        allowance_oc
        allowance_oc_details_by_customer
        allowance_entertainment
        allowance_entertainment_details_by_customer
        appointment_agenda
        average_sales_per_pax
        bank_charges
        breakfast_lunch_and_dinner_sales
        breakfast_lunch_and_dinner_sales_with_items
        call_list
        call_list_individual
        category
        case_task_summary
        close_shift_summary
        credit_card_sales_by_day
        credit_card_sales_by_month
        credit_note
        credit_note_of_customer
        cost_of_goods_sold
        customer_credit_balance
        customer_full
        customer_info
        customer_info_w_service_call
        customer_total_sales_only
        customer_no_sales
        contact_service_vehicle
        customer_sales
        customer_sales_2
        customer_sales_by_time
        customer_last_visit
        customer_itemsales_individual
        customer_sales_individual
        customer_purchase_history
        customer_redemption_balance
        customer_redemption_history
        customer_redemption_history_summary
        customer_soa
        customer_next_service_report
        daily_credit_report_by_terminal_and_customer_group
        daily_item_sales_summary
        daily_sales_summary
        daily_summary
        daily_summary_with_tax
        daily_summary_with_taxcode
        daily_nets_pay
        delivered_by
        employee_info
        employee_list
        goods_exchange
        hourly_report_80mm
        invoice_gst
        invoice_list
        invoice_list_with_balance
        invoice_list_with_commission
        invoice_payment_detail
        item_batch_expiration
        item_purchase_history
        item_option
        item_sales_report
        item_sales_barcode
        item_sales_with_open_by_report
        item_sales_report_with_onhand
        item_sales_report_selected
        item_sales_report_desc
        item_sales_report_hourly
        item_sales_report_daily
        item_sales_report_with_total_sales
        item_sales_report_with_total_sales_desc
        item_sales_report_with_total_sales_salestax
        item_sales_report_80
        item_sales_report_80_profit_cost
        item_sales_report_80_with_set
        item_sales_by_type
        item_sales_OrderByQuantity
        item_selling_price_history_report
        item_approaching_reoder_level
        item_sales_by_category
        item_sales_by_category_80
        item_sales_by_category_by_opened_by
        item_sales_by_category_with_barcode
        item_sales_by_discount
        item_sales_by_prepaid
        item_sales_by_serial
        item_sales_by_cash
        item_sales_by_credit_card
        item_sales_by_member_category
        item_sales_by_tax_code
        item_sales_by_tax_code_details
        item_sales_with_latest_cost
        item_sales_with_other_cost
        item_sales_with_remark
        item_sales_with_remark_details
        item_sales_with_remark_details_2
        item_sales_with_cost_n_profit_details
        item_sales_with_void
        item_sales_transaction_history
        item_serial_status
        item_transaction_history
        item_transaction_history_full
        item_transaction_history_with_bal_and_remark
        jobsheet_cash_to_date
        jobsheet_collected
        jobsheet_item_order
        jobsheet_order_list
        jobsheet_uncollected
        locker_full
        locker_trans_by_employee
        lunch_and_dinner_sales
        monthly_sales
        opened_by
        opened_by_comm
        opened_by_detail
        opened_by_detail_with_servicer
        opened_by_detail_with_item_desc
        opened_by_detail_with_sales_tax
        opened_by_with_item_sales
        order_report
        payment_type_with_collected
        payment_type_with_sales
        selected_payment_type_with_sales
        payment_type_with_sales_80
        payment_type_with_item_sales
        payment_type_with_item_sales_80
        payment_type_day_with_profit
        payment_type_day
        payment_type_by_customer
        petty_cash
        petty_cash_details
        petty_cash_monthly_summary
        petty_cash_weekly_summary
        po_invoice_summary
        prepaid_history_contact
        prepaid_history_contact_adjust
        prepaid_history_summary
        profit
        daily_table_serve_pax
        profit_cost_of_stock_balance
        receipt_customer
        receipt_customer_with_commission
        receipt_customer_with_ic_and_custom_member_no
        receipt_extra_discount
        receipt_detail_exclusive
        receipt_detail_inclusive
        receipt_detail_custom
        receipt_detail_with_remark
        receipt_detail_with_trans_remark
        receipt_gst
        receipt_gst_details
        receipt_gst_payment_details
        receipt_gst_total
        receipt_detail_with_commission
        receipt_detail_with_commission_with_tax
        receipt_log
        receipt_payment_details
        receipt_payment_type_bank_charges
        receipt_payment_type_details
        receipt_payment_type_tax
        receipt_payment_type_service
        receipt_payment_type_with_date
        receipt_status
        receipt_tax
        receipt_tax_voucher_coupon
        recurr_status
        room_service
        salesbypoints
        stockOnhandSummary
        service_by
        service_by_all_item
        service_by_comm
        service_by_comm_with_tax
        service_by_profit_comm
        service_by_category
        service_by_custom
        service_by_detail
        service_by_detail_with_receipt_no
        service_individual
        service_history_by
        service_history_contact
        service_history_list
        service_history_status_daily
        service_history_status_monthly
        stock_balance
        summary_report
        summary_cust_report
        summarywithcat_report
        vehicle_by_maker_pos_history
        vehicle_by_model_pos_history
        vehicle_single_pos_history
        vehicle_pos_list
        vehicle_sales
        vendor_info
        vendor_item_receive_report
        vendor_Item_Sales_ByMonth
        vendor_Item_Sales_ByMonth_Trans
        vendor_item_list
        vendor_list
        voided_by
        voided_by_void_date
        voidedOR
        z_report
        receipt_all_payment_type_details

        ''' <summary>
        ''' The dummy_sales_by_customer, all_sales_by_customer and salesWithTaxCodeType members are
        ''' still numbered consecutively after z_report and receipt_all_payment_type_details; the
        ''' blank lines do not reset the count.
        ''' </summary>
        dummy_sales_by_customer
        all_sales_by_customer
        salesWithTaxCodeType

        daily_serve_pax_admin
        daily_serve_pax_report
        po_detail
        po_by_tax_code
        or_detail
        inserted_by
        bank_card_payment_history

        ''' <summary>
        ''' The devExpress-prefixed members are the targets of the Report-prefixed aliases below, so
        ''' renaming any of them also breaks an alias line.
        ''' </summary>
        devExpressCustomerPrepaidCredit
        devExpressGeneralLedger
        devExpressIngredientsReport
        devExpressInventoryItemTransactions
        devExpressItemPriceList
        devExpressInvoiceList
        devExpressInvoiceDetailList
        devExpressPOSItemDeleteRecord
        devExpressPOSPaymentHistory
        devExpressQueueNoHistReport
        devExpressReceiptReport
        devExpressReceiptList
        devExpressOtherReports
        adminCreditAdjustmentReport
        Allowance_Entertainment_With_Detail
        Allowance_OC_With_Details
        call_detail_record
        call_history
        calldetails_cus
        calldetails_emp
        case_task
        Category_Sales
        contact_history
        contact_individual
        contact_whole_list
        credit_history_by_contact
        credit_list
        Custom_Receipt_Details_Incl_Tax
        customer_credit_note
        Customers_Visited
        customerSalesReport
        customerTopSpenders
        Customised_Summary_Report
        Daily_Item_Sales
        Daily_Sales_Report_Summary
        dailyServiceTaskListByStatus
        GST_by_Receipt
        GST_by_Receipt_Details
        GST_by_Receipt_With_Payment_Details
        GST_by_Receipt_with_Total
        Hourly_Item_Sales
        imei
        Incomplete_Payment_Receipt
        Item_Details_Sales_By_Tax_Code
        Item_Sales
        Item_Sales_80mm
        Item_Sales_80mm_with_Set
        Item_Sales_By_Remarks
        Item_Sales_Detail_with_Remarks2
        Item_Sales_Details_With_Cost_And_Profit
        Item_Sales_Details_With_Remarks
        Item_Sales_Include_Voided
        Item_Sales_Report_By_Qty
        Item_Sales_with_Description
        Item_Sales_with_Profit_and_Cost
        Item_Sales_with_Stock_Onhand
        Item_Sales_with_Total_Sales_Description
        Item_Sales_with_Total_Sales_with_Open_by
        itemSales
        itemSalesRep
        itemSerialReport
        locker_transaction
        Monthly_Customer_Redemption_History_Summary_Report
        Monthly_Prepaid_Credit_History_Summary_Report
        Monthly_Sales_Summary
        monthlyServiceTaskListByStatus
        NETS_Payment_Daily_Summary
        officialreceipt
        Opened_by_Commission
        Payment_Type_day_by_day
        Petty_Cash_Report
        POByTaxCodeReport
        PODetailReport
        POSReportbyMaker
        POSReportbyModel
        q_served
        Receipt_by_Partial_Payment_Types_with_Details
        Receipt_by_Payment_Types_with_Service_Charges_only
        Receipt_by_Payment_Types_with_Tax_only
        Receipt_with_Tax_Summary
        Receipt_with_Tax_Summary_with_Voucher_Coupon
        RecurrenceByStatus
        rpt_look_back_locker_transaction
        Sales_By_Customer_With_Contact
        Sales_By_Tax_Type
        sales_customer
        sales_individual
        sales_item_individual
        SalesByVehicleMaker
        Selected_Payment_Type_Report
        Service_by_Commission
        Service_By_With_All_Items_And_Admin
        serviceTaskList
        statement
        statement_of_account
        Summary
        Total_Bank_Charges
        VehicleList
        vehiclelistbylastsale
        VehicleNotSrv
        Voided_by_Receipt_Date
        voidreceipts
        WELSALIX_OptoCashToDate
        WELSALIX_OptoItemCollected
        WELSALIX_OptoItemOrdered
        WELSALIX_OptoItemUncollected
        WELSALIX_OptoOrderList
        ' Names the callers use for reports declared above under another spelling: same value.
        all_item_sales_report = item_sales_report
        ''' <summary>
        ''' Each alias is an equal value, not a separate report, so a Select Case on either spelling
        ''' matches both names.
        ''' </summary>
        Breakfast_Lunch_Dinner_Sales = breakfast_lunch_and_dinner_sales
        Breakfast_Lunch_Dinner_Sales_With_Items = breakfast_lunch_and_dinner_sales_with_items
        Credit_Cards_By_Day = credit_card_sales_by_day
        Credit_Cards_By_Month = credit_card_sales_by_month
        CreditReportByTerminalAndCustomerGroup = daily_credit_report_by_terminal_and_customer_group
        customerWithNoSales = customer_no_sales
        Daily_Summary_1 = daily_summary
        Daily_Summary_with_tax_code = daily_summary_with_taxcode
        Hourly_Report_80mm_V3 = hourly_report_80mm
        Item_Options = item_option
        Item_Sales_Report_By_Member_Category = item_sales_by_member_category
        Item_Sales_with_Total_Sales = item_sales_report_with_total_sales
        Item_Sales_with_Total_Sales_Sales_Taxes = item_sales_report_with_total_sales_salestax
        Items_by_Category = item_sales_by_category
        Items_by_Category_80mm = item_sales_by_category_80
        Items_by_Category_by_Opened_by = item_sales_by_category_by_opened_by
        Items_by_Category_with_Barcode = item_sales_by_category_with_barcode
        Opened_By_Detail_with_Item_Description = opened_by_detail_with_item_desc
        Payment_Type = payment_type_day
        Payment_Type_day_by_day_with_Profit = payment_type_day_with_profit
        Payment_Type_with_Collected_Values = payment_type_with_collected
        Payment_Type_with_Sales_80mm = payment_type_with_sales_80
        Payment_Type_with_Tax = payment_type_with_sales
        POInvoiceSummary = po_invoice_summary
        Receipt_by_All_Payment_Types_with_Details = receipt_all_payment_type_details
        Receipt_by_Customer = receipt_customer
        Receipt_by_Customer_with_Commission = receipt_customer_with_commission
        Receipt_by_Customer_with_IC_and_Custom_Member_No = receipt_customer_with_ic_and_custom_member_no
        Receipt_by_Payment_Type_with_Date = receipt_payment_type_with_date
        Receipt_by_Payment_Types_with_Bank_Charge = receipt_payment_type_bank_charges
        Receipt_Detail_with_Commission_and_Tax = receipt_detail_with_commission_with_tax
        Receipt_Details_Exclusive = receipt_detail_exclusive
        Receipt_Details_Inclusive = receipt_detail_inclusive
        Receipt_Details_with_Remark = receipt_detail_with_remark
        Receipt_Details_with_Transaction_Remark = receipt_detail_with_trans_remark
        Receipt_with_Payment_Details = receipt_payment_details
        ReportCustomerPrepaidCreditCharge = devExpressCustomerPrepaidCredit
        ReportDocument = devExpressOtherReports
        ReportGeneralLedger = devExpressGeneralLedger
        ReportIngredients = devExpressIngredientsReport
        ReportInventoryTransaction = devExpressInventoryItemTransactions
        ReportInvoiceDataSet = devExpressInvoiceList
        ReportInvoiceDetailList = devExpressInvoiceDetailList
        ReportItemPriceList = devExpressItemPriceList
        ReportPOSItemDeleteItem = devExpressPOSItemDeleteRecord
        ReportPOSPayHistory = devExpressPOSPaymentHistory
        ReportQHistory = devExpressQueueNoHistReport
        ReportReceiptList = devExpressReceiptList
        ReportTransList = devExpressReceiptReport
        Sales_By_Customer = all_sales_by_customer
        Sales_By_Points = salesbypoints
        Service_by_Commission_With_Tax = service_by_comm_with_tax
        Service_By_Detail_With_Receipt_Number = service_by_detail_with_receipt_no
        Service_by_Profit_Commission = service_by_profit_comm
    End Enum


    ''' <summary>
    ''' Nothing happens unless showReport returns non-empty text. If the text holds no commandtext
    ''' element, an empty query array is still sent to the designer.
    ''' </summary>
    Private Sub btnDesign_Click(sender As Object, e As EventArgs) Handles btnDesign.Click

        Dim strReport As String = showReport(Me)

        ' Comparing with Nothing first keeps the <> "" test from being the only guard, and AndAlso
        ' skips it when the text is Nothing.
        If strReport Is Nothing = False AndAlso strReport <> "" Then
            ' Group 1 captures the text between the opening and closing commandtext tags, without
            ' regard to case. The lazy [^<]+? stops at the first "<", so a command can be captured
            ' only if its operators are stored escaped as &lt; and &gt;.
            Dim matches As MatchCollection = Regex.Matches(strReport, "<commandtext>([^<]+?)<\/commandtext>", RegexOptions.IgnoreCase)
            ' The array is sized from the match count. With zero matches the bound is -1, which
            ' gives an empty array, and the loop below does not run.
            Dim xarrIntCount(matches.Count - 1) As String
            For i = 0 To matches.Count - 1
                Dim match As Match = matches(i)
                Dim Gr As Group = match.Groups(1)

                ' A captured "qty &lt; = 5 and f (x)" ends these replacements as "qty <= 5 and
                ' f(x)". The " (" step removes the space before every opening parenthesis,
                ' including one after a keyword such as "and (".
                Dim strSelectedSQL As String = Gr.Value
                ' Unescaping must come before the "< =" and "> =" joins, because those spaced
                ' operators only appear once &lt; and &gt; are turned back into signs.
                strSelectedSQL = strSelectedSQL.Replace("&gt;", ">")
                strSelectedSQL = strSelectedSQL.Replace("&lt;", "<")
                strSelectedSQL = strSelectedSQL.Replace("< =", "<=")
                strSelectedSQL = strSelectedSQL.Replace("> =", ">=")
                ' Each Replace works on the result of the one before it, so the order of these
                ' lines decides the final text.
                strSelectedSQL = strSelectedSQL.Replace(" (", "(")
                strSelectedSQL = strSelectedSQL.Replace("--", "#") ' e.g. category with --Select All--

                ' The converted query is stored at the same index as its match, so the array keeps
                ' the order in which the commandtext elements appear.
                strSelectedSQL = tsql_mysql.t_my_select(strSelectedSQL)
                xarrIntCount(i) = strSelectedSQL
            Next

            ' Key order here becomes column order in the table built below. Dictionary.Add throws
            ' on a repeated key, and every key added here is distinct.
            Dim xdictDate As New Dictionary(Of String, String)
            ' Both bounds keep their time part down to the second. They are formatted even when
            ' the pickers are hidden, though they are only used when a picker is visible.
            Dim strDateFrom = dtpDateFrom.Value.ToString("yyyy-MM-dd HH:mm:ss")
            Dim strDateTo = dtpDateto.Value.ToString("yyyy-MM-dd HH:mm:ss")

            ' From and To are added together when either picker is visible. If neither is visible
            ' and the report is not the meal report, the dictionary stays empty and the table
            ' below ends up with no columns.
            If dtpDateFrom.Visible Or dtpDateto.Visible Then
                xdictDate.Add("From", strDateFrom)
                xdictDate.Add("To", strDateTo)
            End If

            ' Only breakfast_lunch_and_dinner_sales, which the Breakfast_Lunch_Dinner_Sales alias
            ' shares, adds meal windows. Each window starts at second 00 and ends at second 59, so
            ' the last minute is fully included: a lunch end of 14:30 is sent as "14:30:59".
            Select Case reportType
                Case reportName.breakfast_lunch_and_dinner_sales
                    xdictDate.Add("btimefrom", WELSALIXAdmin3x.varBreakfastFrom.ToString("HH:mm:00"))
                    xdictDate.Add("btimeto", WELSALIXAdmin3x.varBreakfastTo.ToString("HH:mm:59"))
                    xdictDate.Add("ltimefrom", WELSALIXAdmin3x.varLunchFrom.ToString("HH:mm:00"))
                    xdictDate.Add("ltimeto", WELSALIXAdmin3x.varLunchTo.ToString("HH:mm:59"))
                    xdictDate.Add("dtimefrom", WELSALIXAdmin3x.varDinnerFrom.ToString("HH:mm:00"))
                    xdictDate.Add("dtimeto", WELSALIXAdmin3x.varDinnerTo.ToString("HH:mm:59"))
            End Select
            ' The table has one row. Each dictionary key becomes a column, and its value sits at
            ' the same index in arrString. Columns and values come from the same pair in one loop,
            ' so they always line up.
            Dim dt As New DataTable("dateFromTo")
            Dim arrString(xdictDate.Count - 1) As String
            Dim index As Integer = 0
            For Each kvp As KeyValuePair(Of String, String) In xdictDate
                dt.Columns.Add(kvp.Key)
                arrString(index) = kvp.Value
                index += 1
            Next
            ' Rows.Add takes the array as the field values in column order.
            dt.Rows.Add(arrString)

            ' All three designer values are assigned before Show is called.
            frmReportDesigner.querystring = xarrIntCount
            ' When reportType holds a reportName value, ToString gives a member name. Where
            ' aliases share that value, .NET does not define which of the names is returned.
            frmReportDesigner.reportTag = reportType.ToString
            frmReportDesigner.dateFromTo = dt
            frmReportDesigner.Show()
        End If

    End Sub

End Class
