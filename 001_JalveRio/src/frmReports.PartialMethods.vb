' Builds receipt reports for the reports form. Each report routine reads the date range from the
' date pickers on frmReceipt3x and asks a new clsReportPrinter3x for the report text. It stores
' that text on the printer object, points frmReportPreview at the printer's document and shows the
' preview as a modal dialog. HourlyReportJalraVan and ParadigmMall also convert the text to
' comma-separated form and write it as a .txt file under SettingLoc's "rpt" folder. They copy that
' file to a second folder when one is configured. PermList joins the report permission constants
' into a single quoted, comma-separated string.
Imports System.IO
Partial Public Class frmReports
    Inherits Form

    ''' <summary>
    ''' Wraps each permission value in single quotes and separates them with commas, e.g. three
    ''' values a, b, c give 'a','b','c', which is the shape of a SQL IN list. The string opens and
    ''' closes with a quote and has no trailing comma. The order of the result follows the order of
    ''' the concatenation below.
    ''' </summary>
    Private Function PermList() As String
        Dim result As String
        ' Each "','" closes the previous value's quote, adds the separator and opens the next
        ' quote. To add a permission, insert `WELSALIX3x.<name> & "','" &` before the last entry
        ' so the closing "'" stays at the end.
        result = "'" & WELSALIX3x.perm_Export_Receipt & "','" &
            WELSALIX3x.perm_Disable_receipt_report_category & "','" &
            WELSALIX3x.perm_Disable_receipt_report_item & "','" &
            WELSALIX3x.perm_Disable_receipt_report_Print_Item & "','" &
            WELSALIX3x.perm_Disable_receipt_report_daily_summary & "','" &
            WELSALIX3x.perm_Disable_receipt_report_customer & "','" &
            WELSALIX3x.perm_Disable_receipt_report_payment_type & "','" &
            WELSALIX3x.perm_Disable_receipt_report_service & "','" &
            WELSALIX3x.perm_Disable_receipt_report_service_by_detail & "','" &
            WELSALIX3x.perm_Disable_receipt_report_opened_by & "','" &
            WELSALIX3x.perm_Disable_receipt_report_voided & "','" &
            WELSALIX3x.perm_Disable_receipt_report_service_by_category & "','" &
            WELSALIX3x.perm_Disable_receipt_report_item_by_category & "','" &
            WELSALIX3x.perm_Disable_receipt_report_profit & "','" &
            WELSALIX3x.perm_disable_receipt_report_paymant_type_with_tax & "','" &
            WELSALIX3x.perm_disable_receipt_report_hourly & "','" &
            WELSALIX3x.perm_disable_receipt_report_hourly_jalravan & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_by_type & "','" &
            WELSALIX3x.perm_disable_receipt_report_allowance_entertainment & "','" &
            WELSALIX3x.perm_disable_receipt_report_allowance_oc & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_status & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_report & "','" &
            WELSALIX3x.perm_disable_receipt_report_GST_audit_file & "','" &
            WELSALIX3x.perm_disable_receipt_report_opened_by_detail & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_by_discount & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_by_prepaid & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_by_remarks & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_by_serial & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_by_cash & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_by_credit_card & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_extra_discount & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_80 & "','" &
            WELSALIX3x.perm_disable_receipt_report_paradigm_mall & "','" &
            WELSALIX3x.perm_disable_receipt_report_far_east_organisation & "','" &
            WELSALIX3x.perm_disable_receipt_report_the_quill_city_mall & "','" &
            WELSALIX3x.perm_Disable_receipt_report_sungei_wang_plaza & "','" &
            WELSALIX3x.perm_Disable_receipt_report_receipt_log & "','" &
            WELSALIX3x.perm_Disable_receipt_average_sales_per_pax & "','" &
            WELSALIX3x.perm_Disable_receipt_lunch_and_dinner_sales & "','" &
            WELSALIX3x.perm_Disable_receipt_item_sales_by_tax_code & "','" &
            WELSALIX3x.perm_Disable_receipt_item_sales_voided & "','" &
            WELSALIX3x.perm_Disable_receipt_voided_by_void_date & "','" &
            WELSALIX3x.perm_Disable_receipt_z_report & "','" &
            WELSALIX3x.perm_disable_receipt_report_summary & "','" &
            WELSALIX3x.perm_Disable_receipt_petty_cash_report & "','" &
            WELSALIX3x.perm_Disable_receipt_capitaland & "','" &
            WELSALIX3x.perm_Disable_receipt_credit_cards_by_day & "','" &
            WELSALIX3x.perm_Disable_receipt_credit_cards_by_month & "','" &
            WELSALIX3x.perm_Disable_receipt_room_service & "','" &
            WELSALIX3x.perm_disable_receipt_report_order_report & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_category_with_barcode & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_with_payment_details & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_by_payment_types_with_bank_charge & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_by_payment_types_with_details & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_details_exclusive & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_details_inclusive & "','" &
            WELSALIX3x.perm_disable_receipt_report_custom_receipt_details_incl & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_with_tax_summary & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_by_payment_types_with_tax_only & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_by_parment_types_with_service_charges_only & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_with_description & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_with_profit_and_cost & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_with_total_sales & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_with_total_sales_description & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_with_total_sales_sales_taxes & "','" &
            WELSALIX3x.perm_disable_receipt_report_breakfast_lunch_and_dinner_sales & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_report_by_member_category & "','" &
            WELSALIX3x.perm_disable_receipt_report_service_by_custom & "','" &
            WELSALIX3x.perm_disable_receipt_report_opened_by_detail_with_item_description & "','" &
            WELSALIX3x.perm_disable_receipt_report_opened_by_detail_with_sales_tax & "','" &
            WELSALIX3x.perm_disable_receipt_report_gst_by_receipt & "','" &
            WELSALIX3x.perm_disable_receipt_report_gst_by_receipt_with_total & "','" &
            WELSALIX3x.perm_disable_receipt_report_daily_sales_report_summary & "','" &
            WELSALIX3x.perm_disable_receipt_report_daily_item_sales_summary & "','" &
            WELSALIX3x.perm_disable_receipt_report_summary_report & "','" &
            WELSALIX3x.perm_disable_receipt_report_payment_type_day_by_day & "','" &
            WELSALIX3x.perm_disable_receipt_report_payment_type_with_sales & "','" &
            WELSALIX3x.perm_disable_receipt_report_aging & "','" &
            WELSALIX3x.perm_disable_receipt_report_incomplete_payment_receipt & "','" &
            WELSALIX3x.perm_disable_receipt_report_total_bank_charges & "','" &
            WELSALIX3x.perm_disable_receipt_report_dpulze_mall & "','" &
            WELSALIX3x.perm_disable_receipt_report_jalravan_report_generator & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_options & "','" &
            WELSALIX3x.perm_disable_receipt_report_tax_for_voucher_coupon & "','" &
            WELSALIX3x.perm_disable_receipt_report_hourly_item_sales & "','" &
            WELSALIX3x.perm_disable_receipt_report_service_commission & "','" &
            WELSALIX3x.perm_disable_receipt_report_opened_by_commission & "','" &
            WELSALIX3x.perm_disable_receipt_report_daily_summary_with_tax_code & "','" &
            WELSALIX3x.perm_disable_receipt_report_80mm_payment_type_sales & "','" &
            WELSALIX3x.perm_disable_receipt_report_gst_by_receipt_detail & "','" &
            WELSALIX3x.perm_disable_receipt_report_gst_by_receipt_with_payment_details & "','" &
            WELSALIX3x.perm_disable_receipt_report_sales_by_tax_type & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_with_total_sales_with_open_by & "','" &
            WELSALIX3x.perm_disable_receipt_report_daily_item_sales & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_with_latest_cost & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_with_other_cost & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_with_stock_onhand & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_details_with_remark & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_details_sales_by_tax_code & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_details_with_cost_and_profit & "','" &
            WELSALIX3x.perm_disable_receipt_report_service_by_profit_commission & "','" &
            WELSALIX3x.perm_disable_receipt_report_opened_by_detail_with_servicer & "','" &
            WELSALIX3x.perm_disable_receipt_report_payment_type_with_collected_values & "','" &
            WELSALIX3x.perm_disable_receipt_report_sales_by_points & "','" &
            WELSALIX3x.perm_disable_receipt_report_selected_payment_type & "','" &
            WELSALIX3x.perm_disable_receipt_report_monthly_sales_summary & "','" &
            WELSALIX3x.perm_disable_receipt_report_customized_summary & "','" &
            WELSALIX3x.perm_disable_receipt_report_daily_table_serve_pax & "','" &
            WELSALIX3x.perm_disable_receipt_report_nets_payment_daily_summary & "','" &
            WELSALIX3x.perm_disable_receipt_report_hourly_report_for_design_village & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_by_payment_type_with_date & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_by_all_payment_types_with_details & "','" &
            WELSALIX3x.perm_disable_receipt_report_hourly_80mm & "','" &
            WELSALIX3x.perm_disable_receipt_report_atria_mall & "','" &
            WELSALIX3x.perm_disable_receipt_report_one_utama_mall & "','" &
            WELSALIX3x.perm_disable_receipt_report_kuantan_city_mall & "','" &
            WELSALIX3x.perm_disable_receipt_report_klia2 & "','" &
            WELSALIX3x.perm_disable_receipt_report_goods_exchange & "','" &
            WELSALIX3x.perm_disable_receipt_report_customers_visited & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_details_with_remark & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_by_customer_with_commission & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_by_customer & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_detail_with_commission & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_detail_with_commission_and_tax & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_80mm_with_set & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_barcode & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_sales_detail_with_remark2 & "','" &
            WELSALIX3x.perm_disable_receipt_report_sales_by_customer_with_contact & "','" &
            WELSALIX3x.perm_disable_receipt_report_service_by_commission_with_tax & "','" &
            WELSALIX3x.perm_disable_receipt_report_inserted_by & "','" &
            WELSALIX3x.perm_disable_receipt_report_service_by_with_items_and_admin & "','" &
            WELSALIX3x.perm_disable_receipt_report_payment_type_day_by_day_with_profit & "','" &
            WELSALIX3x.perm_disable_receipt_report_payment_type_by_customer & "','" &
            WELSALIX3x.perm_disable_receipt_report_allowance_entertainment_with_detail & "','" &
            WELSALIX3x.perm_disable_receipt_report_allowance_oc_with_details & "','" &
            WELSALIX3x.perm_disable_receipt_report_bank_card_payment_history & "','" &
            WELSALIX3x.perm_disable_receipt_report_delivered_by & "','" &
            WELSALIX3x.perm_disable_receipt_report_receipt_by_customer_with_ic_and_custom_member_no & "','" &
            WELSALIX3x.perm_disable_receipt_report_melawati_mall & "','" &
            WELSALIX3x.perm_disable_receipt_report_stock_reorder_or_max_level & "','" &
            WELSALIX3x.perm_disable_receipt_report_breakfast_lunch_dinner_item & "','" &
            WELSALIX3x.perm_disable_reciept_report_service_by_with_receipt_no & "','" &
            WELSALIX3x.perm_disable_receipt_report_item_by_category_80mm & "','" &
            WELSALIX3x.perm_disable_receipt_report_teq_solutions & "','" &
            WELSALIX3x.perm_disable_receipt_report_items_by_cate_by_opened & "'"
        ' An empty permission value still gives an empty pair of quotes ('') in its slot, so the
        ' number of entries stays fixed.
        Return result
    End Function

    ''' <summary>
    ''' Prepares the hourly report and sets up the preview. It saves a CSV text copy of the report
    ''' and mirrors it to the configured copy folder. The preview dialog opens only after the file
    ''' has been written and copied.
    ''' </summary>
    Private Sub HourlyReportJalraVan()
        Dim g_dataToPrint As String
        ' The printer object is built with the report printer setting, while the preview form
        ' below is given the receipt printer setting.
        Dim rpt As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        ' Uses the "design village" hourly builder with the hourly_report_jalravan type and a
        ' fixed last argument of 0. The range runs from the From picker to the To picker.
        g_dataToPrint = rpt.prepareHourlyReportDesignVillageString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.hourly_report_jalravan, 0)
        ' The same text is kept on the printer object and handed to the preview form, so the
        ' preview and the export are built from one string.
        rpt.g_dataToPrint = g_dataToPrint
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rpt.g_dataToPrint
        ' The preview control must hold rpt.printDoc before ShowDialog runs at the end, or the
        ' dialog has no document to render.
        frmReportPreview.prtPreview.Document = rpt.printDoc
        rpt.print_preview()

        ' Converts the prepared report text using "," as the delimiter. The file below holds this
        ' converted text, not the printable layout.
        Dim convertToString As String = rpt.exportCSV(g_dataToPrint, ",")

        Dim strFile As StreamWriter = Nothing
        Dim exportDateAsFileName As Date = Date.Now
        ' The name is machineID_startDate_currentTime.txt. For example, machine M1 exported at
        ' 14:30:05 gives M1_<yyyyMMdd of From date>_143005.txt. Two exports in the same second
        ' share a name, and StreamWriter overwrites the earlier file.
        Dim fileName As String = WELSALIXAdmin3x.varMachineID + "_" + frmReceipt3x.dtpReceiptFrom.Value.ToString("yyyyMMdd") + "_" + exportDateAsFileName.ToString("HHmmss") + ".txt"
        ' SettingLoc is joined directly to "rpt\", so it must already end with a path separator.
        ' The rpt folder must exist, or the StreamWriter constructor throws and the preview is
        ' never shown.
        strFile = New StreamWriter(SettingLoc & "rpt\" & fileName)
        strFile.Write(convertToString)
        ' Closing flushes the text and releases the file handle. The File.Copy below needs to read
        ' the finished file.
        strFile.Close()

        'COPY TO OTHER
        If WELSALIXAdmin3x.varFTPSaveCopyAt <> "" Then
            ' Directory.CreateDirectory also creates any missing parent folders. The Exists check
            ' only skips a call that would already do nothing.
            Dim DirInfo As New IO.DirectoryInfo(WELSALIXAdmin3x.varFTPSaveCopyAt)
            If Not DirInfo.Exists Then
                IO.Directory.CreateDirectory(WELSALIXAdmin3x.varFTPSaveCopyAt)
            End If

            ' File.Copy without an overwrite flag throws if the target exists, so an older copy
            ' with the same name is deleted first.
            If IO.File.Exists(WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & fileName) Then
                IO.File.Delete(WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & fileName)
            End If
            IO.File.Copy(SettingLoc & "rpt\" & fileName, WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & fileName)
        End If

        ' Shown modally last, after the file work, so any I/O exception above stops the routine
        ' before the preview opens.
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Blocks the report settings dialog whenever the shared expired flag is True. The user sees
    ''' only a message box.
    ''' </summary>
    Private Sub tsBtnReportSetting_Click(sender As Object, e As EventArgs) Handles tsBtnReportSetting.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        frmReportSetting.ShowDialog()
    End Sub

    ''' <summary>
    ''' Prepares the hourly report for a single chosen day, filtered by paid status, and previews it
    ''' without exporting a file.
    ''' </summary>
    Private Sub hourlyReport()
        Dim g_dataToPrint As String
        Dim rpt As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)

        ' Defaults to all receipts. The checks below narrow it. chkpaid is tested first, so it
        ' wins when both boxes are checked.
        Dim paidType As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all

        If frmReceipt3x.chkpaid.Checked = True Then
            paidType = clsReportPrinter3x.paid_selection.paid
        ElseIf frmReceipt3x.chkunpaid.Checked = True Then
            paidType = clsReportPrinter3x.paid_selection.unpaid
        End If


        ' The tab group index is fixed at 0 and passed straight to the report builder.
        Dim tabGroupIndex As Integer = 0

        ' Both bounds come from the From picker, so frmReportPrepare gets one whole day,
        ' "yyyy-MM-dd 00:00:00" to the same date at 23:59:59. The To picker is not used here.
        frmReportPrepare.dateFrom = frmReceipt3x.dtpReceiptFrom.Value.ToString("yyyy-MM-dd 00:00:00")
        frmReportPrepare.dateTo = frmReceipt3x.dtpReceiptFrom.Value.ToString("yyyy-MM-dd 23:59:59")
        ' Modal, so whatever frmReportPrepare does finishes before the report string is built on
        ' the next line.
        frmReportPrepare.ShowDialog()

        ' Unlike the prepare dialog, the builder receives both the From and To picker values,
        ' along with the paid filter and the tab group index.
        g_dataToPrint = rpt.prepareHourlyReportString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.hourly_report_jalravan, paidType, tabGroupIndex)

        rpt.g_dataToPrint = g_dataToPrint

        ' The preview gets the receipt printer setting, although the printer object was created
        ' with the report printer setting.
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rpt.g_dataToPrint
        frmReportPreview.prtPreview.Document = rpt.printDoc
        rpt.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds the Far East organisation report for the picked date range and previews it. No paid
    ''' filter is passed to the builder and no file is exported.
    ''' </summary>
    Private Sub FarEast()
        Dim g_dataToPrint As String
        Dim rpt As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim paidType As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all


        ' The builder takes only the two picker dates and the report type. There is no tab group
        ' argument.
        g_dataToPrint = rpt.prepareReportFarEastString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.report_far_east_organization)

        rpt.g_dataToPrint = g_dataToPrint

        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rpt.g_dataToPrint
        frmReportPreview.prtPreview.Document = rpt.printDoc
        rpt.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds the Quill City report for the picked date range with tab group index 0 and previews
    ''' it without exporting.
    ''' </summary>
    Private Sub QuillCity()
        Dim g_dataToPrint As String
        Dim rpt As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim paidType As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        Dim tabGroupIndex As Integer = 0

        ' tabGroupIndex is always 0 here, matching the fixed 0 used by the other routines.
        g_dataToPrint = rpt.prepareReportQuillCityString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.report_quill_city, tabGroupIndex)

        rpt.g_dataToPrint = g_dataToPrint

        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rpt.g_dataToPrint
        frmReportPreview.prtPreview.Document = rpt.printDoc
        rpt.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds the Paradigm Mall report, previews it, and exports the comma-separated text. The file
    ''' name uses a letter suffix so that several exports for the same start date can sit side by
    ''' side.
    ''' </summary>
    Private Sub ParadigmMall()
        Dim g_dataToPrint As String
        Dim rpt As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)


        Dim paidType As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all



        ' The last argument is a fixed 0. The paidType above is not passed to this builder.
        g_dataToPrint = rpt.prepareReportParadigmMallString(frmReceipt3x.dtpReceiptFrom.Value, frmReceipt3x.dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.report_paradigm_mall, 0)

        rpt.g_dataToPrint = g_dataToPrint

        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rpt.g_dataToPrint
        frmReportPreview.prtPreview.Document = rpt.printDoc
        rpt.print_preview()

        ' Converts the prepared text with "," before it is written to disk, the same as the hourly
        ' export.
        Dim convertToString As String = rpt.exportCSV(g_dataToPrint, ",")

        Dim strFile As StreamWriter = Nothing
        ' Holds a character code, not a date. 65 becomes the suffix letter A through
        ' Convert.ToChar.
        Dim exportDateAsFileName As Integer = 65 'Asc("A")
        ' The first candidate name is machineID_yyyyMMdd_A.txt, using the From picker's date.
        Dim fileName As String = WELSALIXAdmin3x.varMachineID + "_" + frmReceipt3x.dtpReceiptFrom.Value.ToString("yyyyMMdd") + "_" + Convert.ToChar(exportDateAsFileName) + ".txt"

        ' Steps the suffix through the letters while a file with that name exists. For example, if
        ' _A and _B are present, the loop ends on _C. The letters run A to Z, codes 65 to 90.
        Do While File.Exists(SettingLoc & "rpt\" & fileName) = True
            exportDateAsFileName += 1
            ' Code 91 means every letter A to Z is taken. An alert is logged and the loop exits
            ' before the name is rebuilt, so fileName is left on the _Z name.
            If exportDateAsFileName = 91 Then
                ' The alert text uses varFTPReportDay and the current time, and records the
                ' current admin's UUID as the source.
                Call alert_dll.insertAlert("", "", "", WELSALIXAdmin3x.varFTPReportDay & " report failed on " & Date.Now & ", file limit exceeded", "FTP Report", WELSALIX3x.currentAdminUUID, "", 1, False)
                Exit Do
            End If
            ' The name is rebuilt with the new letter and then checked again by the loop
            ' condition.
            fileName = WELSALIXAdmin3x.varMachineID + "_" + frmReceipt3x.dtpReceiptFrom.Value.ToString("yyyyMMdd") + "_" + Convert.ToChar(exportDateAsFileName) + ".txt"
        Loop

        'export to TXT
        strFile = New StreamWriter(SettingLoc & "rpt\" & fileName)
        ' StreamWriter(path) replaces any existing file, which matters only in the 91 case, where
        ' the _Z file is written over.
        strFile.Write(convertToString)
        ' The file must be closed here so the copy below can read the finished contents.
        strFile.Close()

        'COPY TO OTHER
        If WELSALIXAdmin3x.varFTPSaveCopyAt <> "" Then
            ' Mirrors the export to the copy folder only when one is configured, creating the
            ' folder if it is missing.
            Dim DirInfo As New IO.DirectoryInfo(WELSALIXAdmin3x.varFTPSaveCopyAt)
            If Not DirInfo.Exists Then
                IO.Directory.CreateDirectory(WELSALIXAdmin3x.varFTPSaveCopyAt)
            End If

            ' The old copy with the same name is deleted first because File.Copy would throw on an
            ' existing target.
            If IO.File.Exists(WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & fileName) Then
                IO.File.Delete(WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & fileName)
            End If
            IO.File.Copy(SettingLoc & "rpt\" & fileName, WELSALIXAdmin3x.varFTPSaveCopyAt & "\" & fileName)
        End If

        ' The preview opens only after the export and copy succeed. An exception in the file work
        ' stops the routine before this line.
        frmReportPreview.ShowDialog()

    End Sub
End Class
