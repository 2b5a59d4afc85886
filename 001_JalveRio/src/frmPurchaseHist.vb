' Shows the past receipts of one customer or user in a master grid and, for the selected receipt,
' its line items in a detail grid. Load fills the scan-method combo and, when selectedCustomeruuid
' was set before showing the form, moves the start date picker and loads that customer's receipts.
' The shared final_score field holds the current search criteria: Load and btnAutoSearch set it,
' and populateReceipt hands it to write_pos on a new thread. write_pos re-invokes itself on the UI
' thread, binds the grid and restores the saved layout, while populatingReceipt keeps the
' layout-change handlers from saving. Selecting a receipt calls showDetail, and
' gvReceiptDtl_CustomDrawCell fills several detail cells from cached lookup tables each time they
' are painted.
Imports System.Threading

Public Class frmPurchaseHist
    ''' <summary>
    ''' Read by Load and getTopTenDate only; a non-empty value starts an immediate customer search
    ''' when the form opens.
    ''' </summary>
    Public selectedCustomeruuid As String = "" 'To track selected customeruuid
    ''' <summary>
    ''' Current search criteria: answer picks the filter kind in write_pos, result_customeruuid or
    ''' result_adminid gives its value, and use_date decides whether the date pickers apply.
    ''' </summary>
    Private final_score As New clsAI.search_score
    ''' <summary>
    ''' Search method names from clsAI, shown in cboScanMethod3 and passed back to every clsAI
    ''' search call on this form.
    ''' </summary>
    Private lstMethode As New List(Of String)
    ''' <summary>
    ''' True while write_pos rebuilds the receipt grid, so column moves and resizes made by that
    ''' rebuild are not saved as the user's layout.
    ''' </summary>
    Private populatingReceipt As Boolean = False

    Private Sub frmPurchaseHist_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Whether the form stays on top follows the admin setting.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim ai As New clsAI
        lstMethode = ai.lstMethode
        ' Each method is added once; an entry already in the combo, from the designer or a repeat
        ' in the list, is skipped.
        For Each item In lstMethode
            If Not cboScanMethod3.Items.Contains(item) Then cboScanMethod3.Items.Add(item)
        Next
        ' Preselected customer path: the start date is set first, and answer "Customer" matches
        ' the branch in write_pos that filters on result_customeruuid.
        If selectedCustomeruuid <> "" Then
            getTopTenDate()
            final_score.answer = "Customer"
            final_score.result_customeruuid = selectedCustomeruuid
            Call populateReceipt()
        End If
    End Sub

    ''' <summary>
    ''' Sets DateTimePicker1 to the oldest of the customer's ten most recent non-void receipts in
    ''' the current company and branch. The inner query takes those ten newest first and the outer
    ''' query sorts them ascending, so ExecuteScalar returns the earliest; a customer with only
    ''' three receipts gets the oldest of the three.
    ''' </summary>
    Private Sub getTopTenDate()
        Dim cmd = getCmd()
        cmd.Connection.Open()
        ' Style 20 of CONVERT gives text in the form yyyy-mm-dd hh:mi:ss, which CDate below can
        ' parse.
        Dim strSQL = "select top(10) CONVERT(nvarchar(50), pos.transdate, 20) As date from pos " &
                    "where pos.companyid='" & WELSALIX3x.companyid & "' and (pos.void=0 or pos.void is null or pos.void='') AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "' " &
                    "and pos.customeruuid=@customeruuid order by pos.transdate desc"
        ' The text returned by t_my_select is wrapped as a derived table, so it must stay a single
        ' select that exposes a column named date.
        strSQL = t_my_select(strSQL)
        ' SQL Server requires the alias on a derived table, hence the "a".
        strSQL = "select date from (" & strSQL & ") a order by date asc;"
        cmd.CommandText = strSQL
        ' Concatenating "" turns a Nothing value into an empty string so the parameter always has
        ' a value.
        cmd.Parameters.AddWithValue("@customeruuid", selectedCustomeruuid & "")
        Dim strDateStart = ""
        ' If the query or the date conversion throws, the picker keeps its current value and the
        ' form carries on.
        Try
            strDateStart = cmd.ExecuteScalar
            Me.DateTimePicker1.Value = CDate(strDateStart)
        Catch ex As Exception

        End Try
        ' Reached after both paths of the Try, so the connection opened above is closed whether or
        ' not a date was found.
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Clears the grid's data and columns so write_pos can regenerate columns from the new
    ''' DataTable, then starts the load on a separate thread with final_score as its argument.
    ''' </summary>
    Private Sub populateReceipt()
        Me.gcReceipt.DataSource = Nothing
        Me.gvReceipt.Columns.Clear()
        ' The checkbox is copied into final_score here because write_pos reads use_date only from
        ' the object it is given.
        If Me.chkUseDate.Checked Then final_score.use_date = True
        ' The thread is started with the shared final_score object, not a copy made here, so later
        ' changes to that object are seen by write_pos.
        Dim thread1 = New Thread(AddressOf write_pos)
        thread1.Start(final_score)
    End Sub

    ''' <summary>
    ''' Runs first on the worker thread, where InvokeRequired is True, and calls itself through
    ''' Invoke so the query and grid setup run on the UI thread that owns the controls.
    ''' </summary>
    Private Sub write_pos(ByVal p As clsAI.search_score)
        ' Set before any grid change so the ColumnPositionChanged and ColumnWidthChanged handlers
        ' skip saving during the rebuild.
        populatingReceipt = True
        Dim cmd = getCmd()

        Dim myReader As Object = Nothing
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(Sub() Me.write_pos(p)))
        Else
            Dim filter = ""
            ' answer chooses the extra filter: Customer and Phone both filter on
            ' result_customeruuid, Opened By filters on insertby with result_adminid, and any
            ' other answer adds no filter, listing every non-void receipt of the branch.
            Select Case p.answer
                Case "Customer"
                    filter &= " and pos.customeruuid=@customeruuid"
                    cmd.Parameters.AddWithValue("@customeruuid", p.result_customeruuid & "")
                Case "Phone"
                    filter &= " and pos.customeruuid=@customeruuid"
                    cmd.Parameters.AddWithValue("@customeruuid", p.result_customeruuid & "")
                Case "Opened By"
                    filter &= " and pos.insertby=@insertby"
                    cmd.Parameters.AddWithValue("@insertby", p.result_adminid & "")
            End Select
            ' The start bound begins at midnight and the end bound runs to 23:59:59, so both
            ' chosen days are included whole; equal start and end days return just that day.
            If p.use_date Then
                If Me.DateTimePicker1.Text <> "" Then
                    filter &= " and (pos.transdate>='" & Me.DateTimePicker1.Value.ToString("yyyy-MM-dd 00:00:00") & "'"
                End If
                If Me.DateTimePicker2.Text <> "" Then
                    filter &= " and pos.transdate<='" & Me.DateTimePicker2.Value.ToString("yyyy-MM-dd 23:59:59") & "')"
                End If
            End If
            ' Grouping by posuuid and transdate with max() on every joined column gives one row
            ' per receipt even when pos_payment or queue_manager hold several rows for it, each
            ' column taking its largest value. COALESCE supplies 0.00 for paid when no payment row
            ' exists, '1' for qmuuid and 0 for queue_counter when no queue row exists. empty1 and
            ' empty2 are placeholder columns, and results come newest first.
            Dim strSQL = "Select max(pos.transno) as transno, CONVERT(nvarchar(50), pos.transdate, 20) As date, pos.posuuid, max(c.comname) as comname, max(c.customeruuid) as customeruuid, max(pos_payment.amount) as amount, COALESCE(max(pos_payment.paidamount),0.00) as pos_payment, max(ptype.payment_type) as payment_type," &
                         "'' as empty1 ,max(pos.personid) personid,max(pos.tableno) as tableno,'' as empty2, " &
                         "max(pos.insertby) as insertby,  max(a.username) as username ,COALESCE(max(c.custom_member_no),'') as custom_member_no," &
                         "max(pos.void) as void,max(pos_payment.otax_type) as otax_type,max(pos_payment.otax_amount) as otax_amount,max(pos_payment.s_charge_type) as s_charge_type, max(pos_payment.s_charge_amount) as s_charge_amount, " &
                         " CONVERT(nvarchar(50), max(pos.claim_date), 20) As claim_date, max(pos.claim_amount) as claim_amount," &
                         "CONVERT(nvarchar(50), max(pos.duedate), 20) As pickup_date, CONVERT(nvarchar(50), max(pos.warrantydate), 20) As warranty_date, CONVERT(nvarchar(50), max(pos.servicedate), 20) As service_date, " &
                         "COALESCE(max(qm.posuuid), '1') as qmuuid, COALESCE(max(qm.countername), 0) as queue_counter, max(a.usercode) as usercode, max(b.username) as openby, max(b.usercode) as openbycode " &
                         " From pos Left Join customer c On pos.customeruuid = c.customeruuid Left Join " &
                         " pos_payment On pos.posuuid = pos_payment.posuuid  Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " &
                         " Left Join admin a On pos.insertby = a.admin_id " &
                         " Left Join admin b On pos.personid = b.admin_id " &
                         " left join queue_manager qm on qm.posuuid = pos.posuuid " &
                         " Where pos.companyid='" & WELSALIX3x.companyid & "' and (pos.void=0 or pos.void is null or pos.void='') AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "' " & filter & " group by pos.posuuid, pos.transdate order by pos.transdate desc"
            ' t_my_select is applied to the full statement, after the filter has been appended.
            strSQL = t_my_select(strSQL)
            cmd.Connection.Open()
            cmd.CommandText = strSQL
            myReader = cmd.ExecuteReader
            Dim dt As New DataTable
            ' The DataTable's column names become the grid field names that the Select Case below
            ' matches on, so renaming a column alias in the query hides that column.
            dt.Load(myReader)
            ' Columns were cleared in populateReceipt, so binding here creates one grid column per
            ' query column.
            Me.gcReceipt.DataSource = dt
            Me.gcReceipt.RefreshDataSource()
            Me.gvReceipt.RefreshData()

            ' The auto filter row uses Contains for every column, so typing part of a receipt
            ' number or name matches it.
            Me.gvReceipt.OptionsView.ShowAutoFilterRow = True
            ' Every column starts hidden and out of the column chooser; only the field names
            ' listed below are shown and offered, and any other query column stays hidden.
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvReceipt.Columns
                col.Visible = False
                col.OptionsColumn.ShowInCustomizationForm = False
                col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Select Case col.FieldName
                    Case "transno"
                        col.Caption = "Receipt"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "date"
                        col.Caption = "Date"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "comname"
                        col.Caption = "Contact"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                    ' Amount and Paid are right-aligned, shown with two decimals and totalled in
                    ' the footer.
                    Case "amount"
                        col.Caption = "Amount"
                        col.Visible = True
                        col.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        col.DisplayFormat.FormatString = "0.00"
                        col.Summary.Clear()
                        col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, col.FieldName, "{0:n2}")
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "pos_payment"
                        col.Caption = "Paid"
                        col.Visible = True
                        col.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        col.DisplayFormat.FormatString = "0.00"
                        col.Summary.Clear()
                        col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, col.FieldName, "{0:n2}")
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "username"
                        col.Caption = "User"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                    ' username and usercode share the caption User, as openby and openbycode share
                    ' Opened By, so a caption alone does not identify one column.
                    Case "usercode"
                        col.Caption = "User"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "openby"
                        col.Caption = "Opened By"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "openbycode"
                        col.Caption = "Opened By"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                    ' Claim columns get captions but stay hidden and out of the chooser.
                    Case "claim_date"
                        col.Caption = "Claim Date"
                        col.Visible = False
                        col.OptionsColumn.ShowInCustomizationForm = False
                    Case "claim_amount"
                        col.Caption = "Claim Amt"
                        col.Visible = False
                        col.OptionsColumn.ShowInCustomizationForm = False
                    Case "void"
                        col.Caption = "Void"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "queue_counter"
                        col.Caption = "Counter"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                End Select
            Next
        End If
        ' The saved PaymentHistory layout is applied after the defaults above, so a stored order,
        ' width or visibility overrides them.
        Dim layout As New clsLayoutSetting(SettingLoc)
        layout.loadSetting(Me.gvReceipt, clsLayoutSetting.GridName.PaymentHistory)
        ' With this permission every column loses show/hide, including the ones made
        ' chooser-visible above.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) Then
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvReceipt.Columns
                col.OptionsColumn.AllowShowHide = False
            Next
        End If
        ' Cleared last so moves and resizes made by the user from now on are saved.
        populatingReceipt = False
    End Sub

    ''' <summary>
    ''' Each user move of a column saves the whole grid layout, unless write_pos is rebuilding the
    ''' grid.
    ''' </summary>
    Private Sub gvReceipt_ColumnPositionChanged(sender As Object, e As EventArgs) Handles gvReceipt.ColumnPositionChanged
        If populatingReceipt Then Exit Sub
        Dim layout As New clsLayoutSetting(SettingLoc)
        layout.saveLayout(Me.gvReceipt, clsLayoutSetting.GridName.PaymentHistory)
    End Sub

    ''' <summary>
    ''' Same as the position handler: a user resize saves the layout, a resize made during
    ''' population does not.
    ''' </summary>
    Private Sub gvReceipt_ColumnWidthChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvReceipt.ColumnWidthChanged
        If populatingReceipt Then Exit Sub
        Dim layout As New clsLayoutSetting(SettingLoc)
        layout.saveLayout(Me.gvReceipt, clsLayoutSetting.GridName.PaymentHistory)
    End Sub

    ''' <summary>
    ''' Only the first selected row is used; its posuuid loads the line items into the detail grid.
    ''' </summary>
    Private Sub gvReceipt_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvReceipt.SelectionChanged
        If Me.gvReceipt.SelectedRowsCount > 0 Then
            Dim posuuid = Me.gvReceipt.GetDataRow(Me.gvReceipt.GetSelectedRows(0))("posuuid")
            Call showDetail(posuuid)
        End If
    End Sub

    ''' <summary>
    ''' Shows a 1-based row number; handles below zero, such as the auto filter row, keep their
    ''' default indicator.
    ''' </summary>
    Private Sub gvReceipt_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvReceipt.CustomDrawRowIndicator
        If e.RowHandle > -1 Then e.Info.DisplayText = e.RowHandle + 1
    End Sub

    Private Sub gvReceiptDtl_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvReceiptDtl.CustomDrawRowIndicator
        If e.RowHandle > -1 Then e.Info.DisplayText = e.RowHandle + 1
    End Sub

    ''' <summary>
    ''' Loads the line items of one receipt into the detail grid and sets its columns; unlike the
    ''' receipt grid, no saved layout is applied, so these captions and widths appear every time.
    ''' </summary>
    Function showDetail(ByVal posuuid As String) As Boolean
        Dim tblDocOption = pos_cls.cache_doc_option(posuuid, False)
        Dim strSQL As String = ""
        Dim rsOrderDtl1 As DataTable
        ' amount is price times qty less discount, and percent is discount divided by price and
        ' qty times 100 rounded to two places: price 10, qty 3, discount 6 gives amount 24 and
        ' percent 20. The CASE returns 0 for a zero price. options, serial and serialuuid are
        ' empty placeholders whose cell text is supplied by gvReceiptDtl_CustomDrawCell. The inner
        ' join leaves out lines whose item is missing from inventoryitem, and lines follow
        ' itemid_drink order.
        strSQL = "Select '', i.itemcode, posdtl.price, posdtl.itemqty,(posdtl.price*posdtl.itemqty- posdtl.discount) as amount ,posdtl.itemuuid, posdtl.discount, " &
                           "CASE posdtl.price when 0 then 0 when null then 0 else ROUND(posdtl.discount/posdtl.price/posdtl.itemqty*100,2) end as [percent]," &
                            "posdtl.parent_itemuuid, posdtl.locuuid, posdtl.unituuid, posdtl.remark, '' as options,'' as optionuuid,'' as serial ,c.voucher ,'' as serialuuid, i.serial_ctrl, posdtl.posdetailuuid, dtlext.adminuuid, admin.usercode,posdtl.setid, " &
                            "posdtl.itemcode as dtlitemcode " &
                            "From posdetail posdtl " &
                            "Inner Join inventoryitem i On posdtl.itemuuid = i.itemuuid " &
                            "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                            "Left Join pos_detail_ext dtlext On posdtl.posdetailuuid = dtlext.posdtluuid " &
                            "Left Join admin On dtlext.adminuuid = admin.adminuuid " &
                            "where posdtl.companyid=" & WELSALIX3x.companyid & " and posdtl.posuuid=@posuuid order by posdtl.itemid_drink"
        strSQL = t_my_select(strSQL)
        rsOrderDtl1 = New DataTable
        Dim da = getAdp(strSQL)
        da.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid & "")
        ' A DataAdapter opens a closed connection for Fill and closes it again, so no explicit
        ' Open or Close is needed here.
        da.Fill(rsOrderDtl1)

        Me.gcReceiptDtl.DataSource = rsOrderDtl1
        Me.gcReceiptDtl.RefreshDataSource()
        Me.gvReceiptDtl.RefreshData()

        Me.gvReceiptDtl.OptionsView.ShowAutoFilterRow = True

        ' Errors while setting up the columns are shown in a message box and leave the data bound.
        Try
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvReceiptDtl.Columns
                col.Visible = False
                col.OptionsColumn.ShowInCustomizationForm = False
                col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Select Case col.FieldName
                    Case "itemcode"
                        col.Caption = "Item"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                        col.Width = 70
                    Case "price"
                        col.Caption = "Price"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                        col.Width = 50
                        col.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        col.DisplayFormat.FormatString = "0.00"
                    Case "itemqty"
                        col.Caption = "Qty"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                        col.Width = 40
                        col.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    Case "amount"
                        col.Caption = "Amount"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                        col.Width = 50
                        col.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        col.DisplayFormat.FormatString = "0.00"
                    Case "discount"
                        col.Caption = "Disc"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                        col.Width = 45
                    Case "percent"
                        col.Caption = "%"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                        col.Width = 45
                    Case "remark"
                        col.Caption = "Remark"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                        col.Width = 45
                    ' Option, Serial and Serv By are matched by caption in
                    ' gvReceiptDtl_CustomDrawCell, so changing these captions stops their cells
                    ' from being filled.
                    Case "options"
                        col.Caption = "Option"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                        col.Width = 45
                    Case "serial"
                        col.Caption = "Serial"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                        col.Width = 60
                    Case "usercode"
                        col.Caption = "Serv By"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                        col.Width = 90
                End Select

            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Returns True whenever it finishes; errors from the query itself are not caught in this
        ' method.
        Return True
    End Function

    ''' <summary>
    ''' Runs for each detail cell painted, choosing by column caption; the receipt comes from the
    ''' first selected master row and the line from the posdetailuuid column, which stays hidden but
    ''' must remain in the query.
    ''' </summary>
    Private Sub gvReceiptDtl_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvReceiptDtl.CustomDrawCell
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        ' RowHandle 0 or more skips the auto filter row, and a selected master row is required to
        ' read its posuuid.
        If e.RowHandle >= 0 And Me.gvReceipt.SelectedRowsCount > 0 Then
            Dim posuuid As String = Me.gvReceipt.GetDataRow(Me.gvReceipt.GetSelectedRows(0))("posuuid")
            Dim posdtluuid As String = view.GetRowCellValue(e.RowHandle, view.Columns("posdetailuuid"))
            Select Case e.Column.Caption
                ' Joins the options of every cached row whose docuuid is this line, separated by
                ' commas: rows Large and Hot give "Large,Hot".
                Case "Option"
                    If e.Column.Visible Then
                        Dim tblDocOption As DataTable = New DataTable
                        tblDocOption = pos_cls.cache_doc_option(posuuid, False)
                        Dim strOptions As String = ""
                        For i As Integer = 0 To tblDocOption.Rows.Count - 1
                            If tblDocOption.Rows(i)("docuuid") = posdtluuid Then
                                If strOptions = "" Then
                                    strOptions = tblDocOption.Rows(i)("options").ToString
                                Else
                                    strOptions = strOptions & "," & tblDocOption.Rows(i)("options").ToString
                                End If
                            End If
                        Next
                        e.DisplayText = strOptions
                    End If
                ' Joins the usercode of each cached service row for this line with commas; the
                ' adminuuid values are gathered in parallel, and the first match is detected by
                ' that list still being empty.
                Case "Serv By"
                    If e.Column.Visible Then
                        Dim tblDocOption As DataTable = New DataTable
                        tblDocOption = pos_cls.cache_doc_service_by(posuuid, False)
                        Dim strServby As String = ""
                        Dim strServbyUUID As String = ""

                        Dim adminuuid As String = view.GetRowCellValue(e.RowHandle, view.Columns("adminuuid"))
                        For i As Integer = 0 To tblDocOption.Rows.Count - 1
                            If tblDocOption.Rows(i)("posdtluuid") = posdtluuid Then
                                If strServbyUUID = "" Then
                                    strServby = tblDocOption.Rows(i)("usercode").ToString
                                    strServbyUUID = tblDocOption.Rows(i)("adminuuid").ToString
                                Else
                                    strServby = strServby.ToString() & "," & tblDocOption.Rows(i)("usercode").ToString
                                    strServbyUUID = strServbyUUID.ToString() & "," & tblDocOption.Rows(i)("adminuuid").ToString
                                End If
                            End If
                        Next
                        e.DisplayText = strServby
                    End If
                ' Lists exchanged goods for this line as itemcode, " -" and the amount to two
                ' decimals, comma-separated: item X with amount 5 shows "X -5.00".
                Case "Goods Exchange"
                    If e.Column.Visible Then
                        Dim tblDocOption As DataTable = New DataTable
                        tblDocOption = pos_cls.cache_doc_goods_exchange(posuuid)
                        Dim str As String = ""
                        For i As Integer = 0 To tblDocOption.Rows.Count - 1
                            If tblDocOption.Rows(i)("posdetailuuid") = posdtluuid Then
                                If str = "" Then
                                    str = tblDocOption.Rows(i)("itemcode").ToString & " -" & Val(tblDocOption.Rows(i)("amount").ToString).ToString("0.00")
                                Else
                                    str = str & "," & tblDocOption.Rows(i)("itemcode").ToString & " -" & Val(tblDocOption.Rows(i)("amount").ToString).ToString("0.00")
                                End If
                            End If
                        Next
                        e.DisplayText = str
                    End If
                ' Lines with a negative price are matched on dtluuid equal to the receipt's
                ' posuuid and voucher 1, other lines on dtluuid equal to the line's posdetailuuid;
                ' in both cases itemuuid must match. Serials are joined with commas and serial
                ' uuids with "|~|".
                Case "Serial"
                    If e.Column.Visible Then
                        Dim tblDocItemBarcode As DataTable = New DataTable
                        tblDocItemBarcode = pos_cls.cache_inventory_barcode(posuuid, Nothing)
                        Dim price As Double = view.GetRowCellValue(e.RowHandle, view.Columns("price"))
                        Dim itemuuid As String = view.GetRowCellValue(e.RowHandle, view.Columns("itemuuid"))
                        Dim serial As String = ""
                        Dim serialuuid As String = ""
                        If price < 0 Then
                            For i As Integer = 0 To tblDocItemBarcode.Rows.Count - 1
                                If tblDocItemBarcode.Rows(i)("dtluuid") = posuuid And tblDocItemBarcode.Rows(i)("itemuuid") = itemuuid And tblDocItemBarcode.Rows(i)("voucher") = 1 Then
                                    If serial = "" Then
                                        serial = tblDocItemBarcode.Rows(i)("serial").ToString
                                    Else
                                        serial = serial & "," & tblDocItemBarcode.Rows(i)("serial").ToString
                                    End If
                                    If serialuuid = "" Then
                                        serialuuid = tblDocItemBarcode.Rows(i)("serialuuid").ToString
                                    Else
                                        serialuuid = serialuuid & "|~|" & tblDocItemBarcode.Rows(i)("serialuuid").ToString
                                    End If
                                End If
                            Next
                        Else
                            For i As Integer = 0 To tblDocItemBarcode.Rows.Count - 1
                                If tblDocItemBarcode.Rows(i)("dtluuid") = posdtluuid And tblDocItemBarcode.Rows(i)("itemuuid") = itemuuid Then
                                    If serial = "" Then
                                        serial = tblDocItemBarcode.Rows(i)("serial").ToString
                                    Else
                                        serial = serial & "," & tblDocItemBarcode.Rows(i)("serial").ToString
                                    End If
                                    If serialuuid = "" Then
                                        serialuuid = tblDocItemBarcode.Rows(i)("serialuuid").ToString
                                    Else
                                        serialuuid = serialuuid & "|~|" & tblDocItemBarcode.Rows(i)("serialuuid").ToString
                                    End If
                                End If
                            Next
                        End If
                        ' Only when nothing was found locally, the online voucher permission is
                        ' held and internet is set, the serial is fetched online: voucher lookup
                        ' for negative prices, item serial lookup otherwise.
                        If serial = "" Then
                            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                                If price < 0 Then
                                    serial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serialuuid)
                                Else
                                    serial = inventory3x_cls.getSerialOnline(posdtluuid.ToString, serialuuid)
                                End If
                            End If
                        End If
                        e.DisplayText = serial
                    End If
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Reruns the search with the criteria currently in final_score.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Call populateReceipt()
    End Sub

    ''' <summary>
    ''' Blocked while the account is marked expired; otherwise reopens the selected receipt through
    ''' pos_cls.populatePOS and frmdocPIM3x, then closes this form and any open frmContactList.
    ''' </summary>
    Private Sub btnPay_Click(sender As Object, e As EventArgs) Handles btnPay.Click
        If expired Then MsgBox("Your online account may be expired") : Exit Sub
        If Me.gvReceipt.SelectedRowsCount > 0 Then
            Dim posuuid = Me.gvReceipt.GetDataRow(Me.gvReceipt.GetSelectedRows(0))("posuuid")
            pos_cls.populatePOS(posuuid, False, "", False)
            frmdocPIM3x.loadPIMWithReceipt(posuuid)
            Me.Close()
            For Each f As Form In Application.OpenForms
                If f.Name.Equals("frmContactList") Then f.Close()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Replaces final_score with the result of the clsAI search on the typed text; an empty text
    ''' box does nothing.
    ''' </summary>
    Private Sub btnAutoSearch_Click(sender As Object, e As EventArgs) Handles btnAutoSearch.Click
        Dim searchText = txtAutoSearch.Text
        If searchText <> "" Then
            Dim configPath As String = "purchase_hist"
            Dim ai As New clsAI
            final_score = ai.ai_cust_search(txtAutoSearch.Text, lstMethode, True, configPath)
            ' The combo shows answer in both branches, since guess is used only when it equals
            ' answer.
            If final_score.guess <> final_score.answer Then
                cboScanMethod3.Text = final_score.answer
            Else
                cboScanMethod3.Text = final_score.guess
            End If

            ' The search is recorded, and the text box takes the search_text returned in the
            ' result.
            ai.insert_cust_search(final_score)
            txtAutoSearch.Text = final_score.search_text
            Call populateReceipt()
        End If
    End Sub

    ''' <summary>
    ''' Fetches the last recorded search for the typed text, lets the user pick the method again
    ''' through prompt_cust_search, stores the change, shows the chosen answer and runs the search,
    ''' then reloads the grid.
    ''' </summary>
    Private Sub btnReselect_Click(sender As Object, e As EventArgs) Handles btnReselect.Click
        Dim score_data As New clsAI.search_score
        Dim ai As New clsAI
        score_data = ai.getLastRecord(txtAutoSearch.Text)
        score_data = ai.prompt_cust_search(score_data, lstMethode)
        ai.update_cust_search(score_data)
        cboScanMethod3.Text = score_data.answer
        score_data = ai.perform_search(score_data, lstMethode, True)
        Call populateReceipt()
    End Sub

    ''' <summary>
    ''' Enter in the search box runs the same path as the auto-search button.
    ''' </summary>
    Private Sub txtAutoSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtAutoSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnAutoSearch.PerformClick()
        End If
    End Sub

    Private Function searchPurchaseHist()
        Call populateReceipt()
        Return Nothing
    End Function

    Private Sub btnClaim_Click(sender As Object, e As EventArgs) Handles btnClaim.Click

    End Sub
End Class
