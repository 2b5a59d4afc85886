''' <summary>
''' Lists receipts kept in the "_dummy" copies of the POS tables, lets the user filter them and open
''' one receipt's lines and totals, and from there record a cash part-payment, print, delete, or
''' pass the receipt to the POS copy routine. Load fills the lookup combo boxes, builds an empty
''' 26-column receipt grid and runs a first search. btnSearch_Click turns the filter controls into
''' one grouped SQL string in receipt_cmd and starts a thread whose write_admin switches back to the
''' UI thread to run it, fill dgwDummyPOS and sum the footer totals. A row click calls showDetail to
''' bind that receipt's lines to dgwPosDetail, then recomputes discount, service charge, tax,
''' rounding and change from those lines and the payment row. Pay and delete end by re-running the
''' search, so the grid shows the updated rows.
''' </summary>
Public Class frmDummyCash
    ''' <summary>
    ''' Filter fragment from the most recent search that built one; a search with every filter blank
    ''' leaves the earlier value in place.
    ''' </summary>
    Dim strWherePublic As String = ""
    ''' <summary>
    ''' Customer to preselect. When non-empty at search time, btnSearch_Click copies it and c_name
    ''' into cboContacts and then clears both, so it affects one search only; btnReset_Click also
    ''' clears it.
    ''' </summary>
    Dim c_uuid As String = ""
    Dim c_name As String = ""
    ''' <summary>
    ''' SQL text built on the UI thread by btnSearch_Click and read by write_admin after the thread
    ''' switch; when it is empty, write_admin builds an unfiltered query of its own.
    ''' </summary>
    Dim receipt_cmd As String = ""
    ''' <summary>
    ''' Table-name suffix appended to pos, posdetail, pos_payment and their related tables, so the
    ''' receipt queries read the _dummy tables. It stays empty until Load sets it, so Load has to
    ''' run before any receipt query.
    ''' </summary>
    Private dummystr As String = ""

    ''' <summary>
    ''' Builds the grid columns and lookup lists, then runs a search. btnReset_Click calls this
    ''' again to rebuild everything, so it has to tolerate running more than once on the same form.
    ''' </summary>
    Private Sub frmDummyCash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.btnCopyToPOS.Image = Me.ReportsToolStripMenuItem.Image
        ' Set before populateReceipt and the search below, because both the search SQL and
        ' write_admin build table names from it.
        dummystr = "_dummy"
        dtpReceiptFrom.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtpReceiptto.CustomFormat = "dd MMM yyyy hh:mm tt"
        ' Formatting Now with literal 00:00 and parsing it back with CDate drops the time of day,
        ' so the default range runs from today's midnight to 23:59 today.
        dtpReceiptFrom.Value = CDate(Now.ToString("dd MMM yyyy 00:00"))
        dtpReceiptto.Value = CDate(Now.ToString("dd MMM yyyy 23:59"))
        ' write_admin addresses columns 0 to 25 by index, so the 26 columns have to exist before
        ' the first search fills the grid.
        populateReceipt()
        Me.cboSchConsign.SelectedIndex = 0

        Dim dtContact As New DataTable
        Dim cmd As String = ""
        cmd = "Select c.comname,c.customeruuid From customer c order by comname"
        Dim adp As System.Data.SqlClient.SqlDataAdapter = getAdp(cmd)
        adp.Fill(dtContact)
        cboContacts.DataSource = dtContact
        cboContacts.DisplayMember = "comname"
        cboContacts.ValueMember = "customeruuid"
        ' Clearing the selection and text keeps the first search from filtering on a contact,
        ' since btnSearch_Click filters on cboContacts.Text and not on its value.
        cboContacts.SelectedIndex = -1
        cboContacts.AutoCompleteSource = AutoCompleteSource.ListItems
        cboContacts.SelectedValue = ""
        cboContacts.Text = ""

        ' Each payment-type combo gets its own DataTable. Two combos bound to one table would
        ' share a single currency position and move their selections together.
        Dim dtPTYpe As New DataTable
        cmd = "Select p.payment_type_id, p.payment_type From pos_payment_type p  order by p.payment_type"
        Dim pAdp As System.Data.SqlClient.SqlDataAdapter = getAdp(cmd)
        pAdp.Fill(dtPTYpe)
        cboPaymentType.DataSource = dtPTYpe
        cboPaymentType.DisplayMember = "payment_type"
        cboPaymentType.ValueMember = "payment_type_id"
        cboPaymentType.SelectedIndex = -1
        cboPaymentType.AutoCompleteSource = AutoCompleteSource.ListItems
        Dim dtPTYpe2 As New DataTable
        cmd = "Select p.payment_type_id, p.payment_type From pos_payment_type p  order by p.payment_type"
        Dim pAdp2 As System.Data.SqlClient.SqlDataAdapter = getAdp(cmd)
        pAdp2.Fill(dtPTYpe2)
        cboPaymentType2.DataSource = dtPTYpe2
        cboPaymentType2.DisplayMember = "payment_type"
        cboPaymentType2.ValueMember = "payment_type_id"
        cboPaymentType2.SelectedIndex = -1
        cboPaymentType2.AutoCompleteSource = AutoCompleteSource.ListItems

        ' Opened By is keyed by the numeric admin_id, which btnSearch_Click compares with
        ' pos.personid; Service By below is keyed by adminuuid and matched against the detail
        ' extension rows instead.
        Dim dtpos As New DataTable
        cmd = "Select username, admin_id from admin order by username;"
        Dim adp2 As System.Data.SqlClient.SqlDataAdapter = getAdp(cmd)
        adp2.Fill(dtpos)
        cboOpenedBy.DataSource = dtpos
        cboOpenedBy.DisplayMember = "username"
        cboOpenedBy.ValueMember = "admin_id"
        cboOpenedBy.SelectedIndex = -1
        cboOpenedBy.AutoCompleteSource = AutoCompleteSource.ListItems

        Dim dtSvcBy As DataTable = New DataTable
        cmd = "Select username, adminuuid from admin order by username;"
        Dim adpSvc As System.Data.SqlClient.SqlDataAdapter = getAdp(cmd)
        adpSvc.Fill(dtSvcBy)
        cboServiceBy.DataSource = dtSvcBy
        cboServiceBy.DisplayMember = "username"
        cboServiceBy.ValueMember = "adminuuid"
        cboServiceBy.SelectedIndex = -1
        cboServiceBy.AutoCompleteSource = AutoCompleteSource.ListItems
        ' Without the permission code, the running sale total and its label are hidden. The other
        ' footer totals stay visible.
        If Not WELSALIX3x.getPermission("201207181545") Then
            txtTotal.Visible = False
            lbltotal.Visible = False
        End If
        ' Runs the first search with the defaults set above: today's date range and no contact,
        ' payment type or staff filter.
        btnSearch_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Collects each non-empty filter into wStr as " and ..." clauses, adds extra joins when a
    ''' filter needs detail rows, and stores the finished query in receipt_cmd for write_admin. Text
    ''' filters are embedded with apostrophes doubled.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Pay and copy depend on a selected row's amounts, so they stay disabled until
        ' dgwDummyPOS_CellClick enables them for an unpaid row.
        btnPay.Enabled = False
        btnCopyToPOS.Enabled = False
        Dim wStr As String = ""
        Dim wStrP As String = ""

        ' A pending customer is applied once and then cleared, so later searches use whatever the
        ' user has in the combo.
        If c_uuid <> "" Then
            cboContacts.SelectedValue = c_uuid
            cboContacts.Text = c_name

            c_uuid = ""
            c_name = ""
        End If
        ' Contact and member number must match exactly. Receipt number below uses LIKE with
        ' wildcards on both sides, so entering 12 also matches 0123.
        If Me.cboContacts.Text <> "" Then
            wStr = wStr + " and c.comname='" & Me.cboContacts.Text.Replace("'", "''") & "'"
        End If
        If Me.txtMemNo.Text <> "" Then
            wStr = wStr + " and c.custom_member_no='" & Me.txtMemNo.Text.Replace("'", "''") & "'"
        End If
        If Me.txtReceiptNo.Text <> "" Then
            wStr = wStr + " and pos.transno like '%" & Me.txtReceiptNo.Text.Replace("'", "''") & "%'"
        End If
        ' With both payment types chosen the filter becomes an IN list of the two names. The
        ' second type is ignored unless the first is set.
        If Me.cboPaymentType.Text <> "" Then
            If Me.cboPaymentType2.Text <> "" Then
                wStr = wStr & " and ptype.payment_type in('" & Me.cboPaymentType.Text.Replace("'", "''") & "','" & Me.cboPaymentType2.Text.Replace("'", "''") & "')"
            Else
                wStr = wStr + " and ptype.payment_type='" & Me.cboPaymentType.Text.Replace("'", "''") & "'"
            End If
        End If
        ' The from and to clauses form one parenthesized range: this clause opens the bracket and
        ' the next one closes it. Values are sent as yyyy-MM-dd HH:mm text in 24-hour time,
        ' whatever the pickers display.
        If Me.dtpReceiptFrom.Text <> "" Then
            wStr = wStr + " and (pos.transdate>='" & Me.dtpReceiptFrom.Value.ToString("yyyy-MM-dd HH:mm") & "'"
        End If
        If Me.dtpReceiptto.Text <> "" Then
            wStr = wStr + " and pos.transdate<='" & Me.dtpReceiptto.Value.ToString("yyyy-MM-dd HH:mm") & "')"
        End If
        Dim id As Integer
        ' Filters on the staff member who opened the receipt only when a positive admin_id is
        ' selected; with no selection the comparison is false and no clause is added.
        If Me.cboOpenedBy.SelectedValue > 0 Then
            id = Me.cboOpenedBy.SelectedValue
            wStr = wStr + " and pos.personid='" & id.ToString & "' "
        End If
        Dim wLeftJoinString As String = ""
        Dim servicedby As String
        ' Service By needs per-line data, so the two detail tables are left-joined and rows are
        ' kept where any line was serviced by the chosen admin.
        If Me.cboServiceBy.SelectedValue <> "" Then
            servicedby = CStr(Me.cboServiceBy.SelectedValue)
            wLeftJoinString = " left join posdetail" & dummystr & " pd on pd.posuuid = pos.posuuid " & _
                              " left join pos_detail_ext" & dummystr & " pde on pde.posdtluuid = pd.posdetailuuid "
            wStr = wStr + " and pde.adminuuid='" & servicedby.Replace("'", "''") & "' "
        End If
        Dim wString As String = ""
        ' The optional joins can return several rows per receipt, one per detail line. Grouping on
        ' posuuid and transdate turns them back into one row per receipt, and the max() calls in
        ' the select pick a single value for each column.
        Dim wGroupby As String = " group by pos.posuuid, pos.transdate "
        ' Any choice other than All joins detail lines and inventory items and keeps receipts that
        ' have at least one line whose item has the matching consignment flag.
        If Not Me.cboSchConsign.Text = "All" Then
            wString = " Left Join posdetail" & dummystr & " pd On pos.posuuid = pd.posuuid Left Join inventoryitem i On pd.itemuuid = i.itemuuid "
            If Me.cboSchConsign.Text = "Consignment" Then wStr = wStr & " and i.consignment = 1"
            If Me.cboSchConsign.Text = "Non-consignment" Then wStr = wStr & " and i.consignment = 0"
        End If

        ' Column order here must match the order write_admin reads and the 26 grid columns.
        ' Leading 0 is a placeholder for the row number, and COALESCE turns a missing payment into
        ' 0.00 and a missing member number into an empty string.
        receipt_cmd = "Select 0, max(pos.transno) as transno, CONVERT(nvarchar(50), pos.transdate, 20) As date, " & _
                            " pos.posuuid, max(c.comname) as comname, max(c.customeruuid) as customeruuid, " & _
                            "max(pos_payment.amount) as amount, " & _
                            " COALESCE(max(pos_payment.paidamount),'0.00') as pos_payment," & _
                            "max(ptype.payment_type) as payment_type  ," & _
                            "'' as empty1," & _
                            "max(pos.personid) as personid,max(pl.pos_layout_name) as tablename,'' as empty2," & _
                            "max(pos.insertby) as insertby, " & _
                            " COALESCE(max(c.custom_member_no),'') as custom_member_no, " & _
                            "max(pos.void) as void, max(pos_payment.otax_type) as otax_type,max(pos_payment.otax_amount) as otax_amount,max(pos_payment.s_charge_type) as s_charge_type, " & _
                            " max(pos_payment.s_charge_amount) as s_charge_amount, " & _
                            " CONVERT(nvarchar(50), max(pos.duedate), 20) As pickup_date, " & _
                            " CONVERT(nvarchar(50), max(pos.warrantydate), 20) As warranty_date, " & _
                            " CONVERT(nvarchar(50), max(pos.servicedate), 20) As service_date, max(pos.tableno) as tableno, " & _
                            " max(pos.voiddate) as voiddate, max(pos.refund) as refund, CONVERT(nvarchar(50), max(pos.updatedate), 20) as updatedate " & _
                            " From pos" & dummystr & " as pos  Left Join customer c" & _
                             " On pos.customeruuid = c.customeruuid " & _
                             " Left Join pos_payment" & dummystr & " as pos_payment" & _
                             " On pos.posuuid = pos_payment.posuuid " & _
                             " Left Join pos_payment_type ptype" & _
                             " On pos_payment.payment_type = ptype.payment_type_id " & _
                             " Left Join pos_layout pl On pl.pos_layout_id = pos.tableno " & _
                             wString & wLeftJoinString & _
                             " Where pos.companyid='" & WELSALIX3x.companyid & "'  AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "'" & wStrP & wStr & wGroupby & " order by pos.transdate desc"

        ' The query passes through t_my_select before it is stored for write_admin.
        receipt_cmd = ixlavel.tsql_mysql.t_my_select(receipt_cmd)
        ' strWherePublic changes only when some filter was set.
        If wStr <> "" Then strWherePublic = wStr
        ' write_admin runs on a new thread but immediately invokes itself on the UI thread, so the
        ' grid update happens after this handler returns.
        Dim th As New Threading.Thread(AddressOf write_admin)
        th.Start()
    End Sub

    ''' <summary>
    ''' Creates 26 unnamed columns, except a few that have header names, in the positions
    ''' write_admin fills. Their header text, width and visibility are set on every refresh in
    ''' write_admin.
    ''' </summary>
    Private Sub populateReceipt()
        Me.dgwDummyPOS.Columns.Clear()
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("Paid", "Paid")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("Member No", "Member No")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("Service Charge type", "Service Charge type")
        Me.dgwDummyPOS.Columns.Add("Service Charge amount", "Service Charge amount")
        Me.dgwDummyPOS.Columns.Add("Pickup", "Pickup")
        Me.dgwDummyPOS.Columns.Add("Warranty", "Warranty")
        Me.dgwDummyPOS.Columns.Add("Service", "Service")
        Me.dgwDummyPOS.Columns.Add("", "")
        Me.dgwDummyPOS.Columns.Add("voiddate", "voiddate")
        Me.dgwDummyPOS.Columns.Add("refund", "refund")
    End Sub

    ''' <summary>
    ''' Runs receipt_cmd, refills dgwDummyPOS one row per receipt and sums the footer totals: sale,
    ''' paid, void, tax and service charge. Called from the search thread, it calls itself again
    ''' through Invoke so that all grid and text-box access happens on the UI thread.
    ''' </summary>
    Private Sub write_admin()
        ' A fresh command is made on each call; when the call is marshalled, the worker-thread
        ' copy is not opened.
        Dim cmd As System.Data.SqlClient.SqlCommand = getCmd()

        Dim cr As Object = Nothing
        ' Invoke waits until the UI-thread call has finished, so the search thread ends only after
        ' the grid is filled.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf write_admin))
        Else
            Try
                Dim idx As Integer
                ' Rows are cleared but columns are kept; column settings below are applied by
                ' index, so the column count from populateReceipt must not change.
                Me.dgwDummyPOS.Rows.Clear()
                Me.dgwDummyPOS.Columns.Item(0).HeaderText = "No"
                Me.dgwDummyPOS.Columns.Item(0).Width = 30
                Me.dgwDummyPOS.Columns.Item(0).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(1).HeaderText = "Trans-No"
                Me.dgwDummyPOS.Columns.Item(1).Width = 75
                Me.dgwDummyPOS.Columns.Item(1).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                Me.dgwDummyPOS.Columns.Item(2).HeaderText = "Date"
                Me.dgwDummyPOS.Columns.Item(2).Width = 110
                Me.dgwDummyPOS.Columns.Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' posuuid stays hidden but is the key that row click, print, delete, pay and copy
                ' all read from column 3.
                Me.dgwDummyPOS.Columns.Item(3).HeaderText = "posuuid"
                Me.dgwDummyPOS.Columns.Item(3).Width = 130
                Me.dgwDummyPOS.Columns.Item(3).Visible = False
                Me.dgwDummyPOS.Columns.Item(4).HeaderText = "Contact"
                Me.dgwDummyPOS.Columns.Item(4).Width = 50
                Me.dgwDummyPOS.Columns.Item(4).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(4).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                Me.dgwDummyPOS.Columns.Item(4).Visible = True
                Me.dgwDummyPOS.Columns.Item(5).HeaderText = "customeruuid"
                Me.dgwDummyPOS.Columns.Item(5).Width = 100
                Me.dgwDummyPOS.Columns.Item(5).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(5).Visible = False
                Me.dgwDummyPOS.Columns.Item(6).HeaderText = "Amount"
                Me.dgwDummyPOS.Columns.Item(6).Width = 50
                Me.dgwDummyPOS.Columns.Item(6).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(6).Visible = True
                Me.dgwDummyPOS.Columns.Item(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Me.dgwDummyPOS.Columns.Item(6).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                Me.dgwDummyPOS.Columns.Item(6).DefaultCellStyle.Format = "0.00"
                Me.dgwDummyPOS.Columns.Item(7).HeaderText = "Paid"
                Me.dgwDummyPOS.Columns.Item(7).Width = 50
                Me.dgwDummyPOS.Columns.Item(7).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(7).Visible = True
                Me.dgwDummyPOS.Columns.Item(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Me.dgwDummyPOS.Columns.Item(7).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                Me.dgwDummyPOS.Columns.Item(7).DefaultCellStyle.Format = "0.00"
                ' The Paid column is typed Decimal so its 0.00 format applies to the string values
                ' added later.
                Me.dgwDummyPOS.Columns.Item(7).ValueType = GetType(Decimal)
                Me.dgwDummyPOS.Columns.Item(8).HeaderText = "Type"
                Me.dgwDummyPOS.Columns.Item(8).Width = 40
                Me.dgwDummyPOS.Columns.Item(8).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(8).Visible = True
                Me.dgwDummyPOS.Columns.Item(9).HeaderText = "Opened By"
                Me.dgwDummyPOS.Columns.Item(9).Width = 50
                Me.dgwDummyPOS.Columns.Item(9).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(9).Visible = True
                Me.dgwDummyPOS.Columns.Item(10).HeaderText = "PersonID"
                Me.dgwDummyPOS.Columns.Item(10).Width = 70
                Me.dgwDummyPOS.Columns.Item(10).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(10).Visible = False
                Me.dgwDummyPOS.Columns.Item(11).HeaderText = "TblName"
                Me.dgwDummyPOS.Columns.Item(11).Width = 45
                Me.dgwDummyPOS.Columns.Item(11).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(11).Visible = True
                Me.dgwDummyPOS.Columns.Item(11).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                Me.dgwDummyPOS.Columns.Item(12).HeaderText = "Insert By"
                Me.dgwDummyPOS.Columns.Item(12).Width = 45
                Me.dgwDummyPOS.Columns.Item(12).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(12).Visible = True
                Me.dgwDummyPOS.Columns.Item(13).HeaderText = "Insert By ID"
                Me.dgwDummyPOS.Columns.Item(13).Width = 50
                Me.dgwDummyPOS.Columns.Item(13).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(13).Visible = False
                Me.dgwDummyPOS.Columns.Item(14).HeaderText = "Member No"
                Me.dgwDummyPOS.Columns.Item(14).Width = 50
                Me.dgwDummyPOS.Columns.Item(14).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(14).Visible = False
                Me.dgwDummyPOS.Columns.Item(15).HeaderText = "void"
                Me.dgwDummyPOS.Columns.Item(15).Width = 50
                Me.dgwDummyPOS.Columns.Item(15).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(15).Visible = False
                Me.dgwDummyPOS.Columns.Item(16).HeaderText = "tax type"
                Me.dgwDummyPOS.Columns.Item(16).Width = 40
                Me.dgwDummyPOS.Columns.Item(16).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(16).Visible = False
                Me.dgwDummyPOS.Columns.Item(17).HeaderText = "Tax"
                Me.dgwDummyPOS.Columns.Item(17).Width = 35
                Me.dgwDummyPOS.Columns.Item(17).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(17).Visible = True
                Me.dgwDummyPOS.Columns.Item(17).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Me.dgwDummyPOS.Columns.Item(18).HeaderText = "Srvc type"
                Me.dgwDummyPOS.Columns.Item(18).Width = 40
                Me.dgwDummyPOS.Columns.Item(18).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(18).Visible = False
                Me.dgwDummyPOS.Columns.Item(19).HeaderText = "Srvc"
                Me.dgwDummyPOS.Columns.Item(19).Width = 35
                Me.dgwDummyPOS.Columns.Item(19).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(19).Visible = True
                Me.dgwDummyPOS.Columns.Item(19).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Me.dgwDummyPOS.Columns.Item(20).HeaderText = "Pickup"
                Me.dgwDummyPOS.Columns.Item(20).Width = 110
                Me.dgwDummyPOS.Columns.Item(20).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(20).Visible = True
                Me.dgwDummyPOS.Columns.Item(20).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Me.dgwDummyPOS.Columns.Item(21).HeaderText = "Warranty"
                Me.dgwDummyPOS.Columns.Item(21).Width = 110
                Me.dgwDummyPOS.Columns.Item(21).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(21).Visible = True
                Me.dgwDummyPOS.Columns.Item(21).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Me.dgwDummyPOS.Columns.Item(22).HeaderText = "Service"
                Me.dgwDummyPOS.Columns.Item(22).Width = 110
                Me.dgwDummyPOS.Columns.Item(22).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(22).Visible = True
                Me.dgwDummyPOS.Columns.Item(22).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Me.dgwDummyPOS.Columns.Item(23).HeaderText = "TblNo"
                Me.dgwDummyPOS.Columns.Item(23).Width = 110
                Me.dgwDummyPOS.Columns.Item(23).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(23).Visible = False
                Me.dgwDummyPOS.Columns.Item(23).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Me.dgwDummyPOS.Columns.Item(24).HeaderText = "Voided On"
                Me.dgwDummyPOS.Columns.Item(24).Width = 110
                Me.dgwDummyPOS.Columns.Item(24).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(24).Visible = True
                Me.dgwDummyPOS.Columns.Item(24).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Me.dgwDummyPOS.Columns.Item(25).HeaderText = "Refund"
                Me.dgwDummyPOS.Columns.Item(25).Width = 50
                Me.dgwDummyPOS.Columns.Item(25).ReadOnly = True
                Me.dgwDummyPOS.Columns.Item(25).Visible = True
                Me.dgwDummyPOS.Columns.Item(25).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' Only used when no search has set receipt_cmd; this query has no grouping and no
                ' filters beyond company and branch.
                If receipt_cmd = "" Then
                    Me.receipt_cmd = "Select 0, pos.transno, CONVERT(nvarchar(50), pos.transdate, 20) As date, " & _
                                        "pos.posuuid, c.comname, c.customeruuid, pos_payment.amount, " & _
                                        "COALESCE(pos_payment.paidamount,0.00) as pos_payment," & _
                                        "ptype.payment_type,'' as empty1 ," & _
                                        "pos.personid,pos.tableno,'' as empty2, pos.insertby," & _
                                       "COALESCE(c.custom_member_no,'') as custom_member_no,pos.void,pos_payment.otax_type,pos_payment.otax_amount,pos_payment.s_charge_type,pos_payment.s_charge_amount, " & _
                                       "CONVERT(nvarchar(50), pos.duedate, 20) As pickup_date, " & _
                                        "CONVERT(nvarchar(50), pos.warrantydate, 20) As warranty_date, " & _
                                        "CONVERT(nvarchar(50), pos.servicedate, 20) As service_date, voiddate, refund " & _
                                        " From pos" & dummystr & " as pos Left Join customer c" & _
                                        " On pos.customeruuid = c.customeruuid" & _
                                        " Left Join  pos_payment" & dummystr & " as pos_payment" & _
                                        " On pos.posuuid = pos_payment.posuuid " & _
                                        "Left Join pos_payment_type ptype" & _
                                        " On pos_payment.payment_type = ptype.payment_type_id Where pos.companyid='" & WELSALIX3x.companyid & "'" & " AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "' order by pos.transdate desc"
                    Me.receipt_cmd = ixlavel.tsql_mysql.t_my_select(receipt_cmd)
                End If
                ' The reader stays open through the loop below, and the loop makes more calls
                ' (getAdminUserCodeFromAdminID) while it is open.
                cmd.Connection.Open()
                cmd.CommandText = Me.receipt_cmd
                cr = cmd.ExecuteReader
                Dim iCount = 1
                'sale is a variable use to add the ttl price of the item such as item 1 price $1500, item 2 $100
                Dim sale, oTaxTotal, sChargeTotal, cashTotal, voidTotal As Double
                ' Totals restart at zero each run, but the footer boxes are written only inside
                ' the loop, so a search that returns no rows leaves the previous totals showing.
                sale = 0
                oTaxTotal = 0
                sChargeTotal = 0
                cashTotal = 0
                voidTotal = 0

                While cr.Read

                    Dim date_str, posuuid, contact, customeruuid, amount, pos_payment As String
                    Dim ptype, empty1, personid, tablename, empty2, insertby, custom_member_no As String
                    Dim transno, void, voiddate, refund, pickup_date, warranty_date, service_date As String

                    date_str = iCount.ToString
                    date_str = cr.Item("date").ToString
                    posuuid = cr.Item("posuuid").ToString
                    contact = cr.Item("comname").ToString
                    customeruuid = cr.Item("customeruuid").ToString
                    amount = cr.Item("amount").ToString
                    pos_payment = cr.Item("pos_payment").ToString
                    ptype = cr.Item("payment_type").ToString
                    empty1 = cr.Item("empty1").ToString
                    personid = WELSALIX3x.getAdminUserCodeFromAdminID(cr.Item("personid").ToString)
                    tablename = cr.Item("tablename").ToString
                    empty2 = cr.Item("empty2").ToString
                    insertby = WELSALIX3x.getAdminUserCodeFromAdminID(cr.Item("insertby").ToString)
                    custom_member_no = cr.Item("custom_member_no").ToString
                    transno = cr.Item("transno").ToString
                    void = cr.Item("void").ToString
                    voiddate = ""
                    Dim myOttype, intOTaxamount As String
                    refund = ""
                    ' Void date and the Yes/No refund text are shown only for void rows; other
                    ' rows get empty strings in those columns.
                    If void = "1" Then voiddate = cr.Item("voiddate").ToString : refund = If(cr.Item("refund").ToString = "1", "Yes", "No")

                    Dim otTaxRate, otax_new_rate_inclu, otc As Double
                    intOTaxamount = cr.Item("otax_amount").ToString
                    otTaxRate = 0
                    ' For percentage tax types the displayed rate gets a % suffix and the tax is
                    ' backed out of the inclusive amount. Fixed-amount types add the stored tax
                    ' amount directly.
                    If cr.Item("otax_type").ToString = "Percentage" Or cr.Item("otax_type").ToString = "Inclusive Percent" Then
                        intOTaxamount = intOTaxamount & "%"
                        myOttype = intOTaxamount.Replace("%", "")
                        If Val(myOttype) > 0 Then
                            ' otTaxRate ends up as the pre-tax amount, amount*100/(rate+100).
                            ' Example: amount 107 at 7% gives 10700/107 = 100, so 107 - 100 = 7 is
                            ' added to oTaxTotal.
                            otax_new_rate_inclu = Val(cr.Item("amount").ToString) * 100
                            otc = Val(cr.Item("otax_amount").ToString) + 100
                            otTaxRate = otax_new_rate_inclu / otc
                            'oTaxTotal is a variable use to hold the total Tax for the Group By Total Payment page
                            oTaxTotal = oTaxTotal + Val(cr.Item("amount").ToString) - otax_new_rate_inclu / otc
                        End If
                    ElseIf Val(intOTaxamount) > 0 Then
                        ' A positive fixed tax amount is added as stored, with no division.
                        oTaxTotal = oTaxTotal + Val(cr.Item("otax_amount").ToString)
                    End If

                    Dim schargeAmount As String
                    schargeAmount = cr.Item("s_charge_amount").ToString
                    ' Percentage service charges are backed out of otTaxRate, the pre-tax amount
                    ' from above. When the tax was not a positive percentage, otTaxRate is still 0
                    ' here and this adds nothing.
                    If cr.Item("s_charge_type").ToString = "Percentage" Then
                        If Val(schargeAmount) > 0 Then
                            Dim sChargenewRate As Double : Dim sChargenewAmount As Double
                            ' Example: pre-tax 110 with a 10% charge gives 11000/110 = 100, so 110
                            ' - 100 = 10 is added to sChargeTotal.
                            sChargenewAmount = otTaxRate * 100 : sChargenewRate = Val(cr.Item("s_charge_amount").ToString) + 100
                            sChargeTotal = sChargeTotal + otTaxRate - (sChargenewAmount / sChargenewRate)
                        End If
                        ' The % suffix is added after the numeric checks, so only the displayed
                        ' text carries it.
                        schargeAmount = schargeAmount & "%"
                    ElseIf Val(schargeAmount) > 0 Then
                        ' A positive fixed service charge is added as stored.
                        sChargeTotal = sChargeTotal + Val(cr.Item("s_charge_amount").ToString)
                    End If
                    ' Entry order matches the grid columns: 0 row number, 1 transno, 3 posuuid, 6
                    ' amount, 7 paid, 16 to 19 tax and charge type and value, 24 void date, 25
                    ' refund. btnPay_Click reads several of these back by index.
                    Dim array() As String = {iCount.ToString, transno, cr.Item("date").ToString, cr.Item("posuuid").ToString, cr.Item("comname").ToString, cr.Item("customeruuid").ToString, cr.Item("amount").ToString, cr.Item("pos_payment").ToString, _
                                                 cr.Item("payment_type").ToString, _
                                                 WELSALIX3x.getAdminUserCodeFromAdminID(cr.Item("personid").ToString), cr.Item("personid").ToString, _
                                                 cr.Item("tablename").ToString, WELSALIX3x.getAdminUserCodeFromAdminID(cr.Item("insertby").ToString), _
                                                 cr.Item("insertby").ToString, cr.Item("custom_member_no").ToString, void, cr.Item("otax_type").ToString, intOTaxamount, _
                                                 cr.Item("s_charge_type").ToString, schargeAmount, _
                                                 cr.Item("pickup_date").ToString, cr.Item("warranty_date").ToString, _
                                                 cr.Item("service_date").ToString, cr.Item("tableno").ToString, voiddate, refund}
                    idx = Me.dgwDummyPOS.Rows.Add(array)
                    iCount = iCount + 1
                    ' A void receipt adds nothing to sales or paid and is greyed. Its void total
                    ' adds the smaller of paid and amount, e.g. amount 50 with 30 paid adds 30.
                    If void = "1" Then
                        sale = sale + 0 : cashTotal = cashTotal + 0
                        dgwDummyPOS.Rows(idx).DefaultCellStyle.BackColor = Color.Gray
                        If Val(cr.Item("pos_payment").ToString) >= Val(cr.Item("amount").ToString) Then
                            voidTotal = voidTotal + Val(cr.Item("amount").ToString)
                        Else
                            voidTotal = voidTotal + Val(cr.Item("pos_payment").ToString)
                        End If
                    Else
                        sale = sale + Val(cr.Item("amount").ToString)
                        cashTotal = cashTotal + Val(cr.Item("pos_payment").ToString)
                    End If
                    ' Footer boxes are rewritten on every row, so after the loop they hold the
                    ' totals over all rows.
                    txtTotal.Text = sale.ToString("0.00")
                    txtPaid.Text = cashTotal.ToString("0.00")
                    txtSrvcTotal.Text = sChargeTotal.ToString("0.00")
                    txtTaxTotal.Text = oTaxTotal.ToString("0.00")
                    txtVoidTotal.Text = voidTotal.ToString("0.00")
                End While
                cr.Close()

                cmd.Connection.Close()
            Catch ex As Exception
                ' Any failure while reading is shown to the user and the connection is closed;
                ' rows added before the error stay in the grid.
                MsgBox(ex.Message)
                cr.Close()
                cmd.Connection.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Loads the clicked receipt's lines through showDetail, reads its payment row, then rebuilds
    ''' the receipt arithmetic in the text boxes: line total, percent discount, extra discount,
    ''' service charge, tax, rounding and change. It also sets how much can still be paid.
    ''' </summary>
    Private Sub dgwDummyPOS_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwDummyPOS.CellClick
        ' showDetail has to finish first, because the totals below loop over the rows it binds
        ' into dgwPosDetail.
        showDetail(dgwDummyPOS.Item(3, dgwDummyPOS.CurrentRow.Index).Value)
        txtSrvc.Text = ""
        txtSrvcAmt.Text = ""
        Dim cmd As System.Data.SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dr As System.Data.SqlClient.SqlDataReader
        ' Reads the single payment row for the receipt by parameter. Only the first row returned
        ' is used.
        cmd.CommandText = "Select c.comname, p.posuuid, p.personid, pay.paidamount, pay.amount,p.tableno, pay.discount, pay.otax_type, pay.otax_amount,pay.s_charge_type, pay.s_charge_amount " & _
                   "From pos" & dummystr & " p Left Join " & _
                   "customer c On p.customeruuid = c.customeruuid Left Join " & _
                   "pos_payment" & dummystr & " pay On p.posuuid = pay.posuuid " & _
                   "where p.posuuid=@posuuid"
        cmd.Parameters.AddWithValue("@posuuid", CStr(dgwDummyPOS.Item(3, dgwDummyPOS.CurrentRow.Index).Value))
        dr = cmd.ExecuteReader
        dr.Read()
        Dim cTotal, cPaid As Double
        cPaid = 0
        cTotal = 0
        Dim disc_type As String = ""
        Try
            ' If there is no payment row, the reads here throw and the empty Catch skips the rest
            ' of the block. The boxes then keep earlier values, and disc_type stays empty, which
            ' later selects the plain tax_add path.
            txtTendered.Text = dr.Item("paidamount").ToString
            cTotal = Val(dr.Item("amount").ToString)
            txtExtraDisc.Text = dr.Item("discount").ToString
            disc_type = dr.Item("otax_type").ToString
            ' Percent tax types are displayed with a % suffix and amount types without it.
            ' tax_calc_inclu and tax_add later receive this text as the rate.
            If disc_type = "Percentage" Or disc_type = "Inclusive Percent" Then
                If Val(dr.Item("otax_amount")) > 0 Then
                    txtTaxAmt.Text = dr.Item("otax_amount") & "%"
                Else
                    txtTaxAmt.Text = "0%"
                End If
            ElseIf disc_type = "Amount" Or disc_type = "Inclusive Amount" Then
                If Val(dr.Item("otax_amount")) > 0 Then
                    txtTaxAmt.Text = dr.Item("otax_amount")
                Else
                    txtTaxAmt.Text = "0"
                End If
            End If
            cPaid = Val(dr.Item("paidamount").ToString)
        Catch ex As Exception
        End Try
        Try
            ' Service charge display follows the same rule as tax, in its own Try so that a
            ' failure in the tax block does not stop it.
            If dr.Item("s_charge_type").ToString = "Percentage" Then
                If Val(dr.Item("s_charge_amount")) > 0 Then
                    txtSrvcAmt.Text = dr.Item("s_charge_amount") & "%"
                Else
                    txtSrvcAmt.Text = "0%"
                End If
            ElseIf dr.Item("s_charge_type").ToString = "Amount" Then
                If Val(dr.Item("s_charge_amount")) > 0 Then
                    txtSrvcAmt.Text = dr.Item("s_charge_amount")
                Else
                    txtSrvcAmt.Text = "0"
                End If
            End If
        Catch ex As Exception
        End Try

        dr.Close()
        cmd.Connection.Close()
        ' txtTotal is reused as the running line total here, so a row click replaces the
        ' receipt-list sale total that write_admin had shown there.
        txtTotal.Text = ""
        txtItemTotal.Text = ""
        Dim srvc As Double
        Dim i, j As Integer
        For i = 0 To Me.dgwPosDetail.RowCount - 1
            ' Adds qty (column 3) times price (column 2) for each line, rounding half away from
            ' zero each step. Example: 12.50 x 2 then 3 x 1 gives 25 then 28.
            txtTotal.Text = Math.Round(Val(txtTotal.Text) + Val(Me.dgwPosDetail.Item(3, i).Value.ToString) * Val(Me.dgwPosDetail.Item(2, i).Value.ToString), 2, MidpointRounding.AwayFromZero).ToString
        Next
        For j = 0 To Me.dgwPosDetail.RowCount - 1
            ' Sums each line's percent discount, price*qty*percent/100 with the percent from
            ' column 7. Example: 50 x 2 at 10% adds 10.
            srvc = Val(dgwPosDetail.Item(2, j).Value.ToString) * Val(dgwPosDetail.Item(3, j).Value.ToString) * (Val(dgwPosDetail.Item(7, j).Value.ToString) / 100) + Val(srvc)
        Next
        Me.txtGrandTotal.Text = Math.Round(Val(Me.txtTotal.Text) - Val(srvc), 2, MidpointRounding.AwayFromZero).ToString("0.00")
        ' A discount larger than the line total is clamped to a grand total of 0.
        If CDbl(txtGrandTotal.Text) <= 0 Then txtGrandTotal.Text = 0
        Dim dbAmt As Double
        ' Extra discount from the payment row is taken off after clamping, so dbAmt can still be
        ' negative.
        dbAmt = CDbl((Val(txtGrandTotal.Text) - Val(txtExtraDisc.Text)).ToString("0.00"))
        Dim srvc_chg_str As String = ""
        ' srvc_add is given the discounted amount and the service-charge text; its result becomes
        ' the before-tax figure and the service charge it produces is shown in txtSrvc.
        Dim sAfterPercentage As String = srvc_add(dbAmt, srvc_chg_str, txtSrvcAmt.Text)
        txtSrvc.Text = srvc_chg_str.ToString
        txtBeforeTax.Text = sAfterPercentage

        Dim inTaxStr As String = ""

        ' Per Item tax works line by line: each line's tax setting decides whether its amount is
        ' taxed inclusively, taxed on top, or added as is. The sum plus the service charge becomes
        ' the payable figure.
        If disc_type = "Per Item" Then
            txtRoundUp.Text = "0.00"
            Dim pitmetaxtotal, sTaxTotal As Decimal
            Dim pitmeCode As String
            Dim dblEachTaxTotal As Decimal
            For i = 0 To Me.dgwPosDetail.RowCount - 1
                pitmeCode = Trim(Me.dgwPosDetail.Item(5, i).Value.ToString)
                pitmetaxtotal = Val(Trim(Me.dgwPosDetail.Item(4, i).Value.ToString))
                ' Returns an array read as [0] taxable flag "1", [1] tax type, [2] rate; a line
                ' whose flag is not "1" adds its amount untaxed.
                Dim posdltax() As String = runningReceipt3x.getPerItemTaxSettings(pitmeCode)
                If posdltax(0) = "1" Then
                    If posdltax(1) = "Inclusive Percentage" Or posdltax(1) = "Inclusive Amount" Then
                        dblEachTaxTotal = dblEachTaxTotal + Val(tax_calc_inclu(pitmetaxtotal, inTaxStr, posdltax(2)))
                    Else
                        dblEachTaxTotal = dblEachTaxTotal + Val(tax_add(pitmetaxtotal, inTaxStr, posdltax(2)))
                    End If
                    ' inTaxStr is filled by the tax call for this line, so its value is added to
                    ' the running tax total.
                    sTaxTotal = sTaxTotal + Val(inTaxStr)
                Else
                    dblEachTaxTotal = dblEachTaxTotal + pitmetaxtotal
                End If
            Next
            txtRoundUp.Text = (Val(srvc_chg_str) + CDbl(dblEachTaxTotal)).ToString("0.00")
            inTaxStr = sTaxTotal.ToString("0.00")
            Label8.Text = "Per Item"
        ElseIf disc_type = "Inclusive Amount" Or disc_type = "Inclusive Percent" Then
            ' Inclusive types extract tax from the before-tax figure instead of adding it.
            txtRoundUp.Text = tax_calc_inclu(Val(txtBeforeTax.Text), inTaxStr, txtTaxAmt.Text)
            Label8.Text = "Incl. Tax"
        Else
            ' Any other tax type, including an empty one, adds tax on top of the before-tax
            ' figure.
            txtRoundUp.Text = tax_add(Val(txtBeforeTax.Text), inTaxStr, txtTaxAmt.Text)
            Label8.Text = "Before Tax"
        End If

        txtTax.Text = inTaxStr.ToString
        ' The payable amount goes through roundup with a 0.05 step before change is worked out.
        txtRoundUp.Text = roundup(Val(txtRoundUp.Text), 0.05).ToString("0.00")
        Dim dblChange As Decimal
        ' Change is tendered minus the rounded payable, shown as 0.00 when tendered falls short.
        dblChange = Val(txtTendered.Text) - Val(txtRoundUp.Text)
        If dblChange < 0 Then
            txtChange.Text = "0.00"
        Else
            txtChange.Text = dblChange.ToString("0.00")
        End If

        ' Pay and copy are enabled only when the grid amount exceeds the amount paid, i.e. the
        ' receipt is not fully paid.
        If Val(dgwDummyPOS.Item(6, dgwDummyPOS.CurrentRow.Index).Value) > Val(dgwDummyPOS.Item(7, dgwDummyPOS.CurrentRow.Index).Value) Then
            btnPay.Enabled = True
            btnCopyToPOS.Enabled = True
        End If
        Dim total_owed As Double = 0
        total_owed = Val(dgwDummyPOS.Item(6, dgwDummyPOS.CurrentRow.Index).Value.ToString) - Val(dgwDummyPOS.Item(7, dgwDummyPOS.CurrentRow.Index).Value.ToString)
        nuPay.Value = 0
        ' nuPay is reset to 0 and capped at amount minus paid. Example: amount 80, paid 50 allows
        ' up to 30.
        nuPay.Maximum = total_owed
    End Sub

    ''' <summary>
    ''' Binds the receipt's lines to dgwPosDetail, then for each line numbers it, appends its option
    ''' group names, serials and extra service staff, and shows the detail item code when one is
    ''' stored. The line amounts are summed into txtItemTotal. It returns True whether or not a step
    ''' failed.
    ''' </summary>
    Function showDetail(ByVal posuuid As String) As Boolean
        Dim totalprice As Double
        Dim cmd As New DataTable, wCmd As String = ""
        ' Line amount is price*qty - discount. percent is the discount as a share of the line:
        ' price 50, qty 2, discount 10 gives 10/50/2*100 = 10. Rows are ordered by itemid_drink.
        wCmd = "Select '', i.itemcode, posdtl.price, posdtl.itemqty," & _
                                           "(posdtl.price*posdtl.itemqty- posdtl.discount) as amount ,posdtl.itemuuid, posdtl.discount," & _
                                           " CASE posdtl.price WHEN 0 THEN 0 WHEN NULL THEN 0 WHEN '' THEN 0 ELSE ROUND(posdtl.discount/posdtl.price/posdtl.itemqty*100,2) END as [percent]," & _
                                           "posdtl.parent_itemuuid, posdtl.locuuid, posdtl.unituuid, posdtl.remark, '' as options," & _
                                           "'' as optionuuid,'' as serial ,c.voucher ,'' as serialuuid, i.serial_ctrl, posdtl.posdetailuuid, " & _
                                           "dtlext.adminuuid, admin.usercode,posdtl.setid, posdtl.itemcode as dtlitemcode " & _
                                       "From posdetail" & dummystr & " posdtl Inner Join inventoryitem i" & _
                                       " On posdtl.itemuuid = i.itemuuid Left Join itemcategory c" & _
                                       " On i.categoryuuid = c.categoryuuid " & _
                                       "Left Join pos_detail_ext" & dummystr & " dtlext On posdtl.posdetailuuid = dtlext.posdtluuid " & _
                                       "Left Join admin On dtlext.adminuuid = admin.adminuuid where " & _
                                       "posdtl.companyid=" & WELSALIX3x.companyid & " and posdtl.posuuid=@posuuid order by posdtl.itemid_drink"
        wCmd = ixlavel.tsql_mysql.t_my_select(wCmd)
        ' Layout is suspended while many cells change; it resumes only when the loop finishes
        ' without an exception.
        Me.dgwPosDetail.SuspendLayout()
        Dim dt As New DataTable
        Dim da As Object = getAdp(wCmd)
        da.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
        da.Fill(dt)
        ' populatePosDetail styles columns by index, so it has to run after the DataSource is set
        ' and the 23 columns are generated from the query.
        Me.dgwPosDetail.DataSource = dt
        populatePosDetail()
        Try

            Dim idx As Integer
            totalprice = 0
            Dim groupItemID As Integer = 1
            For idx = 0 To Me.dgwPosDetail.RowCount - 1
                ' Only top-level lines (empty parent item) are numbered. Among them, setid "0", ""
                ' or "3" gets the next number and other setids get a blank, so child and other set
                ' lines do not advance the count.
                If Trim(Me.dgwPosDetail.Item(8, idx).Value.ToString) = "" Then
                    Dim def_prod_optionty As String = dgwPosDetail.Item(21, idx).Value.ToString
                    If def_prod_optionty = "0" Or def_prod_optionty = "" Or def_prod_optionty = "3" Then
                        dgwPosDetail.Item(0, idx).Value = groupItemID.ToString
                        groupItemID = groupItemID + 1
                    Else
                        dgwPosDetail.Item(0, idx).Value = ""
                    End If
                End If
                totalprice = totalprice + Val(dgwPosDetail.Item(4, idx).Value.ToString)

                ' The same DataTable is reused for three lookups per line; clearing columns too
                ' lets each Fill create the columns of its own query.
                cmd.Rows.Clear()
                cmd.Columns.Clear()
                ' Every option group name found for the line is joined with commas into column 12.
                wCmd = "SELECT groupname FROM doc_option" & dummystr & " as doc_option " & _
                                "LEFT JOIN item_group ON doc_option.itemgroupuuid = item_group.itemgroupuuid " & _
                                "WHERE doc_option.companyid = '" & WELSALIX3x.companyid & "' AND doc_option.docuuid = @dtluuid;"
                da = getAdp(wCmd)
                da.SelectCommand.Parameters.AddWithValue("@dtluuid", dgwPosDetail.Item(18, idx).Value.ToString)
                da.Fill(cmd)
                If cmd.Rows.Count > 0 Then
                    For Each dtr As DataRow In cmd.Rows
                        If dgwPosDetail.Item(12, idx).Value.ToString = "" Then
                            dgwPosDetail.Item(12, idx).Value = dtr("groupname").ToString
                        Else
                            dgwPosDetail.Item(12, idx).Value = dgwPosDetail.Item(12, idx).Value.ToString & "," & dtr("groupname").ToString
                        End If
                    Next
                End If


                ' qty is taken from column 2, the price column of this grid; a negative value
                ' selects the voucher lookup, which matches barcodes on the receipt uuid instead
                ' of the line uuid.
                Dim qty As Double = dgwPosDetail.Item(2, idx).Value
                Dim serialUuidStr As String = ""
                If qty < 0 Then
                    wCmd = "Select b.serial, b.serialuuid From inventory_barcode b Inner Join " &
                       "inventoryitem i On b.itemuuid = i.itemuuid Inner Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                       "where i.itemuuid=@itemuuid and b.companyid=" & WELSALIX3x.companyid & " and c.voucher=1 and b.dtluuid=@posuuid"
                Else
                    wCmd = "Select b.serial, b.serialuuid From inventory_barcode b Inner Join " &
                       "inventoryitem i On b.itemuuid = i.itemuuid Inner Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                       "where i.itemuuid=@itemuuid and b.companyid=" & WELSALIX3x.companyid & " and b.dtluuid=@dtluuid"
                End If
                cmd.Rows.Clear()
                cmd.Columns.Clear()
                Dim serialStr As String = ""
                da = getAdp(wCmd)
                ' All three parameters are added whichever query was chosen.
                da.SelectCommand.Parameters.AddWithValue("@itemuuid", dgwPosDetail.Item(5, idx).Value.ToString)
                da.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
                da.SelectCommand.Parameters.AddWithValue("@dtluuid", dgwPosDetail.Item(18, idx).Value.ToString)
                da.Fill(cmd)
                ' An empty serial resets the list and a non-empty one is appended after a
                ' separator. For example, serials A then B give ",A,B", and uuids are joined the
                ' same way with "|~|".
                If cmd.Rows.Count > 0 Then
                    For Each dtr As DataRow In cmd.Rows
                        If dtr("serial").ToString = "" Then
                            serialStr = dtr("serial").ToString
                        Else
                            serialStr = serialStr.ToString & "," & dtr("serial").ToString
                        End If
                        If dtr("serialuuid").ToString = "" Then
                            serialUuidStr = dtr("serialuuid").ToString
                        Else
                            serialUuidStr = serialUuidStr.ToString & "|~|" & dtr("serialuuid").ToString
                        End If
                    Next
                End If
                ' When nothing is found locally, serials are fetched online only if the user has
                ' the online voucher permission and internet is set.
                If serialStr = "" Then
                    If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet Then
                        If qty < 0 Then
                            serialStr = voucher3x_cls.getVoucherSerialOnline(posuuid, dgwPosDetail.Item(5, idx).Value.ToString, serialUuidStr)
                        Else
                            serialStr = inventory3x_cls.getSerialOnline(dgwPosDetail.Item(18, idx).Value.ToString, serialUuidStr)
                        End If
                    End If
                End If
                dgwPosDetail.Item(14, idx).Value = serialStr
                dgwPosDetail.Item(16, idx).Value = serialUuidStr

                cmd.Rows.Clear()
                cmd.Columns.Clear()
                ' Starts from the primary service staff of the line, then appends any others from
                ' doc_service_by, leaving out the primary admin.
                Dim servByID, usercode As String
                usercode = dgwPosDetail.Item(20, idx).Value.ToString
                servByID = dgwPosDetail.Item(19, idx).Value.ToString

                wCmd = "select a.adminuuid, a.usercode from doc_service_by" & dummystr & " doc " & _
                        "left join admin a on a.adminuuid = doc.adminuuid " & _
                        "where posdtluuid = @dtluuid and a.adminuuid != @adminuuid;"
                da = getAdp(wCmd)
                da.SelectCommand.Parameters.AddWithValue("@dtluuid", dgwPosDetail.Item(18, idx).Value.ToString)
                da.SelectCommand.Parameters.AddWithValue("@adminuuid", dgwPosDetail.Item(19, idx).Value.ToString)
                da.Fill(cmd)
                If cmd.Rows.Count > 0 Then
                    For Each dtr As DataRow In cmd.Rows
                        ' If the line has no primary admin, the first extra one replaces the empty
                        ' value and later ones are appended with commas.
                        If servByID.ToString = "" Then
                            usercode = dtr("usercode").ToString
                            servByID = dtr("adminuuid").ToString
                        Else
                            usercode = usercode.ToString & "," & dtr("usercode").ToString
                            servByID = servByID.ToString & "," & dtr("adminuuid").ToString
                        End If
                    Next
                End If
                dgwPosDetail.Item(20, idx).Value = usercode
                dgwPosDetail.Item(19, idx).Value = servByID

                ' A stored item code on the detail line overrides the inventory item code in
                ' column 1.
                If dgwPosDetail.Item(22, idx).Value.ToString <> "" Then
                    dgwPosDetail.Item(1, idx).Value = dgwPosDetail.Item(22, idx).Value
                End If
            Next
            txtItemTotal.Text = totalprice.ToString("0.00")
            Me.dgwPosDetail.ResumeLayout()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Callers get True even when the Catch above handled an error.
        Return True
    End Function

    ''' <summary>
    ''' Styles the 23 columns generated from showDetail's query. The indexes here follow that
    ''' query's select order, so changing one means changing the other.
    ''' </summary>
    Private Sub populatePosDetail()
        Me.dgwPosDetail.Columns.Item(0).HeaderText = "No"
        Me.dgwPosDetail.Columns.Item(0).Width = 35
        Me.dgwPosDetail.Columns.Item(0).ReadOnly = True
        Me.dgwPosDetail.Columns.Item(1).HeaderText = "Item"
        Me.dgwPosDetail.Columns.Item(1).Width = 70
        Me.dgwPosDetail.Columns.Item(1).ReadOnly = True
        Me.dgwPosDetail.Columns.Item(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(2).HeaderText = "Price"
        Me.dgwPosDetail.Columns.Item(2).Width = 50
        Me.dgwPosDetail.Columns.Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.dgwPosDetail.Columns.Item(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(3).HeaderText = "Qty"
        Me.dgwPosDetail.Columns.Item(3).Width = 40
        Me.dgwPosDetail.Columns.Item(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.dgwPosDetail.Columns.Item(4).HeaderText = "Amount"
        Me.dgwPosDetail.Columns.Item(4).Width = 50
        Me.dgwPosDetail.Columns.Item(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.dgwPosDetail.Columns.Item(4).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(4).ReadOnly = True
        Me.dgwPosDetail.Columns.Item(5).HeaderText = "itemuuid"
        Me.dgwPosDetail.Columns.Item(5).Width = 90
        Me.dgwPosDetail.Columns.Item(5).Visible = False
        Me.dgwPosDetail.Columns.Item(6).HeaderText = "Disc"
        Me.dgwPosDetail.Columns.Item(6).Width = 45
        Me.dgwPosDetail.Columns.Item(6).Visible = True
        Me.dgwPosDetail.Columns.Item(6).ReadOnly = True
        Me.dgwPosDetail.Columns.Item(7).HeaderText = "%"
        Me.dgwPosDetail.Columns.Item(7).Width = 45
        Me.dgwPosDetail.Columns.Item(7).Visible = True
        Me.dgwPosDetail.Columns.Item(7).ReadOnly = True
        ' Parent item is hidden but drives the numbering in showDetail; dtluuid (18) and adminuuid
        ' (19) are the keys showDetail uses for its per-line lookups.
        Me.dgwPosDetail.Columns.Item(8).HeaderText = "parent_itemuuid"
        Me.dgwPosDetail.Columns.Item(8).Width = 70
        Me.dgwPosDetail.Columns.Item(8).Visible = False
        Me.dgwPosDetail.Columns.Item(9).HeaderText = "locuuid"
        Me.dgwPosDetail.Columns.Item(9).Width = 70
        Me.dgwPosDetail.Columns.Item(9).Visible = False
        Me.dgwPosDetail.Columns.Item(10).HeaderText = "unituuid"
        Me.dgwPosDetail.Columns.Item(10).Width = 70
        Me.dgwPosDetail.Columns.Item(10).Visible = False
        Me.dgwPosDetail.Columns.Item(11).HeaderText = "Remark"
        Me.dgwPosDetail.Columns.Item(11).Width = 45
        Me.dgwPosDetail.Columns.Item(11).Visible = True
        Me.dgwPosDetail.Columns.Item(11).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(12).HeaderText = "Option"
        Me.dgwPosDetail.Columns.Item(12).Width = 50
        Me.dgwPosDetail.Columns.Item(12).Visible = True
        Me.dgwPosDetail.Columns.Item(12).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(13).HeaderText = "optionuuid"
        Me.dgwPosDetail.Columns.Item(13).Width = 80
        Me.dgwPosDetail.Columns.Item(13).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(13).ReadOnly = True
        Me.dgwPosDetail.Columns.Item(13).Visible = False
        Me.dgwPosDetail.Columns.Item(14).HeaderText = "serial"
        Me.dgwPosDetail.Columns.Item(14).Width = 60
        Me.dgwPosDetail.Columns.Item(14).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(14).ReadOnly = True
        Me.dgwPosDetail.Columns.Item(14).Visible = True
        Me.dgwPosDetail.Columns.Item(15).HeaderText = "voucher"
        Me.dgwPosDetail.Columns.Item(15).Width = 90
        Me.dgwPosDetail.Columns.Item(15).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(15).ReadOnly = True
        Me.dgwPosDetail.Columns.Item(15).Visible = False
        Me.dgwPosDetail.Columns.Item(16).HeaderText = "serialuuid"
        Me.dgwPosDetail.Columns.Item(16).Width = 90
        Me.dgwPosDetail.Columns.Item(16).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(16).ReadOnly = True
        Me.dgwPosDetail.Columns.Item(16).Visible = False
        Me.dgwPosDetail.Columns.Item(17).HeaderText = "serial_ctrl"
        Me.dgwPosDetail.Columns.Item(17).Width = 90
        Me.dgwPosDetail.Columns.Item(17).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(17).ReadOnly = True
        Me.dgwPosDetail.Columns.Item(17).Visible = False
        Me.dgwPosDetail.Columns.Item(18).HeaderText = "dtluuid"
        Me.dgwPosDetail.Columns.Item(18).Width = 90
        Me.dgwPosDetail.Columns.Item(18).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(18).ReadOnly = True
        Me.dgwPosDetail.Columns.Item(18).Visible = False
        Me.dgwPosDetail.Columns.Item(19).HeaderText = "adminuuid"
        Me.dgwPosDetail.Columns.Item(19).Width = 90
        Me.dgwPosDetail.Columns.Item(19).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(19).ReadOnly = True
        Me.dgwPosDetail.Columns.Item(19).Visible = False
        Me.dgwPosDetail.Columns.Item(20).HeaderText = "Serv By"
        Me.dgwPosDetail.Columns.Item(20).Width = 90
        Me.dgwPosDetail.Columns.Item(20).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(20).ReadOnly = True
        Me.dgwPosDetail.Columns.Item(20).Visible = True
        Me.dgwPosDetail.Columns.Item(21).HeaderText = "setid"
        Me.dgwPosDetail.Columns.Item(21).Width = 90
        Me.dgwPosDetail.Columns.Item(21).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(21).ReadOnly = True
        Me.dgwPosDetail.Columns.Item(21).Visible = False
        Me.dgwPosDetail.Columns.Item(22).HeaderText = "dtlitemcode"
        Me.dgwPosDetail.Columns.Item(22).Width = 90
        Me.dgwPosDetail.Columns.Item(22).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgwPosDetail.Columns.Item(22).ReadOnly = True
        Me.dgwPosDetail.Columns.Item(22).Visible = False
    End Sub


    ''' <summary>
    ''' Prints the selected receipt in A4 layout. prepareReceiptA4layout returns either "Custom
    ''' Layout", which leads to a report designed with DevExpress, or the text to print, which goes
    ''' to the preview form.
    ''' </summary>
    Private Sub tsBtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnPrint.Click
        ' Nothing is printed when the grid has no rows.
        If dgwDummyPOS.RowCount <= 0 Then Exit Sub
        Dim itemInfo As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)

        Dim useCustomLayout As String = ""
        useCustomLayout = itemInfo.prepareReceiptA4layout(dgwDummyPOS.Item(3, dgwDummyPOS.CurrentRow.Index).Value, True)
        If useCustomLayout = "Custom Layout" Then
            Dim rptDB As New clsReportDB
            Dim xtraReport As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayoutA4, True)
            ' The report gets the receipt uuid as a filter string with apostrophes doubled, and
            ' "_dummy" so it reads the _dummy tables.
            rptDB.setReportDataSource(xtraReport, " and p.posuuid = '" & CStr(dgwDummyPOS.Item(3, dgwDummyPOS.CurrentRow.Index).Value).Replace("'", "''") & "'", "", Nothing, "_dummy")
            Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(xtraReport)
            printTool.ShowPreview()
            Exit Sub
        End If

        ' In the non-custom path, the returned string is itself the print data.
        itemInfo.g_dataToPrint = useCustomLayout

        ' Uses the default form instance of frmReportPreview and shows it modally.
        With frmReportPreview
            .printerSetting = WELSALIXAdmin3x.varReceiptPrinterA4Setting
            .g_dataToPrint = itemInfo.g_dataToPrint
            .prtPreview.Document = itemInfo.printDoc
            itemInfo.print_preview()
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Prints the selected receipt in 80mm layout, with the same two paths as the A4 button but
    ''' using the 80mm printer setting and custom layout file.
    ''' </summary>
    Private Sub tsBtnPrint80mm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnPrint80mm.Click
        If dgwDummyPOS.RowCount <= 0 Then Exit Sub
        Dim myOption As clsReportPrinter3x.receiptContent

        myOption.Logo = WELSALIXAdmin3x.varUseLogo
        ' Every receipt section is switched on; only the logo follows the global setting.
        myOption.Header = True : myOption.TransInfo = True : myOption.ItemDetails = True : myOption.PaymentInfo = True : myOption.Footer = True

        Dim itemInfo As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)

        Dim useCustomLayout As String = ""
        useCustomLayout = itemInfo.prepareReceipt80Layout(dgwDummyPOS.Item(3, dgwDummyPOS.CurrentRow.Index).Value, myOption, True, False)
        If useCustomLayout = "Custom Layout" Then
            Dim rptDB As New clsReportDB
            Dim xtraReport As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayout80, True)
            rptDB.setReportDataSource(xtraReport, " and p.posuuid = '" & CStr(dgwDummyPOS.Item(3, dgwDummyPOS.CurrentRow.Index).Value).Replace("'", "''") & "'", "", Nothing, "_dummy")
            Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(xtraReport)
            printTool.ShowPreview()
            Exit Sub
        End If

        itemInfo.g_dataToPrint = useCustomLayout

        With frmReportPreview
            .printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
            .g_dataToPrint = itemInfo.g_dataToPrint
            .prtPreview.Document = itemInfo.printDoc
            itemInfo.print_preview()
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Resets the form by clearing the grid and running Load again, which also runs a search, and
    ''' then clears the text filters.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        c_uuid = ""
        Me.dgwDummyPOS.Rows.Clear()
        Me.dgwDummyPOS.Columns.Clear()
        Me.frmDummyCash_Load(sender, e)
        Me.txtMemNo.Text = ""
        Me.txtReceiptNo.Text = ""
        Me.dtpReceiptto.Value = CDate(Now.ToString("dd MMM yyyy 23:59"))
        ' The search inside Load has already run with today's range; the month-start range set
        ' here takes effect on the next search.
        Me.dtpReceiptFrom.Value = CDate(Now.ToString("01 MMM yyyy 00:00"))
    End Sub

    ''' <summary>
    ''' Deletes the selected dummy receipt and its line-level records from the _dummy tables after a
    ''' confirmation, then refreshes the list.
    ''' </summary>
    Private Sub tsBtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnDelete.Click
        ' Acts only while dgwPosDetail has rows, that is, after a receipt with lines has been
        ' opened.
        If dgwPosDetail.RowCount > 0 Then
            Dim posuuid As String = dgwDummyPOS.Item(3, dgwDummyPOS.CurrentRow.Index).Value
            Dim rst As MsgBoxResult = MsgBox("Please confirm delete this dummy receipt", MsgBoxStyle.YesNo, "Confirmation")
            If posuuid <> "" And rst = MsgBoxResult.Yes Then
                Dim cmd As System.Data.SqlClient.SqlCommand = getCmd()
                cmd.Connection.Open()
                Dim str As String = ""
                Dim temp_tables() As String = {"pos_attach_dummy", "pos_dummy", "pos_ext_dummy", "pos_payment_dummy", "pos_payment_ext_dummy", "posdetail_dummy"}
                Dim temp_belongto_det() As String = {"doc_option_dummy", "doc_service_by_dummy", "pos_detail_ext_dummy"}
                Dim detDtr As SqlClient.SqlDataReader
                ' Parameters stay on the one command, so @posuuid and the @dtl parameters added
                ' below serve every delete that follows.
                cmd.Parameters.AddWithValue("@posuuid", posuuid)
                str = "select posdetailuuid from posdetail_dummy where posuuid = @posuuid;"
                cmd.CommandText = str
                detDtr = cmd.ExecuteReader
                Dim posdtluuids As String = ""
                Dim dtlIndex As Integer = 0
                While detDtr.Read
                    ' Each detail uuid becomes its own parameter, @dtl0, @dtl1 and so on, and the
                    ' names are joined into the IN lists below.
                    Dim dtlParam As String = "@dtl" & dtlIndex.ToString
                    cmd.Parameters.AddWithValue(dtlParam, detDtr("posdetailuuid").ToString)
                    If posdtluuids = "" Then
                        posdtluuids = dtlParam
                    Else
                        posdtluuids = posdtluuids & "," & dtlParam
                    End If
                    dtlIndex = dtlIndex + 1
                End While
                detDtr.Close()
                ' Line-level rows are deleted first, using the detail uuids read above, before
                ' posdetail_dummy itself is removed in the loop below.
                str = "delete from doc_option_dummy where docuuid in (" & posdtluuids & ");"
                cmd.CommandText = str
                cmd.ExecuteNonQuery()
                str = "delete from doc_service_by_dummy where posdtluuid in (" & posdtluuids & ");"
                cmd.CommandText = str
                cmd.ExecuteNonQuery()
                str = "delete from pos_detail_ext_dummy where posdtluuid in (" & posdtluuids & ");"
                cmd.CommandText = str
                cmd.ExecuteNonQuery()

                ' Removes the receipt-level rows, including the header and its detail lines, from
                ' each _dummy table by posuuid.
                For Each tbl As String In temp_tables
                    str = "delete from " & tbl & " where posuuid = @posuuid;"
                    cmd.CommandText = str
                    cmd.ExecuteNonQuery()
                Next

                cmd.Connection.Close()
                MsgBox("Dummy receipt has been deleted successfully")
                ' Re-runs the search so the deleted receipt leaves the grid and the totals.
                btnSearch.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the Sales_by_Customer report sorted by comname ascending.
    ''' </summary>
    Private Sub SortByTotalSalesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortByTotalSalesToolStripMenuItem.Click
        frmReportOption.order = "comname"
        ' The range is from the first day of the current month to the first day of the next;
        ' AddMonths carries the year over in December.
        frmReportOption.loadReport(frmReportOption.reportName.Sales_by_Customer, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the Sales_by_Customer report sorted by comname descending, over the current month.
    ''' </summary>
    Private Sub SortByCustomerNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortByCustomerNameToolStripMenuItem.Click
        frmReportOption.order = "comname desc"
        frmReportOption.loadReport(frmReportOption.reportName.Sales_by_Customer, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the Sales_by_Customer report sorted by totalsales ascending, over the current month.
    ''' </summary>
    Private Sub TotalSalesAscendingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TotalSalesAscendingToolStripMenuItem.Click
        frmReportOption.order = "totalsales"
        frmReportOption.loadReport(frmReportOption.reportName.Sales_by_Customer, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the Sales_by_Customer report sorted by totalsales descending, over the current month.
    ''' </summary>
    Private Sub TotalSalesDescendingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TotalSalesDescendingToolStripMenuItem.Click
        frmReportOption.order = "totalsales desc"
        frmReportOption.loadReport(frmReportOption.reportName.Sales_by_Customer, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the All_Sales_by_Customer report sorted by comname ascending, over the current month.
    ''' </summary>
    Private Sub CustomerNameAscendingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomerNameAscendingToolStripMenuItem.Click
        frmReportOption.order = "comname"
        frmReportOption.loadReport(frmReportOption.reportName.All_Sales_by_Customer, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the All_Sales_by_Customer report sorted by comname descending, over the current month.
    ''' </summary>
    Private Sub CustomerNameDescendingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomerNameDescendingToolStripMenuItem.Click
        frmReportOption.order = "comname desc"
        frmReportOption.loadReport(frmReportOption.reportName.All_Sales_by_Customer, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the All_Sales_by_Customer report sorted by totalsales ascending, over the current
    ''' month.
    ''' </summary>
    Private Sub TotalSalesAscendingToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TotalSalesAscendingToolStripMenuItem1.Click
        frmReportOption.order = "totalsales"
        frmReportOption.loadReport(frmReportOption.reportName.All_Sales_by_Customer, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the All_Sales_by_Customer report sorted by totalsales descending, over the current
    ''' month.
    ''' </summary>
    Private Sub TotalSalesDescendingToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TotalSalesDescendingToolStripMenuItem1.Click
        frmReportOption.order = "totalsales desc"
        frmReportOption.loadReport(frmReportOption.reportName.All_Sales_by_Customer, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' Records a cash part-payment of nuPay's value on the selected receipt. It raises paidamount
    ''' in pos_payment_dummy, writes a history row, and refreshes the list.
    ''' </summary>
    Private Sub btnPay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPay.Click
        ' Zero does nothing; the upper limit comes from nuPay.Maximum, which the row click set to
        ' amount minus paid.
        If nuPay.Value <= 0 Then Exit Sub
        Dim cmd As System.Data.SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim str As String = ""

        Dim posuuid As String = dgwDummyPOS.Item(3, dgwDummyPOS.CurrentRow.Index).Value.ToString
        Dim total_owed As Double = 0
        total_owed = Val(dgwDummyPOS.Item(6, dgwDummyPOS.CurrentRow.Index).Value.ToString) - Val(dgwDummyPOS.Item(7, dgwDummyPOS.CurrentRow.Index).Value.ToString)
        Dim total_pay As Double = CDbl(nuPay.Value)

        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.Parameters.AddWithValue("@transno", dgwDummyPOS.Item(1, dgwDummyPOS.CurrentRow.Index).Value.ToString)
        cmd.Parameters.AddWithValue("@amount", dgwDummyPOS.Item(6, dgwDummyPOS.CurrentRow.Index).Value.ToString)
        cmd.Parameters.AddWithValue("@otax_type", dgwDummyPOS.Item(16, dgwDummyPOS.CurrentRow.Index).Value.ToString)
        cmd.Parameters.AddWithValue("@s_charge_type", dgwDummyPOS.Item(18, dgwDummyPOS.CurrentRow.Index).Value.ToString)
        ' Adds to the stored paid amount instead of replacing it, so two payments of 10 raise it
        ' by 20.
        str = "update pos_payment" & dummystr & " set paidamount = paidamount + '" & total_pay.ToString & "' where posuuid = @posuuid;"
        cmd.CommandText = str
        cmd.ExecuteNonQuery()
        ' History row with a new GUID, payment type "1" and name "Cash", and paid and tendered
        ' both equal to this payment. Tax and service values are read from grid columns 17 and 19
        ' with any % suffix removed.
        str = "INSERT INTO pos_payment_hist" & dummystr & " (pos_payment_hist_uuid,transno,companyid,posuuid,payment_type,amount,paidamount,tendered,insertby,cc_no,card_type,bank_name,discount,check_no,cc_expiration,voucher,otax_type,otax_amount," & _
                "s_charge_type,s_charge_amount,remark,allowance_employee_uuid,room_no,privilege_card_no,payment_type_name,cc_service_percent,cc_service_amount,cc_trace_no,cc_approval_code,offline) VALUES('" & _
                Guid.NewGuid.ToString & "',@transno,'" & _
                WELSALIX3x.companyid & "',@posuuid,'" & _
                "1" & "',@amount,'" & _
                total_pay.ToString & "','" & _
                total_pay.ToString & "','" & _
                WELSALIX3x.currentAdminID & "','" & "','','','" & _
                "0.00" & "','" & "','" & "','" & "0" & "',@otax_type,'" & _
                Val(dgwDummyPOS.Item(17, dgwDummyPOS.CurrentRow.Index).Value.ToString.Replace("%", "")).ToString & "',@s_charge_type,'" & _
                Val(dgwDummyPOS.Item(19, dgwDummyPOS.CurrentRow.Index).Value.ToString.Replace("%", "")).ToString & "','','', '','','" & _
                "Cash" & "', '0','0','','','1')"
        cmd.CommandText = str
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        ' Re-runs the search so the Paid column and totals show the payment; this also disables
        ' Pay until a row is clicked again.
        btnSearch.PerformClick()
    End Sub

    ''' <summary>
    ''' Passes the selected receipt's uuid to pos_cls.pos_btnCopyClick and then closes this form.
    ''' </summary>
    Private Sub btnCopyToPOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyToPOS.Click
        If dgwDummyPOS.RowCount <= 0 Then Exit Sub
        Dim posuuid As String = dgwDummyPOS.Item(3, dgwDummyPOS.CurrentRow.Index).Value.ToString
        pos_cls.pos_btnCopyClick(False, posuuid, True)
        Me.Close()
    End Sub

End Class
