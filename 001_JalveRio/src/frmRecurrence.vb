' Shows recurrence items in two linked grids and lets the user edit, soft-delete or re-open the
' receipts behind them. The DevExpress grid gcContact/gvContact is filled from a query grouped by
' customer and item. Clicking one of its rows fills the DataGridView dgwRecurrence with that
' customer's and item's recurrence items, whose columns layoutRecurrence builds once at load.
' Entering a detail row copies its values into the edit controls and parks ids in Tag properties:
' cboStatus.Tag holds recurrence_item_uuid, cboRecurrenceStatus.Tag the customer and
' dtpStartDate.Tag the posuuid, which the Update, Delete and receipt buttons later read back. Menu
' handlers join the selected contacts' phones or emails into semicolon-separated strings for
' messaging forms.
Imports ixlavel

Public Class frmRecurrence
    ''' <summary>
    ''' Raised while dgwRecurrence is being refilled, so that dgwRecurrence_CellEnter ignores the
    ''' events that Rows.Clear and Rows.Add fire.
    ''' </summary>
    Dim populatingReccurence As Boolean
    Dim populatingContacts As Boolean
    Dim contactArrayist As ArrayList
    ''' <summary>
    ''' Builds the 17 detail columns in a fixed order. The row arrays in populateRecurrence and
    ''' populateRecurrence_dg are added by position, so any column added, removed or moved here must
    ''' be matched there. The hidden columns carry the ids that dgwRecurrence_CellEnter reads by
    ''' name.
    ''' </summary>
    Private Sub layoutRecurrence()
        dgwRecurrence.Rows.Clear()
        dgwRecurrence.Columns.Clear()

        dgwRecurrence.Columns.Add("No", "No")
        dgwRecurrence.Columns("No").Width = 30

        dgwRecurrence.Columns.Add("recurrence_item_uuid", "recurrence_item_uuid")
        dgwRecurrence.Columns("recurrence_item_uuid").Visible = False

        dgwRecurrence.Columns.Add("Item", "Item")
        dgwRecurrence.Columns("Item").Width = 90

        dgwRecurrence.Columns.Add("itemuuid", "itemuuid")
        dgwRecurrence.Columns("itemuuid").Visible = False

        dgwRecurrence.Columns.Add("startdate", "startdate")
        dgwRecurrence.Columns("startdate").Width = 75

        dgwRecurrence.Columns.Add("enddate", "enddate")
        dgwRecurrence.Columns("enddate").Width = 75

        dgwRecurrence.Columns.Add("payment", "payment")
        dgwRecurrence.Columns("payment").Width = 60

        dgwRecurrence.Columns.Add("transno", "transno")
        dgwRecurrence.Columns("transno").Width = 80

        dgwRecurrence.Columns.Add("customer", "customer")
        dgwRecurrence.Columns("customer").Width = 100
        dgwRecurrence.Columns("customer").Visible = False

        dgwRecurrence.Columns.Add("customeruuid", "customeruuid")
        dgwRecurrence.Columns("customeruuid").Visible = False

        dgwRecurrence.Columns.Add("status", "status")
        dgwRecurrence.Columns("status").Width = 45

        dgwRecurrence.Columns.Add("recurr_status_name", "Recurrence")
        dgwRecurrence.Columns("recurr_status_name").Width = 70

        dgwRecurrence.Columns.Add("recurr_status_uuid", "recurr_status_uuid")
        dgwRecurrence.Columns("recurr_status_uuid").Visible = False

        dgwRecurrence.Columns.Add("amount", "amount")
        dgwRecurrence.Columns("amount").Width = 65

        dgwRecurrence.Columns.Add("paidamount", "paid")
        dgwRecurrence.Columns("paidamount").Width = 65
        dgwRecurrence.Columns("paidamount").Visible = False

        dgwRecurrence.Columns.Add("days", "days")
        dgwRecurrence.Columns("days").Width = 50


        dgwRecurrence.Columns.Add("posuuid", "posuuid")
        dgwRecurrence.Columns("posuuid").Visible = False
    End Sub
    ''' <summary>
    ''' Fills dgwRecurrence for one customer and for the item on the focused gvContact row. An empty
    ''' customeruuid or itemuuid drops that condition from the WHERE clause, and an empty pair lists
    ''' every item. Both parameters are always added, even when the text does not use them.
    ''' </summary>
    Private Sub populateRecurrence(ByVal customeruuid As String)
        ' Reads the focused contact row directly, so a focused row must exist when this runs.
        Dim itemuuid As String = gvContact.GetDataRow(gvContact.FocusedRowHandle)("itemuuid").ToString
        populatingReccurence = True
        dgwRecurrence.Rows.Clear()

        Dim whCLS As String = ""
        If customeruuid <> "" Then
            whCLS = " and r.customeruuid=@customeruuid"
        End If
        If itemuuid <> "" Then
            whCLS = whCLS & " and r.itemuuid=@itemuuid"
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        cmd.Connection.Open()
        ' Left joins keep recurrence items that have no POS line, customer or price; their columns
        ' come back as DBNull. Each matching pos_payment row yields its own result row. Rows with
        ' offline = 3, which btnDelete_Click sets, are excluded. Style 23 turns dates into
        ' yyyy-mm-dd text, and days is negative once enddate has passed.
        cmd.CommandText = "Select i.itemcode, r.recurrence_item_uuid, r.itemuuid, CONVERT(nvarchar(50), r.startdate,23) as startdate, " & _
            "CONVERT(nvarchar(50), r.enddate,23) as enddate, p.transno, COALESCE(r.status,'') as status, c.comname, c.customeruuid, pp.amount, posdtl.posuuid,pp.paidamount , " & _
            "rs.recurr_status_name, COALESCE(rs.recurr_status_uuid,'') as recurr_status_uuid , pt.name, " & _
            "DATEDIFF(day, getdate(),r.enddate) AS days " & _
            "From recurrence_item r " & _
            "Left Join inventoryitem i On r.itemuuid = i.itemuuid " & _
            "Left Join posdetail posdtl On r.refuuid = posdtl.posdetailuuid " & _
            "Left Join pos p On posdtl.posuuid = p.posuuid " & _
            "Left Join customer c On r.customeruuid = c.customeruuid " & _
            "Left Join pos_payment pp On p.posuuid = pp.posuuid " & _
            "Left Join recurrence_status rs On r.recurr_status_uuid = rs.recurr_status_uuid " & _
            "Left Join pos_detail_ext On posdtl.posdetailuuid = pos_detail_ext.posdtluuid " & _
            "Left Join itemprice On pos_detail_ext.priceuuid = itemprice.priceuuid " & _
            "Left Join payment_type pt On itemprice.payment_type_id = pt.payment_type_id " & _
            "where (r.offline is null or r.offline <>3) " & whCLS & _
            " order by enddate desc"
        ' The rewritten text from tsql_mysql.t_my_select is what actually runs.
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader

        Dim iNumber As Integer = 1
        While reader.Read
            ' Reformats the yyyy-mm-dd text as day, abbreviated month name and four-digit year. A
            ' NULL or unparseable date leaves the cell empty instead of failing the load.
            Dim stD As String = ""

            Try
                stD = Date.Parse(reader("startdate")).ToString("dd MMM yyyy")
            Catch ex As Exception

            End Try

            Dim endD As String = ""


            Try
                endD = Date.Parse(reader("enddate")).ToString("dd MMM yyyy")
            Catch ex As Exception

            End Try

            ' The order must follow layoutRecurrence. The payment column gets pt.name and the
            ' customer column gets comname.
            Dim row As Object() = New Object() {iNumber.ToString, reader("recurrence_item_uuid"), reader("itemcode"), reader("itemuuid"), stD, endD, reader("name"), reader("transno"), reader("comname"), reader("customeruuid"), reader("status"), reader("recurr_status_name"), reader("recurr_status_uuid"), reader("amount"), reader("paidamount"), reader("days"), reader("posuuid")}

            dgwRecurrence.Rows.Add(row)
            iNumber = iNumber + 1
        End While
        reader.Close()

        ' Second pass over the finished grid that shades expired rows gray. It reparses the
        ' displayed end date; an empty cell fails to parse, leaves d at its default value and is
        ' skipped. Now includes the time of day, so an end date of today, held as midnight,
        ' already counts as past.
        For i As Integer = 0 To dgwRecurrence.Rows.Count - 1 Step +1
            Dim d As Date = Nothing
            Try
                d = Date.Parse(CStr(dgwRecurrence("enddate", i).Value))
            Catch ex As Exception

            End Try

            If d <> CDate(Nothing) Then
                If d < Now Then
                    dgwRecurrence.Rows(i).DefaultCellStyle.BackColor = Color.Gray
                End If
            End If
        Next
        cmd.Connection.Close()
        populatingReccurence = False
    End Sub
    ''' <summary>
    ''' Same query, row building and gray shading as populateRecurrence, but with no customer or
    ''' item filter, so every item that is not soft-deleted is listed.
    ''' </summary>
    Private Sub populateRecurrence_dg()
        populatingReccurence = True
        dgwRecurrence.Rows.Clear()

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select i.itemcode, r.recurrence_item_uuid, r.itemuuid, CONVERT(nvarchar(50), r.startdate,23) as startdate, " & _
            "CONVERT(nvarchar(50), r.enddate,23) as enddate, p.transno, COALESCE(r.status,'') as status, c.comname, c.customeruuid, pp.amount, posdtl.posuuid,pp.paidamount , " & _
            "rs.recurr_status_name, COALESCE(rs.recurr_status_uuid,'') as recurr_status_uuid , pt.name, " & _
            "DATEDIFF(d, getdate(),r.enddate) AS days " & _
            "From recurrence_item r " & _
            "Left Join inventoryitem i On r.itemuuid = i.itemuuid " & _
            "Left Join posdetail posdtl On r.refuuid = posdtl.posdetailuuid " & _
            "Left Join pos p On posdtl.posuuid = p.posuuid " & _
            "Left Join customer c On r.customeruuid = c.customeruuid " & _
            "Left Join pos_payment pp On p.posuuid = pp.posuuid " & _
            "Left Join recurrence_status rs On r.recurr_status_uuid = rs.recurr_status_uuid " & _
            "Left Join pos_detail_ext On posdtl.posdetailuuid = pos_detail_ext.posdtluuid " & _
            "Left Join itemprice On pos_detail_ext.priceuuid = itemprice.priceuuid " & _
            "Left Join payment_type pt On itemprice.payment_type_id = pt.payment_type_id " & _
            "where (r.offline is null or r.offline <>3) order by enddate desc"
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader

        Dim iNumber As Integer = 1
        While reader.Read
            Dim stD As String = ""

            Try
                stD = Date.Parse(reader("startdate")).ToString("dd MMM yyyy")
            Catch ex As Exception

            End Try

            Dim endD As String = ""


            Try
                endD = Date.Parse(reader("enddate")).ToString("dd MMM yyyy")
            Catch ex As Exception

            End Try

            Dim row As Object() = New Object() {iNumber.ToString, reader("recurrence_item_uuid"), reader("itemcode"), reader("itemuuid"), stD, endD, reader("name"), reader("transno"), reader("comname"), reader("customeruuid"), reader("status"), reader("recurr_status_name"), reader("recurr_status_uuid"), reader("amount"), reader("paidamount"), reader("days"), reader("posuuid")}

            dgwRecurrence.Rows.Add(row)
            iNumber = iNumber + 1
        End While
        reader.Close()

        For i As Integer = 0 To dgwRecurrence.Rows.Count - 1 Step +1
            Dim d As Date = Nothing
            Try
                d = Date.Parse(CStr(dgwRecurrence("enddate", i).Value))
            Catch ex As Exception

            End Try

            If d <> CDate(Nothing) Then
                If d < Now Then
                    dgwRecurrence.Rows(i).DefaultCellStyle.BackColor = Color.Gray
                End If
            End If
        Next
        cmd.Connection.Close()
        populatingReccurence = False
    End Sub
    ''' <summary>
    ''' Columns must exist before any fill, so layoutRecurrence runs first. Then the contact grid
    ''' and the status combo are loaded.
    ''' </summary>
    Private Sub frmRecurrence_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        layoutRecurrence()
        populateContacts_dg()
        populateRecurrence_status()

        dtpStartDate.CustomFormat = "dd MMM yyyy"
        dtpEndDate.CustomFormat = "dd MMM yyyy"
    End Sub

    ''' <summary>
    ''' Turns the filter checkboxes into arguments. A days value of -1 means no days filter, and an
    ''' unchecked end date is passed as CDate(Nothing). getContact_recurrence treats that as no date
    ''' filter because its year is below 1950.
    ''' </summary>
    Private Sub populateContacts_dg()
        dgwRecurrence.Rows.Clear()
        Dim dayMinToEnd As Integer = -1
        If chkDaysLeft.Checked Then
            dayMinToEnd = CType(nuDaysMin.Value, Integer)
        End If

        If chkDateEnd.Checked = True Then
            getContact_recurrence(dtpSearchEndDate.Value, dayMinToEnd)
        Else
            getContact_recurrence(CDate(Nothing), dayMinToEnd)
        End If
    End Sub
    ''' <summary>
    ''' Kept at form level and reused. getContact_recurrence clears and refills it and binds it
    ''' again as the grid's DataSource.
    ''' </summary>
    Dim recurrListDT As New DataTable
    ''' <summary>
    ''' Returns one row per customer and item. Every other column is wrapped in max() so it can
    ''' stand beside the GROUP BY. The days filter applies only together with a date; chkDaysLeft
    ''' alone has no effect.
    ''' </summary>
    Sub getContact_recurrence(ByVal enddate As Date, ByVal dayMinToEnd As Integer)
        Dim wherecls As String = ""

        Dim dayselect As String = "max(DATEDIFF(day, getdate(), r.enddate)) AS days"

        ' With a date, the groups kept are those whose latest end date equals it. With a days
        ' value too, that condition is replaced: DATEDIFF(day, enddate, date) is the search date
        ' minus the end date, so a value of 7 keeps groups whose end date lies 7 days before the
        ' search date. The days column is then measured from the search date instead of today.
        If enddate.Year > 1950 Then
            wherecls = "having max(CONVERT(NVARCHAR(50), r.enddate, 23)) = '" & enddate.ToString("yyyy-MM-dd") & "'"

            If dayMinToEnd >= 0 Then
                wherecls = "having max(DATEDIFF(day, r.enddate, '" & enddate.ToString("yyyy-MM-dd") & "')) = " & dayMinToEnd
                dayselect = "max(DATEDIFF(day, r.enddate, '" & enddate.ToString("yyyy-MM-dd") & "')) AS days"
            End If


        End If

        Dim statusCls As String = ""
        ' Only the exact texts "close" and "open" filter by status. Any other combo text lists
        ' both.
        If cboStatus_search.Text = "close" Then
            statusCls = " AND ( r.STATUS = 'close' ) "
        ElseIf cboStatus_search.Text = "open" Then
            statusCls = " AND ( r.STATUS = 'open' ) "
        End If


        ' ORDER BY days ASC puts the most overdue groups first, because their days are negative,
        ' followed by those nearest to expiry.
        Dim cmdstr As String = "SELECT max(COALESCE(c.comname,'')) as comname, max(i.itemcode) as itemcode, max(COALESCE(c.customeruuid,'')) as customeruuid, max(COALESCE(c.office_no,'')) AS mobileno," & _
            "max(c.job_position) as job_position, max(c.job_field) as job_field, max(c.job_company) as job_company ,max(COALESCE(c.email,'')) as email ,max(c.contact_person) as contact_person ,max(convert(NVARCHAR(50), c.dob, 20)) AS dateofbirth " & vbCrLf & _
            ",max(c.credit_balance_decimal) as credit_balance_decimal ,max(r.recurrence_item_uuid) as recurrence_item_uuid ,max(CONVERT(NVARCHAR(50), r.startdate, 23)) AS startdate " & vbCrLf & _
            ",max(CONVERT(NVARCHAR(50), r.enddate, 23)) AS enddate ,max(r.itemuuid) as itemuuid ,max(COALESCE(r.STATUS, '')) AS status , " & dayselect & " FROM recurrence_item r " & _
            "left JOIN  customer c  ON r.customeruuid =c.customeruuid " & _
            "left join inventoryitem i on r.itemuuid = i.itemuuid " & _
            "WHERE ( c.offline != '3' OR c.offline IS NULL ) " & _
            statusCls & _
            "GROUP BY c.customeruuid, i.itemuuid " & wherecls & " ORDER BY days ASC "

        cmdstr = tsql_mysql.t_my_select(cmdstr)
        recurrListDT.Clear()
        Dim da As SqlClient.SqlDataAdapter = getAdp(cmdstr)
        da.Fill(recurrListDT)
        gcContact.DataSource = recurrListDT

        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        ' Hides every bound column, then shows and captions only the six listed fields. Fields
        ' added to the query stay hidden unless a case is added here.
        For Each col In gvContact.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "comname"
                    col.Caption = "Contact"
                    col.Visible = True
                Case "itemcode"
                    col.Caption = "Item"
                    col.Visible = True
                Case "mobileno"
                    col.Caption = "Mobile No"
                    col.Visible = True
                Case "email"
                    col.Visible = True
                    col.Caption = "Email"
                Case "enddate"
                    col.Visible = True
                    col.Caption = "End date"
                Case "days"
                    col.Visible = True
                    col.Caption = "Days"
            End Select
        Next

    End Sub

    Private Sub RecurrenceStatusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecurrenceStatusToolStripMenuItem.Click
        frmRecurrence_status.ShowDialog()
    End Sub

    ''' <summary>
    ''' Fills the status combo with uuid as value and name as text. SelectedIndex -1 leaves nothing
    ''' chosen, which btnUpdate_Click rejects until a status is picked.
    ''' </summary>
    Private Sub populateRecurrence_status()
        Dim dt As New DataTable
        Dim da As SqlClient.SqlDataAdapter = getAdp("Select recurr_status_name, recurr_status_uuid from recurrence_status r where offline is not null and offline <>3")
        da.Fill(dt)
        cboRecurrenceStatus.DataSource = dt
        cboRecurrenceStatus.ValueMember = "recurr_status_uuid"
        cboRecurrenceStatus.DisplayMember = "recurr_status_name"
        cboRecurrenceStatus.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Copies the entered row into the edit controls. Refills are skipped through
    ''' populatingReccurence. The start and end dates are converted back from their displayed "dd
    ''' MMM yyyy" text.
    ''' </summary>
    Private Sub dgwRecurrence_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgwRecurrence.CellEnter
        If populatingReccurence = False And dgwRecurrence.CurrentRow.Index >= 0 Then
            dgwRecurrence.CommitEdit(DataGridViewDataErrorContexts.CurrentCellChange)
            Dim status As String = CStr(dgwRecurrence("status", dgwRecurrence.CurrentRow.Index).Value)
            Dim customeruuid As String = CStr(dgwRecurrence("customeruuid", dgwRecurrence.CurrentRow.Index).Value)
            Dim recurr_status_uuid As String = CStr(dgwRecurrence("recurr_status_uuid", dgwRecurrence.CurrentRow.Index).Value)
            Dim startdate As Date = CDate(dgwRecurrence("startdate", dgwRecurrence.CurrentRow.Index).Value)
            Dim endDate As Date = CDate(dgwRecurrence("enddate", dgwRecurrence.CurrentRow.Index).Value)

            Dim recurrence_item_uuid As String = CStr(dgwRecurrence("recurrence_item_uuid", dgwRecurrence.CurrentRow.Index).Value)
            Dim posuuid As String = dgwRecurrence("posuuid", dgwRecurrence.CurrentRow.Index).Value.ToString

            cboStatus.Text = status
            cboStatus.Tag = recurrence_item_uuid
            cboRecurrenceStatus.SelectedValue = recurr_status_uuid
            cboRecurrenceStatus.Tag = customeruuid

            dtpStartDate.Value = Date.Parse(startdate)
            dtpStartDate.Tag = posuuid
            dtpEndDate.Value = Date.Parse(endDate)

        End If
    End Sub

    ''' <summary>
    ''' Empties the edit controls and Tags after an update or delete. The Tags become "" rather than
    ''' Nothing.
    ''' </summary>
    Private Sub clear()
        cboStatus.Text = ""
        cboStatus.Tag = ""
        cboRecurrenceStatus.SelectedValue = -1
        cboRecurrenceStatus.Tag = ""
        dtpStartDate.Tag = ""
        dtpStartDate.Value = Now
        dtpEndDate.Value = Now
    End Sub

    ''' <summary>
    ''' Saves the edit controls onto the item whose uuid is in cboStatus.Tag. Dates are sent as
    ''' yyyy-MM-dd text. Offline is set to 2, unlike the 3 that Delete sets, so the item stays
    ''' listed.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If dtpStartDate.Tag Is Nothing Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("Please select a recurrence.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        If cboRecurrenceStatus.SelectedValue Is Nothing Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("Please select a recurrence status", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim stdt As String = dtpStartDate.Value.ToString("yyyy-MM-dd")
        Dim edndt As String = dtpEndDate.Value.ToString("yyyy-MM-dd")
        ' The customer is read before clear() empties cboRecurrenceStatus.Tag; otherwise the
        ' refresh below would get "" and list items for every customer.
        Dim customeruuid As String = cboRecurrenceStatus.Tag

        cmd.CommandText = "UPDATE recurrence_item set recurr_status_uuid=@recurr_status_uuid, " & _
            "status=@status, " & _
            "startdate=@startdate, " & _
            "enddate=@enddate, " & _
            "offline =2 " & _
            "where recurrence_item_uuid=@recurrence_item_uuid"
        cmd.Parameters.AddWithValue("@recurr_status_uuid", cboRecurrenceStatus.SelectedValue)
        cmd.Parameters.AddWithValue("@status", cboStatus.Text)
        cmd.Parameters.AddWithValue("@startdate", stdt)
        cmd.Parameters.AddWithValue("@enddate", edndt)
        cmd.Parameters.AddWithValue("@recurrence_item_uuid", cboStatus.Tag.ToString)

        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        MsgBox("Recurrence Item Updated")

        clear()


        ' Refreshes only the detail grid. gvContact keeps its grouped values until Filter is
        ' pressed again.
        populateRecurrence(customeruuid)
    End Sub

    ''' <summary>
    ''' Soft delete: offline = 3 hides the item from every list query in this form, while the row
    ''' stays in the table.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim stdt As String = dtpStartDate.Value.ToString("yyyy-MM-dd")
        Dim edndt As String = dtpEndDate.Value.ToString("yyyy-MM-dd")
        ' Captured before clear() for the same reason as in btnUpdate_Click.
        Dim customeruuid As String = cboRecurrenceStatus.Tag

        cmd.CommandText = "UPDATE recurrence_item set offline = 3 where recurrence_item_uuid=@recurrence_item_uuid"
        cmd.Parameters.AddWithValue("@recurrence_item_uuid", cboStatus.Tag.ToString)

        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
        MsgBox("Recurrence Item Deleted")

        clear()


        populateRecurrence(customeruuid)
    End Sub

    Private Sub btnFilter_Click(sender As Object, e As EventArgs) Handles btnFilter.Click
        populateContacts_dg()
    End Sub

    ''' <summary>
    ''' Uses the posuuid that CellEnter stored in dtpStartDate.Tag. CStr of Nothing gives "", so a
    ''' form where no row was ever entered is also stopped by the empty check.
    ''' </summary>
    Private Sub btnNewReceipt_Click(sender As Object, e As EventArgs) Handles btnNewReceipt.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim posuuid As String = CStr(dtpStartDate.Tag)
        If posuuid = "" Then
            MsgBox("Please select a receipt to copy from.")
            Exit Sub
        End If

        pos_cls.pos_btnCopyClick(True, posuuid, False)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the stored receipt into the POS and the frmdocPIM3x form. Any exception is swallowed,
    ''' and the form closes whether or not loading succeeded.
    ''' </summary>
    Private Sub btnEditReceipt_Click(sender As Object, e As EventArgs) Handles btnEditReceipt.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim posuuid As String = CStr(dtpStartDate.Tag)
        If posuuid = "" Then
            MsgBox("No receipt selected.")
            Exit Sub
        End If

        Try
            pos_cls.populatePOS(posuuid, False, "", False)
            frmdocPIM3x.loadPIMWithReceipt(posuuid)
        Catch ex As Exception

        End Try

        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the recipient list for frmiSMS3x from the gvContact selection. The same command is
    ''' reused, so its parameters are cleared for each row. A missing customer makes ExecuteScalar
    ''' return Nothing, and CStr turns that into "".
    ''' </summary>
    Private Sub BulkSMSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BulkSMSToolStripMenuItem.Click
        frmiSMS3x.txtMsg.Text = ""
        frmiSMS3x.chkLongMsg.Checked = False
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim iRow As Integer = 0
        Dim allphoneNo As String = ""

        Dim phoneNo As String = ""

        Dim selected_custuuid As New ArrayList

        For Each i As Integer In gvContact.GetSelectedRows

            Dim custUUID As String = gvContact.GetDataRow(i)("customeruuid").ToString
            selected_custuuid.Add(custUUID)

            cmd.CommandText = "Select COALESCE(office_no,'') as phoneno From customer where companyid=@companyid and customeruuid=@customeruuid"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@customeruuid", custUUID)
            phoneNo = CStr(cmd.ExecuteScalar)

            ' Joins with ";". With numbers a, b, c the result is "a;b;c". A leading empty number
            ' is dropped because the next one replaces it; later empty numbers leave ";;" behind.
            If allphoneNo = "" Then
                allphoneNo = phoneNo
            Else
                allphoneNo = allphoneNo & ";" & phoneNo
            End If

        Next
        cmd.Connection.Close()

        frmiSMS3x.txtPhoneNo.Text = allphoneNo

        frmiSMS3x.selected_custuuid = selected_custuuid
        frmiSMS3x.Show()
    End Sub

    ''' <summary>
    ''' Collects the selected customer uuids the same way as the bulk SMS handler. Only the uuid
    ''' list reaches frmIsmsSentHistory.
    ''' </summary>
    Private Sub CompareSMSSentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CompareSMSSentToolStripMenuItem.Click
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim iRow As Integer = 0
        Dim allphoneNo As String = ""

        Dim phoneNo As String = ""

        Dim selected_custuuid As New ArrayList

        For Each i As Integer In gvContact.GetSelectedRows

            Dim custUUID As String = gvContact.GetDataRow(i)("customeruuid").ToString
            selected_custuuid.Add(custUUID)

            cmd.CommandText = "Select COALESCE(office_no,'') as phoneno From customer where companyid=@companyid and customeruuid=@customeruuid"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@customeruuid", custUUID)
            phoneNo = CStr(cmd.ExecuteScalar)

            If allphoneNo = "" Then
                allphoneNo = phoneNo
            Else
                allphoneNo = allphoneNo & ";" & phoneNo
            End If

        Next
        cmd.Connection.Close()


        frmIsmsSentHistory.selected_custuuid = selected_custuuid
        frmIsmsSentHistory.Show()
    End Sub

    ''' <summary>
    ''' Reads email and phone for each selected customer and joins each list with ";". Each reader
    ''' is closed before the next iteration because the single open connection cannot run a new
    ''' command while a reader is open.
    ''' </summary>
    Private Sub EmailToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmailToolStripMenuItem.Click
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim allEmail As String = ""
        Dim allPhoneNo As String = ""

        For Each i As Integer In gvContact.GetSelectedRows

            Dim custUUID As String = gvContact.GetDataRow(i)("customeruuid").ToString

            cmd.CommandText = "Select COALESCE(email,'') as email,  COALESCE(office_no,'') as phoneno  From customer where companyid=@companyid and customeruuid=@customeruuid"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@customeruuid", custUUID)
            Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
            While reader.Read
                Dim email As String = ""
                Dim phoneNo As String = ""

                email = CStr(reader("email"))
                phoneNo = CStr(reader("phoneno"))

                If allPhoneNo = "" Then
                    allPhoneNo = phoneNo
                Else
                    allPhoneNo = allPhoneNo & ";" & phoneNo
                End If

                If allEmail = "" Then
                    allEmail = email
                Else
                    allEmail = allEmail & ";" & email
                End If
            End While
            reader.Close()
        Next
        cmd.Connection.Close()

        ' Reset runs first so that the new addresses and the blank editable HTML body replace
        ' whatever the widget held before.
        frmiSMSEmail_widget.btnReset.PerformClick()
        frmiSMSEmail_widget.emailString(allEmail)
        frmiSMSEmail_widget.txtPhones.Text = allPhoneNo
        Dim html_str As String = "<HTML><BODY contentEditable='true'></BODY></HTML>"
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = html_str
        frmiSMSEmail_widget.reset_text = True
        frmiSMSEmail_widget.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds one text line per selected contact and joins the lines with &lt;br/&gt; inside an
    ''' editable HTML body, which is then sent through the email widget.
    ''' </summary>
    Private Sub SendContactInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SendContactInfoToolStripMenuItem.Click
        Dim htmlstr As String = ""
        Dim allmsg As String = ""

        For Each i As Integer In gvContact.GetSelectedRows
            Dim custUUID As String = gvContact.GetDataRow(i)("customeruuid").ToString

            Dim contact As Contacts.struct_contact = contact_dll.selectContact(custUUID, True)

            Dim msg As String = "Name: " & contact.name
            str_dll.concat(msg, ", Addr: ", contact.address, True)
            str_dll.concat(msg, ", Email: ", contact.email, True)
            str_dll.concat(msg, ", ph: ", contact.phone1, True)
            str_dll.concat(msg, ", ", contact.phone2, True)
            str_dll.concat(msg, ", ", contact.phone3, True)
            str_dll.concat(msg, ", ", contact.jobCompany, True)


            If allmsg = "" Then
                allmsg = msg
            Else
                allmsg = allmsg & "<br/>" & msg
            End If
        Next
        htmlstr = "<HTML><BODY contentEditable='true'>" & allmsg & "</BODY></HTML>"

        ' reset_text is false only while the dialog is open with this prepared body, and is set
        ' back to true afterwards.
        frmiSMSEmail_widget.reset_text = False
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = htmlstr
        frmiSMSEmail_widget.txtSubject.Text = "Contact Info"
        frmiSMSEmail_widget.ShowDialog()
        frmiSMSEmail_widget.reset_text = True
    End Sub

    Private Sub PresetEmailSMSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PresetEmailSMSToolStripMenuItem.Click
        frmPresetAddress.ShowDialog()
    End Sub

    Private Sub RecurrenceByStatusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecurrenceByStatusToolStripMenuItem.Click
        ' Report range from the first day of this month to the first day of next month. Year and
        ' month are both taken from Now.AddMonths(1), so in December the end rolls over to January
        ' of the next year.
        frmReportOption.loadReport(frmReportOption.reportName.RecurrenceByStatus, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub

    ''' <summary>
    ''' Repaints only past end dates in gvContact. Today or later returns early and is drawn
    ''' normally. A past date shows its negative day count on a pink gradient; an end date three
    ''' days ago reads "-3 day(s)". e.Handled stops the grid from drawing its default text on top.
    ''' </summary>
    Private Sub gvContact_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvContact.CustomDrawCell
        If e.Column.FieldName = "enddate" Then
            If e.CellValue.ToString <> "" Then
                ' The cell holds yyyy-mm-dd text from the query and is converted implicitly to
                ' Date.
                Dim cellValue As Date = e.CellValue

                If cellValue >= Date.Today Then
                    Exit Sub
                End If

                Dim cellText As String = ""

                If cellValue < Date.Today Then
                    cellText = (cellValue - Date.Today).Days.ToString & " day(s)"
                Else
                    cellText = e.DisplayText
                End If


                Dim g As New Drawing2D.LinearGradientBrush(e.Bounds, Color.Pink, Color.White, Drawing2D.LinearGradientMode.ForwardDiagonal)
                Using g
                    e.Cache.FillRectangle(g, e.Bounds)
                End Using

                e.Cache.DrawString(cellText, e.Appearance.Font, Brushes.Black, e.Bounds, StringFormat.GenericDefault)

                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows 1-based row numbers in the indicator column. Negative handles, such as the header or
    ''' group rows, keep their default text.
    ''' </summary>
    Private Sub gvContact_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvContact.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1)
        End If
    End Sub

    ''' <summary>
    ''' Loads the detail grid for the clicked customer. populateRecurrence reads the item from the
    ''' same focused row.
    ''' </summary>
    Private Sub gvContact_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvContact.RowClick
        Dim customeruuid As String = gvContact.GetDataRow(gvContact.FocusedRowHandle)("customeruuid").ToString

        populateRecurrence(customeruuid)
    End Sub

    ''' <summary>
    ''' Keeps the contact grid filling the top panel below the search panel.
    ''' </summary>
    Private Sub frmRecurrence_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        gcContact.Height = SplitContainer2.Panel1.Height - p_SearchRecurr.Height
    End Sub

    Private Sub gcContact_Click(sender As Object, e As EventArgs) Handles gcContact.Click

    End Sub

    ''' <summary>
    ''' Disposing the default frmSetting3x instance first makes Show create a fresh one. The tree is
    ''' then moved to the "Recurrence Reminder" node, and that page is loaded when the node exists.
    ''' Errors are swallowed.
    ''' </summary>
    Private Sub SettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem.Click
        frmSetting3x.Dispose()
        Try


            frmSetting3x.Show()

            Dim r As DevExpress.XtraTreeList.Nodes.TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Recurrence Reminder")
            If r IsNot Nothing Then
                frmSetting3x.SettingList.FocusedNode = r
                frmSetting3x.recurrence_reminder()
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
