' Looks up receipts, shows the line items of one receipt, previews a printed copy, and reopens a
' chosen receipt in the POS screen. btnSearch_Click clears the receipt grid and then runs
' search_receipt on a separate thread. It skips all of this while populatingReceipt is True, and
' write_admin raises that flag for the whole of its fill. showDetail loads the lines of one
' receipt into receiptDtlDT, binds the detail grid, and then calls layoutPosDetailGV, which looks
' up every column by the alias the query gives it. The reset and date handlers set the search
' filters back or tick them.
Imports Ionic.Zip
Imports System.Threading
Partial Public Class frmReceipt3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs receipt_cmd through an adapter from getAdp and fills receiptDT, with populatingReceipt
    ''' held True for the whole fill.
    ''' </summary>
    Private Sub write_admin()
        populatingReceipt = True
        Dim receiptAdp As SqlClient.SqlDataAdapter = getAdp(receipt_cmd)
        ' 10 * 60 = 600 seconds, so a slow receipt query gets ten minutes before the command times
        ' out.
        receiptAdp.SelectCommand.CommandTimeout = 10 * 60
        ' Fill adds rows to whatever the table already holds, so the rows of the previous search
        ' are cleared first.
        receiptDT.Clear()
        Try
            receiptAdp.Fill(receiptDT)
        Catch ex As Exception
            ' A failed fill only shows its message, so control still reaches the line that lowers
            ' populatingReceipt.
            MsgBox(ex.Message)
        End Try
        populatingReceipt = False

    End Sub

    ''' <summary>Show Receipt detail gridcontrol for the pos based on the posuuid</summary>
    ''' <param name="posuuid">Selected PosUuid</param>
    ''' <returns>Boolean</returns>
    ''' <remarks>Run when need to show receipt detail grid</remarks>
    Public Function showDetail(ByVal posuuid As String) As Boolean
        Dim sqlStr As String = ""
        Dim receiptDtlAdp As SqlClient.SqlDataAdapter
        Dim tax_amount As String = ""
        ' Builds the text shown for tax. For a stored amount of 6, the type 'Inclusive Percentage'
        ' gives '6 % incl', 'Percentage' gives '6 %' and 'Inclusive Amount' gives '6 incl'. Any
        ' other type, including an empty one, gives just '6'. A null amount shows as '0'.
        tax_amount = "(CASE WHEN coalesce(dtlext.tax_type, '')  = 'Inclusive Percentage' THEN " &
                     " cast(coalesce(dtlext.tax_amount, '0') as nvarchar(5)) + ' % incl' " &
                        "WHEN coalesce(dtlext.tax_type, '')  = 'Percentage' THEN " &
                     " cast(coalesce(dtlext.tax_amount, '0') as nvarchar(5)) + ' %' " &
                     "WHEN coalesce(dtlext.tax_type, '') = 'Inclusive Amount' THEN  " &
                     " cast(coalesce(dtlext.tax_amount, '0') as nvarchar(5)) + ' incl' " &
                     "else " &
                     " cast(coalesce(dtlext.tax_amount, '0') as nvarchar(5)) END)"

        ' The empty literal columns (no, options, optionuuid, serial, serialuuid, goodsexchange)
        ' exist only so that layoutPosDetailGV finds them. amount is price*qty-discount: price 10,
        ' qty 3 and discount 5 give 25. percent is discount/price/qty*100 rounded to 5 places, so
        ' the same line gives 16.66667. A price or qty of 0 yields 0 and avoids a division by
        ' zero. The left joins keep lines that have no item, category, extension or admin row.
        ' Quotes in posuuid are doubled so the value stays inside its literal.
        sqlStr = "Select '' as no, i.itemcode, posdtl.price, posdtl.itemqty," &
                    "(posdtl.price*posdtl.itemqty- posdtl.discount) as amount ,posdtl.itemuuid, " &
                    "posdtl.discount, CASE WHEN posdtl.price = 0 THEN 0 WHEN posdtl.price = NULL THEN 0 WHEN posdtl.price = '' THEN 0 WHEN posdtl.itemqty = 0 THEN 0 ELSE ROUND(posdtl.discount/posdtl.price/posdtl.itemqty*100,5) END as [percent]," &
                    "coalesce(posdtl.parent_itemuuid,'') as parent_itemuuid, posdtl.locuuid, " &
                    "posdtl.unituuid, posdtl.remark, '' as options,'' as optionuuid,'' as serial ," &
                    "c.voucher ,'' as serialuuid, i.serial_ctrl, posdtl.posdetailuuid, coalesce(dtlext.tax_type, '') as tax_type, " & tax_amount & " AS tax_amount, " &
                    "dtlext.adminuuid, coalesce(admin.usercode, '') as usercode, posdtl.setid, posdtl.itemcode as dtlitemcode, posdtl.chk, complete_date, '' as goodsexchange " &
                    "From posdetail posdtl " &
                    "left Join inventoryitem i On posdtl.itemuuid = i.itemuuid " &
                    "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                    "Left Join pos_detail_ext dtlext On posdtl.posdetailuuid = dtlext.posdtluuid " &
                    "Left Join admin On dtlext.adminuuid = admin.adminuuid " &
                    "where posdtl.companyid=" & WELSALIX3x.companyid & " and posdtl.posuuid='" & Replace(posuuid, "'", "''") & "' " &
                    "order by posdtl.itemid_drink"
        ' The query runs in the form that tsql_mysql.t_my_select returns, not the text built
        ' above.
        sqlStr = tsql_mysql.t_my_select(sqlStr)
        receiptDtlAdp = getAdp(sqlStr)
        ' Cleared before the fill so the lines of a previously shown receipt are not kept.
        receiptDtlDT.Clear()
        Try
            receiptDtlAdp.Fill(receiptDtlDT)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' The grid is bound by name to the dataset's "receiptdetail" table view, not to
        ' receiptDtlDT itself.
        gcReceiptDtl.DataSource = Welsalix3xDataSet.Tables("receiptdetail").DefaultView
        gcReceiptDtl.RefreshDataSource()
        gvReceiptDtl.RefreshData()
        ' The filter row turned on here uses the Contains conditions that layoutPosDetailGV sets
        ' on each column.
        gvReceiptDtl.OptionsView.ShowAutoFilterRow = True
        ' Layout runs after binding, because each Columns("...") lookup in it expects a view
        ' column with that field name.
        Call layoutPosDetailGV()

        ' Returns True even when the fill failed.
        Return True
    End Function
    ''' <summary>
    ''' Sets the caption, width, visibility, display format and Contains filtering for each column
    ''' the detail query returns. The saved user layout is then applied on top of these defaults. A
    ''' permission can also stop the user from showing or hiding any column.
    ''' </summary>
    Private Sub layoutPosDetailGV()
        ' Columns hidden this way are also dropped from the column chooser, so the user cannot
        ' bring back id columns such as itemuuid. Columns hidden only with Visible = False, such
        ' as serial or voucher, can still be shown.
        gvReceiptDtl.Columns("no").Visible = False
        gvReceiptDtl.Columns("no").OptionsColumn.ShowInCustomizationForm = False
        gvReceiptDtl.Columns("itemcode").Caption = "Item"
        gvReceiptDtl.Columns("itemcode").Width = 70
        gvReceiptDtl.Columns("itemcode").Visible = True
        gvReceiptDtl.Columns("itemcode").Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        gvReceiptDtl.Columns("itemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("price").Caption = "Price"
        gvReceiptDtl.Columns("price").Name = "price"
        gvReceiptDtl.Columns("price").Width = 50
        gvReceiptDtl.Columns("price").Visible = True
        gvReceiptDtl.Columns("price").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvReceiptDtl.Columns("price").DisplayFormat.FormatString = "0.00"
        gvReceiptDtl.Columns("price").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("itemqty").Caption = "Qty"
        gvReceiptDtl.Columns("itemqty").Name = "qty"
        gvReceiptDtl.Columns("itemqty").Width = 40
        gvReceiptDtl.Columns("itemqty").Visible = True
        gvReceiptDtl.Columns("itemqty").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("amount").Caption = "Amount"
        gvReceiptDtl.Columns("amount").Name = "amount"
        gvReceiptDtl.Columns("amount").Width = 50
        gvReceiptDtl.Columns("amount").Visible = True
        gvReceiptDtl.Columns("amount").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvReceiptDtl.Columns("amount").DisplayFormat.FormatString = "0.00"
        gvReceiptDtl.Columns("amount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("itemuuid").Visible = False
        gvReceiptDtl.Columns("itemuuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptDtl.Columns("discount").Caption = "Disc"
        gvReceiptDtl.Columns("discount").Width = 45
        gvReceiptDtl.Columns("discount").Visible = True
        gvReceiptDtl.Columns("discount").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvReceiptDtl.Columns("discount").DisplayFormat.FormatString = "0.00"
        gvReceiptDtl.Columns("discount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' No format string is set here, so the percent value appears with up to the 5 decimals
        ' that ROUND leaves.
        gvReceiptDtl.Columns("percent").Caption = "%"
        gvReceiptDtl.Columns("percent").Name = "%"
        gvReceiptDtl.Columns("percent").Width = 45
        gvReceiptDtl.Columns("percent").Visible = True
        gvReceiptDtl.Columns("percent").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("parent_itemuuid").Visible = False
        gvReceiptDtl.Columns("parent_itemuuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptDtl.Columns("locuuid").Visible = False
        gvReceiptDtl.Columns("locuuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptDtl.Columns("unituuid").Visible = False
        gvReceiptDtl.Columns("unituuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptDtl.Columns("remark").Caption = "Remark"
        gvReceiptDtl.Columns("remark").Width = 45
        gvReceiptDtl.Columns("remark").Visible = True
        gvReceiptDtl.Columns("remark").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("options").Caption = "Option"
        gvReceiptDtl.Columns("options").Width = 50
        gvReceiptDtl.Columns("options").Visible = False
        gvReceiptDtl.Columns("options").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("optionuuid").Visible = False
        gvReceiptDtl.Columns("optionuuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptDtl.Columns("serial").Caption = "Serial"
        gvReceiptDtl.Columns("serial").Width = 60
        gvReceiptDtl.Columns("serial").Visible = False
        gvReceiptDtl.Columns("serial").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("voucher").Caption = "Voucher"
        gvReceiptDtl.Columns("voucher").Width = 90
        gvReceiptDtl.Columns("voucher").Visible = False
        gvReceiptDtl.Columns("voucher").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("serialuuid").Visible = False
        gvReceiptDtl.Columns("serialuuid").OptionsColumn.ShowInCustomizationForm = False


        gvReceiptDtl.Columns("serial_ctrl").Caption = "Serial Ctrl"
        gvReceiptDtl.Columns("serial_ctrl").Width = 90
        gvReceiptDtl.Columns("serial_ctrl").Visible = False
        gvReceiptDtl.Columns("serial_ctrl").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("posdetailuuid").Visible = False
        gvReceiptDtl.Columns("posdetailuuid").OptionsColumn.ShowInCustomizationForm = False


        ' Visible is not set for tax_type, so it keeps the grid's current setting.
        gvReceiptDtl.Columns("tax_type").Name = "tax_type"
        gvReceiptDtl.Columns("tax_type").Caption = "Tax Type"
        gvReceiptDtl.Columns("tax_type").Width = 80
        gvReceiptDtl.Columns("tax_type").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains


        ' tax_amount reaches the grid as text from the CASE expression, for example '6 %'.
        gvReceiptDtl.Columns("tax_amount").Name = "tax_amount"
        gvReceiptDtl.Columns("tax_amount").Caption = "Tax"
        gvReceiptDtl.Columns("tax_amount").Width = 50
        gvReceiptDtl.Columns("tax_amount").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvReceiptDtl.Columns("tax_amount").DisplayFormat.FormatString = "0.00"
        gvReceiptDtl.Columns("tax_amount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("adminuuid").Visible = False
        gvReceiptDtl.Columns("adminuuid").OptionsColumn.ShowInCustomizationForm = False

        gvReceiptDtl.Columns("usercode").Name = "usercode"
        gvReceiptDtl.Columns("usercode").Caption = "Serv By"
        gvReceiptDtl.Columns("usercode").Width = 90
        gvReceiptDtl.Columns("usercode").Visible = False
        gvReceiptDtl.Columns("usercode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("setid").Visible = False
        gvReceiptDtl.Columns("setid").OptionsColumn.ShowInCustomizationForm = False


        gvReceiptDtl.Columns("dtlitemcode").Name = "dtlitemcode"
        gvReceiptDtl.Columns("dtlitemcode").Caption = "Item"
        gvReceiptDtl.Columns("dtlitemcode").Width = 90
        gvReceiptDtl.Columns("dtlitemcode").Visible = False
        gvReceiptDtl.Columns("dtlitemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("chk").Caption = "chk"
        gvReceiptDtl.Columns("chk").Width = 30
        gvReceiptDtl.Columns("chk").Visible = True
        gvReceiptDtl.Columns("chk").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("complete_date").Width = 130
        gvReceiptDtl.Columns("complete_date").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvReceiptDtl.Columns("goodsexchange").Caption = "Goods Exchange"
        gvReceiptDtl.Columns("goodsexchange").Width = 120
        gvReceiptDtl.Columns("goodsexchange").Visible = False
        gvReceiptDtl.Columns("goodsexchange").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' Loaded after the defaults above, so the stored ReceiptDetail layout overrides those
        ' captions, widths and visibility settings.
        Dim setting As New clsLayoutSetting(SettingLoc)
        setting.loadSetting(gvReceiptDtl, clsLayoutSetting.GridName.ReceiptDetail)

        ' With this permission, every column, hidden or shown, is locked against show or hide
        ' changes by the user.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) = True Then
            Dim column As DevExpress.XtraGrid.Columns.GridColumn
            For Each column In gvReceiptDtl.Columns
                column.OptionsColumn.AllowShowHide = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Previews one receipt in one of two ways. With the A4 setting on, prepareReceiptA4layout
    ''' either returns receipt text or returns the marker "Custom Layout", which switches to the
    ''' report file set in varReceiptCustomLayoutA4. Otherwise an 80 mm receipt is built with every
    ''' section switched on.
    ''' </summary>
    Private Sub previewReceipt(ByVal posuuid As String)
        If WELSALIXAdmin3x.varReceiptA4 = True Then
            Dim rpp As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
            Dim strData As String = ""
            strData = rpp.prepareReceiptA4layout(posuuid, False)

            If strData = "Custom Layout" Then
                Dim rptdb As New clsReportDB
                Dim report As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayoutA4, True)
                ' The filter passed in starts with " and ", so it is joined onto an existing
                ' condition in clsReportDB. The posuuid quotes are doubled to match.
                rptdb.setReportDataSource(report, " and p.posuuid = '" & Replace(posuuid, "'", "''") & "'", "", Nothing, "")

                Dim prtTool As DevExpress.XtraReports.UI.ReportPrintTool = New DevExpress.XtraReports.UI.ReportPrintTool(report)
                prtTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
            Else
                ' The text and the print document go onto both the printer object and
                ' frmReportPreview before print_preview runs. ShowDialog then blocks until the
                ' preview is closed.
                rpp.g_dataToPrint = strData
                frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterA4Setting
                frmReportPreview.g_dataToPrint = rpp.g_dataToPrint
                frmReportPreview.prtPreview.Document = rpp.printDoc
                rpp.print_preview()
                frmReportPreview.ShowDialog()
            End If

        Else
            Dim rcpt_contents As clsReportPrinter3x.receiptContent

            rcpt_contents = New clsReportPrinter3x.receiptContent
            ' The logo follows the admin setting, while the other five sections are always
            ' printed.
            rcpt_contents.Logo = WELSALIXAdmin3x.varUseLogo
            rcpt_contents.Header = True
            rcpt_contents.TransInfo = True
            rcpt_contents.ItemDetails = True
            rcpt_contents.PaymentInfo = True
            rcpt_contents.Footer = True
            Dim rpp As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
            Dim strData As String = ""
            ' The two False flags are the same values used for every preview from this form.
            strData = rpp.prepareReceipt80Layout1(clsReportPrinter3x.rptType_selection.receipt80Layout1, posuuid, rcpt_contents, False, False)
            rpp.g_dataToPrint = strData
            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
            frmReportPreview.g_dataToPrint = rpp.g_dataToPrint
            frmReportPreview.prtPreview.Document = rpp.printDoc
            rpp.print_preview()
            frmReportPreview.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' While a fill is marked in progress, clicks are ignored. Otherwise the receipt grid is
    ''' unbound and its columns removed, so they are rebuilt from the new result. A wait form is
    ''' shown, tPopulateReceipt is enabled, and search_receipt runs on its own thread so the click
    ''' handler returns at once.
    ''' </summary>
    Public Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        If Not populatingReceipt Then

            gcReceipt.DataSource = Nothing
            gvReceipt.Columns.Clear()

            DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Populating Receipts...")

            lblPopulatingReceipts.Text = "Populating Receipts."
            Me.tPopulateReceipt.Enabled = True
            Dim receipt_thread As New Threading.Thread(AddressOf search_receipt)
            receipt_thread.Start()

        End If
    End Sub


    ''' <summary>
    ''' Opens the first selected receipt in the POS screen and its PIM form, then closes this form.
    ''' It stops early when the account is flagged expired or checkReceiptPosted returns True.
    ''' </summary>
    Private Sub openReceipt()

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If checkReceiptPosted() = True Then Exit Sub
        Dim pos_select_uuid As String = ""
        Dim pos_select_transno As String = ""

        Try
            ' With no selected row, GetSelectedRows()(0) throws. The empty Catch then leaves the
            ' form open and does nothing.
            If Not IsNothing(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0))("posuuid")) Then
                pos_select_uuid = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0))("posuuid")
            End If
            If pos_select_uuid = "" Then
                Exit Sub
            End If

            ' populatePOS receives the row's posuuid and transno. loadPIMWithReceipt is called
            ' only after populatePOS returns.
            If gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0))("posuuid") <> "" Then
                pos_cls.populatePOS(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0))("posuuid"), False, gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0))("transno"), False)
                Call frmdocPIM3x.loadPIMWithReceipt(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0))("posuuid"))
            End If
            ' Close is reached only when no step above threw.
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Receipt_Load runs first, so the filter values set after it win over whatever the load set.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        c_uuid = ""
        Call Receipt_Load(sender, e)
        chkunpaid.Checked = False
        chkpaid.Checked = False
        chkdeposit.Checked = False
        ' Unticked after Receipt_Load, so a pickup date change made during the load, which ticks
        ' this box, does not leave it ticked.
        chkPickupDate.Checked = False
        chkServiceDate.Checked = False
        chkWarrantyDate.Checked = False
        lueServiceBy.EditValue = ""
        ' The end of the range is today at 23:59. The start is built from a format string that
        ' hardcodes day 01, which gives the first day of the current month at 00:00. CDate parses
        ' both strings with the current culture.
        dtpReceiptto.Value = CDate(Now.ToString("dd MMM yyyy 23:59"))
        dtpReceiptFrom.Value = CDate(Date.Now.ToString("01 MMM yyyy 00:00"))

        ' Both calls together leave the item list with no selection and no current index.
        lstItem.ClearSelected()
        lstItem.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' Clears only the item list selection and leaves the other filters as they are.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        lstItem.ClearSelected()
    End Sub

    ''' <summary>
    ''' Changing either pickup date turns the pickup date filter on, so the user does not have to
    ''' tick it separately.
    ''' </summary>
    Private Sub pickupdtfrom_ValueChanged(sender As Object, e As EventArgs) Handles pickupdtfrom.ValueChanged
        chkPickupDate.Checked = True
    End Sub

    Private Sub pickupdtto_ValueChanged(sender As Object, e As EventArgs) Handles pickupdtto.ValueChanged
        chkPickupDate.Checked = True
    End Sub

End Class
