' Defines the enumeration used, inside a partial report-printer class, to pick which report or
' layout to produce. It is a nested enum with no access modifier, so it is Public and callers
' refer to it as clsReportPrinter3x.rptType_selection. The DevExpress imports let this part of the
' class use reporting and printing types without qualifying them. No member has an explicit value,
' so each name's number comes only from its position in the list.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrintingLinks
Partial Public Class clsReportPrinter3x
#Region "Properties"
    ''' <summary>
    ''' Members have no initializers, so their Integer values start at zero and rise by one per
    ''' member. Inserting, removing or reordering a member renumbers every member after it, which
    ''' changes any value that has been stored or cast to Integer.
    ''' </summary>
    Enum rptType_selection
        ''' <summary>
        ''' Value 0; attendance_raw below is 1.
        ''' </summary>
        attendance_summary
        attendance_raw
        attendance_printer
        adjustment_slip
        dailySummary_exclude_tax_srvc
        dailySummary_include_tax_srvc
        dailySummary_include_tax_srvc_taxcode
        delivery_order_from_invoice
        profitReport_include_tax_srvc
        profitReport_exclude_tax_srvc
        item_best_sales
        Item_list
        Item_receive_list
        Item_receive_adjust_list
        Item_printer
        Item_serial_printer
        opto_jobsheet
        admin_sales
        admin_sales_detail
        inventory_full_list_no_cost
        inventory_stock_check_shortage
        inventory_stock_check_extra
        inventory_stock_check_difference
        inventory_stock_check_selected
        inventory_stock_check_tally
        contact_list
        contact_printer
        consignment_note
        leave_application_form
        invoiceA4Layout1
        invoiceA4Layout2
        invoiceA4Layout3
        ''' <summary>
        ''' Gaps in the layout numbers in the names leave no gaps in the values: invoiceA4Layout3 is
        ''' 31 and invoiceA4Layout5 is 32.
        ''' </summary>
        invoiceA4Layout5
        invoiceA4Layout6
        invoiceCustomLayout1
        invoiceCustomLayout2
        invoiceCustomLayoutForCYVELIN
        receiptA4Layout1
        receiptA4Layout2
        receiptA4Layout3
        receiptA4Layout4
        receiptA4Layout5
        receiptA4Layout6
        receiptA4Layout7
        receiptA4Layout8
        receiptA4Layout9
        receiptA4Layout10
        receiptA4Layout11
        receiptA4Layout12
        receiptA4Layout13
        receiptA4Malay
        receiptA4LayoutLocker
        ''' <summary>
        ''' Each Dummy member is a separate value of its own, and the enum does not link it to its
        ''' counterpart: receiptA4Layout1 is 37, while receiptA4Layout1Dummy is 52.
        ''' </summary>
        receiptA4Layout1Dummy
        receiptA4Layout2Dummy
        receiptA4Layout3Dummy
        receiptA4Layout4Dummy
        receiptA4Layout5Dummy
        receiptA4Layout6Dummy
        receiptA4Layout7Dummy
        receiptA4Layout8Dummy
        receiptA4Layout9Dummy
        receiptA4MalayDummy
        hourly_report
        hourly_report_80mm
        hourly_report_ioi_city_mall
        hourly_report_jalravan
        hourly_report_png_design_village
        hourly_report_the_seletar_mall
        hourly_report_jurong_point
        official_receipt
        parent_task
        report_far_east_organization
        report_kuantan_city_mall
        report_quill_city_mall
        receipt80Layout1
        receipt80Layout1Dummy
        ''' <summary>
        ''' In this 80 series, plain and Dummy members alternate, so receipt80Layout1 is 74 and
        ''' receipt80Layout1Dummy is 75.
        ''' </summary>
        receipt80Layout2
        receipt80Layout2Dummy
        receipt80Layout3
        receipt80Layout3Dummy
        receipt80Layout4
        receipt80Layout4Dummy
        receipt80Layout5
        receipt80Layout5Dummy
        receipt80Layout6
        receipt80Layout6Dummy
        receipt80Layout7
        receipt80Layout8
        receipt80Layout9
        receipt80Layout10
        receipt80Layout11
        receipt80Malay
        receipt80MalayDummy
        receipt80LayoutLocker
        receipt80LayoutLockerDummy
        receipt80LayoutLockerSearch
        receipt80LayoutLockerSearchDummy
        receiptA4LayoutLockerSearch
        receiptA4LayoutLockerSearchDummy
        service_record
        GAFfile
        locker_full
        locker_content
        locker_individual
        locker_individual_dummy
        summary
        summarycat
        summarycust
        zreport
        petty_cash
        credit_note
        itemsales80
        itemsales80withProfitCost
        receipt80BulkPayment
        report_one_utama_mall
        payment_type_itemsales
        payment_type_sales
        report_atria_mall
        report_dpulze_mall
        case_list
        prepaid_hist
        itemsaleswithonhand
        dummy_sale_by_customer
        all_sale_by_customer
        report_paradigm_mall
        report_melawati_mall
        report_capitaland
        report_sg_wang
        report_teq_solutions
        report_west_coast_plaza
        report_city_square
        daily_report_capitaland
        daily_report_sgwang_plaza
        report_quill_city
        report_the_seletar_mall
        sumByPaymentTypeWithDriverCommission
        ''' <summary>
        ''' Last member, with value 136. Appending new members after it leaves every existing value
        ''' unchanged.
        ''' </summary>
        transaction
    End Enum
#End Region
End Class
