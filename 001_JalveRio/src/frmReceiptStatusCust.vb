' Shows one customer's receipts within a business-day window, along with the kitchen progress of
' each receipt's items. On load the form computes `timeStart`/`timeEnd`. `loadReceiptslst` then
' fills `lstReceipts` through `loadReceipts` and passes one or all receipt ids to `showDetail`,
' which fills `dgwPosDetail`. The Prev/Next buttons, PageUp/PageDown and the list move between
' receipts by transdate inside the same window, with `txtReceiptNo.Tag` holding the current
' posuuid and `getPrevNextQty` refreshing the counts on the button captions. `customeruuid` must
' be set before the form loads, because every receipt query filters on it.
Imports JalveRio.modGlobals
Imports System.Data.SqlClient

Public Class frmReceiptStatusCust
    Dim adminButton(255) As Button
    Dim populatingAdminCbo As Boolean = False
    ''' <summary>
    ''' While False, `lstReceipts_SelectedIndexChanged` does nothing. Code that binds or selects in
    ''' the list sets it False first, so the handler does not reload counts and details a second
    ''' time.
    ''' </summary>
    Dim lstBoxUpdate As Boolean = True
    Dim selectedPosuuid As String = ""
    ''' <summary>
    ''' The posdetailuuid of the last clicked detail row. After each reload, `showDetail` makes the
    ''' row with this id current again. While it is still empty, the first row with a blank dtluuid
    ''' cell (such as an added cancelled row) is the one selected.
    ''' </summary>
    Dim selectedPosDetailuuid As String = ""
    Public customeruuid As String = ""
    ''' <summary>
    ''' Bounds of the receipt window, set in Load. The queries keep only their date parts and pad
    ''' them to 00:00:00 and 23:59:59, so the window always spans whole calendar days.
    ''' </summary>
    Dim timeStart As Date = Nothing
    Dim timeEnd As Date = Nothing
    ''' <summary>
    ''' PageUp and PageDown reuse the Prev/Next click handlers, so keyboard and button navigation
    ''' behave the same. End and Home are matched but have no action.
    ''' </summary>
    Private Sub frmReceiptStatus_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case Val(e.KeyValue)
            Case Keys.PageUp
                btnPrev.PerformClick()
            Case Keys.PageDown
                btnNext.PerformClick()
            Case Keys.End
            Case Keys.Home
        End Select
    End Sub

    
    ''' <summary>
    ''' Works out the receipt window from the day-start settings before loading the list.
    ''' `loadReceiptslst` reads `timeStart`/`timeEnd`, so it must run last.
    ''' </summary>
    Private Sub frmReceiptStatus_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' In show-all mode `showDetail` lists every receipt of the window at once, so stepping
        ' receipt by receipt is switched off.
        If WELSALIXAdmin3x.varKitchenShowAllReceiptItems = True Then
            btnPrev.Enabled = False
            btnNext.Enabled = False
        End If

        Dim ts As TimeSpan
        ' Turns the 12-hour setting into a 24-hour value. For example, 07 PM becomes "19", while
        ' 12 PM stays "12".
        Dim StartHour As String = WELSALIXAdmin3x.varDayStartHour.ToString("00")
        Dim StartMin As String = WELSALIXAdmin3x.varDayStartMin.ToString("00")
        If WELSALIXAdmin3x.varDayStartAMPM = "PM" And StartHour <> "12" Then
            StartHour = (Val(StartHour) + 12).ToString
        End If
        Dim day As Date = Date.Today
        ' Default window is the whole of today. Formatting and parsing back with `CDate` sets the
        ' times to 00:00:00 and 23:59:59.
        timeStart = CDate(Date.Now.ToString("dd MMM yyyy 00:00:00"))
        timeEnd = CDate(Date.Now.ToString("dd MMM yyyy 23:59:59"))
        ' Example with a 06:00 start and a 24-hour duration. At 10:30 the hour is past 6, so `day`
        ' moves to tomorrow, `day2` is tomorrow 06:00, and the window starts today 06:00. At
        ' 04:00, or exactly at 06:00, `day` stays today and the window runs from yesterday 06:00
        ' to today 06:00. `StartHour` and `StartMin` are strings that are compared and converted
        ' as numbers here.
        If WELSALIXAdmin3x.varForceDayStart = True Then
            If Date.Now.Hour > StartHour Or (Date.Now.Hour = StartHour And Date.Now.Minute > StartMin) Then
                ts = New TimeSpan(24, 0, 0)
                day = day.Add(ts)
            End If
            ts = New TimeSpan(StartHour, StartMin, 0)
            Dim day2 As Date = day.Add(ts)
            ts = New TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
            day = day2.Subtract(ts)
            ' The string round trip drops the seconds. The receipt queries then widen the first
            ' example's window to today 00:00:00 through tomorrow 23:59:59.
            timeStart = CDate(day.ToString("dd MMM yyyy HH:mm"))
            timeEnd = CDate(day2.ToString("dd MMM yyyy HH:mm"))
        End If

        loadReceiptslst()
    End Sub


    ''' <summary>
    ''' Fills `dgwPosDetail` with the items of one receipt, or of several when `posuuid` is a
    ''' comma-separated list (show-all mode). It adds the latest progress status and chef for each
    ''' item, then appends cancelled items, binds the grid, and enriches each row with sequence,
    ''' options, serials, served-by, table name, chef code and void state. It reaches `Return True`
    ''' unless an exception escapes outside the inner Try block.
    ''' </summary>
    Public Function showDetail(posuuid As String) As Boolean
        Dim tdt As New DataTable
        Dim sql As String = ""
        Dim add_sql As String = ""
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim adp As Object
        ' The setting holds comma-separated category ids. For example, "A,B" becomes " and
        ' c.categoryuuid in ('A','B') ". Items whose category join is null then drop out, because
        ' null never matches IN.
        If WELSALIXAdmin3x.varKitchenQueueCategory <> "" Then
            Dim cat_list As String = ""
            For Each it As String In WELSALIXAdmin3x.varKitchenQueueCategory.Split(",")
                If cat_list = "" Then
                    cat_list = "'" & it & "'"
                Else
                    cat_list = cat_list & ",'" & it & "'"
                End If
            Next
            add_sql = " and c.categoryuuid in (" & cat_list & ") "
        End If
        ' The order of this select fixes the grid column indexes used everywhere below, in
        ' `layoutPosDetail` and in the cell-click loaders: 0 sequence, 1 item code, 2 price, 11
        ' remark, 12 options, 14 serials, 18 posdetailuuid, 19/20 admin id/code, 21 setid, 23
        ' progress, 24/25 table id/name, 26/27 chef id/code, 28 void, 30 posuuid. The percent is
        ' discount/price/qty*100: price 10, qty 2 and discount 4 give 20.00. A zero price gives 0.
        sql = "Select '', i.itemcode, posdtl.price, posdtl.itemqty,(posdtl.price*posdtl.itemqty- posdtl.discount) as amount "
        sql = sql & ",posdtl.itemuuid, posdtl.discount, CASE posdtl.price WHEN 0 THEN 0 WHEN NULL THEN 0 WHEN '' THEN 0 ELSE ROUND(posdtl.discount/posdtl.price/posdtl.itemqty*100,2) END as [percent]"
        sql = sql & ",posdtl.parent_itemuuid, posdtl.locuuid, posdtl.unituuid, posdtl.remark, '' as options,'' as optionuuid,'' as serial "
        sql = sql & ",c.voucher ,'' as serialuuid, i.serial_ctrl, posdtl.posdetailuuid, dtlext.adminuuid, admin.usercode,posdtl.setid"
        sql = sql & ", posdtl.itemcode as dtlitemcode, '' as progress_status, p.tableno, '' as tablename, 0 as chefID, '' ,p.void"
        sql = sql & ",  p.transno, p.posuuid "
        sql = sql & "From posdetail posdtl "
        sql = sql & "Inner Join inventoryitem i On posdtl.itemuuid = i.itemuuid "
        sql = sql & "Left Join itemcategory c On i.categoryuuid = c.categoryuuid "
        sql = sql & "Left Join pos_detail_ext dtlext On posdtl.posdetailuuid = dtlext.posdtluuid "
        sql = sql & "Left Join admin On dtlext.adminuuid = admin.adminuuid "
        sql = sql & "Left Join pos p on p.posuuid = posdtl.posuuid "
        ' The command is created before the WHERE clause so that `addInParams` can attach
        ' `@posuuid0`, `@posuuid1`… to the same command the adapter will run.
        Dim detailCmd As SqlCommand = getCmd()
        sql = sql & "where posdtl.companyid=" & WELSALIX3x.companyid
        sql = sql & " and posdtl.posuuid in (" & addInParams(detailCmd, "posuuid", posuuid) & ") and posdtl.itemuuid != '" & pos_cls.dic_prepaid_item & "' "
        sql = sql & add_sql
        ' Rows come back in `itemid_drink` order. This order decides the sequence numbers assigned
        ' below.
        sql = sql & " order by posdtl.itemid_drink"

        ' Layout stays suspended while the rows are enriched. It is resumed inside the Try block
        ' once every row is done.
        dgwPosDetail.SuspendLayout()

        Dim dt As New DataTable
        detailCmd.CommandText = sql
        ' The adapter opens and closes the connection itself, so no explicit `Open` is needed
        ' here.
        adp = New SqlDataAdapter(detailCmd)
        adp.Fill(dt)

        ' Walks backwards so that `RemoveAt(i)` only shifts rows already visited. Each item takes
        ' its newest `pos_progress_status` row by `create_date`; with none, the status stays empty
        ' and the chef id stays 0.
        For i As Integer = dt.Rows.Count - 1 To 0 Step -1
            Dim tdt2 As New DataTable
            Dim posdetailuuid As String = dt.Rows(i)("posdetailuuid")
            sql = "select top(1) [status], insert_by from pos_progress_status where posdtluuid = @posdtluuid order by create_date desc"
            Dim adp2 As SqlDataAdapter = getParamAdp(sql, New SqlParameter("@posdtluuid", posdetailuuid))
            adp2.Fill(tdt2)

            Dim str_status As String = ""
            Dim int_chefid As Integer = 0
            If tdt2.Rows.Count = 1 Then
                str_status = tdt2(0)("status")
                int_chefid = tdt2(0)("insert_by")
            End If
            dt.Rows(i)("progress_status") = str_status
            dt.Rows(i)("chefID") = int_chefid

            ' With the hide setting on, finished items are dropped before binding, so they never
            ' reach the grid.
            If WELSALIXAdmin3x.varKitchenHideCompleted = True Then
                If str_status = "COMPLETED" Then
                    dt.Rows.RemoveAt(i)
                End If
            End If
        Next

        'to get cancelled items
        cmd = getCmd()
        ' Cancelled items are read from the progress table rather than `posdetail`. Each CANCEL
        ' row, including repeats for the same item, becomes an extra grid row.
        cmd.Connection.Open()
        sql = "select pgs.status, pgs.itemcode, pgs.itemqty, p.tableno from pos_progress_status pgs " _
            & "left join inventoryitem i on i.itemuuid = pgs.itemuuid " _
            & "left join pos p on p.posuuid = pgs.posuuid " _
            & "where pgs.companyid = '" & WELSALIX3x.companyid & "' and pgs.posuuid in (" & addInParams(cmd, "posuuid", posuuid) & ") and pgs.status = 'CANCEL';"
        cmd.CommandText = sql
        dr = cmd.ExecuteReader
        While dr.Read
            ' The values follow the select's column order. They fill only item code, qty, status
            ' (23), table id (24) and void = 1 (28); the rest stay blank or zero. With 30 values
            ' for 31 columns, posuuid (30) stays null, and void = 1 makes the loop below grey the
            ' row and show it as VOID.
            Dim datrow() As String = {"", dr("itemcode"), 0, dr("itemqty"), 0, "", 0, 0, "", "", "", "", "", "", "", 0, "", 0, "", "", "", 0, "", dr("status"), dr("tableno"), "", 0, "", 1, ""}
            dt.Rows.Add(datrow)
        End While
        dr.Close()
        cmd.Connection.Close()

        ' `layoutPosDetail` addresses the grid by column index, so it can only run after binding
        ' has created the columns.
        dgwPosDetail.DataSource = dt
        layoutPosDetail()

        'now default the remark and serial values to the gridview
        Try
            ' Rows get a running number only when they have no parent item and their setid is 0,
            ' empty or 3. For example, rows with setid 0, setid 1 and a child row are numbered
            ' "1", "", "". Column 4 amounts are summed into `total`.
            Dim i As Integer = 1
            Dim total As Double = 0
            Dim item_no As Integer = 1

            For i = 0 To dgwPosDetail.RowCount - 1
                If Trim(dgwPosDetail.Item(8, i).Value.ToString) = "" Then
                    Dim setid As String = dgwPosDetail.Item(21, i).Value.ToString
                    If setid = "0" Or setid = "" Or setid = "3" Then
                        dgwPosDetail.Item(0, i).Value = item_no.ToString 'sequency
                        item_no += 1
                    Else
                        dgwPosDetail.Item(0, i).Value = ""
                    End If
                End If
                total += Val(dgwPosDetail.Item(4, i).Value.ToString)

                'show option based on dtluuid
                sql = "SELECT groupname FROM doc_option " _
                    & "LEFT JOIN item_group ON doc_option.itemgroupuuid = item_group.itemgroupuuid " _
                    & "WHERE doc_option.companyid = '" & WELSALIX3x.companyid & "' AND doc_option.docuuid = @docuuid;"
                adp = getParamAdp(sql, New SqlParameter("@docuuid", dgwPosDetail.Item(18, i).Value.ToString))
                adp.Fill(tdt)
                If tdt.Rows.Count > 0 Then
                    For Each dr2 As DataRow In tdt.Rows
                        If dgwPosDetail.Item(12, i).Value.ToString = "" Then
                            dgwPosDetail.Item(12, i).Value = dr2("groupname").ToString
                        Else
                            dgwPosDetail.Item(12, i).Value = dgwPosDetail.Item(12, i).Value.ToString & "," & dr2("groupname").ToString
                        End If
                    Next
                End If

                'show serial based on voucher/online
                Dim amount As Double = dgwPosDetail.Item(2, i).Value
                Dim serialuuids As String = ""
                Dim serialDtluuid As String
                If amount < 0 Then 'voucher
                    sql = "Select b.serial, b.serialuuid From inventory_barcode b " _
                        & "Inner Join inventoryitem i On b.itemuuid = i.itemuuid " _
                        & "Inner Join itemcategory c On i.categoryuuid = c.categoryuuid " _
                        & "where i.itemuuid=@itemuuid" _
                        & " and b.companyid=" & WELSALIX3x.companyid & " and c.voucher=1 and b.dtluuid=@dtluuid"
                    serialDtluuid = dgwPosDetail.Item(30, i).Value.ToString
                Else
                    sql = "Select b.serial, b.serialuuid From inventory_barcode b " _
                        & "Inner Join inventoryitem i On b.itemuuid = i.itemuuid " _
                        & "Inner Join itemcategory c On i.categoryuuid = c.categoryuuid " _
                        & "where i.itemuuid=@itemuuid" _
                        & " and b.companyid=" & WELSALIX3x.companyid & " and b.dtluuid=@dtluuid"
                    serialDtluuid = dgwPosDetail.Item(18, i).Value.ToString
                End If
                tdt.Rows.Clear()
                tdt.Columns.Clear()
                Dim serials As String = ""
                adp = getParamAdp(sql, New SqlParameter("@itemuuid", dgwPosDetail.Item(5, i).Value.ToString), New SqlParameter("@dtluuid", serialDtluuid))
                adp.Fill(tdt)
                If tdt.Rows.Count > 0 Then
                    For Each dr2 As DataRow In tdt.Rows
                        ' Serials are comma-joined with a leading comma, so S1 and S2 give
                        ' ",S1,S2". `loadSerial` skips the empty first piece. Serial ids use "|~|"
                        ' as their separator and are handed to the online lookups.
                        If dr2("serial").ToString = "" Then
                            serials = dr2("serial").ToString
                        Else
                            serials = serials.ToString & "," & dr2("serial").ToString
                        End If

                        If dr2("serialuuid").ToString = "" Then
                            serialuuids = dr2("serialuuid").ToString
                        Else
                            serialuuids = serialuuids.ToString & "|~|" & dr2("serialuuid").ToString
                        End If
                    Next
                End If
                ' The online lookup is used only when no local serial was found, the user holds
                ' the online voucher permission, and the `internet` flag is True.
                If serials = "" Then
                    If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) = True And internet = True Then
                        If amount < 0 Then 'online voucher
                            serials = voucher3x_cls.getVoucherSerialOnline(dgwPosDetail.Item(30, i).Value.ToString, dgwPosDetail.Item(5, i).Value.ToString, serialuuids)
                        Else 'online normal
                            serials = inventory3x_cls.getSerialOnline(dgwPosDetail.Item(18, i).Value.ToString, serialuuids)
                        End If
                    End If
                End If
                ' Serials go into hidden column 14, read later by `loadSerial`, and their ids go
                ' into column 16.
                dgwPosDetail.Item(14, i).Value = serials
                dgwPosDetail.Item(16, i).Value = serialuuids

                'show serby based on dtluuid
                tdt.Rows.Clear()
                tdt.Columns.Clear()
                ' Starts from the admin stored in `pos_detail_ext` (columns 19/20) and appends the
                ' other admins from `doc_service_by`; the query excludes the stored one. For
                ' example, A1 plus extras B2 and C3 gives "A1,B2,C3". If column 19 is empty, the
                ' first extra admin becomes the start.
                Dim servby As String = dgwPosDetail.Item(20, i).Value.ToString
                Dim servbyuuid As String = dgwPosDetail.Item(19, i).Value.ToString
                sql = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = @posdtluuid and a.adminuuid != @adminuuid;"
                adp = getParamAdp(sql, New SqlParameter("@posdtluuid", dgwPosDetail.Item(18, i).Value.ToString), New SqlParameter("@adminuuid", dgwPosDetail.Item(19, i).Value.ToString))
                adp.Fill(tdt)
                If tdt.Rows.Count > 0 Then
                    For Each dr2 As DataRow In tdt.Rows
                        If servbyuuid.ToString = "" Then
                            servby = dr2("usercode").ToString
                            servbyuuid = dr2("adminuuid").ToString
                        Else
                            servby = servby.ToString & "," & dr2("usercode").ToString
                            servbyuuid = servbyuuid.ToString & "," & dr2("adminuuid").ToString
                        End If
                    Next
                End If
                dgwPosDetail.Item(20, i).Value = servby
                dgwPosDetail.Item(19, i).Value = servbyuuid

                ' A line-level item code, when present, replaces the inventory item code shown in
                ' the Item column.
                If dgwPosDetail.Item(22, i).Value.ToString <> "" Then
                    dgwPosDetail.Item(1, i).Value = dgwPosDetail.Item(22, i).Value
                End If
                ' Resolves the table id in hidden column 24 into the visible name in column 25,
                ' using a new `clsLayout3x` for each row.
                If dgwPosDetail.Item(24, i).Value.ToString <> "" Then
                    Dim lays As New clsLayout3x(generalLayoutFile)
                    dgwPosDetail.Item(25, i).Value = lays.getTableNameByTableID(dgwPosDetail.Item(24, i).Value)
                End If
                ' A chef id of 0 means no status row was found, so the Chef column stays blank.
                If dgwPosDetail.Item(26, i).Value.ToString <> "0" Then
                    dgwPosDetail.Item(27, i).Value = WELSALIX3x.getAdminUserCodeFromAdminID(dgwPosDetail.Item(26, i).Value)
                End If
                ' Void rows cover voided receipts and the added cancelled rows. They are greyed
                ' and their progress text is replaced by VOID.
                If dgwPosDetail.Item(28, i).Value.ToString = "1" Then
                    dgwPosDetail.Rows(i).DefaultCellStyle.BackColor = Color.Gray
                    dgwPosDetail.Item(23, i).Value = "VOID"
                End If
            Next
            dgwPosDetail.ResumeLayout()
            ' A fixed height of 50 leaves room for the wrapped text in the Item, Remark and
            ' Progress columns.
            For Each row As DataGridViewRow In dgwPosDetail.Rows
                row.Height = 50
            Next
        Catch ex As Exception
            ' The grid is already bound, so any failure here only shows a message. Rows enriched
            ' before the failure keep their values.
            MsgBox(ex.Message)
        End Try

        ' Puts the selection back on the item clicked before the reload. Column 1 is used because
        ' the current cell must be a visible cell.
        For i As Integer = 0 To dgwPosDetail.RowCount - 1
            If Trim(dgwPosDetail.Item(18, i).Value.ToString) = selectedPosDetailuuid Then
                dgwPosDetail.CurrentCell = dgwPosDetail.Rows(i).Cells(1)
                Exit For
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Sets headers, widths and visibility by column index to match `showDetail`'s select. Only No,
    ''' Item, Qty, Remark, Progress, Table (25), Chef and Receipt No. are visible. The hidden
    ''' columns stay in the grid because `showDetail` and the side panels read them. Finally it
    ''' rebuilds the three side grids.
    ''' </summary>
    Private Sub layoutPosDetail()
        ' format
        dgwPosDetail.Columns(0).HeaderText = "No"
        dgwPosDetail.Columns(0).Width = 35
        dgwPosDetail.Columns(0).ReadOnly = True

        dgwPosDetail.Columns(1).HeaderText = "Item"
        dgwPosDetail.Columns(1).Width = 150
        dgwPosDetail.Columns(1).ReadOnly = True
        dgwPosDetail.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True

        dgwPosDetail.Columns(2).HeaderText = "Price"
        dgwPosDetail.Columns(2).Width = 50
        dgwPosDetail.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgwPosDetail.Columns(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(2).Visible = False

        dgwPosDetail.Columns(3).HeaderText = "Qty"
        dgwPosDetail.Columns(3).Width = 40
        dgwPosDetail.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgwPosDetail.Columns(4).HeaderText = "Amount"
        dgwPosDetail.Columns(4).Width = 50
        dgwPosDetail.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgwPosDetail.Columns(4).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(4).ReadOnly = True
        dgwPosDetail.Columns(4).Visible = False

        dgwPosDetail.Columns(5).HeaderText = "itemuuid"
        dgwPosDetail.Columns(5).Width = 90
        dgwPosDetail.Columns(5).Visible = False

        dgwPosDetail.Columns(6).HeaderText = "Disc"
        dgwPosDetail.Columns(6).Width = 45
        dgwPosDetail.Columns(6).Visible = False
        dgwPosDetail.Columns(6).ReadOnly = True

        dgwPosDetail.Columns(7).HeaderText = "%"
        dgwPosDetail.Columns(7).Width = 45
        dgwPosDetail.Columns(7).Visible = False
        dgwPosDetail.Columns(7).ReadOnly = True

        dgwPosDetail.Columns(8).HeaderText = "parent_itemuuid"
        dgwPosDetail.Columns(8).Width = 70
        dgwPosDetail.Columns(8).Visible = False

        dgwPosDetail.Columns(9).HeaderText = "locuuid"
        dgwPosDetail.Columns(9).Width = 70
        dgwPosDetail.Columns(9).Visible = False

        dgwPosDetail.Columns(10).HeaderText = "unituuid"
        dgwPosDetail.Columns(10).Width = 70
        dgwPosDetail.Columns(10).Visible = False

        dgwPosDetail.Columns(11).HeaderText = "Remark"
        dgwPosDetail.Columns(11).Width = 45
        dgwPosDetail.Columns(11).Visible = True
        dgwPosDetail.Columns(11).DefaultCellStyle.WrapMode = DataGridViewTriState.True

        dgwPosDetail.Columns(12).HeaderText = "Option"
        dgwPosDetail.Columns(12).Width = 50
        dgwPosDetail.Columns(12).Visible = False
        dgwPosDetail.Columns(12).DefaultCellStyle.WrapMode = DataGridViewTriState.True

        dgwPosDetail.Columns(13).HeaderText = "optionuuid"
        dgwPosDetail.Columns(13).Width = 80
        dgwPosDetail.Columns(13).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(13).ReadOnly = True
        dgwPosDetail.Columns(13).Visible = False

        dgwPosDetail.Columns(14).HeaderText = "serial"
        dgwPosDetail.Columns(14).Width = 60
        dgwPosDetail.Columns(14).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(14).ReadOnly = True
        dgwPosDetail.Columns(14).Visible = False

        dgwPosDetail.Columns(15).HeaderText = "voucher"
        dgwPosDetail.Columns(15).Width = 80
        dgwPosDetail.Columns(15).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(15).ReadOnly = True
        dgwPosDetail.Columns(15).Visible = False

        dgwPosDetail.Columns(16).HeaderText = "serialuuid"
        dgwPosDetail.Columns(16).Width = 80
        dgwPosDetail.Columns(16).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(16).ReadOnly = True
        dgwPosDetail.Columns(16).Visible = False

        dgwPosDetail.Columns(17).HeaderText = "serial_ctrl"
        dgwPosDetail.Columns(17).Width = 80
        dgwPosDetail.Columns(17).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(17).ReadOnly = True
        dgwPosDetail.Columns(17).Visible = False

        dgwPosDetail.Columns(18).HeaderText = "dtluuid"
        dgwPosDetail.Columns(18).Width = 80
        dgwPosDetail.Columns(18).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(18).ReadOnly = True
        dgwPosDetail.Columns(18).Visible = False

        dgwPosDetail.Columns(19).HeaderText = "adminuuid"
        dgwPosDetail.Columns(19).Width = 80
        dgwPosDetail.Columns(19).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(19).ReadOnly = True
        dgwPosDetail.Columns(19).Visible = False

        dgwPosDetail.Columns(20).HeaderText = "Serv By"
        dgwPosDetail.Columns(20).Width = 60
        dgwPosDetail.Columns(20).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(20).ReadOnly = True
        dgwPosDetail.Columns(20).Visible = False

        dgwPosDetail.Columns(21).HeaderText = "setid"
        dgwPosDetail.Columns(21).Width = 80
        dgwPosDetail.Columns(21).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(21).ReadOnly = True
        dgwPosDetail.Columns(21).Visible = False

        dgwPosDetail.Columns(22).HeaderText = "dtlitemcode"
        dgwPosDetail.Columns(22).Width = 60
        dgwPosDetail.Columns(22).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(22).ReadOnly = True
        dgwPosDetail.Columns(22).Visible = False

        dgwPosDetail.Columns(23).HeaderText = "Progress"
        ' Columns 23, 24, 25 and 29 also get a Name as well as a header text. Columns 24 and 25
        ' are both named "Table".
        dgwPosDetail.Columns(23).Name = "Progress"
        dgwPosDetail.Columns(23).Width = 70
        dgwPosDetail.Columns(23).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(23).ReadOnly = True
        dgwPosDetail.Columns(23).Visible = True

        dgwPosDetail.Columns(24).HeaderText = "Table"
        dgwPosDetail.Columns(24).Name = "Table"
        dgwPosDetail.Columns(24).Width = 70
        dgwPosDetail.Columns(24).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(24).ReadOnly = True
        dgwPosDetail.Columns(24).Visible = False

        dgwPosDetail.Columns(25).HeaderText = "Table"
        dgwPosDetail.Columns(25).Name = "Table"
        dgwPosDetail.Columns(25).Width = 70
        dgwPosDetail.Columns(25).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(25).ReadOnly = True
        dgwPosDetail.Columns(25).Visible = True

        dgwPosDetail.Columns(26).HeaderText = "chefid"
        dgwPosDetail.Columns(26).Width = 60
        dgwPosDetail.Columns(26).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(26).ReadOnly = True
        dgwPosDetail.Columns(26).Visible = False

        dgwPosDetail.Columns(27).HeaderText = "Chef"
        dgwPosDetail.Columns(27).Width = 60
        dgwPosDetail.Columns(27).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(27).ReadOnly = True
        dgwPosDetail.Columns(27).Visible = True

        dgwPosDetail.Columns(28).HeaderText = "Void"
        dgwPosDetail.Columns(28).Width = 60
        dgwPosDetail.Columns(28).ReadOnly = True
        dgwPosDetail.Columns(28).Visible = False

        dgwPosDetail.Columns(29).HeaderText = "Receipt No."
        dgwPosDetail.Columns(29).Name = "transno"
        dgwPosDetail.Columns(29).Width = 80
        dgwPosDetail.Columns(29).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(29).ReadOnly = True
        dgwPosDetail.Columns(29).Visible = True

        dgwPosDetail.Columns(30).HeaderText = "posuuid"
        dgwPosDetail.Columns(30).Width = 60
        dgwPosDetail.Columns(30).ReadOnly = True
        dgwPosDetail.Columns(30).Visible = False
        ' The side grids are cleared and rebuilt on every detail load, which also empties any rows
        ' they held.
        layoutServiceBy()
        layoutOption()
        layoutSerial()
    End Sub
    Private Sub tsClose_Click(sender As Object, e As EventArgs) Handles tsClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns and binds one row per receipt of this customer and branch inside the window, in
    ''' ascending transdate order. GROUP BY posuuid with MAX() collapses the rows multiplied by the
    ''' joins, and the item quantities are summed. It then builds `extrastatus` from each receipt's
    ''' item progress counts. `searchStr` and `posuuid` are not read in this body.
    ''' </summary>
    Public Function loadReceipts(Optional searchStr As String = "", Optional posuuid As String = "") As DataTable
        Dim sql As String = ""
        sql = "Select 0, max(pos.transno) as transno, CONVERT(nvarchar(50), pos.transdate, 20) As date, " _
            & " pos.posuuid, max(c.comname) as comname, max(c.customeruuid) as customeruuid, max(pos_payment.amount) as amount, " _
            & " COALESCE(max(pos_payment.paidamount),'0.00') as pos_payment,max(ptype.payment_type) as payment_type " _
            & " ,'' as empty1,max(pos.personid) as personid,max(pl.pos_layout_name) as tablename,'' as empty2,max(pos.insertby) as insertby, " _
            & " COALESCE(max(c.custom_member_no),'') as custom_member_no, max(pos.void) as void, max(pos_payment.otax_type) as otax_type," _
            & "max(pos_payment.otax_amount) as otax_amount,max(pos_payment.s_charge_type) as s_charge_type, " _
            & " max(pos_payment.s_charge_amount) as s_charge_amount, " _
            & " CONVERT(nvarchar(50), max(pos.duedate), 20) As pickup_date, " _
            & " CONVERT(nvarchar(50), max(pos.warrantydate), 20) As warranty_date, " _
            & " CONVERT(nvarchar(50), max(pos.servicedate), 20) As service_date, max(pos.tableno) as tableno, " _
            & " max(pos.voiddate) as voiddate, max(pos.refund) as refund, sum(pdl.itemqty) As ItemQty" _
            & ",'' as extrastatus " _
            & " From pos " _
            & " Left Join customer c On pos.customeruuid = c.customeruuid " _
            & " Left Join pos_payment On pos.posuuid = pos_payment.posuuid " _
            & " Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " _
            & " Left Join pos_layout pl On pl.pos_layout_id = pos.tableno " _
            & " Left Join posdetail pdl On pos.posuuid = pdl.posuuid " _
            & " Where pos.companyid='" & WELSALIX3x.companyid & "' " _
            & " AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "'"
        Dim AddSql As String
        AddSql = ""
        ' Only the date parts of the window are used, padded to the start and end of those days.
        AddSql = AddSql & " and (pos.transdate>='" & timeStart.ToString("yyyy-MM-dd") & " 00:00:00' "
        AddSql = AddSql & " and pos.transdate<='" & timeEnd.ToString("yyyy-MM-dd") & " 23:59:59') "
        AddSql = AddSql & " and pos.customeruuid=@customeruuid"
       
        sql = sql & AddSql
        sql = sql & " group by pos.posuuid, pos.transdate order by pos.transdate asc"
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getParamAdp(sql, New SqlParameter("@customeruuid", If(customeruuid, "")))
        adp.Fill(dt)
        Dim J As Integer
        Dim posID As String
        Dim transno As String
        ' Two commands on two connections are needed. The `posdetail` reader on `cmd2` stays open
        ' while `cmd` runs its scalar query, and one connection cannot run a second command while
        ' a reader is open on it.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim cmd2 As SqlCommand = getCmd()
        cmd2.Connection.Open()

        ' Walks backwards so that removing a completed receipt does not skip the next one.
        For J = dt.Rows.Count - 1 To 0 Step -1
            posID = dt.Rows(J).Item("posuuid")
            transno = dt.Rows(J).Item("transno")
            cmd2.CommandText = "Select * from posdetail where posuuid=@posuuid"
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@posuuid", posID)
            Dim dr As SqlDataReader = cmd2.ExecuteReader
            Dim totRow As Integer = 0
            Dim inprogressrow As Integer = 0
            Dim completeRow As Integer = 0
            Dim queueRow As Integer = 0
            Dim rejectRow As Integer = 0
            Dim norRow As Integer = 0
            Dim noStatus As Integer = 0
            Dim str_pdtluuid As String
            Dim str_status As String
            While dr.Read
                str_pdtluuid = dr("posdetailuuid").ToString()
                cmd.CommandText = "select top(1) status from pos_progress_status where posdtluuid = @posdtluuid order by create_date DESC"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@posdtluuid", str_pdtluuid)
                str_status = ""
                ' With no status row, `ExecuteScalar` returns Nothing and `.ToString()` throws.
                ' The empty catch leaves `str_status` as "", so the item counts as no status.
                Try
                    str_status = cmd.ExecuteScalar().ToString()
                Catch ex As Exception
                End Try
                If str_status = "IN PROGRESS" Then
                    inprogressrow += 1
                ElseIf str_status = "COMPLETED" Then
                    completeRow += 1
                ElseIf str_status = "IN QUEUE" Then
                    queueRow += 1
                ElseIf str_status = "REJECT" Then
                    rejectRow += 1
                ElseIf str_status = "NOT AVAILABLE" Then
                    norRow += 1
                Else
                    noStatus += 1
                End If
                totRow += 1
            End While
            dr.Close()

            ' The first matching rule wins. For example, 3 items with 1 completed, 1 in progress
            ' and 1 unset give "1 completed,2 other". A receipt without detail rows has `totRow` =
            ' 0 and falls into "All in progress".
            Dim str As String = ""
            If inprogressrow = totRow Then
                str = "All in progress"
            ElseIf completeRow = totRow Then
                str = "All completed"
                ' With the hide setting on, fully completed receipts leave the list entirely,
                ' matching the item hiding in `showDetail`.
                If WELSALIXAdmin3x.varKitchenHideCompleted = True Then
                    dt.Rows.RemoveAt(J)
                    Continue For
                End If
            ElseIf queueRow = totRow Then
                str = "All queue"
            ElseIf rejectRow = totRow Then
                str = "All rejected"
            ElseIf norRow = totRow Then
                str = "Not available"
            ElseIf noStatus = totRow Then
                str = "No status"
            Else
                str = completeRow.ToString & " completed," & (totRow - completeRow).ToString & " other"
            End If
            ' The list shows the receipt number followed by the summary text, while its value
            ' stays the posuuid.
            dt.Rows(J).Item("extrastatus") = dt.Rows(J).Item("transno") & " " & str
        Next
        cmd2.Connection.Close()
        cmd.Connection.Close()
        ' Binding changes the selection and raises `SelectedIndexChanged`. `loadReceiptslst` sets
        ' `lstBoxUpdate` to False around this call so the handler ignores it.
        lstReceipts.DataSource = dt
        lstReceipts.DisplayMember = "extrastatus"
        lstReceipts.ValueMember = "posuuid"
        Return dt
    End Function

    ''' <summary>
    ''' Moves to the receipt right after the current one. It reads the current transdate as text
    ''' (style 20), keeps later receipts of the same customer inside the window, sorts them
    ''' ascending and takes the first. With no current receipt (Tag unset or empty), it shows the
    ''' first receipt of the window. If nothing is later, the detail stays and only the counts are
    ''' refreshed.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim sql As String = ""
        Dim transdateValue As String = ""
        Dim AddSql As String = ""
        Dim AddSql2 As String = ""
        If txtReceiptNo.Tag <> "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim sql2 As String = ""
            Dim str_transdate As String
            sql2 = "select convert(nvarchar(50), transdate, 20) from pos where posuuid = @posuuid"
            cmd.CommandText = sql2
            cmd.Parameters.AddWithValue("@posuuid", txtReceiptNo.Tag.ToString)
            str_transdate = cmd.ExecuteScalar()
            cmd.Connection.Close()
            ' A receipt id that is not found gives Nothing here, which becomes an empty
            ' `@transdate`.
            transdateValue = If(str_transdate, "")
            AddSql = AddSql & " and pos.transdate > @transdate "
            AddSql2 = AddSql2 & " and pos.transdate < @transdate "
        End If
        AddSql = AddSql & " and (pos.transdate>='" & timeStart.ToString("yyyy-MM-dd") & " 00:00:00' "
        AddSql2 = AddSql2 & " and (pos.transdate>='" & timeStart.ToString("yyyy-MM-dd") & " 00:00:00' "
        AddSql = AddSql & " and pos.transdate<='" & timeEnd.ToString("yyyy-MM-dd") & " 23:59:59') "
        AddSql2 = AddSql2 & " and pos.transdate<='" & timeEnd.ToString("yyyy-MM-dd") & " 23:59:59') "
        Dim AddSql3 As String = " and pos.customeruuid=@customeruuid"
        sql = "Select 0, max(pos.transno) as transno, CONVERT(nvarchar(50), pos.transdate, 20) As date, " _
            & " pos.posuuid, max(c.comname) as comname, max(c.customeruuid) as customeruuid, max(pos_payment.amount) as amount, " _
            & " COALESCE(max(pos_payment.paidamount),'0.00') as pos_payment,max(ptype.payment_type) as payment_type " _
            & " ,'' as empty1,max(pos.personid) as personid,max(pl.pos_layout_name) as tablename,'' as empty2,max(pos.insertby) as insertby, " _
            & " COALESCE(max(c.custom_member_no),'') as custom_member_no, max(pos.void) as void, max(pos_payment.otax_type) as otax_type," _
            & "max(pos_payment.otax_amount) as otax_amount,max(pos_payment.s_charge_type) as s_charge_type, " _
            & " max(pos_payment.s_charge_amount) as s_charge_amount, " _
            & " CONVERT(nvarchar(50), max(pos.duedate), 20) As pickup_date, " _
            & " CONVERT(nvarchar(50), max(pos.warrantydate), 20) As warranty_date, " _
            & " CONVERT(nvarchar(50), max(pos.servicedate), 20) As service_date, max(pos.tableno) as tableno, " _
            & " max(pos.voiddate) as voiddate, max(pos.refund) as refund, sum(pdl.itemqty) As ItemQty " _
            & " From pos " _
            & " Left Join customer c On pos.customeruuid = c.customeruuid " _
            & " Left Join pos_payment On pos.posuuid = pos_payment.posuuid " _
            & " Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " _
            & " Left Join pos_layout pl On pl.pos_layout_id = pos.tableno " _
            & " Left Join posdetail pdl On pos.posuuid = pdl.posuuid " _
            & " Where pos.companyid='" & WELSALIX3x.companyid & "' " _
            & " AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "'"


        sql = sql & AddSql & AddSql3
        sql = sql & " group by pos.posuuid, pos.transdate order by pos.transdate asc"
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getParamAdp(sql, New SqlParameter("@transdate", transdateValue), New SqlParameter("@customeruuid", If(customeruuid, "")))
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            txtReceiptNo.Text = dt.Rows(0).Item("transno")
            tsLblReceiptNo.Text = txtReceiptNo.Text
            txtReceiptNo.Tag = dt.Rows(0).Item("posuuid")
            ' The list selection is set with its handler suppressed, so `showDetail` runs once,
            ' from the next line.
            lstBoxUpdate = False
            lstReceipts.SelectedValue = txtReceiptNo.Tag
            lstBoxUpdate = True
            showDetail(dt.Rows(0).Item("posuuid"))
        End If
        Dim prevQty As Integer
        Dim nextQty As Integer
        ' The counts are reported through the button captions.
        getPrevNextQty(txtReceiptNo.Tag, prevQty, nextQty)
    End Sub

    ''' <summary>
    ''' Counts this customer's receipts in the window whose transdate is strictly before or after
    ''' that of `posuuid`, and writes them into the Prev/Next captions. For example, with receipts
    ''' at 09:00, 10:00 and 11:00 and the current one at 10:00, the captions read "Next (1)&gt;" and
    ''' "&lt; Prev (1)". Receipts with exactly the same transdate count on neither side.
    ''' </summary>
    Private Sub getPrevNextQty(posuuid As String, ByRef prevQty As Integer, ByRef NextQty As Integer)
        Dim AddSqlPrev As String = ""
        Dim AddSqlNext As String = ""
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql2 As String = ""
        Dim str_transdate As String
        sql2 = "select convert(nvarchar(50), transdate, 20) from pos where posuuid = @posuuid"
        cmd.CommandText = sql2
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        ' With no matching receipt, the result is Nothing and `@transdate` is sent as "". SQL
        ' Server reads an empty string as 1900-01-01, so Next then counts the whole window and
        ' Prev counts none.
        str_transdate = cmd.ExecuteScalar()
        cmd.Connection.Close()
        AddSqlPrev = AddSqlPrev & " and pos.transdate < @transdate "
        AddSqlNext = AddSqlNext & " and pos.transdate > @transdate "
        AddSqlNext = AddSqlNext & " and (pos.transdate>='" & timeStart.ToString("yyyy-MM-dd") & " 00:00:00' "
        AddSqlPrev = AddSqlPrev & " and (pos.transdate>='" & timeStart.ToString("yyyy-MM-dd") & " 00:00:00' "
        AddSqlNext = AddSqlNext & " and pos.transdate<='" & timeEnd.ToString("yyyy-MM-dd") & " 23:59:59') "
        AddSqlPrev = AddSqlPrev & " and pos.transdate<='" & timeEnd.ToString("yyyy-MM-dd") & " 23:59:59') "
        Dim AddSql3 As String = " and pos.customeruuid=@customeruuid"
        Dim sql As String = ""
        sql = "Select 0, max(pos.transno) as transno, CONVERT(nvarchar(50), pos.transdate, 20) As date, " _
                & " pos.posuuid, max(c.comname) as comname, max(c.customeruuid) as customeruuid, max(pos_payment.amount) as amount, " _
                & " COALESCE(max(pos_payment.paidamount),'0.00') as pos_payment,max(ptype.payment_type) as payment_type " _
                & " ,'' as empty1,max(pos.personid) as personid,max(pl.pos_layout_name) as tablename,'' as empty2,max(pos.insertby) as insertby, " _
                & " COALESCE(max(c.custom_member_no),'') as custom_member_no, max(pos.void) as void, max(pos_payment.otax_type) as otax_type," _
                & "max(pos_payment.otax_amount) as otax_amount,max(pos_payment.s_charge_type) as s_charge_type, " _
                & " max(pos_payment.s_charge_amount) as s_charge_amount, " _
                & " CONVERT(nvarchar(50), max(pos.duedate), 20) As pickup_date, " _
                & " CONVERT(nvarchar(50), max(pos.warrantydate), 20) As warranty_date, " _
                & " CONVERT(nvarchar(50), max(pos.servicedate), 20) As service_date, max(pos.tableno) as tableno, " _
                & " max(pos.voiddate) as voiddate, max(pos.refund) as refund, sum(pdl.itemqty) As ItemQty " _
                & " From pos " _
                & " Left Join customer c On pos.customeruuid = c.customeruuid " _
                & " Left Join pos_payment On pos.posuuid = pos_payment.posuuid " _
                & " Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " _
                & " Left Join pos_layout pl On pl.pos_layout_id = pos.tableno " _
                & " Left Join posdetail pdl On pos.posuuid = pdl.posuuid " _
                & " Where pos.companyid='" & WELSALIX3x.companyid & "' " _
                & " AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "'"


        sql = sql & AddSqlNext & AddSql3
        sql = sql & " group by pos.posuuid, pos.transdate order by pos.transdate desc"
        Dim dtNext As New DataTable
        Dim adpNext As SqlDataAdapter = getParamAdp(sql, New SqlParameter("@transdate", If(str_transdate, "")), New SqlParameter("@customeruuid", If(customeruuid, "")))
        adpNext.Fill(dtNext)
        btnNext.Text = "Next (" & dtNext.Rows.Count.ToString & ")>"

        sql = "Select 0, max(pos.transno) as transno, CONVERT(nvarchar(50), pos.transdate, 20) As date, " _
            & " pos.posuuid, max(c.comname) as comname, max(c.customeruuid) as customeruuid, max(pos_payment.amount) as amount, " _
            & " COALESCE(max(pos_payment.paidamount),'0.00') as pos_payment,max(ptype.payment_type) as payment_type " _
            & " ,'' as empty1,max(pos.personid) as personid,max(pl.pos_layout_name) as tablename,'' as empty2,max(pos.insertby) as insertby, " _
            & " COALESCE(max(c.custom_member_no),'') as custom_member_no, max(pos.void) as void, max(pos_payment.otax_type) as otax_type," _
            & "max(pos_payment.otax_amount) as otax_amount,max(pos_payment.s_charge_type) as s_charge_type, " _
            & " max(pos_payment.s_charge_amount) as s_charge_amount, " _
            & " CONVERT(nvarchar(50), max(pos.duedate), 20) As pickup_date, " _
            & " CONVERT(nvarchar(50), max(pos.warrantydate), 20) As warranty_date, " _
            & " CONVERT(nvarchar(50), max(pos.servicedate), 20) As service_date, max(pos.tableno) as tableno, " _
            & " max(pos.voiddate) as voiddate, max(pos.refund) as refund, sum(pdl.itemqty) As ItemQty " _
            & " From pos " _
            & " Left Join customer c On pos.customeruuid = c.customeruuid " _
            & " Left Join pos_payment On pos.posuuid = pos_payment.posuuid " _
            & " Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " _
            & " Left Join pos_layout pl On pl.pos_layout_id = pos.tableno " _
            & " Left Join posdetail pdl On pos.posuuid = pdl.posuuid " _
            & " Where pos.companyid='" & WELSALIX3x.companyid & "' " _
            & " AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "'"


        sql = sql & AddSqlPrev & AddSql3
        sql = sql & " group by pos.posuuid, pos.transdate order by pos.transdate desc"
        Dim dtPrev As New DataTable
        Dim adpPrev As SqlDataAdapter = getParamAdp(sql, New SqlParameter("@transdate", If(str_transdate, "")), New SqlParameter("@customeruuid", If(customeruuid, "")))
        adpPrev.Fill(dtPrev)
        btnPrev.Text = "< Prev (" & dtPrev.Rows.Count.ToString & ")"
    End Sub
    ''' <summary>
    ''' Mirror of `btnNext_Click`. It keeps earlier receipts, sorts them descending and takes the
    ''' first, which is the one immediately before the current receipt. With no current receipt, it
    ''' shows the last receipt of the window. Because both buttons use strict comparisons, a receipt
    ''' sharing the current transdate is never reached by stepping.
    ''' </summary>
    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        Dim sql As String = ""
        Dim transdateValue As String = ""
        Dim AddSql As String = ""
        Dim AddSql2 As String = ""
        If txtReceiptNo.Tag <> "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim sql2 As String = ""
            Dim str_transdate As String
            sql2 = "select convert(nvarchar(50), transdate, 20) from pos where posuuid = @posuuid"
            cmd.CommandText = sql2
            cmd.Parameters.AddWithValue("@posuuid", txtReceiptNo.Tag.ToString)
            str_transdate = cmd.ExecuteScalar()
            cmd.Connection.Close()
            transdateValue = If(str_transdate, "")
            AddSql = AddSql & " and pos.transdate < @transdate "
            AddSql2 = AddSql2 & " and pos.transdate > @transdate "
        End If
        AddSql2 = AddSql2 & " and (pos.transdate>='" & timeStart.ToString("yyyy-MM-dd") & " 00:00:00' "
        AddSql = AddSql & " and (pos.transdate>='" & timeStart.ToString("yyyy-MM-dd") & " 00:00:00' "
        AddSql2 = AddSql & " and pos.transdate<='" & timeEnd.ToString("yyyy-MM-dd") & " 23:59:59') "
        AddSql = AddSql & " and pos.transdate<='" & timeEnd.ToString("yyyy-MM-dd") & " 23:59:59') "
        Dim AddSql3 As String = " and pos.customeruuid=@customeruuid"
        sql = "Select 0, max(pos.transno) as transno, CONVERT(nvarchar(50), pos.transdate, 20) As date, " _
            & " pos.posuuid, max(c.comname) as comname, max(c.customeruuid) as customeruuid, max(pos_payment.amount) as amount, " _
            & " COALESCE(max(pos_payment.paidamount),'0.00') as pos_payment,max(ptype.payment_type) as payment_type " _
            & " ,'' as empty1,max(pos.personid) as personid,max(pl.pos_layout_name) as tablename,'' as empty2,max(pos.insertby) as insertby, " _
            & " COALESCE(max(c.custom_member_no),'') as custom_member_no, max(pos.void) as void, max(pos_payment.otax_type) as otax_type," _
            & "max(pos_payment.otax_amount) as otax_amount,max(pos_payment.s_charge_type) as s_charge_type, " _
            & " max(pos_payment.s_charge_amount) as s_charge_amount, " _
            & " CONVERT(nvarchar(50), max(pos.duedate), 20) As pickup_date, " _
            & " CONVERT(nvarchar(50), max(pos.warrantydate), 20) As warranty_date, " _
            & " CONVERT(nvarchar(50), max(pos.servicedate), 20) As service_date, max(pos.tableno) as tableno, " _
            & " max(pos.voiddate) as voiddate, max(pos.refund) as refund, sum(pdl.itemqty) As ItemQty " _
            & " From pos " _
            & " Left Join customer c On pos.customeruuid = c.customeruuid " _
            & " Left Join pos_payment On pos.posuuid = pos_payment.posuuid " _
            & " Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " _
            & " Left Join pos_layout pl On pl.pos_layout_id = pos.tableno " _
            & " Left Join posdetail pdl On pos.posuuid = pdl.posuuid " _
            & " Where pos.companyid='" & WELSALIX3x.companyid & "' " _
            & " AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "'"


        sql = sql & AddSql & AddSql3
        sql = sql & " group by pos.posuuid, pos.transdate order by pos.transdate desc"
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getParamAdp(sql, New SqlParameter("@transdate", transdateValue), New SqlParameter("@customeruuid", If(customeruuid, "")))
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            txtReceiptNo.Text = dt.Rows(0).Item("transno")
            txtReceiptNo.Tag = dt.Rows(0).Item("posuuid")
            tsLblReceiptNo.Text = txtReceiptNo.Text
            lstBoxUpdate = False
            lstReceipts.SelectedValue = txtReceiptNo.Tag
            lstBoxUpdate = True
            showDetail(dt.Rows(0).Item("posuuid"))
        End If
        Dim prevQty As Integer
        Dim nextQty As Integer
        getPrevNextQty(txtReceiptNo.Tag, prevQty, nextQty)
    End Sub

    ''' <summary>
    ''' Clicks on the header row (index -1) are ignored. The side panels are filled from the hidden
    ''' columns of the current row, and the clicked ids are kept so `showDetail` can reselect this
    ''' item after a reload.
    ''' </summary>
    Private Sub dgwPosDetail_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwPosDetail.CellClick
        If e.RowIndex < 0 Then Exit Sub
        loadServiceBy(dgwPosDetail)
        loadOption(dgwPosDetail)
        loadRemark(dgwPosDetail)
        loadSerial(dgwPosDetail)
        selectedPosuuid = dgwPosDetail.Item(30, e.RowIndex).Value
        selectedPosDetailuuid = dgwPosDetail.Item(18, e.RowIndex).Value
    End Sub
    ''' <summary>
    ''' Splits the comma-joined served-by codes from column 20 into one row each, skipping empty
    ''' pieces. The parameter shadows the form's grid of the same name.
    ''' </summary>
    Private Sub loadServiceBy(ByRef dgwPosDetail As DataGridView)
        dgwServiceBy.Rows.Clear()
        Dim servby As String = dgwPosDetail.Item(20, dgwPosDetail.CurrentRow.Index).Value.ToString
        Dim datList() As String = servby.Split(",")
        For Each dat As String In datList
            If dat <> "" Then
                dgwServiceBy.Rows.Add(dat)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same split as `loadServiceBy`, applied to the option group names in column 12.
    ''' </summary>
    Private Sub loadOption(ByRef dgwPosDetail As DataGridView)
        dgwOption.Rows.Clear()
        Dim opt As String = dgwPosDetail.Item(12, dgwPosDetail.CurrentRow.Index).Value.ToString
        Dim datList() As String = opt.Split(",")
        For Each dat As String In datList
            If dat <> "" Then
                dgwOption.Rows.Add(dat)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies the remark from column 11 into the text box, and clears the box first so a blank
    ''' remark leaves it empty.
    ''' </summary>
    Private Sub loadRemark(ByRef dgwPosDetail As DataGridView)
        rtRemark.Text = ""
        If dgwPosDetail.Item(11, dgwPosDetail.CurrentRow.Index).Value.ToString <> "" Then
            rtRemark.Text = dgwPosDetail.Item(11, dgwPosDetail.CurrentRow.Index).Value.ToString
        End If
    End Sub
    ''' <summary>
    ''' Splits the serials in column 14. The empty first piece from their leading comma is skipped.
    ''' </summary>
    Private Sub loadSerial(ByRef dgwPosDetail As DataGridView)
        dgwSerial.Rows.Clear()
        Dim opt As String = dgwPosDetail.Item(14, dgwPosDetail.CurrentRow.Index).Value.ToString
        Dim datList() As String = opt.Split(",")
        For Each dat As String In datList
            If dat <> "" Then
                dgwSerial.Rows.Add(dat)
            End If
        Next
    End Sub
    Private Sub layoutServiceBy()
        dgwServiceBy.Columns.Clear()
        dgwServiceBy.Columns.Add("Serv By", "Serv By")
        dgwServiceBy.Columns(0).Width = 150
        dgwServiceBy.Columns(0).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwServiceBy.Columns(0).ReadOnly = True
    End Sub
    Private Sub layoutOption()
        dgwOption.Columns.Clear()
        dgwOption.Columns.Add("Option", "Option")
        dgwOption.Columns(0).Width = 150
        dgwOption.Columns(0).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwOption.Columns(0).ReadOnly = True
    End Sub
    Private Sub layoutSerial()
        dgwSerial.Columns.Clear()
        dgwSerial.Columns.Add("Serial", "Serial")
        dgwSerial.Columns(0).Width = 150
        dgwSerial.Columns(0).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwSerial.Columns(0).ReadOnly = True
    End Sub

    ''' <summary>
    ''' Wraps the SQL in a new command from `getCmd`, with the given parameters, in an adapter that
    ''' opens and closes the connection during `Fill`. A `SqlParameter` can belong to only one
    ''' command, so callers pass new ones on every call.
    ''' </summary>
    Private Function getParamAdp(sql As String, ParamArray params() As SqlParameter) As SqlDataAdapter
        Dim cmd As SqlCommand = getCmd()
        cmd.CommandText = sql
        cmd.Parameters.AddRange(params)
        Return New SqlDataAdapter(cmd)
    End Function

    Private Function addInParams(cmd As SqlCommand, prefix As String, values As String) As String
        Dim names As String = ""
        Dim parts() As String = values.Split(","c)
        For k As Integer = 0 To parts.Length - 1
            Dim name As String = "@" & prefix & k.ToString
            cmd.Parameters.AddWithValue(name, parts(k))
            If names = "" Then
                names = name
            Else
                names = names & "," & name
            End If
        Next
        Return names
    End Function

    ''' <summary>
    ''' Runs only for user selection. It fetches the receipt number for the chosen posuuid, makes
    ''' that receipt current, refreshes the Prev/Next counts and loads its detail.
    ''' </summary>
    Private Sub lstReceipts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstReceipts.SelectedIndexChanged
        If lstBoxUpdate = True Then
            txtReceiptNo.Text = runningReceipt3x.getReceiptNOviaUUID(lstReceipts.SelectedValue, False)
            tsLblReceiptNo.Text = txtReceiptNo.Text
            txtReceiptNo.Tag = lstReceipts.SelectedValue
            Dim prevQty As Integer
            Dim nextQty As Integer
            getPrevNextQty(txtReceiptNo.Tag, prevQty, nextQty)
            showDetail(txtReceiptNo.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Loads the list with its handler suppressed, then shows details. In show-all mode every
    ''' listed posuuid is comma-joined and shown at once. Otherwise the first receipt, the earliest
    ''' in the window, becomes current. With an empty list, the detail grid is left as it was.
    ''' </summary>
    Private Sub loadReceiptslst()
        lstBoxUpdate = False
        Dim dt As DataTable = loadReceipts(txtReceiptNo.Text)

        lstBoxUpdate = True
        If dt.Rows.Count > 0 Then
            Dim str As String = ""
            If WELSALIXAdmin3x.varKitchenShowAllReceiptItems = True Then
                For Each dr As Object In dt.Rows
                    If str = "" Then
                        str = dr("posuuid")
                    Else
                        str = str & "," & dr("posuuid")
                    End If
                Next
            Else
                str = dt.Rows(0).Item("posuuid")
                txtReceiptNo.Text = dt.Rows(0).Item("transno")
                txtReceiptNo.Tag = dt.Rows(0).Item("posuuid")
                Dim prevQty As Integer
                Dim nextQty As Integer
                getPrevNextQty(txtReceiptNo.Tag, prevQty, nextQty)
            End If
            showDetail(str)
        End If
    End Sub


End Class
