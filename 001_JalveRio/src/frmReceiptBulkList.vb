' Lists bulk payment groups for the company within a date range and shows the chosen group's
' receipts, line items and totals, and can preview a combined receipt for printing. Loading or
' searching runs clear, layoutReceiptsDtl and populateReceipts, which fill gvBulkList with one row
' per group, each carrying a comma-joined posuuid list. Clicking a row stores that list in
' selectedBulkPayposuuid, and populateReceiptDtl then fills dgwPosDetail and the master-detail
' gcPOSList, which is bound through the "POSDtl" relation in Welsalix3xDataSet. calcAll runs last
' because it reads dgwPosDetail, txtSrvcAmt, s_charge_type and the POS grid that
' populateReceiptDtl leaves behind.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Public Class frmReceiptBulkList

    ''' <summary>
    ''' Comma-separated posuuids of the selected group, written by gvBulkList_RowClick and read by
    ''' populateReceiptDtl and btnPreview_Click; it stays empty until a row is clicked.
    ''' </summary>
    Public selectedBulkPayposuuid As String = ""

    Dim ld As New clsLoading
    ''' <summary>
    ''' Builds per-line tax strings and all totals in populateReceiptDtl, calcAll and the detail
    ''' cell drawing.
    ''' </summary>
    Dim tax_cls As New ixlavel.clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)

    ''' <summary>
    ''' Master ("pos") and detail ("posdetail") tables for gcPOSList; these objects are put into
    ''' Welsalix3xDataSet and refilled on each row click rather than recreated.
    ''' </summary>
    Dim dtReceipt As New DataTable
    Dim dtReceiptDtl As New DataTable
    ''' <summary>
    ''' Last detail view that was expanded; gvPOSDtl_CustomDrawCell reads cell values from this
    ''' view, not from the sender.
    ''' </summary>
    Dim tempGV As New DevExpress.XtraGrid.Views.Grid.GridView
    ''' <summary>
    ''' Service charge type of the last detail row read in populateReceiptDtl, handed to tax_cls in
    ''' calcAll.
    ''' </summary>
    Dim s_charge_type As String = ""

    Private Sub frmBulkPayment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' If the dataset already holds a table with this name, the new table is not added here;
        ' populateReceiptDtl swaps the form's own tables in later.
        dtReceipt = New DataTable("pos")
        If Not Welsalix3xDataSet.Tables.Contains("pos") Then
            Welsalix3xDataSet.Tables.Add(dtReceipt)
        End If
        dtReceiptDtl = New DataTable("posdetail")
        If Not Welsalix3xDataSet.Tables.Contains("posdetail") Then
            Welsalix3xDataSet.Tables.Add(dtReceiptDtl)
        End If

        ' Registers gvPOSDtl in the grid's level tree as the view for the detail level.
        gcPOSList.LevelTree.Nodes.Add("PODtl", gvPOSDtl)

        clear()
        layoutReceipts()

        layoutReceiptsDtl()
        populateReceipts()

    End Sub

    Private Sub layoutReceipts()

    End Sub

    ''' <summary>
    ''' Builds one summary row per bulk payment group. Each group needs a second query, so two
    ''' commands with separate connections are used: the outer reader stays open while the inner one
    ''' runs, and one SqlConnection cannot serve two open readers at once.
    ''' </summary>
    Private Sub populateReceipts()
        Dim dtResult As New DataTable
        dtResult.Columns.Add("posuuid")
        dtResult.Columns.Add("no")
        dtResult.Columns.Add("transno")
        dtResult.Columns.Add("create_date")
        dtResult.Columns.Add("tendered", Type.GetType("System.Double"))
        Dim line() As String
        Dim sqlstr As String

        Dim sqlcmd As SqlClient.SqlCommand = getCmd()
        Dim sqlcmd1 As SqlClient.SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        sqlcmd1.Connection.Open()
        Dim sdr As SqlClient.SqlDataReader
        Dim sdr1 As SqlClient.SqlDataReader

        ' The date bounds cover whole days: the from date starts at 00:00:00 and the to date ends
        ' at 23:59:59, so a from and to on the same day take in that entire day.
        Dim where_str As String = ""
        sqlcmd.Parameters.Clear()
        If dtpReceiptFrom.Text <> "" Then
            where_str += " and create_date>=@date_from"
            sqlcmd.Parameters.AddWithValue("@date_from", dtpReceiptFrom.Value.ToString("yyyy-MM-dd 00:00:00"))
        End If
        If dtpReceiptto.Text <> "" Then
            where_str += " and create_date<=@date_to "
            sqlcmd.Parameters.AddWithValue("@date_to", dtpReceiptto.Value.ToString("yyyy-MM-dd 23:59:59"))
        End If

        Dim c As Integer
        Dim tmp_posuuid As String
        Dim tmp_transno As String
        Dim tmp_create_date As String
        Dim tmp_tendered As Double


        sqlstr = ""
        ' Grouping gives each bulk_paygroupuuid once, whatever number of receipts it holds.
        sqlstr = "select bulk_paygroupuuid from bulk_payment where companyid = @companyid " & _
                 where_str & _
                 " group by bulk_paygroupuuid;"
        sqlcmd.CommandText = sqlstr
        sqlcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        sdr = sqlcmd.ExecuteReader
        c = 1
        While sdr.Read
            sqlstr = ""
            ' Void receipts are left out; "p.void is null" also keeps bulk rows whose pos join
            ' found no match.
            sqlstr = "select p.posuuid, p.transno, create_date, pph.tendered " & _
                     "from bulk_payment bp " & _
                     "left join pos p on p.posuuid = bp.posuuid " & _
                     "left join pos_payment_hist pph on pph.pos_payment_hist_uuid = bp.pos_paymentuuid " & _
                     "where bp.companyid = @companyid and bulk_paygroupuuid = @bulk_paygroupuuid " & _
                     "and (p.void = 0 or p.void is null);"
            sqlcmd1.CommandText = sqlstr
            sqlcmd1.Parameters.Clear()
            sqlcmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            sqlcmd1.Parameters.AddWithValue("@bulk_paygroupuuid", sdr("bulk_paygroupuuid").ToString)
            sdr1 = sqlcmd1.ExecuteReader
            ' Resets the accumulators for each group so values never carry over from the previous
            ' group.
            tmp_posuuid = ""
            tmp_transno = ""
            tmp_create_date = ""
            tmp_tendered = 0
            While sdr1.Read
                ' Joins posuuids and receipt numbers in read order; for receipts A and B this
                ' gives "A,B". That posuuid string is what a row click later splits back apart.
                If tmp_posuuid = "" Then
                    tmp_posuuid = sdr1("posuuid").ToString
                    tmp_transno = sdr1("transno").ToString
                Else
                    tmp_posuuid += "," & sdr1("posuuid").ToString
                    tmp_transno += "," & sdr1("transno").ToString
                End If
                ' Only the last row's date survives, so the group shows the date of its last
                ' receipt read.
                tmp_create_date = sdr1("create_date").ToString
                ' Val turns an empty or non-numeric tendered into 0; payments of 50 and 30.5 give
                ' a tendered total of 80.5.
                tmp_tendered += Val(sdr1("tendered").ToString)
            End While
            ' The array is String(), so the counter and total become text here; the Double column
            ' of dtResult parses the total back. A group whose receipts are all void still adds a
            ' row, with an empty posuuid and 0 tendered.
            line = {tmp_posuuid, c, tmp_transno, tmp_create_date, tmp_tendered}
            dtResult.Rows.Add(line)
            sdr1.Close()

            c += 1
        End While
        sdr.Close()
        sqlcmd.Connection.Close()
        sqlcmd1.Connection.Close()

        ' posuuid and tendered stay in the data but are hidden; row click and calcAll read them
        ' from the data row.
        gcBulkList.DataSource = dtResult
        gcBulkList.RefreshDataSource()

        gvBulkList.RefreshData()

        gvBulkList.OptionsView.ShowAutoFilterRow = True

        gvBulkList.Columns("posuuid").Visible = False
        gvBulkList.Columns("posuuid").OptionsColumn.ShowInCustomizationForm = False

        gvBulkList.Columns("no").Width = 30
        gvBulkList.Columns("no").Caption = "No."
        gvBulkList.Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvBulkList.Columns("transno").Width = 170
        gvBulkList.Columns("transno").Caption = "Receipt"
        gvBulkList.Columns("transno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvBulkList.Columns("create_date").Width = 120
        gvBulkList.Columns("create_date").Caption = "Date"
        gvBulkList.Columns("create_date").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvBulkList.Columns("tendered").Visible = False
        gvBulkList.Columns("tendered").OptionsColumn.ShowInCustomizationForm = False

    End Sub

    ''' <summary>
    ''' Rebuilds the plain detail grid from scratch, which also drops the previous group's rows;
    ''' calcAll looks these columns up by name, so renaming one breaks it.
    ''' </summary>
    Private Sub layoutReceiptsDtl()
        dgwPosDetail.Columns.Clear()
        dgwPosDetail.Rows.Clear()

        dgwPosDetail.Columns.Add("posuuid", "posuuid")
        dgwPosDetail.Columns("posuuid").Visible = False
        dgwPosDetail.Columns.Add("no", "No")
        dgwPosDetail.Columns("no").Width = 30
        dgwPosDetail.Columns.Add("transno", "Receipt")
        dgwPosDetail.Columns("transno").Width = 70
        dgwPosDetail.Columns.Add("itemcode", "Item")
        dgwPosDetail.Columns("itemcode").Width = 80
        dgwPosDetail.Columns.Add("price", "Price")
        dgwPosDetail.Columns("price").Width = 50
        dgwPosDetail.Columns.Add("itemqty", "Qty")
        dgwPosDetail.Columns("itemqty").Width = 50
        dgwPosDetail.Columns.Add("amount", "Amount")
        dgwPosDetail.Columns("amount").Width = 50
        dgwPosDetail.Columns.Add("disc", "Disc")
        dgwPosDetail.Columns("disc").Width = 50
        dgwPosDetail.Columns.Add("%", "%")
        dgwPosDetail.Columns("%").Width = 50
        dgwPosDetail.Columns.Add("tax_type", "tax_type")
        dgwPosDetail.Columns("tax_type").Visible = False
        dgwPosDetail.Columns.Add("tax_amount", "tax_amount")
        dgwPosDetail.Columns("tax_amount").Visible = False
        dgwPosDetail.Columns.Add("tax_str", "Tax")
        dgwPosDetail.Columns("tax_str").Width = 70
    End Sub

    Private Sub addPosuuidParams(ByVal cmd As SqlClient.SqlCommand, ByVal posuuid_list() As String)
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        For p_idx As Integer = 0 To posuuid_list.Length - 1
            cmd.Parameters.AddWithValue("@posuuid" & p_idx, posuuid_list(p_idx))
        Next
    End Sub

    Private Sub populateReceiptDtl()
        Dim line() As String
        Dim c_line As Integer
        Dim sqlstr As String

        Dim sqlcmd As SqlClient.SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        Dim sdr As SqlClient.SqlDataReader
        Dim adp As SqlClient.SqlDataAdapter

        ' An empty selection still splits into one empty element, so the query gets a single
        ' "@posuuid0" holding "". A list "A,B" produces "@posuuid0,@posuuid1".
        Dim posuuid_list() As String = selectedBulkPayposuuid.Split(",")
        Dim tot_posuuid_str As String = ""
        For p_idx As Integer = 0 To posuuid_list.Length - 1
            If p_idx > 0 Then tot_posuuid_str += ","
            tot_posuuid_str += "@posuuid" & p_idx
        Next

        sqlstr = ""
        sqlstr = "select * from pos p " & _
                   "left join posdetail pd on pd.posuuid = p.posuuid " & _
                   "left join pos_detail_ext pde on pde.posdtluuid = pd.posdetailuuid " & _
                   "left join pos_payment pp on pp.posuuid = p.posuuid " & _
                   "where p.companyid = @companyid and p.posuuid in (" & tot_posuuid_str & ");"

        sqlcmd.CommandText = sqlstr
        addPosuuidParams(sqlcmd, posuuid_list)
        sdr = sqlcmd.ExecuteReader
        c_line = 1

        Dim tmp_service_amt As Double = 0
        Dim tmp_service_type As String = ""
        Dim tmp_amt As Double
        While sdr.Read

            ' Line amount is price times quantity. For example, price 2.50 and qty 4 give 10.00,
            ' and a discount of 1 on that line shows as 10.00 in the % column.
            tmp_amt = Val(sdr("price").ToString * sdr("itemqty").ToString)
            ' These values are overwritten on every row, so after the loop they hold the last
            ' row's service charge.
            tmp_service_amt = Val(sdr("s_charge_amount").ToString)
            tmp_service_type = sdr("s_charge_type").ToString
            s_charge_type = sdr("s_charge_type").ToString
            line = {sdr("posuuid").ToString, c_line, sdr("transno").ToString, sdr("itemcode").ToString, sdr("price").ToString, sdr("itemqty").ToString, tmp_amt.ToString("0.00"), sdr("discount").ToString, (Val(sdr("discount").ToString) / tmp_amt * 100).ToString("0.00"), sdr("tax_type").ToString, sdr("tax_amount").ToString, tax_cls.getTaxChargeString(sdr("tax_type").ToString, sdr("tax_amount").ToString)}
            dgwPosDetail.Rows.Add(line)
            c_line += 1
        End While
        sdr.Close()

        ' Percentage-type charges get a "%" suffix, so 10 shows as "10.00%"; calcAll passes this
        ' text on to tax_cls.
        If tmp_service_type = "Percentage" Or tmp_service_type = "Incl Percent" Then
            txtSrvcAmt.Text = tmp_service_amt.ToString("0.00") & "%"
        Else
            txtSrvcAmt.Text = tmp_service_amt.ToString("0.00")
        End If

        sqlcmd.Connection.Close()

        ' The grid is unbound and relations are cleared before the tables are removed.
        ' DataSet.Tables.Remove rejects a table that still takes part in a relation or constraint.
        ' Clearing Relations removes every relation in the dataset, not only POSDtl.
        gcPOSList.DataSource = Nothing
        gvPOSList.Columns.Clear()
        gvPOSList.Columns.Clear()

        If Welsalix3xDataSet.Relations.Contains("POSDtl") Then
            Welsalix3xDataSet.Relations.Clear()
        End If
        ' Whatever table the dataset holds under this name is replaced by the form's own
        ' dtReceiptDtl.
        If Welsalix3xDataSet.Tables.Contains("posdetail") Then
            Welsalix3xDataSet.Tables("posdetail").Constraints.Clear()
            Welsalix3xDataSet.Tables.Remove("posdetail")
            Welsalix3xDataSet.Tables.Add(dtReceiptDtl)
        End If
        If Welsalix3xDataSet.Tables.Contains("pos") Then
            Welsalix3xDataSet.Tables("pos").Constraints.Clear()
            Welsalix3xDataSet.Tables.Remove("pos")
            Welsalix3xDataSet.Tables.Add(dtReceipt)
        End If

        sqlstr = ""
        sqlstr = "select p.posuuid, p.transno, pp.amount, pp.otax_value, pp.s_charge_value, pp.rounding_adjustment " & _
                    "from pos p " & _
                    "left join pos_payment pp on pp.posuuid = p.posuuid " & _
                    "where p.companyid = @companyid and p.posuuid in (" & tot_posuuid_str & ");"
        ' One master row per receipt and payment pair, with the totals shown in the footer
        ' summaries.
        adp = getAdp(sqlstr)
        addPosuuidParams(adp.SelectCommand, posuuid_list)
        ' Clearing before Fill keeps rows from an earlier click from piling up; Fill adds any
        ' columns the table does not yet have.
        dtReceipt.Clear()
        adp.Fill(dtReceipt)

        sqlstr = ""
        ' amount, discount_percent and tax_value come back as 0 placeholders; the shown amount and
        ' tax text are produced in gvPOSDtl_CustomDrawCell.
        sqlstr = "select pd.posuuid, pd.itemcode, pd.price, pd.itemqty, 0 as amount, pd.discount, 0 as discount_percent, pde.tax_type, pde.tax_amount, 0 as tax_value " & _
                    "from posdetail pd " & _
                    "left join pos_detail_ext pde on pde.posdtluuid = pd.posdetailuuid " & _
                    "where pd.companyid = @companyid and pd.posuuid in (" & tot_posuuid_str & ");"
        adp = getAdp(sqlstr)
        addPosuuidParams(adp.SelectCommand, posuuid_list)
        dtReceiptDtl.Clear()
        adp.Fill(dtReceiptDtl)


        ' Links each receipt to its lines through posuuid; by default this also creates the unique
        ' and foreign key constraints that are cleared before the next removal.
        Welsalix3xDataSet.Relations.Add("POSDtl", _
                          Welsalix3xDataSet.Tables("pos").Columns("posuuid"), Welsalix3xDataSet.Tables("posdetail").Columns("posuuid"))

        gcPOSList.DataSource = Welsalix3xDataSet.Tables("pos")
        gcPOSList.RefreshDataSource()

        gvPOSList.RefreshData()

        ' Expanding each master row creates its detail view, which fires
        ' gvPOSList_MasterRowExpanded to lay it out and hook the cell drawing.
        Dim g As Integer = 0
        For g = 0 To gvPOSList.RowCount
            gvPOSList.ExpandMasterRow(g)
        Next


        gvPOSList.Columns("posuuid").Visible = False
        gvPOSList.Columns("posuuid").OptionsColumn.ShowInCustomizationForm = False

        gvPOSList.Columns("transno").Caption = "Receipt"
        gvPOSList.Columns("transno").Width = 120

        ' Each money column gets two-decimal display and a Sum footer; Summary.Clear stops
        ' summaries from stacking on repeated clicks.
        gvPOSList.Columns("amount").Caption = "Amount"
        gvPOSList.Columns("amount").Width = 50
        gvPOSList.Columns("amount").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPOSList.Columns("amount").DisplayFormat.FormatString = "0.00"
        gvPOSList.Columns("amount").Summary.Clear()
        gvPOSList.Columns("amount").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "amount", "{0:n}")

        gvPOSList.Columns("otax_value").Caption = "Tax"
        gvPOSList.Columns("otax_value").Width = 50
        gvPOSList.Columns("otax_value").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPOSList.Columns("otax_value").DisplayFormat.FormatString = "0.00"
        gvPOSList.Columns("otax_value").Summary.Clear()
        gvPOSList.Columns("otax_value").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "otax_value", "{0:n}")

        gvPOSList.Columns("s_charge_value").Caption = "Service"
        gvPOSList.Columns("s_charge_value").Width = 50
        gvPOSList.Columns("s_charge_value").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPOSList.Columns("s_charge_value").DisplayFormat.FormatString = "0.00"
        gvPOSList.Columns("s_charge_value").Summary.Clear()
        gvPOSList.Columns("s_charge_value").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "s_charge_value", "{0:n}")

        gvPOSList.Columns("rounding_adjustment").Caption = "Rounding"
        gvPOSList.Columns("rounding_adjustment").Width = 50
        gvPOSList.Columns("rounding_adjustment").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPOSList.Columns("rounding_adjustment").DisplayFormat.FormatString = "0.00"
        gvPOSList.Columns("rounding_adjustment").Summary.Clear()
        gvPOSList.Columns("rounding_adjustment").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "rounding_adjustment", "{0:n}")

    End Sub


    ''' <summary>
    ''' Works out the totals in two passes. The first uses dgwPosDetail through tax_cls and sets
    ''' txtGrandTotal, txtBeforeTax and txtTaxView. The second overwrites txtSrvc, txtTax and
    ''' txtRoundUp with sums from gvPOSList. Change is the selected group's tendered minus
    ''' txtRoundUp, never shown below zero. Returns True.
    ''' </summary>
    Public Function calcAll()
        '==================used for calculations.
        Dim GrandTotal, discount, roundUpVal As Double
        Dim servicecharge As Double
        GrandTotal = 0
        discount = 0
        roundUpVal = 0
        servicecharge = 0

        Dim t, i_count As Integer
        t = -1

        ' Counts rows with a number to size the array; t ends as the last index, so 3 rows give t
        ' = 2 and Dim itemdtl(2) holds 3 elements. An empty grid forces t to 0, giving one default
        ' element.
        For i_count = 0 To dgwPosDetail.RowCount - 1
            If dgwPosDetail.Item("no", i_count).Value.ToString <> "" Then
                t = t + 1
            End If
        Next i_count

        If t < 0 Then t = 0

        Dim itemdtl(t) As ixlavel.clsTax.itemdetail
        t = 0

        For b = 0 To dgwPosDetail.RowCount - 1
            If dgwPosDetail.Item("no", b).Value.ToString <> "" Then
                Dim pricedec As Double = Val(dgwPosDetail.Item("price", b).Value.ToString)
                ' Unit price net of the line discount percent: price 10 with 20% gives 8.
                itemdtl(t).unitPrice = pricedec - (pricedec * Val(dgwPosDetail.Item("%", b).Value) / 100)
                itemdtl(t).tax = dgwPosDetail.Item("tax_str", b).Value.ToString
                itemdtl(t).qty = dgwPosDetail.Item("itemqty", b).Value.ToString
                itemdtl(t).discount_percentage = Val(dgwPosDetail.Item("%", b).Value)
                itemdtl(t).tax_type = dgwPosDetail.Item("tax_type", b).Value.ToString

                Dim item_total_disced As Double = 0
                ' The grid's amount cell is overwritten with tax_cls's subtotal including tax and
                ' discount.
                item_total_disced = tax_cls.getItemSubTotal_withTax_andDiscount(itemdtl(t).tax, pricedec, itemdtl(t).qty, itemdtl(t).discount_percentage)
                dgwPosDetail.Item("amount", b).Value = item_total_disced.ToString("0.00")
                t = t + 1
            End If
        Next

        GrandTotal = tax_cls.getGrandTotalBeforeExtraDiscount(itemdtl)

        txtGrandTotal.Text = GrandTotal.ToString("0.00")

        Dim customercat = ""
        Try
        Catch ex As Exception

        End Try

        Dim tmp_item() As String = {"0", "", "", "", "0", ""}
        Dim autodiscstr As String

        ' Auto-discount rules for an empty customer category; when the member setting is on and
        ' nothing came back, the call is retried with all arguments empty.
        autodiscstr = pos_cls.getAutoDiscountData(customercat, "", "")
        If WELSALIXAdmin3x.varAutoDiscountMember = True And autodiscstr = "" Then
            autodiscstr = pos_cls.getAutoDiscountData("", "", "")
        End If
        Dim c_str() As String
        Dim c_item() As String
        Dim discstr As String
        Dim amountfrom As String
        Dim amountto As String
        Dim discpcent As String

        ' Rules are separated by "|" and fields by "~": index 3 is the threshold, index 1 the
        ' value and index 2 "Percent" or "Amount". The first rule whose calculated sales reach its
        ' threshold sets the discount and ends the loop. For example, a grand total of 200 with
        ' rule 100/5/Percent gives 10.00.
        If autodiscstr <> "" Then
            c_str = autodiscstr.Split("|")
            For Each discstr In c_str
                c_item = discstr.Split("~")

                Dim tmp_amount As Decimal = pos_cls.calcSales(customercat, c_item, Val(txtGrandTotal.Text), "", 0)
                amountfrom = c_item(3)
                amountto = c_item(1)
                discpcent = c_item(2)

                If Val(amountfrom) > 0 And Val(amountto) > 0 Then
                    If CType(tmp_amount, Double) >= Val(amountfrom) Then
                        If discpcent = "Percent" Then
                            discount = (Val(txtGrandTotal.Text) * Val(amountto) / 100).ToString("0.00")
                            Exit For
                        ElseIf discpcent = "Amount" Then
                            discount = Val(amountto).ToString("0.00")
                            Exit For
                        End If
                        Exit For
                    Else
                        discount = discount.ToString("0.00")
                    End If
                End If
            Next
        End If

        ' The coupon value is read from the label on frmPOS25x and joins the discount as one
        ' combined deduction.
        Dim Couponamt As Double = Val(frmPOS25x.tsLblCoupon.Text)

        Dim OtherCharges As Double = 0
        'reset rounding to zero before calculate again
        txtRoundUp.Text = "0.00"

        Dim tmptaxtotal As Double = 0
        Dim tmptotal As Double = 0

        ' Total before tax, including the service charge. It uses the txtSrvcAmt text and
        ' s_charge_type left by populateReceiptDtl.
        tmptotal = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemdtl, tax_cls.getTotalItem(itemdtl), discount + Couponamt, OtherCharges, txtSrvcAmt.Text, s_charge_type)
        txtBeforeTax.Text = tmptotal.ToString("0.00")

        tmptaxtotal = tax_cls.getTotalValueTaxed(itemdtl, tax_cls.getTotalItem(itemdtl), discount + Couponamt, OtherCharges, Convert.ToDouble(WELSALIXAdmin3x.varTaxAmount))

        txtTax.Text = tmptaxtotal.ToString("0.00")

        If OtherCharges < 0 Then
            txtSrvc.Text = "0.00"
        Else
            txtSrvc.Text = OtherCharges.ToString("0.00")
        End If


        txtTaxView.Text = WELSALIXAdmin3x.varTaxAmount.ToString.Replace("%", "") & "%"
        ' Total plus tax, rounded to a 0.05 step; this value is replaced below by the POS grid
        ' sum.
        txtRoundUp.Text = roundup(tmptotal + tmptaxtotal, 0.05).ToString("0.00")

        '------------Calculation Completed.
        'Fields From POS View
        tmptotal = 0
        tmptaxtotal = 0
        OtherCharges = 0
        ' Sums the master rows of the POS grid; these fields then replace the first-pass service,
        ' tax and rounded values.
        For i_count = 0 To gvPOSList.RowCount - 1
            tmptotal = tmptotal + gvPOSList.GetRowCellValue(i_count, "amount")
            tmptaxtotal = tmptaxtotal + gvPOSList.GetRowCellValue(i_count, "otax_value")
            OtherCharges = OtherCharges + gvPOSList.GetRowCellValue(i_count, "s_charge_value")
        Next

        txtSrvc.Text = OtherCharges.ToString("0.00")
        txtTax.Text = tmptaxtotal.ToString("0.00")
        txtRoundUp.Text = tmptotal.ToString("0.00")

        ' Needs a selected bulk row; row click ensures one before calcAll runs.
        txtTendered.Text = gvBulkList.GetDataRow(gvBulkList.GetSelectedRows(0))("tendered")

        Dim decChange As Decimal = 0
        ' For example, tendered 100 against 87.35 gives 12.65; a shortfall shows as 0.00.
        decChange = Val(txtTendered.Text) - Val(txtRoundUp.Text)
        If decChange < 0 Then
            txtChange.Text = "0.00"
        Else
            txtChange.Text = decChange.ToString("0.00")
        End If
        Return True
    End Function

    Private Sub dgwReceipt_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)


    End Sub

    ''' <summary>
    ''' Reruns the load sequence, so the date pickers are read again and the detail grid and totals
    ''' are emptied.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        clear()
        layoutReceipts()
        layoutReceiptsDtl()
        populateReceipts()
    End Sub

    Private Sub clear()
        txtGrandTotal.Text = ""
        txtSrvc.Text = ""
        txtBeforeTax.Text = ""
        txtTax.Text = ""
        txtRoundUp.Text = ""
        txtTendered.Text = ""
        txtChange.Text = ""
    End Sub

    ''' <summary>
    ''' Enables every receipt section and builds the bulk receipt text for the stored posuuid list.
    ''' The printer's document is handed to the preview form, which is shown modally.
    ''' </summary>
    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        If gvBulkList.SelectedRowsCount > 0 Then

            Dim rptContent As New clsReportPrinter3x.receiptContent
            With rptContent
                .Logo = True
                .Header = True
                .TransInfo = True
                .ItemDetails = True
                .PaymentInfo = True
                .Footer = True
            End With

            Dim rptPage3x As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
            Dim rptContentStr As String = ""
            rptContentStr = rptPage3x.prepareReceipt80BulkPrint(clsReportPrinter3x.rptType_selection.receipt80BulkPayment, selectedBulkPayposuuid, rptContent, False)
            rptPage3x.g_dataToPrint = rptContentStr

            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
            frmReportPreview.g_dataToPrint = rptPage3x.g_dataToPrint
            frmReportPreview.prtPreview.Document = rptPage3x.printDoc
            rptPage3x.print_preview()

            frmReportPreview.ShowDialog()

        End If
    End Sub

    ''' <summary>
    ''' The order matters: the list is stored first, then the detail grid is rebuilt and filled, and
    ''' calcAll runs last on the fresh data.
    ''' </summary>
    Private Sub gvBulkList_RowClick(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvBulkList.RowClick
        If gvBulkList.SelectedRowsCount > 0 Then
            If gvBulkList.GetSelectedRows(0) >= 0 Then
                selectedBulkPayposuuid = gvBulkList.GetDataRow(gvBulkList.GetSelectedRows(0))("posuuid")
                layoutReceiptsDtl()
                populateReceiptDtl()
                calcAll()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lays out each detail view as it is created and hooks its cell drawing; the view is kept in
    ''' tempGV for that handler.
    ''' </summary>
    Private Sub gvPOSList_MasterRowExpanded(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomMasterRowEventArgs) Handles gvPOSList.MasterRowExpanded
        Dim gvPOSDtl As DevExpress.XtraGrid.Views.Grid.GridView
        gvPOSDtl = gvPOSList.GetDetailView(e.RowHandle, e.RelationIndex)
        gvPOSDtl.OptionsView.ColumnAutoWidth = False

        layoutPOSDetailsGV(gvPOSDtl)

        tempGV = gvPOSDtl

        AddHandler gvPOSDtl.CustomDrawCell, AddressOf gvPOSDtl_CustomDrawCell
    End Sub

    ''' <summary>
    ''' The column names must match the aliases of the detail query in populateReceiptDtl.
    ''' </summary>
    Private Sub layoutPOSDetailsGV(ByRef gvPODtl As DevExpress.XtraGrid.Views.Grid.GridView)

        gvPODtl.Columns("posuuid").Visible = False
        gvPODtl.Columns("posuuid").OptionsColumn.ShowInCustomizationForm = False

        gvPODtl.Columns("itemcode").Caption = "Item"
        gvPODtl.Columns("itemcode").Width = 80

        gvPODtl.Columns("price").Caption = "Price"
        gvPODtl.Columns("price").Width = 50
        gvPODtl.Columns("price").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPODtl.Columns("price").DisplayFormat.FormatString = "0.00"

        gvPODtl.Columns("itemqty").Caption = "Qty"
        gvPODtl.Columns("itemqty").Width = 50

        gvPODtl.Columns("amount").Caption = "Amount"
        gvPODtl.Columns("amount").Width = 50
        gvPODtl.Columns("amount").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPODtl.Columns("amount").DisplayFormat.FormatString = "0.00"

        gvPODtl.Columns("discount").Caption = "Disc"
        gvPODtl.Columns("discount").Width = 50
        gvPODtl.Columns("discount").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPODtl.Columns("discount").DisplayFormat.FormatString = "0.00"

        gvPODtl.Columns("discount_percent").Caption = "%"
        gvPODtl.Columns("discount_percent").Width = 50
        gvPODtl.Columns("discount_percent").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPODtl.Columns("discount_percent").DisplayFormat.FormatString = "0.00"

        gvPODtl.Columns("tax_type").Visible = False
        gvPODtl.Columns("tax_type").OptionsColumn.ShowInCustomizationForm = False

        gvPODtl.Columns("tax_amount").Visible = False
        gvPODtl.Columns("tax_amount").OptionsColumn.ShowInCustomizationForm = False

        gvPODtl.Columns("tax_value").Caption = "Tax"
        gvPODtl.Columns("tax_value").Width = 50
        gvPODtl.Columns("tax_value").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPODtl.Columns("tax_value").DisplayFormat.FormatString = "0.00"

    End Sub

    ''' <summary>
    ''' Rewrites display text only for data rows (non-negative handles), chosen by column caption.
    ''' For example, "Amount" shows price times qty, so 2.5 and 4 give "10", and "Tax" shows the
    ''' tax_cls charge string.
    ''' </summary>
    Private Sub gvPOSDtl_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
        If e.RowHandle >= 0 Then


            Select Case e.Column.Caption
                Case "Amount"
                    e.DisplayText = Val(tempGV.GetRowCellValue(e.RowHandle, "price") * tempGV.GetRowCellValue(e.RowHandle, "itemqty"))
                Case "discount_percent"
                    e.DisplayText = (tempGV.GetRowCellValue(e.RowHandle, "discount") / tempGV.GetRowCellValue(e.RowHandle, "amount") * 100).ToString("0.00")
                Case "Tax"
                    e.DisplayText = tax_cls.getTaxChargeString(tempGV.GetRowCellValue(e.RowHandle, "tax_type"), tempGV.GetRowCellValue(e.RowHandle, "tax_amount"))
            End Select


        End If
    End Sub


End Class
