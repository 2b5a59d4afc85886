' Drives the receipt screen's reporting and editing actions: choosing a report day sets the
' from/to date pickers, and those dates then bound the payment-type print preview and the tax and
' service totals. populate_posuuid_report_pool copies the posuuid of every grid row into the
' pos_uuid table, and calcTaxAndSrvc reads that table, so it has to run first for the totals to
' cover the listed receipts. set_default_report_settings rebuilds the three default report_config
' rows. Editing a receipt goes through expiry, posting and permission checks, then loads the
' selected receipt into the POS and closes this form.
Imports JalveRio.modGlobals
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing
Imports JalveRio.modGlobals.WELSALIXAdmin3x
Imports JalveRio.modGlobals.WELSALIX3x
Partial Public Class frmReceipt3x
    Inherits System.Windows.Forms.Form

    Private Sub cboReportDay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboReportDay.SelectedIndexChanged
        Dim varHr As String = WELSALIXAdmin3x.varDayStartHour.ToString("00")
        Dim varmin As String = WELSALIXAdmin3x.varDayStartMin.ToString("00")

        If WELSALIXAdmin3x.varDayStartAMPM = "PM" Then
            varHr = (Val(varHr) + 12).ToString
        End If
        Dim toD As Date = Date.Today
        ' Stored receiptDateFrom/receiptDateTo values take precedence over the combo text when
        ' both are filled, so the combo choice is ignored in that case.
        If (receiptDateFrom <> "") And (receiptDateTo <> "") Then
            dtpReceiptFrom.Value = CDate(receiptDateFrom)
            dtpReceiptto.Value = CDate(receiptDateTo)
        ElseIf cboReportDay.Text.Contains("AM") Or cboReportDay.Text.Contains("PM") Then
            ' In this format the first 12 characters are the "dd MMM yyyy" day part plus the
            ' trailing space, which is what Substring(0, 12) keeps below.
            Dim dFrom As String = dtpReceiptFrom.Value.ToString("dd MMM yyyy HH:mm:ss") '1.8.9.1_20200529 date format change from yyyy-MM-dd HH:mm:ss to d MMM yyyy HH:mm:ss, due to some regional
            Dim dTo As String = dtpReceiptto.Value.ToString("dd MMM yyyy HH:mm:ss") '1.8.9.1_20200529 date format change from yyyy-MM-dd HH:mm:ss to d MMM yyyy HH:mm:ss, due to some regional
            ' An hour entry such as "3 PM-4 PM" splits on "-", and only the first part is used: "3
            ' PM" becomes 15, giving 15:00:00 to 15:59:59 on the pickers' current days; "9 AM"
            ' pads to "09".
            Dim items() = cboReportDay.Text.Split("-")
            If items(0).Contains("PM") Then
                items(0) = items(0).Replace(" PM", "")
                items(0) = (Val(items(0)) + 12).ToString
            Else
                items(0) = items(0).Replace(" AM", "")
            End If
            dtpReceiptFrom.Value = CDate(dFrom.Substring(0, 12) & items(0).PadLeft(2, "0") & ":00:00")
            dtpReceiptto.Value = CDate(dTo.Substring(0, 12) & items(0).PadLeft(2, "0") & ":59:59")

        Else
            ' Any other text is treated as a named range, and clsReport.getRange supplies its
            ' from/to values.
            Dim rptCls As New clsReport
            Dim rngDte As clsReport.reportDate
            rngDte = rptCls.getRange(cboReportDay.Text)
            dtpReceiptFrom.Value = CDate(rngDte.dtFrom)
            dtpReceiptto.Value = CDate(rngDte.dtTo)
        End If
    End Sub


    Sub PaymentTypeWTax()
        Dim s As String

        ' Builds the payment-type-with-tax report as text and shows it in frmReportPreview, which
        ' is handed the printer setting, the data, the alignment list and the printer's document
        ' before it opens modally.
        Dim printer As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim paid_chk As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
        ' The paid box wins when both boxes are ticked; with neither ticked every receipt is
        ' reported.
        If chkpaid.Checked = True Then
            paid_chk = clsReportPrinter3x.paid_selection.paid
        ElseIf chkunpaid.Checked = True Then
            paid_chk = clsReportPrinter3x.paid_selection.unpaid
        End If
        Dim userid As Integer = 0

        s = reportprinter_dll.preparePaymentTypeWithTaxString(dtpReceiptFrom.Value, dtpReceiptto.Value, clsReportPrinter3x.rptType_selection.sumByPaymentTypeWithDriverCommission, paid_chk, userid)
        printer.g_dataToPrint = s
        ' One-based list of the columns to right-align; the preview gets the same list so screen
        ' and print match.
        printer.right_align_csv = "2,3,4,5,6,7"
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = printer.g_dataToPrint
        frmReportPreview.right_align_csv = printer.right_align_csv
        frmReportPreview.prtPreview.Document = printer.printDoc
        printer.print_preview()
        frmReportPreview.ShowDialog()

    End Sub

    ''' <summary>
    ''' Deletes every report_config row, then adds the Payment Type, Category and Item
    ''' configurations whose names are not found afterwards; each row gets a new GUID and the
    ''' offline flag '1'.
    ''' </summary>
    Sub set_default_report_settings()
        Dim columns(2) As String
        columns(0) = "Payment Type"
        columns(1) = "Category"
        columns(2) = "Item"

        Dim sqlString As String
        Dim sql_cmd2 As String
        sqlString = "insert into report_config(companyid, report_config_uuid, report_config_name, report_config_custom, report_config_columns, report_config_settings, report_config_width, report_config_twidth, offline) "

        Dim valueString(2) As String

        ' The order of valueString must match columns, because the loop below pairs them by
        ' intIndex.
        valueString(0) = "values(@companyid, '" & Guid.NewGuid.ToString & "', 'Payment Type', 'Payment Type|Sales|Qty|Cost|Extra Discount|Profit', 'Payment Type|Sales|Qty|Cost|Extra Discount|Profit', '1|1|1|1|1|1', '|||||', '0', '1');"
        valueString(1) = "values(@companyid, '" & Guid.NewGuid.ToString & "', 'Category', 'Item Category|Sales|Qty|Cost|Profit', 'Item Category|Sales|Qty|Cost|Profit', '1|1|1|1|1', '||||', '0', '1');"
        valueString(2) = "values(@companyid, '" & Guid.NewGuid.ToString & "', 'Item', 'Item Code|Sales|Qty|Before Disc|Disc|Cost|Profit', 'Item Code|Sales|Qty|Before Discount|Discount|Cost|Profit', '1|1|1|1|1|1|1', '||||||', '0', '1');"

        Dim sql_cmd As SqlCommand = getCmd()
        ' A missing companyid becomes an empty string; the parameter stays on the shared command,
        ' so each insert below reuses it.
        sql_cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        Dim sqlRdr As SqlDataReader
        Dim sql As String
        '>>@ remove 3x config first
        sql_cmd.Connection.Open()
        sql = ""
        sql = "delete from report_config"
        sql_cmd.CommandText = sql
        sql_cmd.ExecuteNonQuery()
        '<<@
        sql_cmd2 = ""
        sql_cmd2 = "select report_config_name from report_config;"
        sql_cmd.CommandText = sql_cmd2
        sqlRdr = sql_cmd.ExecuteReader

        Dim str_text As String = ""

        While sqlRdr.Read
            If str_text = "" Then
                str_text = sqlRdr.Item("report_config_name").ToString
            Else
                str_text += "," + sqlRdr.Item("report_config_name").ToString
            End If
        End While
        sqlRdr.Close()

        ' Wrapping the list in commas makes the lookup match whole names: ",Item," is not found in
        ' ",Item Category,", so a Category entry never stops the Item row from being added.
        str_text = "," + str_text + ","
        Dim intIndex As Integer = 0

        For Each str As String In columns
            If str_text.Contains("," + str + ",") = False Then
                Dim sql_cmd3 As String
                sql_cmd3 = sqlString & valueString(intIndex)
                sql_cmd.CommandText = sql_cmd3
                sql_cmd.ExecuteNonQuery()

            End If

            intIndex += 1
        Next
        sql_cmd.Connection.Close()
    End Sub

    Private Sub btnReports_Click(sender As Object, e As EventArgs)
        frmReports.ShowDialog()
    End Sub

    ''' <summary>
    ''' Replaces the pos_uuid table with the posuuid of each row currently in gvReceipt;
    ''' calcTaxAndSrvc limits its queries to these ids.
    ''' </summary>
    Private Sub populate_posuuid_report_pool()
        Dim sql_cmd As SqlCommand = getCmd()

        sql_cmd.Connection.Open()
        Try
            Dim sql As String = ""
            sql = "delete from pos_uuid;"
            sql_cmd.CommandText = sql
            sql_cmd.ExecuteNonQuery()
            Dim j As Integer

            For j = 0 To gvReceipt.RowCount - 1
                sql = "insert into pos_uuid(pos_uuid, to_sync, sync_done) values(@pos_uuid, 0, 0);"
                sql_cmd.CommandText = sql
                ' Parameters are cleared each pass so @pos_uuid is added once per insert on the
                ' reused command.
                sql_cmd.Parameters.Clear()
                sql_cmd.Parameters.AddWithValue("@pos_uuid", gvReceipt.GetDataRow(j).Item("posuuid").ToString)
                sql_cmd.ExecuteNonQuery()
            Next
            sql_cmd.Connection.Close()
        Catch ex As Exception
            If sql_cmd.Connection.State = ConnectionState.Connecting Then
                sql_cmd.Connection.Close()
            End If

        End Try
    End Sub

    Private Sub calcTaxAndSrvc()
        Dim fromToDate As String = ""
        ' The range accepts a receipt whose transaction date or void date falls between the two
        ' pickers.
        If dtpReceiptFrom.Text <> "" Then
            fromToDate &= " and ((p.transdate>='" & dtpReceiptFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        End If
        If dtpReceiptto.Text <> "" Then
            fromToDate &= " and p.transdate<='" & dtpReceiptto.Value.ToString("yyyy-MM-dd HH:mm:ss") & "') or (p.voiddate>='" & dtpReceiptFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") & "' and p.voiddate<='" & dtpReceiptto.Value.ToString("yyyy-MM-dd HH:mm:ss") & "'))"
        End If
        Dim popSer As Double = 0
        Dim popTax As Double = 0
        Dim sql As String = ""

        Dim sql_cmd As SqlCommand = getCmd()
        sql_cmd.Connection.Open()
        ' pos_total_sales_temp is rebuilt to hold, per receipt, the number of detail lines, stored
        ' in its zitemuuid column and read back later as zcount.
        sql = "delete from pos_total_sales_temp;"
        sql_cmd.CommandText = sql
        sql_cmd.ExecuteNonQuery()

        sql = "select count(pd.posuuid) as zcount, pd.posuuid as zposuuid from posdetail pd where pd.posuuid in (select pos_uuid from pos_uuid) group by pd.posuuid"
        Dim sql_adp As SqlDataAdapter

        sql_adp = getAdp(sql)
        Dim dTable As New DataTable
        sql_adp.Fill(dTable)

        If dTable.Rows.Count > 0 Then
            Dim row As Object
            For Each row In dTable.Rows
                sql = "insert into pos_total_sales_temp(zposuuid, ttlitemsales, zitemuuid, zpayment_types, zpaidamount) " & _
                    "values(@zposuuid, '0', @zcount, '', '0');"
                sql_cmd.CommandText = sql
                sql_cmd.Parameters.Clear()
                sql_cmd.Parameters.AddWithValue("@zposuuid", row("zposuuid").ToString)
                sql_cmd.Parameters.AddWithValue("@zcount", row("zcount").ToString)

                sql_cmd.ExecuteNonQuery()
            Next
        End If
        sql_cmd.Connection.Close()

        ' Joins each receipt in the pos_uuid pool to its details, tax extension, payment and line
        ' count, leaving out voided receipts; discounted_price is the unit price less the per-unit
        ' discount, with quantity 0 treated as 1, e.g. price 10, qty 2, discount 4 gives 8.
        sql = "select coalesce(pd.setid,'0')as setid, " & _
                "Coalesce(pd.price,'0') as price , Coalesce(pd.itemqty,0) as itemqty, Coalesce(pd.discount,'0') as discount, " & _
                "Coalesce(pde.tax_type,'') as tax_type, Coalesce(pde.tax_amount, '0') as tax_amount, Coalesce(pp.discount,0) as extra_discount, " & _
                "Coalesce(z.zitemuuid,0) as zcount, Coalesce(pp.s_charge_amount,0) as s_charge_amount, Coalesce(pp.otax_amount,0) as otax_amount, " & _
                "p.posuuid, p.transno,Coalesce((pd.price-(pd.discount/case when pd.itemqty = 0 then 1 else pd.itemqty end)),0) as discounted_price," & _
            "Coalesce(pp.s_charge_type,'') as s_charge_type " & _
        "from pos p " &
        "left join posdetail pd on pd.posuuid = p.posuuid " &
        "left join pos_detail_ext pde on pde.posdtluuid = pd.posdetailuuid " &
        "left join pos_payment pp on pp.posuuid = p.posuuid " &
        "left join pos_total_sales_temp z on z.zposuuid = p.posuuid " &
        "where p.companyid = @companyid and p.posuuid in (select pos_uuid from pos_uuid) " & fromToDate & " AND (p.void = 0 OR p.void IS NULL OR p.void = '') order by p.transno;"

        sql_adp = getAdp(sql)
        sql_adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        dTable.Rows.Clear()
        dTable.Columns.Clear()
        sql_adp.Fill(dTable)
        Dim foundRows As DataRow

        If dTable.Rows.Count > 0 Then
            Dim zservice As Double = 0
            Dim zstax As String = "", zotax As Double = 0
            Dim itemPrice As Double
            ' The upper bound equals the row count, so one receipt's items always fit in the
            ' array.
            Dim arrItemDtl(dTable.Rows.Count) As ixlavel.clsTax.itemdetail 'just set the array count size more than the no of item
            Dim arrIndex As Integer = 0
            Dim lng_posuuid As String = ""
            Dim calc_tax As Double = 0
            Dim ttl_tax As Double = 0
            Dim ttl_service As Double = 0
            Dim item_extra_discount As Double = 0
            Dim ttlItemPriceAfterDisc As Double = 0
            Dim ttl_item_list As Double = 0

            For Each foundRows In dTable.Rows
                ' Rows are handled receipt by receipt: when posuuid changes, the items gathered so
                ' far are totalled and the buffers reset. On the first row lng_posuuid is empty,
                ' so this runs once on an empty array.
                If foundRows("posuuid") <> lng_posuuid Then
                    ttlItemPriceAfterDisc = tax_cls.getTotalItem(arrItemDtl)
                    ' Spreads the receipt's extra discount over its items before the inclusive tax
                    ' and service amounts are computed from the new total.
                    getItemPriceAfterXtraDisc(arrItemDtl, item_extra_discount, ttlItemPriceAfterDisc, arrIndex)
                    ttl_item_list = tax_cls.getTotalItem(arrItemDtl)
                    tax_cls.getTotalValueInclusiveTaxAndSrvc(arrItemDtl, ttl_item_list, 0, calc_tax, zservice, zstax)
                    ttl_tax += calc_tax

                    ' Each receipt's service figure is rounded to two decimals through the "0.00"
                    ' string before it is added.
                    ttl_service += tax_cls.getTotalValueTaxed(arrItemDtl, ttl_item_list, 0, calc_tax, zotax).ToString("0.00")
                    ReDim arrItemDtl(dTable.Rows.Count)
                    arrIndex = 0
                    item_extra_discount = 0
                    calc_tax = 0
                End If

                ' Only rows with setid 0 or 3 and a positive price become tax items; other detail
                ' rows still move lng_posuuid on.
                If (foundRows("setid") = "0" Or foundRows("setid") = "3") And (Val(foundRows("price")) > 0) Then
                    itemPrice = Val(foundRows("price") * foundRows("itemqty"))
                    item_extra_discount = foundRows("extra_discount")
                    Dim item_price_after_discount = Val(foundRows("discounted_price"))
                    If item_price_after_discount < 0 Then
                        ' A discount larger than the price would give a negative unit price, so it
                        ' is held at 0.
                        item_price_after_discount = 0
                    End If
                    arrItemDtl(arrIndex).unitPrice = item_price_after_discount
                    arrItemDtl(arrIndex).tax = tax_cls.getTaxChargeString(foundRows("tax_type").ToString, foundRows("tax_amount").ToString)
                    arrItemDtl(arrIndex).qty = foundRows("itemqty")
                    ' The line discount as a percentage of price times quantity: price 10, qty 2,
                    ' discount 4 gives 4 / 20 * 100 = "20.00".
                    arrItemDtl(arrIndex).discount_percentage = (Val(foundRows("discount").ToString) / itemPrice * 100).ToString("0.00")
                    arrItemDtl(arrIndex).tax_type = foundRows("tax_type")
                    ' Service charge, its type and the other tax are payment-level values, so the
                    ' last qualifying row of a receipt sets what its totals use.
                    zservice = foundRows("s_charge_amount")
                    zstax = foundRows("s_charge_type")
                    zotax = foundRows("otax_amount")
                    Dim base_amount As Double = 0
                    base_amount = tax_cls.getItemSubTotal_withTax_andDiscount(arrItemDtl(arrIndex).tax, item_price_after_discount, arrItemDtl(arrIndex).qty, arrItemDtl(arrIndex).discount_percentage)

                    arrIndex += 1
                End If
                lng_posuuid = foundRows("posuuid")
            Next
            ' The loop only totals a receipt when the next one starts, so this repeats the same
            ' steps for the final receipt.
            ttlItemPriceAfterDisc = tax_cls.getTotalItem(arrItemDtl)
            getItemPriceAfterXtraDisc(arrItemDtl, item_extra_discount, ttlItemPriceAfterDisc, arrIndex)
            ttl_item_list = tax_cls.getTotalItem(arrItemDtl)
            tax_cls.getTotalValueInclusiveTaxAndSrvc(arrItemDtl, ttl_item_list, 0, calc_tax, zservice, zstax)
            ttl_tax += calc_tax
            ttl_service += tax_cls.getTotalValueTaxed(arrItemDtl, ttl_item_list, 0, calc_tax, zotax).ToString("0.00")
            popSer = ttl_service
            popTax = ttl_tax
        End If
    End Sub

    Private Sub EditReceiptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditReceiptToolStripMenuItem.Click
        ' Editing is refused outright while the online account is flagged expired.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If checkReceiptPosted() = True Then 'Temporary block receipt that has not been posted
            Exit Sub
        End If
        If gvReceipt.RowCount > 0 Then
            ' Without the edit permission the password form is shown, and editing continues only
            ' if it reports authentication.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_allow_edit_receipt_no) = False Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_Perform_Discount
                frmPassword3x.ShowDialog()
            End If
            If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_allow_edit_receipt_no) = False Then
                MsgBox("You do not have permission to edit receipt", , "")
            Else
                ' Takes the first selected grid row; an empty posuuid leaves the form open and
                ' loads nothing.
                Dim posuuid_selected As String = gvReceipt.GetRowCellValue(gvReceipt.GetSelectedRows(0), "posuuid")
                If posuuid_selected <> "" Then
                    ' Loads the chosen receipt into the POS screen, after which this form closes.
                    pos_cls.populatePOS(posuuid_selected, False, "", False)
                    Me.Close()
                End If
            End If
        End If

    End Sub

End Class
