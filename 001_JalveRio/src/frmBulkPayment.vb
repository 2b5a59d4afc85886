' Settles several selected receipts at once. On load it reads the receipts listed in
' selectedBulkPayposuuid into two grids: a flat item grid, dgwPosDetail, and a master-detail grid,
' gvPOSList, bound to the shared dataset. calcAll then derives the totals and the amount due shown
' in the text boxes. The tender buttons add to txtTendered, and the change is recomputed on every
' edit. The Cash, Exact and Other buttons load and pay each receipt through pos_cls in turn under
' one group id with bulkPayment set, print one combined receipt and close, so
' selectedBulkPayposuuid must be set before the form loads.
Imports ixlavel.WelsalixOnline
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient
Public Class frmBulkPayment
    ''' <summary>
    ''' Comma-separated receipt ids set by the caller. Every query splits it through
    ''' addPosuuidParams, and the payment handlers split it again, so the order of ids here is the
    ''' order in which receipts are paid.
    ''' </summary>
    Public selectedBulkPayposuuid As String = ""
    Dim ld As New clsLoading
    ''' <summary>
    ''' Tax helper built from the connection and the decimal setting; it supplies the tax label
    ''' strings and every item, tax and grand total figure in calcAll.
    ''' </summary>
    Dim tax_cls As New ixlavel.clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)
    ''' <summary>
    ''' Quoted id list pasted straight into the payment type query, so only these type ids can
    ''' appear in cboOtherPayment.
    ''' </summary>
    Dim bulkPaymentType As String = "'6','10','18','20','21'"
    ''' <summary>
    ''' Master and detail tables that populateReceipts swaps into the shared dataset under the names
    ''' "pos" and "posdetail" before relating them.
    ''' </summary>
    Dim dtReceipt As New DataTable
    Dim dtReceiptDtl As New DataTable
    ''' <summary>
    ''' Last detail view opened by a master row expansion; gvPOSDtl_CustomDrawCell reads every cell
    ''' value through this reference.
    ''' </summary>
    Dim tempGV As New GridView
    ''' <summary>
    ''' While True, cboOtherPayment_SelectedIndexChanged returns at once, so binding the combos
    ''' during load does not toggle cboOtherPayment2.
    ''' </summary>
    Dim loadingForm As Boolean = False

    Private Sub frmBulkPayment_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Set before the combos are bound, because binding a DataSource raises
        ' SelectedIndexChanged.
        loadingForm = True
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' Starts at 0 so the Val arithmetic in calcAll and txtTendered_TextChanged has a number to
        ' work with.
        txtTendered.Text = 0
        ' cboBulkPaymentTypeLoad hides cboOtherPayment2 at its end, so the second combo starts
        ' hidden until type 18 is chosen.
        cboBulkPaymentTypeLoad(cboOtherPayment)
        cboBulkPaymentTypeLoad2(cboOtherPayment2)

        dtReceipt = New DataTable("pos")
        ' A table is added only when no table of that name exists yet; populateReceipts later
        ' removes whatever table holds the name and adds this form's own.
        If Not Welsalix3xDataSet.Tables.Contains("pos") Then Welsalix3xDataSet.Tables.Add(dtReceipt)
        dtReceiptDtl = New DataTable("posdetail")
        If Not Welsalix3xDataSet.Tables.Contains("posdetail") Then Welsalix3xDataSet.Tables.Add(dtReceiptDtl)
        gcPOSList.LevelTree.Nodes.Add("PODtl", gvPOSDtl)

        ' Order matters: the columns must exist before rows are added, and calcAll reads both
        ' grids, so it runs only after they are filled.
        layoutReceipts()
        populateReceipts()
        calcAll()
        loadingForm = False
    End Sub

    ''' <summary>
    ''' Rebuilds the flat grid from nothing. The order of Columns.Add here must match the position
    ''' of each value in the row array built in populateReceipts, and calcAll reads cells by these
    ''' column names.
    ''' </summary>
    Private Sub layoutReceipts()
        Me.dgwPosDetail.Columns.Clear()
        Me.dgwPosDetail.Rows.Clear()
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

    'adds the company and the selected receipts as parameters and returns the list of receipt parameter names
    Private Function addPosuuidParams(ByVal parameters As SqlParameterCollection) As String
        ' Each id becomes its own parameter. For "a,b" this adds @posuuid0 = a and @posuuid1 = b
        ' and returns "@posuuid0,@posuuid1" for the IN list, so the ids are bound as values rather
        ' than pasted into the SQL text.
        Dim posuuids() As String = selectedBulkPayposuuid.Split(","c)
        Dim paramNames(posuuids.Length - 1) As String
        For n = 0 To posuuids.Length - 1
            paramNames(n) = "@posuuid" & n
            parameters.AddWithValue(paramNames(n), posuuids(n))
        Next
        ' Concatenating with "" turns the company id into a string, which is the type the
        ' parameter is given.
        parameters.AddWithValue("@companyid", "" & WELSALIX3x.companyid)
        Return String.Join(",", paramNames)
    End Function

    ''' <summary>
    ''' Makes three passes over the same receipts: a reader that fills the flat grid, then two
    ''' adapter fills for the master and detail tables. It finishes by relating the tables, binding
    ''' gvPOSList and setting up its columns and sum summaries.
    ''' </summary>
    Private Sub populateReceipts()
        Dim cmd As SqlCommand = getCmd()
        Dim SQLstring As String
        cmd.Connection.Open()

        ' The returned placeholder list is reused in all three queries, but each later adapter has
        ' its own command and needs the parameters added again.
        Dim posuuidReplace As String = addPosuuidParams(cmd.Parameters)
        SQLstring = "select * from pos p left join posdetail pd on pd.posuuid = p.posuuid left join pos_detail_ext pde on pde.posdtluuid = pd.posdetailuuid left join pos_payment pp on pp.posuuid = p.posuuid where p.companyid = @companyid and p.posuuid in (" & posuuidReplace & ");"
        cmd.CommandText = SQLstring
        Dim reader As SqlDataReader = cmd.ExecuteReader()

        Dim cnt As Integer = 1
        Dim totalAmount As Double = 0
        Dim amount As Double
        Dim serviceChargeType As String = ""

        While reader.Read()

            ' The two strings are multiplied after conversion to numbers, so a price of "2.50" and
            ' a quantity of "3" give an amount of 7.50.
            amount = Val(reader.Item("price").ToString * reader.Item("itemqty").ToString)
            ' Overwritten on every row, so after the loop the service charge shown comes from the
            ' last row read.
            totalAmount = Val(reader.Item("s_charge_amount").ToString)
            serviceChargeType = reader.Item("s_charge_type").ToString

            ' Values follow the column order set in layoutReceipts. The percentage is discount /
            ' amount * 100, so a discount of 1.50 on an amount of 7.50 shows 20.00.
            Dim myrow As String() = {reader.Item("posuuid").ToString, cnt, reader.Item("transno").ToString, reader.Item("itemcode").ToString, reader.Item("price").ToString, reader.Item("itemqty").ToString, amount.ToString("0.00"), reader.Item("discount").ToString, (Val(reader.Item("discount").ToString) / amount * 100).ToString("0.00"), reader.Item("tax_type").ToString, reader.Item("tax_amount").ToString, tax_cls.getTaxChargeString(reader.Item("tax_type").ToString, reader.Item("tax_amount").ToString)}
            dgwPosDetail.Rows.Add(myrow)
            cnt += 1
        End While
        reader.Close()

        ' A percentage charge is shown with a trailing "%", for example "10.00%". calcAll passes
        ' this text on to getTotalValueInclusiveTaxAndSrvc.
        If serviceChargeType = "Percentage" Then
            txtSrvcAmt.Text = totalAmount.ToString("0.00") + "%"
        Else
            txtSrvcAmt.Text = totalAmount.ToString("0.00")
        End If


        cmd.Connection.Close()

        'some housekeeping to ensure there is no dup layout appearing
        gcPOSList.DataSource = Nothing
        gvPOSList.Columns.Clear()
        gvPOSList.Columns.Clear()

        ' A table that belongs to a relation or constraint cannot be removed from a DataSet, so
        ' the relations and then each table's constraints are cleared first. Relations.Clear drops
        ' every relation in the dataset, not only POSDtl.
        If Welsalix3xDataSet.Relations.Contains("POSDtl") Then Welsalix3xDataSet.Relations.Clear()
        If Welsalix3xDataSet.Tables.Contains("posdetail") Then
            Welsalix3xDataSet.Tables("posdetail").Constraints.Clear()
            Welsalix3xDataSet.Tables.Remove("posdetail")
            ' Puts this form's own table object back under the same name, replacing any table
            ' another form left in the shared dataset.
            Welsalix3xDataSet.Tables.Add(dtReceiptDtl)
        End If
        If Welsalix3xDataSet.Tables.Contains("pos") Then
            Welsalix3xDataSet.Tables("pos").Constraints.Clear()
            Welsalix3xDataSet.Tables.Remove("pos")
            Welsalix3xDataSet.Tables.Add(dtReceipt)
        End If


        ' Master rows pair each receipt with its stored payment figures; these column names are
        ' the ones configured on gvPOSList below and summed in calcAll.
        SQLstring = "select p.posuuid, p.transno, pp.amount, pp.otax_value, pp.s_charge_value, pp.rounding_adjustment from pos p left join pos_payment pp on pp.posuuid = p.posuuid where p.companyid = @companyid and p.posuuid in (" & posuuidReplace & ");"
        Dim ads As SqlDataAdapter = getAdp(SQLstring)
        addPosuuidParams(ads.SelectCommand.Parameters)
        ' Cleared before Fill so that calling this again replaces the rows instead of appending to
        ' them.
        dtReceipt.Clear()
        ads.Fill(dtReceipt)

        ' Zero placeholders create the amount, discount_percent and tax_value columns, so that
        ' layoutPOSDetailsGV can caption them and the custom draw handler can replace the text
        ' shown.
        SQLstring = "select pd.posuuid, pd.itemcode, pd.price, pd.itemqty, 0 as amount, pd.discount, 0 as discount_percent, pde.tax_type, pde.tax_amount, 0 as tax_value from posdetail pd left join pos_detail_ext pde on pde.posdtluuid = pd.posdetailuuid where pd.companyid = @companyid and pd.posuuid in (" & posuuidReplace & ");"
        ads = getAdp(SQLstring)
        addPosuuidParams(ads.SelectCommand.Parameters)
        dtReceiptDtl.Clear()
        ads.Fill(dtReceiptDtl)

        ' By default, adding the relation also creates a unique constraint on pos.posuuid, so each
        ' receipt id may appear only once in the master table.
        Welsalix3xDataSet.Relations.Add("POSDtl", Welsalix3xDataSet.Tables("pos").Columns("posuuid"), Welsalix3xDataSet.Tables("posdetail").Columns("posuuid"))


        ' The data is refreshed before the expansion loop so that RowCount reflects the newly
        ' filled rows.
        gcPOSList.DataSource = Welsalix3xDataSet.Tables("pos")
        gcPOSList.RefreshDataSource()
        gvPOSList.RefreshData()

        'expand all master rows
        For i = 0 To gvPOSList.RowCount
            ' Each expansion raises MasterRowExpanded, which lays out that row's detail view.
            gvPOSList.ExpandMasterRow(i)
        Next

        ' The id is hidden and kept out of the customization list but stays in the table, because
        ' the relation and the payment loop depend on it.
        gvPOSList.Columns("posuuid").Visible = False
        gvPOSList.Columns("posuuid").OptionsColumn.ShowInCustomizationForm = False

        gvPOSList.Columns("transno").Caption = "Receipt"
        gvPOSList.Columns("transno").Width = 120

        gvPOSList.Columns("amount").Caption = "Amount"
        gvPOSList.Columns("amount").Width = 50
        gvPOSList.Columns("amount").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gvPOSList.Columns("amount").DisplayFormat.FormatString = "0.00"
        gvPOSList.Columns("amount").Summary.Clear()
        ' Each money column gets one fresh Sum summary; clearing first stops repeated loads from
        ' stacking duplicate summaries.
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
    ''' Works in two stages. First it turns the flat grid into itemdetail records, rewrites each
    ''' line amount and derives the grand total, auto discount, coupon, tax, service charge and a
    ''' rounded total through tax_cls. It then overwrites the service, tax and amount-due boxes with
    ''' sums of the stored payment values in gvPOSList. The amount-due box, txtRoundUp, is what the
    ''' payment buttons compare tendered money against. It always returns True.
    ''' </summary>
    Public Function calcAll()
        Dim subtotal As Double = 0

        ' Counts the rows that have a number, less one, because a VB array is declared by its
        ' upper bound: three rows give itemdetails(2), which has three elements. With no rows, one
        ' empty element is still created.
        Dim lastRowNo As Integer = -1
        For i = 0 To dgwPosDetail.RowCount - 1
            If dgwPosDetail.Item("no", i).Value.ToString <> "" Then
                lastRowNo += 1
            End If
        Next
        If lastRowNo < 0 Then lastRowNo = 0
        Dim itemdetails(lastRowNo) As ixlavel.clsTax.itemdetail
        Dim latestIndex As Integer = 0
        Dim unitPriceBeforeEvenDiscount As Double
        For i = 0 To dgwPosDetail.RowCount - 1
            If dgwPosDetail.Item("no", i).Value.ToString <> "" Then
                unitPriceBeforeEvenDiscount = Val(dgwPosDetail.Item("price", i).Value.ToString)
                ' The line discount percent is applied to the unit price, so 10.00 at 20% gives
                ' 8.00.
                itemdetails(latestIndex).unitPrice = unitPriceBeforeEvenDiscount - (unitPriceBeforeEvenDiscount * Val(dgwPosDetail.Item("%", i).Value) / 100)
                itemdetails(latestIndex).tax = dgwPosDetail.Item("tax_str", i).Value.ToString
                itemdetails(latestIndex).qty = dgwPosDetail.Item("itemqty", i).Value.ToString
                itemdetails(latestIndex).discount_percentage = Val(dgwPosDetail.Item("%", i).Value)
                itemdetails(latestIndex).tax_type = dgwPosDetail.Item("tax_type", i).Value.ToString

                Dim unitPriceAfterEvenDiscount As Double = 0
                ' getItemSubTotal_withTax_andDiscount takes the price before the discount and the
                ' percentage separately. Its result replaces the price × quantity amount that
                ' populateReceipts wrote into the amount column.
                unitPriceAfterEvenDiscount = tax_cls.getItemSubTotal_withTax_andDiscount(itemdetails(latestIndex).tax, unitPriceBeforeEvenDiscount, itemdetails(latestIndex).qty, itemdetails(latestIndex).discount_percentage)

                dgwPosDetail.Item("amount", i).Value = unitPriceAfterEvenDiscount.ToString("0.00")
                latestIndex += 1
            End If
        Next

        'sum totals
        subtotal = tax_cls.getGrandTotalBeforeExtraDiscount(itemdetails)
        txtGrandTotal.Text = subtotal.ToString("0.00")

        'To add auto discount
        Dim couponCode As String = ""
        ' Default record layout. Below, index 1 is used as the discount value, index 2 as its type
        ' and index 3 as the threshold compared against calcSales.
        Dim auto_discount() As String = {"0", "", "", "", "0", ""}
        ' Returns records separated by "|", with fields separated by "~". When nothing is returned
        ' and varAutoDiscountMember is set, it is asked again with all arguments empty.
        Dim won As String = pos_cls.getAutoDiscountData(couponCode, "", "")
        If WELSALIXAdmin3x.varAutoDiscountMember And won = "" Then won = pos_cls.getAutoDiscountData("", "", "")
        Dim discount As Double = 0
        Dim discount_temp As Double = 0
        Dim aaa As String()
        Dim charOperator As Char() = {"|"}
        If won <> "" Then
            aaa = won.Split(charOperator)
            For Each discountdata As String In aaa
                Dim charOperator2 As Char() = {"~"}
                auto_discount = discountdata.Split(charOperator2)
                ' Recomputed for each record from the current grand total and then compared with
                ' that record's threshold.
                discount_temp = pos_cls.calcSales(couponCode, auto_discount, Val(txtGrandTotal.Text), "")
                Dim discountAuto As String = auto_discount(3)
                Dim discountValue As String = auto_discount(1)
                Dim discountType As String = auto_discount(2)
                ' Records without a positive threshold and value are skipped. The first record
                ' whose threshold is met ends the loop: "Percent" on a 100.00 total with value 10
                ' gives 10.00, "Amount" uses the value as is, and any other type stops with no
                ' discount.
                If Val(discountAuto) > 0 And Val(discountValue) > 0 Then
                    If discount_temp >= Val(discountAuto) Then
                        If discountType = "Percent" Then
                            discount_temp = Val(txtGrandTotal.Text) * Val(discountValue) / 100
                            discount = discount_temp.ToString("0.00")
                            Exit For
                        ElseIf discountType = "Amount" Then
                            discount_temp = Val(discountValue)
                            discount = discount_temp.ToString("0.00")
                            Exit For
                        Else
                            Exit For
                        End If
                    Else
                        ' A record below its threshold leaves the discount as it was, and the loop
                        ' moves on to the next record.
                        discount = discount.ToString("0.00")
                    End If
                End If
            Next
        End If

        ' Reads the coupon from the label on the main POS form, so a coupon entered there also
        ' applies here.
        Dim coupon As Double = Val(frmPOS25x.tsLblCoupon.Text)

        txtRoundUp.Text = "0.00"
        Dim total_srvc_value As Double = 0

        '20170404 - calculate grand total including extra discount...
        Dim couponBeforeTax As Double = coupon

        ' Caps the coupon so that discount plus coupon does not exceed the subtotal. For example,
        ' a subtotal of 50, a discount of 10 and a coupon of 45 reduce the coupon to 40.
        If discount + couponBeforeTax > subtotal And couponBeforeTax > 0 Then couponBeforeTax = subtotal - discount
        Dim totalValueInclusiveTaxAndSrv As Double = 0
        totalValueInclusiveTaxAndSrv = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemdetails,
                                                                                tax_cls.getTotalItem(itemdetails),
                                                                                discount + couponBeforeTax,
                                                                                total_srvc_value, txtSrvcAmt.Text, WELSALIXAdmin3x.varSrvcType)
        txtBeforeTax.Text = totalValueInclusiveTaxAndSrv.ToString("0.00")

        Dim totalValueTaxed As Double = 0
        totalValueTaxed = tax_cls.getTotalValueTaxed(itemdetails,
                                                     tax_cls.getTotalItem(itemdetails),
                                                     discount + couponBeforeTax,
                                                     total_srvc_value, WELSALIXAdmin3x.varTaxAmount)

        txtTax.Text = totalValueTaxed.ToString("0.00")

        ' A negative service value is shown as 0.00.
        If total_srvc_value < 0 Then
            txtSrvc.Text = "0.00"
        Else
            txtSrvc.Text = total_srvc_value.ToString("0.00")
        End If

        ' Strips any "%" from the setting before adding one, so both "7" and "7%" show as "7%".
        txtTaxView.Text = WELSALIXAdmin3x.varTaxAmount.ToString.Replace("%", "") & "%"

        Me.txtRoundUp.Text = roundup(totalValueInclusiveTaxAndSrv + totalValueTaxed, 0.05).ToString("0.00")

        'Recalc
        totalValueInclusiveTaxAndSrv = 0
        totalValueTaxed = 0
        total_srvc_value = 0

        For i = 0 To gvPOSList.RowCount - 1
            ' Receipts paid at 12.30 and 7.70 make the amount due 20.00.
            totalValueInclusiveTaxAndSrv = totalValueInclusiveTaxAndSrv + gvPOSList.GetRowCellValue(i, "amount")
            totalValueTaxed = totalValueTaxed + gvPOSList.GetRowCellValue(i, "otax_value")
            total_srvc_value = total_srvc_value + gvPOSList.GetRowCellValue(i, "s_charge_value")
        Next
        txtSrvc.Text = total_srvc_value.ToString("0.00")
        txtTax.Text = totalValueTaxed.ToString("0.00")
        txtRoundUp.Text = totalValueInclusiveTaxAndSrv.ToString("0.00")

        ' Tendering 25 against 20.00 shows 5.00. A shortfall shows 0.00 rather than a negative
        ' value.
        Dim change As Decimal = Val(txtTendered.Text) - Val(txtRoundUp.Text)   'inclusive with disc
        If change < 0 Then
            txtChange.Text = "0.00"
        Else
            txtChange.Text = change.ToString("0.00")
        End If

        Return True
    End Function

    Private Sub frmBulkPayment_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtTendered.Focus()
    End Sub

    ''' <summary>
    ''' Repeats the change step from calcAll on every edit, including edits made by the tender
    ''' buttons and by btnExact. Text that is not a number counts as 0 through Val.
    ''' </summary>
    Private Sub txtTendered_TextChanged(sender As Object, e As EventArgs) Handles txtTendered.TextChanged
        Dim change As Decimal = 0
        change = Val(txtTendered.Text) - Val(txtRoundUp.Text)   'inclusive with disc
        If change < 0 Then
            txtChange.Text = "0.00"
        Else
            txtChange.Text = change.ToString("0.00")
        End If
    End Sub

    ''' <summary>
    ''' Refuses underpayment. Each receipt is then loaded into the main POS form in turn. Every
    ''' receipt except the last is paid exact, and its roundUp is taken off the running tendered
    ''' sum; the last receipt is paid as cash with the remaining sum and this form's change.
    ''' </summary>
    Private Sub btnCash_Click(sender As Object, e As EventArgs) Handles btnCash.Click
        If Val(txtTendered.Text) < Val(txtRoundUp.Text) Then
            MsgBox("Partial payment not allowed for bulk payment")
            Exit Sub
        End If

        pos_cls.bulkPayment = True
        ' One group id is shared by every receipt paid in this run. bulkPayment stays True until
        ' the loop ends and is reset before printing.
        pos_cls.bulk_paygroupuuid = Guid.NewGuid().ToString()
        Dim myRow() As String = selectedBulkPayposuuid.Split(",")
        Dim cnt As Integer = 0

        Dim totaltendered As Double = Val(txtTendered.Text)
        ld.Showloading()
        For Each selected As String In myRow
            ld.display = "Processing receipt " & cnt + 1 & " of " & myRow.Count
            ' With three receipts the progress runs 33, 66 and then 100; the last receipt always
            ' reports 100.
            Dim progressValue As Integer = Math.Floor((cnt + 1) * 100 / myRow.Count)
            If myRow.Count = (cnt + 1) Then progressValue = 100
            ld.ValueProgBetween1to100 = progressValue
            pos_cls.populatePOS(selected, False, "", False)
            frmPOS25x.posReceipt.receiptno = frmPOS25x.txtReceiptNo.Text
            If cnt + 1 = myRow.Count Then
                ' With 50 tendered against receipts of 12.30 and 7.70, the last receipt gets 37.70
                ' tendered and 30.00 change.
                frmPOS25x.posReceipt.tendered = totaltendered
                frmPOS25x.posReceipt.change = Val(Me.txtChange.Text)
                pos_cls.pos_btnCashClick(frmPOS25x.POSds, False, True, True, False, "")
            Else
                totaltendered = totaltendered - frmPOS25x.posReceipt.roundUp
                pos_cls.pos_btnExactClick(True, True)
            End If
            cnt += 1
        Next
        ld.running = False

        'print
        pos_cls.bulkPayment = False
        ' One combined receipt with every section switched on is built from the whole id list, and
        ' only when the item grid has rows.
        If dgwPosDetail.RowCount > 0 Then
            Dim varRptContent As clsReportPrinter3x.receiptContent
            varRptContent.Logo = True
            varRptContent.Header = True
            varRptContent.TransInfo = True
            varRptContent.ItemDetails = True
            varRptContent.PaymentInfo = True
            varRptContent.Footer = True
            Dim varRptPrinter3x = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)

            Dim g_str_receipt As String = ""
            g_str_receipt = varRptPrinter3x.prepareReceipt80BulkPrint(clsReportPrinter3x.rptType_selection.receipt80BulkPayment, selectedBulkPayposuuid, varRptContent, False)

            varRptPrinter3x.g_dataToPrint = g_str_receipt
            varRptPrinter3x.print()
        End If

        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Payments completed", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Me.Close()
    End Sub


    ''' <summary>
    ''' Fills the tendered box with the amount due, which drives the change to 0.00, and then pays
    ''' every receipt exact. Printing also needs varPrintCashBulk. btnOther_Click runs this same
    ''' path through PerformClick, with its payment type already set on pos_cls.
    ''' </summary>
    Private Sub btnExact_Click(sender As Object, e As EventArgs) Handles btnExact.Click
        pos_cls.bulkPayment = True
        pos_cls.bulk_paygroupuuid = Guid.NewGuid().ToString()
        txtTendered.Text = txtRoundUp.Text
        Dim myRow() As String = selectedBulkPayposuuid.Split(",")
        ld.Showloading()
        Dim cnt As Integer = 0
        For Each selected As String In myRow
            ld.display = "Processing receipt " & cnt + 1 & " of " & myRow.Count
            Dim progressValue As Integer = Math.Floor((cnt + 1) * 100 / myRow.Count)
            If myRow.Count = (cnt + 1) Then progressValue = 100
            ld.ValueProgBetween1to100 = progressValue
            pos_cls.populatePOS(selected, False, "", False)
            pos_cls.pos_btnExactClick(True, True)
            cnt += 1
        Next
        ld.running = False

        'print
        pos_cls.bulkPayment = False
        If dgwPosDetail.RowCount > 0 And WELSALIXAdmin3x.varPrintCashBulk Then
            Dim varRptContent As clsReportPrinter3x.receiptContent
            varRptContent.Logo = True
            varRptContent.Header = True
            varRptContent.TransInfo = True
            varRptContent.ItemDetails = True
            varRptContent.PaymentInfo = True
            varRptContent.Footer = True
            Dim varRptPrinter3x = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)

            Dim g_str_receipt As String = ""
            g_str_receipt = varRptPrinter3x.prepareReceipt80BulkPrint(clsReportPrinter3x.rptType_selection.receipt80BulkPayment, selectedBulkPayposuuid, varRptContent, False)

            varRptPrinter3x.g_dataToPrint = g_str_receipt
            varRptPrinter3x.print()
        End If
        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Payments completed", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Me.Close()
    End Sub


    ''' <summary>
    ''' Adds to the current amount, so 12 tendered plus a 5 button gives 17. Callers pass the
    ''' setting as a string, which VB converts to the Integer parameter.
    ''' </summary>
    Private Sub tenderedText(ByVal text2Ins As Integer)
        txtTendered.Text = Val(txtTendered.Text) + text2Ins
    End Sub

    ''' <summary>
    ''' Each preset button adds its own configured amount from the admin settings.
    ''' </summary>
    Private Sub btmD1_Click(sender As Object, e As EventArgs) Handles btmD1.Click
        tenderedText(WELSALIXAdmin3x.varDollarBtn1.ToString)
    End Sub

    Private Sub btmD5_Click(sender As Object, e As EventArgs) Handles btmD5.Click
        tenderedText(WELSALIXAdmin3x.varDollarBtn5.ToString)
    End Sub

    Private Sub btmD10_Click(sender As Object, e As EventArgs) Handles btmD10.Click
        tenderedText(WELSALIXAdmin3x.varDollarBtn10.ToString)
    End Sub

    Private Sub btmD20_Click(sender As Object, e As EventArgs) Handles btmD20.Click
        tenderedText(WELSALIXAdmin3x.varDollarBtn20.ToString)
    End Sub

    Private Sub btmD50_Click(sender As Object, e As EventArgs) Handles btmD50.Click
        tenderedText(WELSALIXAdmin3x.varDollarBtn50.ToString)
    End Sub

    ''' <summary>
    ''' Resets the tendered amount; TextChanged then recomputes the change.
    ''' </summary>
    Private Sub txtClearTendered_Click(sender As Object, e As EventArgs) Handles txtClearTendered.Click
        txtTendered.Text = "0"
    End Sub


    ''' <summary>
    ''' Lists the payment types in bulkPaymentType, leaving out 'Debt Payment' and any type whose
    ''' hide row has offline '3'. The left join keeps types that have no hide row at all. The
    ''' selection is cleared and then set to the configured default bulk type.
    ''' </summary>
    Public Sub cboBulkPaymentTypeLoad(ByRef combobox As ComboBox)
        Dim dt As New DataTable
        Dim SQLstring As String = ""
        SQLstring = "Select p.payment_type_id, p.payment_type From pos_payment_type p left join pos_payment_type_hide b on b.payment_type_id = p.payment_type_id where p.payment_type <> 'Debt Payment' and (b.offline != '3' or b.offline is null) and p.payment_type_id in (" & bulkPaymentType & ") order by p.payment_type"
        Dim ads As SqlDataAdapter = getAdp(SQLstring)
        ads.Fill(dt)
        combobox.DataSource = dt
        combobox.DisplayMember = "payment_type"
        combobox.ValueMember = "payment_type_id"
        combobox.SelectedIndex = -1
        combobox.AutoCompleteSource = AutoCompleteSource.ListItems
        combobox.SelectedValue = WELSALIXAdmin3x.varDefaultBulkPaymentType
        cboOtherPayment2.Visible = False
    End Sub

    Public Sub cboBulkPaymentTypeLoad2(ByRef combobox As ComboBox)
        Dim dt As New DataTable
        ' Lists this company's other payment names whose percentage is zero and that are not
        ' marked offline '3'. ValueMember is the name itself, so SelectedValue equals the
        ' displayed text.
        Dim SQLstring As String = "Select payment_type_other_id, payment_type_other from pos_payment_type_other where companyid = @companyid and (offline is null or offline <> '3') and payment_type_other_percent = 0;"

        Dim ads As SqlDataAdapter = getAdp(SQLstring)
        ads.SelectCommand.Parameters.AddWithValue("@companyid", "" & WELSALIX3x.companyid)
        ads.Fill(dt)
        combobox.DataSource = dt
        combobox.DisplayMember = "payment_type_other"
        combobox.ValueMember = "payment_type_other"
        combobox.SelectedIndex = -1
        combobox.Enabled = True
    End Sub

    ''' <summary>
    ''' Puts the chosen type id and name on pos_cls; for type 18 the name comes from the second
    ''' combo. It then runs the exact-payment path and afterwards sets type 1 and "Cash" back on
    ''' pos_cls for later payments.
    ''' </summary>
    Private Sub btnOther_Click(sender As Object, e As EventArgs) Handles btnOther.Click
        pos_cls.paymentTypeBulk = CInt(cboOtherPayment.SelectedValue)
        pos_cls.paymentTypeBulkName = cboOtherPayment.Text
        If cboOtherPayment.SelectedValue = 18 Then
            pos_cls.paymentTypeBulkName = cboOtherPayment2.Text
        End If


        btnExact.PerformClick()

        pos_cls.paymentTypeBulk = 1
        pos_cls.paymentTypeBulkName = "Cash"
    End Sub

    ''' <summary>
    ''' Fetches the detail view created for the expanded row, lays out its columns and stores it in
    ''' tempGV, which the custom draw handler then reads from.
    ''' </summary>
    Private Sub gvPOSList_MasterRowExpanded(sender As Object, e As CustomMasterRowEventArgs) Handles gvPOSList.MasterRowExpanded
        Dim gvPOSDtl As GridView = gvPOSList.GetDetailView(e.RowHandle, e.RelationIndex)
        gvPOSDtl.OptionsView.ColumnAutoWidth = False
        layoutPOSDetailsGV(gvPOSDtl)
        tempGV = gvPOSDtl
        AddHandler gvPOSDtl.CustomDrawCell, AddressOf gvPOSDtl_CustomDrawCell

    End Sub

    ''' <summary>
    ''' The column names must match the columns selected by the detail query in populateReceipts.
    ''' </summary>
    Private Sub layoutPOSDetailsGV(ByRef gvPODtl As GridView)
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
    ''' Applies only to data rows, since DevExpress gives non-data rows negative handles. The cases
    ''' match the captions set in layoutPOSDetailsGV: "Amount" shows price × quantity, so 2.50 × 3
    ''' shows 7.5, and "Tax" shows the label built from the tax type and amount.
    ''' </summary>
    Private Sub gvPOSDtl_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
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

    ''' <summary>
    ''' Shows the second combo only for type id 18, the same id btnOther_Click checks; during form
    ''' load it does nothing.
    ''' </summary>
    Private Sub cboOtherPayment_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboOtherPayment.SelectedIndexChanged
        If loadingForm = True Then Exit Sub
        If cboOtherPayment.SelectedValue = 18 Then
            cboOtherPayment2.Visible = True
        Else
            cboOtherPayment2.Visible = False
        End If
    End Sub

End Class
