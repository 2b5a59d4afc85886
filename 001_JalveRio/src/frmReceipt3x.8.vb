' Lists point-of-sale receipts in a grid, filters them, formats their cells and totals them.
' search_receipt reads the filter controls on the UI thread, builds one grouped SELECT, passes it
' through tsql_mysql.t_my_select, keeps the query and its WHERE pieces in shared fields, then
' starts write_admin on a new thread. The tPopulateReceipt timer polls the populatingReceipt flag,
' animating a label until the flag is False, then binds the "receipt" table, sets footer sums and
' calls start_cal_ttl_t. calcuTtl raises calculateTotal while it walks the rows, and the
' tCalcuTotal timer watches that flag. populatingReceipt also stops the detail grid's layout
' handlers from saving.
Imports MySql.Data.MySqlClient
Imports DevExpress.XtraEditors
Imports ixlavel
Imports Ionic.Zip
Imports System.Threading
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Utils

Partial Public Class frmReceipt3x
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Replaces the shown text of some columns without touching the bound values, so sorting and
    ''' filtering still use the raw data. The Discount branch queries the database every time one of
    ''' its cells is drawn.
    ''' </summary>
    Private Sub gvReceipt_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvReceipt.CustomDrawCell
        Dim view As GridView = CType(sender, GridView)

        If e.RowHandle >= 0 Then ' Check whether it is a data row.

            ' Chooses by column caption, not field name, so renaming a caption turns off its
            ' formatting.
            Select Case e.Column.Caption

                Case "Refund"
                    ' Reads the same row's refund field as display text: "1" shows Yes, and any
                    ' other text, including empty, shows No.
                    Dim isRefund As String = DirectCast(view, DevExpress.XtraGrid.Views.Base.ColumnView).GetRowCellDisplayText(e.RowHandle, DirectCast(view, DevExpress.XtraGrid.Views.Base.ColumnView).Columns("refund"))
                    If isRefund = "1" Then
                        e.DisplayText = "Yes"
                    Else
                        e.DisplayText = "No"
                    End If

                Case "void"
                    Dim isVoid As String = DirectCast(view, DevExpress.XtraGrid.Views.Base.ColumnView).GetRowCellDisplayText(e.RowHandle, DirectCast(view, DevExpress.XtraGrid.Views.Base.ColumnView).Columns("void"))
                    If isVoid = "1" Then
                        e.DisplayText = "Yes"
                    Else
                        e.DisplayText = "No"
                    End If

                Case "Return Item"
                    Dim isVoid_return As String = ""
                    ' GetRowCellDisplayText returns a String, so this test passes for every row. A
                    ' null void_return reaches the check below as an empty string.
                    If Not IsDBNull(DirectCast(view, DevExpress.XtraGrid.Views.Base.ColumnView).GetRowCellDisplayText(e.RowHandle, DirectCast(view, DevExpress.XtraGrid.Views.Base.ColumnView).Columns("void_return"))) Then
                        isVoid_return = DirectCast(view, DevExpress.XtraGrid.Views.Base.ColumnView).GetRowCellDisplayText(e.RowHandle, DirectCast(view, DevExpress.XtraGrid.Views.Base.ColumnView).Columns("void_return"))
                    End If

                    ' Three outcomes: "1" shows Yes, empty text keeps the cell's default text, and
                    ' any other value shows No.
                    If isVoid_return = "1" Then
                        e.DisplayText = "Yes"
                    ElseIf isVoid_return = "" Then
                    Else
                        e.DisplayText = "No"
                    End If

                Case "Tax"
                    Dim taxtype As String = DirectCast(view, DevExpress.XtraGrid.Views.Base.ColumnView).GetRowCellDisplayText(e.RowHandle, DirectCast(view, DevExpress.XtraGrid.Views.Base.ColumnView).Columns("otax_type"))
                    ' Only percentage tax types get a suffix. For example, a cell value of 6
                    ' becomes "6%", while a flat tax amount is left as it is.
                    If taxtype = "Percentage" Or taxtype = "Inclusive Percent" Then
                        e.DisplayText = e.CellValue & "%"
                    End If

                Case "Srvc"
                    Dim srvc_charge_type As String = DirectCast(view, DevExpress.XtraGrid.Views.Base.ColumnView).GetRowCellDisplayText(e.RowHandle, DirectCast(view, DevExpress.XtraGrid.Views.Base.ColumnView).Columns("s_charge_type"))
                    If srvc_charge_type = "Percentage" Then
                        e.DisplayText = e.CellValue & "%"
                    End If

                Case "Discount"

                    ' The search query returns 0 for discount in every row, so the shown figure
                    ' comes from this lookup. It adds the receipt's line discounts to its largest
                    ' payment discount. With one payment row, lines of 1.00 and 2.50 plus a
                    ' payment discount of 0.50 show 4.00.
                    If Not IsDBNull(e.CellValue) Then
                        Dim posuuid As String = DirectCast(view, DevExpress.XtraGrid.Views.Base.ColumnView).GetRowCellDisplayText(e.RowHandle, DirectCast(view, DevExpress.XtraGrid.Views.Base.ColumnView).Columns("posuuid"))

                        ' The command comes from getCmd, and its connection is opened and closed
                        ' around this one scalar read on each draw.
                        Dim runCmd As SqlClient.SqlCommand = getCmd()
                        runCmd.Connection.Open()
                        runCmd.CommandText = "Select Cast((sum(pd.discount) + max(pp.discount)) AS DEC(12, 2)) AS discount " & _
                            " From pos " & _
                            " Left Join posdetail pd On pos.posuuid = pd.posuuid " & _
                            " Left Join pos_payment pp On pos.posuuid = pp.posuuid " & _
                            " Where pos.posuuid = @posuuid " & _
                            " GROUP BY pos.posuuid;"
                        runCmd.Parameters.Clear()
                        runCmd.Parameters.AddWithValue("@posuuid", posuuid)
                        ' If the receipt has no detail or payment discount, the sum is NULL, and
                        ' DBNull turns into an empty string, so the cell shows blank.
                        e.DisplayText = runCmd.ExecuteScalar.ToString
                        runCmd.Connection.Close()

                    End If

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Walks row handles 0 to RowCount-1 and adds up tax, service charge, totals and deposits. Void
    ''' rows add no tax, service or total, but they do add to the deposit. Returns at once when the
    ''' grid is empty.
    ''' </summary>
    Private Sub calcuTtl()
        If gvReceipt.RowCount = 0 Then
            Exit Sub
        End If
        ' Keeps the tCalcuTotal timer animating its label until the flag is reset at the end of
        ' this method.
        calculateTotal = True
        Dim posttl As Double = 0.0
        Dim defpaidamt As Double = 0.0
        Dim totalTax As Double = 0.0
        Dim totalSrvc As Double = 0.0
        Dim bankCharge As Double = 0.0
        Dim totaldeposit As Double = 0.0
        Dim totalBankCharge As Double = 0.0
        'total tax
        'total srvc
        receipt_bank_charge_cahce.Clear()
        For i As Integer = 0 To gvReceipt.RowCount - 1
            Dim void As String = gvReceipt.GetRowCellValue(i, "void").ToString
            Dim taxThis As String = ""
            Dim taxrate As String = ""
            Dim otaxamt As String = gvReceipt.GetRowCellValue(i, "otax_amount").ToString
            Dim taxableValue As Double = 0.0
            Dim bankChargeAmt As Double

            ' Backs the tax out of a tax-inclusive amount: the pre-tax value is
            ' amount*100/(rate+100). Amount 106 at rate 6 gives 10600/106 = 100, so the tax is 6.
            ' taxableValue is set even for void rows and is reused below for the service charge.
            If gvReceipt.GetRowCellValue(i, "otax_type").ToString = "Percentage" Or gvReceipt.GetRowCellValue(i, "otax_type").ToString = "Inclusive Percent" Then
                ' The "%" is stripped before Val, which reads only the leading number. Text with
                ' no number gives 0, and the row adds no tax.
                Dim otaxamtcal As String = otaxamt.Replace("%", "")
                If Val(otaxamtcal) > 0 Then
                    'calculate from the amount
                    Dim y As Double = Val(gvReceipt.GetRowCellValue(i, "amount").ToString) * 100
                    Dim x As Double = Val(gvReceipt.GetRowCellValue(i, "otax_amount").ToString) + 100
                    taxableValue = y / x
                    If void = "1" Then
                        totalTax += 0
                    Else
                        totalTax = totalTax + Val(gvReceipt.GetRowCellValue(i, "amount").ToString) - (y / x)
                    End If
                End If
            Else

                ' For other tax types, otax_amount counts as a flat amount and is added directly.
                If Val(otaxamt) > 0 Then
                    If void = "1" Then
                        totalTax += 0
                    Else
                        totalTax += Val(gvReceipt.GetRowCellValue(i, "otax_amount").ToString)
                    End If
                End If
            End If

            Dim s_charge_amount As String = gvReceipt.GetRowCellValue(i, "s_charge_amount").ToString
            ' A percentage service charge is backed out of the pre-tax value in the same way.
            ' Taxable 100 at 10% gives 100 - 10000/110 ≈ 9.09. When the tax is not a percentage,
            ' taxableValue stays 0, so this adds 0.
            If gvReceipt.GetRowCellValue(i, "s_charge_type").ToString = "Percentage" Then
                If Val(s_charge_amount) > 0 Then
                    Dim y As Double = taxableValue * 100
                    Dim x As Double = Val(gvReceipt.GetRowCellValue(i, "s_charge_amount").ToString) + 100
                    If void = "1" Then
                        totalSrvc += 0
                    Else
                        totalSrvc = totalSrvc + taxableValue - (y / x)
                    End If
                End If
            Else
                If Val(s_charge_amount) > 0 Then
                    If void = "1" Then
                        totalSrvc += 0
                    Else
                        totalSrvc += Val(gvReceipt.GetRowCellValue(i, "s_charge_amount").ToString)
                    End If
                End If
            End If

            ' A void row counts toward the deposit by the smaller of its paid amount and its
            ' total. Amount 50 with 20 paid adds 20, and 60 paid adds 50.
            If void = "1" Then
                posttl += 0
                defpaidamt += 0
                If Val(gvReceipt.GetRowCellValue(i, "pos_payment").ToString) >= Val(gvReceipt.GetRowCellValue(i, "amount").ToString) Then
                    totaldeposit = totaldeposit + Val(gvReceipt.GetRowCellValue(i, "amount").ToString)
                Else
                    totaldeposit = totaldeposit + Val(gvReceipt.GetRowCellValue(i, "pos_payment").ToString)
                End If
            Else
                ' Only rows that are not void add to the gross total and the paid total.
                posttl = posttl + Val(gvReceipt.GetRowCellValue(i, "amount").ToString)
                defpaidamt = defpaidamt + Val(gvReceipt.GetRowCellValue(i, "pos_payment").ToString)
            End If

            ' Each receipt's bank charge is stored as 0. If a posuuid appears twice, it overwrites
            ' the same cache key, so there is one entry per receipt.
            Dim posuuid As String = gvReceipt.GetRowCellValue(i, "posuuid")

            bankChargeAmt = 0.0
            receipt_bank_charge_cahce(posuuid) = bankChargeAmt

            totalBankCharge += bankChargeAmt
        Next

        ' Called after the loop, so both calls see the refilled bank charge cache.
        populate_posuuid_report_pool()
        calcTaxAndSrvc()

        calculateTotal = False


    End Sub

    ''' <summary>
    ''' Runs while receipts load. It animates the label until populatingReceipt turns False, then
    ''' binds the grid once.
    ''' </summary>
    Private Sub tPopulateReceipt_Tick(sender As System.Object, e As System.EventArgs) Handles tPopulateReceipt.Tick
        If populatingReceipt = False Then
            SplashScreenManager.CloseForm(False)
            lblPopulatingReceipts.Visible = False

            ' The timer is stopped first so the binding below runs only once per load.
            tPopulateReceipt.Enabled = False
            ' Held True during binding and layout so the layout-changed handlers skip saving the
            ' columns set up here.
            populatingReceipt = True
            ' The grid is bound to the DefaultView of the "receipt" table, so sorting and
            ' filtering go through that view.
            gcReceipt.DataSource = Welsalix3xDataSet.Tables("receipt").DefaultView
            gcReceipt.RefreshDataSource()
            gvReceipt.RefreshData()
            gvReceipt.OptionsView.ShowAutoFilterRow = True
            layoutReceiptGV()

            populatingReceipt = False

            ' Widens the row indicator for 4- and 5-digit row numbers. Below 1000 rows, the
            ' current width is kept.
            If gvReceipt.RowCount >= 10000 Then
                gvReceipt.IndicatorWidth = 65
            ElseIf gvReceipt.RowCount >= 1000 Then
                gvReceipt.IndicatorWidth = 45
            End If

            ' Users without the list-total permission lose the summary menu on the amount columns.
            ' Otherwise, paid and amount get Sum footers.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Receipt_List_Total) = False Then
                gvReceipt.Columns("pos_payment").AllowSummaryMenu = False
                gvReceipt.Columns("amount").AllowSummaryMenu = False
            Else
                Dim g2 As DevExpress.XtraGrid.GridSummaryItem = gvReceipt.Columns("pos_payment").SummaryItem

                g2.SummaryType = DevExpress.Data.SummaryItemType.Sum

                Dim g As DevExpress.XtraGrid.GridSummaryItem = gvReceipt.Columns("amount").SummaryItem

                g.SummaryType = DevExpress.Data.SummaryItemType.Sum

            End If
            populatingReceipt = False

            ' The total calculation is started only after the data is bound and laid out.
            start_cal_ttl_t()



        Else
            ' Cycles the dots "." → ".." → "..." → ".". The longest pattern is tested first
            ' because "..." also contains ".." and ".". A label with no dot stays as it is.
            Dim lblString As String = lblPopulatingReceipts.Text
            If lblString.Contains("...") Then
                lblString = "Populating Receipts."
            ElseIf lblString.Contains("..") Then
                lblString = "Populating Receipts..."
            ElseIf lblString.Contains(".") Then
                lblString = "Populating Receipts.."
            End If
            lblPopulatingReceipts.Text = lblString
        End If
    End Sub

    ''' <summary>
    ''' Reads many controls, so a call from a worker thread is re-run on the UI thread through
    ''' Invoke.
    ''' </summary>
    Private Sub search_receipt()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf search_receipt))
        Else
            Dim whereclause As String = ""
            Dim whereReceiptclause As String = ""

            ' Any customer chosen earlier is cleared before a new search.
            If Not c_uuid = "" Then
                c_uuid = ""
                c_name = ""
            End If


            Dim rcmd As String = ""
            ' Every column except posuuid and transdate is aggregated, because the query groups by
            ' those two and the joins can repeat a receipt. duration is the minutes between the
            ' first and last payment history entries. discount is fixed at 0 and filled in when
            ' the cell is drawn.
            rcmd = "'0' as no, max(pos.transno) as transno, " & _
                "CONVERT(nvarchar(50), pos.transdate, 20) As date, " & _
                "pos.posuuid, " & _
                "max(c.comname) as comname, " & _
                "max(c.customeruuid) as customeruuid, " & _
                "coalesce(max(pos_payment.amount),0) as amount, " & _
                "COALESCE(max(pos_payment.paidamount),'0.00') as pos_payment, " & _
                "max(ptype.payment_type) as payment_type, " & _
                "max(pos.personid) as openby, " & _
                "coalesce(max(pl.pos_layout_name), '') as tablename, " & _
                "max(pos.insertby) as insertby, " & _
                "COALESCE(max(c.custom_member_no),'') as custom_member_no, " & _
                "COALESCE(max(pos.void), 0) as void, " & _
                "max(pos_payment.otax_type) as otax_type, " & _
                "max(pos_payment.otax_amount) as otax_amount, " & _
                "max(pos_payment.s_charge_type) as s_charge_type, " & _
                "max(pos_payment.s_charge_amount) as s_charge_amount, " & _
                "CONVERT(nvarchar(50), max(pos.duedate), 20) As pickup_date, " & _
                "CONVERT(nvarchar(50), max(pos.warrantydate), 20) As warranty_date, " & _
                "CONVERT(nvarchar(50), max(pos.servicedate), 20) As service_date, " & _
                "max(pos.tableno) as tableno, " & _
                "CONVERT(nvarchar(50), max(pos.pickup_donedate), 20) As pickup_donedate, " & _
                "CONVERT(nvarchar(50), max(pos.service_donedate), 20) As service_donedate, " & _
                "CONVERT(nvarchar(50), max(pos.warranty_donedate), 20) As warranty_donedate, " & _
                "max(pos.voiddate) as voiddate, " & _
                "max(pos.refund) as refund, " & _
                "max(coalesce(pose.void_return,Null)) as void_return, " & _
                "max(pos.customerid) as pax, " & _
                "DATEDIFF(minute,min(pph.insertdate),max(pph.insertdate)) as duration, " & _
                "max(pos.status) as status, " & _
                "Max(pos_payment.paidamount) as tendered, " & _
                "max(void_reason) as void_reason, " & _
                "coalesce(max(post_date), '1900-01-01 00:00:00') as post_date, " & _
                "0 AS discount, " & _
                "coalesce(max(pos_payment.tourism_tax_value), 0) as tourism_tax_value, " & _
                "coalesce(max(vd.next_serv_date), '1900-01-01 00:00:00') as next_serv_date, " & _
                "coalesce(sum(pdl.distri_tax), 0) as taxttl, " & _
                "coalesce(max(c.office_no), '') as office_no, " & _
                "coalesce(max(pager_no), 0) as pager_no, " & _
                "coalesce(max(terminal_no), 0) as terminal_no, " & _
                "max(pos.updatedate) as updatedate, " & _
                "coalesce(max(v.regno), '') as regno "

            ' The pickup range opens a parenthesis in its lower bound and closes it in its upper
            ' bound.
            If chkPickupDate.Checked = True Then
                If Not dtpReceiptFrom.Text = "" Then
                    whereclause = whereclause & " and (pos.duedate>='" & pickupdtfrom.Value.ToString("yyyy-MM-dd HH:mm:ss") & "'"
                End If

                If Not dtpReceiptto.Text = "" Then
                    whereclause = whereclause & " and pos.duedate<='" & pickupdtto.Value.ToString("yyyy-MM-dd HH:mm:ss") & "')"
                End If

                ' Done means a done date after 2010, and not done means null or before 2010. A
                ' date in 2010 itself matches neither, and checking both or neither adds no
                ' filter.
                If chkPickUpDone.Checked = True And chkPickUpNotDone.Checked = False Then
                    whereclause = whereclause & " and (datepart(year, pos.pickup_donedate) > 2010) "
                ElseIf chkPickUpDone.Checked = False And chkPickUpNotDone.Checked = True Then
                    whereclause = whereclause & " and (pos.pickup_donedate is null or datepart(year, pos.pickup_donedate) < 2010) "
                End If
            End If

            If chkWarrantyDate.Checked = True Then
                If Not dtpWarrantyDateFr.Text = "" Then
                    whereclause = whereclause & " and (pos.warrantydate>='" & dtpWarrantyDateFr.Value.ToString("yyyy-MM-dd HH:mm:ss") & "'"
                End If

                If Not dtpWarrantyDateTo.Text = "" Then
                    whereclause = whereclause & " and pos.warrantydate<='" & dtpWarrantyDateTo.Value.ToString("yyyy-MM-dd HH:mm:ss") & "')"
                End If
            End If

            If chkServiceDate.Checked = True Then
                If Not dtpServiceDateFr.Text = "" Then
                    whereclause = whereclause & " and (pos.servicedate>='" & dtpServiceDateFr.Value.ToString("yyyy-MM-dd HH:mm:ss") & "'"
                End If

                If Not dtpServiceDateTo.Text = "" Then
                    whereclause = whereclause & " and pos.servicedate<='" & dtpServiceDateTo.Value.ToString("yyyy-MM-dd HH:mm:ss") & "')"
                End If
            End If

            ' The transaction date range applies whenever the pickers have text, whatever else is
            ' checked. The "((" opened here is closed by "))" in the upper bound.
            If Not dtpReceiptFrom.Text = "" Then
                whereclause = whereclause & " and ((pos.transdate>='" & dtpReceiptFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") & "'"
            End If

            If Not dtpReceiptto.Text = "" Then
                whereclause = whereclause & " and pos.transdate<='" & dtpReceiptto.Value.ToString("yyyy-MM-dd HH:mm:ss") & "'))"
            End If

            Dim leftjoin As String = ""
            Dim serviceby As String = lueServiceBy.EditValue
            ' Filtering by service staff adds a join through the line details, so the receipt must
            ' have a line whose extension records that admin.
            If Not serviceby Is Nothing AndAlso Not serviceby = "" Then
                Dim serviceby_uuid As String = serviceby
                leftjoin = " left join posdetail pd on pd.posuuid = pos.posuuid  left join pos_detail_ext pde on pde.posdtluuid = pd.posdetailuuid "
                whereclause = whereclause & " and pde.adminuuid='" & serviceby_uuid & "' "
            End If

            Dim leftjoin0 As String = ""
            Dim q As String = " group by pos.posuuid, pos.transdate "
            ' Any option other than "All" joins inventory items. Consignment keeps rows with at
            ' least one consignment item, and Non-consignment keeps rows with at least one
            ' non-consignment item.
            If Not cboSchConsign.Text = "All" Then
                leftjoin0 = " Left Join posdetail pd On pos.posuuid = pd.posuuid " & _
                            "Left Join inventoryitem i On pd.itemuuid = i.itemuuid "
                If cboSchConsign.Text = "Consignment" Then
                    whereclause = whereclause & " and i.consignment = 1"
                ElseIf cboSchConsign.Text = "Non-consignment" Then
                    whereclause = whereclause & " and i.consignment = 0"
                End If
            End If

            If lstItem.SelectedIndex >= 0 Then
                Dim select_item_cmd As String
                Dim items As String = ""

                ' Column 1 of each selected row is quoted and joined with commas. Two picks, a and
                ' b, give IN ('a','b') inside a subquery on posdetail for this company.
                For Each item As DataRowView In lstItem.SelectedItems
                    If items = "" Then
                        items = "'" & item(1).ToString & "'"
                    Else
                        items = items & ",'" & item(1).ToString & "'"
                    End If
                Next

                select_item_cmd = "Select posdtl.posuuid From posdetail posdtl where posdtl.itemuuid in (" & items & ") and posdtl.companyid=" & WELSALIX3x.companyid
                whereclause = whereclause & " and pos.posuuid IN (" & select_item_cmd & ")"
            End If

            If chkdeposit.Checked = True Then
                ' whereReceiptclause grows as one OR group. Each later condition drops the last
                ' character and appends " or …)". Deposit then paid gives " and (depositCond or
                ' (paidCond))".
                If whereReceiptclause = "" Then
                    whereReceiptclause = " and (pos_payment.amount>COALESCE(pos_payment.paidamount,0.00) and COALESCE(pos_payment.paidamount,0.00)>0 )"
                Else
                    whereReceiptclause = whereReceiptclause.Substring(0, whereReceiptclause.Length - 1)
                    whereReceiptclause = whereReceiptclause & " or pos_payment.amount>COALESCE(pos_payment.paidamount,0.00) and COALESCE(pos_payment.paidamount,0.00)>0 )"
                End If
            End If

            ' Only when paid, unpaid or voided is checked. If none is checked, no void filter is
            ' added and voided receipts stay in the list.
            If chkpaid.Checked = True Or chkunpaid.Checked = True Or chkVoided.Checked = True Then
                If chkpaid.Checked = True Then
                    If whereReceiptclause = "" Then
                        whereReceiptclause = " and ((pos_payment.amount<=COALESCE(pos_payment.paidamount,0.00)))"
                    Else
                        whereReceiptclause = whereReceiptclause.Substring(0, whereReceiptclause.Length - 1)
                        whereReceiptclause = whereReceiptclause & " or (pos_payment.amount<=COALESCE(pos_payment.paidamount,0.00)))"
                    End If
                End If

                If chkunpaid.Checked = True Then
                    If whereReceiptclause = "" Then
                        whereReceiptclause = " and ((pos_payment.amount > COALESCE(pos_payment.paidamount,0.00)) or pos_payment.payment_type = 7 )"
                    Else
                        whereReceiptclause = whereReceiptclause.Substring(0, whereReceiptclause.Length - 1)
                        whereReceiptclause = whereReceiptclause & " or (pos_payment.amount > COALESCE(pos_payment.paidamount,0.00)) or pos_payment.payment_type = 7 )"
                    End If
                End If

                ' When Voided is checked, voided receipts are added to the OR group. Otherwise,
                ' they are removed by a separate AND condition.
                If chkVoided.Checked = True Then
                    If whereReceiptclause = "" Then
                        whereReceiptclause = " and pos.void = '1' "
                    Else
                        whereReceiptclause = whereReceiptclause.Substring(0, whereReceiptclause.Length - 1)
                        whereReceiptclause = whereReceiptclause & " or pos.void = '1') "
                    End If
                Else
                    If whereReceiptclause = "" Then
                        whereReceiptclause = " and (pos.void != '1' or pos.void is null) "
                    Else
                        whereReceiptclause = whereReceiptclause & " and (pos.void != '1' or pos.void is null) "
                    End If
                End If

            End If

            Dim select_dtl_gp As String = ""
            ' Both boxes checked, or neither, adds no filter. With one checked, a subquery counts
            ' each receipt's details dated inside the receipt date window, along with how many
            ' have chk '1'. Three lines with two checked count as not completed.
            If chkCompleted.Checked = True And chkNotCompleted.Checked = True Then
            ElseIf chkCompleted.Checked = True Or chkNotCompleted.Checked = True Then
                select_dtl_gp = select_dtl_gp & " LEFT JOIN ( SELECT count(pd.posuuid) AS dtlcount ,sum(CASE WHEN pd.chk = '1' THEN 1 ELSE 0 END) AS comcount ,pd.posuuid" & _
                            " FROM posdetail pd" & _
                            " WHERE pd.datecreation >= '" & dtpReceiptFrom.Value.ToString("yyyy-MM-dd HH:mm") & "' AND pd.datecreation <= '" & dtpReceiptto.Value.ToString("yyyy-MM-dd HH:mm") & "'" & _
                            " GROUP BY pd.posuuid ) pde ON pde.posuuid = pos.posuuid "
                If chkCompleted.Checked = True Then
                    whereclause = whereclause & " AND comcount = dtlcount "
                End If
                If chkNotCompleted.Checked = True Then
                    whereclause = whereclause & " AND comcount < dtlcount "
                End If
            End If

            If cboPaymentType2.Text <> "" Then
                ' Single quotes in the payment type name are doubled before it goes into the
                ' quoted literal.
                whereclause = whereclause & " and pph.payment_type_name = '" & cboPaymentType2.Text.Replace("'", "''") & "' "
            End If

            ' In "Current Terminal Only" mode, only receipts from this terminal are listed.
            If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" Then
                whereclause = whereclause & " and pos.terminal_no = '" & WELSALIXAdmin3x.varTerminalNo.ToString & "' "
            End If


            Dim left_join As String = ""
            If Not txtAttach.Text = "" Then
                left_join = " left join pos_attach pa on pa.posuuid = pos.posuuid "
                ' The attachment text passes through qualifySQLLike, and backslash is declared as
                ' the LIKE escape character, for a substring match.
                whereclause = whereclause & " and attach_dtl like N'%" & qualifySQLLike(txtAttach.Text) & "%' ESCAPE '\' "
            End If
            Dim iam3xdb_join As String = ""
            ' With this permission, an inner join to admin drops receipts opened by anyone but the
            ' current admin.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_limit_list_view_to_opened_by) = True Then
                iam3xdb_join = "inner join admin a on a.admin_id=pos.personid and a.admin_id='" & WELSALIX3x.currentAdminID & "'"
            End If
            ' Order of assembly: fixed joins, optional joins, company and branch scope, the
            ' payment/void group, the other filters, the grouping, and then newest first.
            receipt_cmd = "Select " & rcmd & _
                          " From pos " & _
                          " Left Join pos_ext pose On pos.posuuid = pose.posuuid " & _
                          " Left Join customer c On pos.customeruuid = c.customeruuid " & _
                          " Left Join pos_payment On pos.posuuid = pos_payment.posuuid " & _
                          " Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " & _
                          " Left Join pos_layout pl On pl.pos_layout_id = pos.tableno and pl.pos_layout_type = 'tbl' " & _
                          " Left Join posdetail pdl On pos.posuuid = pdl.posuuid " & _
                          " Left Join pos_payment_hist pph on pph.posuuid = pos.posuuid " & _
                          " Left Join vehicle_doc vd on vd.refuuid = pos.posuuid " & _
                          " Left Join vehicle v on v.vhcuuid = vd.vhcuuid " & _
                          leftjoin0 & _
                          leftjoin & _
                          select_dtl_gp & _
                          iam3xdb_join & _
                          left_join & _
                          " Where pos.companyid='" & WELSALIX3x.companyid & "' " & _
                          " AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "'" & _
                          whereReceiptclause & _
                          whereclause & _
                          q & _
                          " order by pos.transdate desc"

            ' The assembled text is passed through tsql_mysql.t_my_select, and its result replaces
            ' receipt_cmd.
            receipt_cmd = tsql_mysql.t_my_select(receipt_cmd)

            ' The shared copies change only when a clause is non-empty, so an empty clause leaves
            ' the previous value. q always holds the group-by, so it is always stored.
            If Not whereclause = "" Then
                strWherePublic = whereclause
            End If
            If Not whereReceiptclause = "" Then
                strWhereReceiptPublic = whereReceiptclause
            End If

            If Not q = "" Then
                consigngroupbyPublic = q
            End If

            ' write_admin runs on its own thread, so this method returns before loading finishes,
            ' and tPopulateReceipt waits for it.
            Dim receiptthread As New Threading.Thread(AddressOf write_admin)
            receiptthread.Start()

        End If
    End Sub

    ''' <summary>
    ''' Polls calculateTotal. Once it is False, a total thread that is still running is aborted, the
    ''' label is hidden and the timer stops. Until then, the label's dots are cycled.
    ''' </summary>
    Private Sub tCalcuTotal_Tick(sender As System.Object, e As System.EventArgs) Handles tCalcuTotal.Tick
        If calculateTotal = False Then
            If cal_ttl_dtl_t.ThreadState = Threading.ThreadState.Running Then
                cal_ttl_dtl_t.Abort()
            End If
            lblCalculatingTotal.Visible = False
            tCalcuTotal.Enabled = False
        Else
            Dim lblString As String = lblCalculatingTotal.Text
            If lblString.Contains("...") Then
                lblString = "Calculating Total."
            ElseIf lblString.Contains("..") Then
                lblString = "Calculating Total..."
            ElseIf lblString.Contains(".") Then
                lblString = "Calculating Total.."
            End If
            lblCalculatingTotal.Text = lblString
        End If
    End Sub

    ''' <summary>
    ''' Each column move saves the detail grid layout through clsLayoutSetting at SettingLoc, unless
    ''' receipts are being populated.
    ''' </summary>
    Private Sub gvReceiptDtl_ColumnPositionChanged(sender As Object, e As EventArgs) Handles gvReceiptDtl.ColumnPositionChanged
        If populatingReceipt Then
            Exit Sub
        End If
        Dim x As New clsLayoutSetting(SettingLoc)
        x.saveLayout(gvReceiptDtl, 20)
    End Sub

    ''' <summary>
    ''' Width changes are saved the same way, and skipped while populatingReceipt is True.
    ''' </summary>
    Private Sub gvReceiptDtl_ColumnWidthChanged(sender As Object, e As ColumnEventArgs) Handles gvReceiptDtl.ColumnWidthChanged
        If populatingReceipt Then
            Exit Sub
        End If
        Dim x As New clsLayoutSetting(SettingLoc)
        x.saveLayout(gvReceiptDtl, 20)
    End Sub

End Class
