' Lets a user view and edit a contact's customer-group memberships and record payments against a
' membership, using two DevExpress grids: gvGroup for memberships and gvPaymentMatrix for that
' membership's payment rows. populateContactGroup loads and configures the membership grid and
' wires its event handlers. btnPayment_Click takes the focused membership and asks
' frmDateSelection which scheduled dates to pay. It then inserts one payment row per chosen date,
' moves the membership's stopdate forward and reloads the payment grid through
' populate_groupPayment. selectedCustomeruuid and WELSALIX3x.companyid scope every query, so both
' must be set before these methods run.
Imports DevExpress.XtraGrid.Views.Grid
Imports ixlavel
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls


Partial Public Class frmContactEdit4x
    Inherits System.Windows.Forms.Form

    Private Sub populateContactGroup()
        ' With no customer selected the membership grid is disabled and left unbound, so nothing
        ' else here gets rows to work on.
        If selectedCustomeruuid = "" Then
            gcGroup.Enabled = False
            Return
        End If

        gcGroup.Enabled = True


        ' The left join keeps a membership row even when its group definition is gone; the group
        ' columns then come back as DBNull. Rows with offline 3 are excluded.
        Dim sql As String = "SELECT cgm.groupuuid, cgm.cguuid, cgm.customeruuid, cg.groupname, cg.recurrence_times_yearly, " & _
            "cgm.joindate, cgm.stopdate, cg.registrationfee, cg.adminfee, cg.processingfee, cg.otherfee, cgm.recurrencefee, cg.start_on, cg.itemuuid " & _
            "FROM customer_group_matrix cgm " & _
            "left join customer_group cg on cgm.groupuuid = cg.groupuuid " & _
            "where cgm.companyid = @companyid and cgm.customeruuid = @customeruuid and cgm.offline !=3 " & _
            "Order by cg.groupname "

        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", selectedCustomeruuid)
        adp.Fill(dt)
        dt.TableName = "customer_group_matrix"

        gcGroup.DataSource = dt
        gcGroup.RefreshDataSource()
        gvGroup.RefreshData()


        ' Editing follows chkEditContactGroup, while adding and deleting rows is switched on
        ' regardless; new rows are entered at the top.
        gcGroup.UseEmbeddedNavigator = True
        gvGroup.RefreshData()
        gvGroup.OptionsView.ShowAutoFilterRow = True

        With gvGroup
            .OptionsBehavior.Editable = chkEditContactGroup.Checked
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = NewItemRowPosition.Top

            .ViewCaption = "Customer Group"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' Each handler is removed before it is added, so calling this method again does not
            ' subscribe the same handler twice and fire it twice per event.
            RemoveHandler .RowDeleting, AddressOf RowDeletingCustGroup
            RemoveHandler .CustomRowCellEdit, AddressOf CustomRowCellEdit_Contactgroup
            RemoveHandler .RowUpdated, AddressOf RowUpdatedCustGroup

            AddHandler .RowDeleting, AddressOf RowDeletingCustGroup
            AddHandler .CustomRowCellEdit, AddressOf CustomRowCellEdit_Contactgroup
            AddHandler .RowUpdated, AddressOf RowUpdatedCustGroup
        End With


        Dim legroupuuid As RepositoryItemLookUpEdit


        ' The lookup source lists every group for the company that is not offline 3, not just the
        ' customer's own groups, so any group can be picked for a new membership row.
        Dim dtGroupname As New DataTable
        Dim sqlGroupname As String = "Select groupname, groupuuid, recurrence_times_yearly, registrationfee, adminfee, processingfee, otherfee, recurrencefee, start_on " & _
                                     "From customer_group where companyid=@companyid and offline!=3 order by groupname"
        Dim adpGroupname As SqlDataAdapter = getAdp(sqlGroupname)
        adpGroupname.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adpGroupname.Fill(dtGroupname)
        legroupuuid = New RepositoryItemLookUpEdit
        legroupuuid.Name = "legroupuuid"
        legroupuuid.DataSource = dtGroupname
        legroupuuid.DisplayMember = "groupname"
        legroupuuid.ValueMember = "groupuuid"
        legroupuuid.NullText = ""
        legroupuuid.PopulateColumns()

        Dim groupuuidColumn As LookUpColumnInfo
        ' Every lookup column starts hidden and only the named ones are shown with captions, so
        ' the drop-down shows the group name plus its schedule and fee details while groupuuid
        ' stays the hidden value.
        For Each groupuuidColumn In legroupuuid.Columns
            groupuuidColumn.Visible = False
            Select Case groupuuidColumn.FieldName
                Case "groupname"
                    groupuuidColumn.Visible = True
                    groupuuidColumn.Caption = "Group Name"
                Case "recurrence_times_yearly"
                    groupuuidColumn.Visible = True
                    groupuuidColumn.Caption = "Times Yearly"
                Case "registrationfee"
                    groupuuidColumn.Visible = True
                    groupuuidColumn.Caption = "Reg Fee"
                Case "adminfee"
                    groupuuidColumn.Visible = True
                    groupuuidColumn.Caption = "Admin Fee"
                Case "processingfee"
                    groupuuidColumn.Visible = True
                    groupuuidColumn.Caption = "Processing Fee"
                Case "otherfee"
                    groupuuidColumn.Visible = True
                    groupuuidColumn.Caption = "Other Fee"
                Case "recurrencefee"
                    groupuuidColumn.Visible = True
                    groupuuidColumn.Caption = "Recurrence Fee"
                Case "start_on"
                    groupuuidColumn.Visible = True
                    groupuuidColumn.Caption = "Start On"
            End Select
        Next
        legroupuuid.PopupWidth = 550
        If Not gcGroup.RepositoryItems.Contains(legroupuuid) Then gcGroup.RepositoryItems.Add(legroupuuid)

        ' Grid columns follow the same rule: all are hidden and kept out of the customization form
        ' unless listed, so cguuid, customeruuid, itemuuid and otherfee stay bound but never
        ' appear. The groupuuid column shows the group name through the lookup.
        Dim column As GridColumn
        For Each column In gvGroup.Columns
            column.Visible = False
            column.OptionsColumn.ShowInCustomizationForm = False
            Select Case column.FieldName
                Case "groupuuid"
                    column.ColumnEdit = legroupuuid
                    column.Visible = True
                    column.Caption = "Group Name"
                Case "recurrence_times_yearly"
                    column.Visible = True
                    column.Caption = "Yearly Pay Times"
                Case "joindate"
                    column.Visible = True
                    column.Caption = "Join Date"
                Case "stopdate"
                    column.Visible = True
                    column.Caption = "Stop Date"
                Case "registrationfee"
                    column.Visible = True
                    column.Caption = "Reg Fee"
                Case "adminfee"
                    column.Visible = True
                    column.Caption = "Admin Fee"
                Case "processingfee"
                    column.Visible = True
                    column.Caption = "Processing Fee"
                Case "recurrencefee"
                    column.Visible = True
                    column.Caption = "Recurrence Fee"
                Case "start_on"
                    column.Visible = True
                    column.Caption = "Start on"
            End Select
        Next

    End Sub

    Private Sub btnPayment_Click(sender As Object, e As EventArgs) Handles btnPayment.Click
        ' Payments are refused while the grid is in edit mode, so they are never built from a row
        ' holding uncommitted edits.
        If gvGroup.OptionsBehavior.Editable = True Then
            Dim sktop As New frmTopMsgBox
            sktop.showMsg("Please end edit first.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Return

        End If
        Dim dr As DataRow = gvGroup.GetFocusedDataRow
        If dr IsNot Nothing Then
            Dim groupname As String = dr("groupname").ToString
            Dim cguuid As String = dr("cguuid").ToString
            Dim groupuuid As String = dr("groupuuid").ToString
            ' A null joindate or stopdate falls back to now. A value that is present but fails to
            ' parse becomes Date.MinValue, because TryParse sets its output to that on failure.
            Dim joindate_date As Date = Now

            If Not IsDBNull(dr("joindate")) Then
                Date.TryParse(dr("joindate").ToString, joindate_date)
                Dim joindate As String = joindate_date.ToString("yyyy-MM-dd")
            End If

            Dim stopdate_date As Date = Now
            If Not IsDBNull(dr("stopdate")) Then
                Date.TryParse(dr("stopdate").ToString, stopdate_date)
                Dim stopdate As String = stopdate_date.ToString("yyyy-MM-dd")
            End If


            Dim recurrencefee As Double = Val(dr("recurrencefee").ToString)
            Dim recurrence_times_yearly As Integer = Val(dr("recurrence_times_yearly").ToString)
            ' A missing or non-positive frequency is treated as 12 times a year. This also keeps
            ' the later 12 / recurrence_times_yearly division away from zero.
            If recurrence_times_yearly < 1 Then
                recurrence_times_yearly = 12
            End If

            ' With a null start_on, startdate stays at the default Date value when it is passed to
            ' getRecurrenceDate.
            Dim startdate As Date
            If Not IsDBNull(dr("start_on")) Then
                startdate = dr("start_on")
            End If
            Dim itemuuid As String = dr("itemuuid").ToString


            Dim rs As New clsContact3x
            ' getRecurrenceDate builds the candidate dates from the start date, the stop date and
            ' the yearly frequency, and frmDateSelection offers them for the user to pick.
            Dim recur_date As ArrayList = rs.getRecurrenceDate(startdate, stopdate_date, recurrence_times_yearly)

            Dim f As New frmDateSelection(recur_date, stopdate_date, frmDateSelection.dateselection_display.PaymentAmount_show, itemuuid)
            f.dtpPaymentDate.Value = Now
            f.ShowDialog()
            Dim sd As ArrayList = f.selected_datelist
            ' A Nothing list is taken as the dialog being cancelled, and nothing is written.
            If sd Is Nothing Then Exit Sub

            Dim amount_each As Double = 0
            ' The amount typed in the dialog is split evenly across the selected dates; for
            ' example 300 over 3 dates records 100 on each row. The full scheduled recurrencefee
            ' is stored separately as schedule_amount.
            If sd.Count > 0 Then amount_each = Val(f.txtPaymentAmount.Text) / sd.Count
            Dim paymentdate As Date = f.dtpPaymentDate.Value
            Dim latest_stopdate As Date

            ' One command and connection serve every insert and the final update. Parameters are
            ' cleared before each statement so names from the previous one do not linger.
            Dim dgMatrix As SqlCommand = getCmd()
            dgMatrix.Connection.Open()
            For Each d As Date In sd
                Dim uuid As Guid = Guid.NewGuid
                Dim pid As String = uuid.ToString

                ' Each selected date gets its own payment row with a fresh GUID, the label
                ' 'Initial Payment', the shared payment date and offline '1'.
                dgMatrix.CommandText = "Insert into customer_group_matrix_payment " &
                    "(cgpaymentuuid, customeruuid, groupuuid, cguuid,schedule_date,schedule_amount, " &
                    "payment_name, payment_date, payment_amount,companyid, created_on, offline) values " &
                    "(@cgpaymentuuid, @customeruuid, @groupuuid, @cguuid, @schedule_date, @schedule_amount, " &
                    "'Initial Payment', @payment_date, @payment_amount, @companyid, " &
                    "@created_on, '1')"
                dgMatrix.Parameters.Clear()
                dgMatrix.Parameters.AddWithValue("@cgpaymentuuid", pid)
                dgMatrix.Parameters.AddWithValue("@customeruuid", If(selectedCustomeruuid, ""))
                dgMatrix.Parameters.AddWithValue("@groupuuid", groupuuid)
                dgMatrix.Parameters.AddWithValue("@cguuid", cguuid)
                dgMatrix.Parameters.AddWithValue("@schedule_date", d.ToString("yyyy-MM-dd"))
                dgMatrix.Parameters.AddWithValue("@schedule_amount", CStr(recurrencefee))
                dgMatrix.Parameters.AddWithValue("@payment_date", paymentdate.ToString("yyyy-MM-dd"))
                dgMatrix.Parameters.AddWithValue("@payment_amount", amount_each.ToString)
                dgMatrix.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                dgMatrix.Parameters.AddWithValue("@created_on", System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                dgMatrix.ExecuteNonQuery()

                ' latest_stopdate starts at the default Date, which equals Nothing. The first date
                ' is therefore always taken and later ones replace it only when newer, leaving the
                ' latest selected date.
                If latest_stopdate = Nothing Then
                    latest_stopdate = d
                Else
                    If d > latest_stopdate Then latest_stopdate = d
                End If
            Next

            ' The new stop date is one period after the latest paid date. The period is 12 /
            ' frequency months, so 4 times a year gives 3 months and 12 gives 1. The Double result
            ' is rounded to a whole number of months, so 5 times a year (2.4) gives 2.
            Dim newStopdate As Date = latest_stopdate.AddMonths(12 / recurrence_times_yearly)

            ' The membership is marked offline '2' with its new stopdate. The focused DataRow is
            ' also updated so the membership grid shows the new date without a reload.
            dgMatrix.CommandText = "Update customer_group_matrix set stopdate=@stopdate, offline = '2' where cguuid = @cguuid"
            dgMatrix.Parameters.Clear()
            dgMatrix.Parameters.AddWithValue("@stopdate", newStopdate.ToString("yyyy-MM-dd"))
            dgMatrix.Parameters.AddWithValue("@cguuid", cguuid)
            dgMatrix.ExecuteNonQuery()
            dr("stopdate") = newStopdate
            dgMatrix.Connection.Close()
            populate_groupPayment()
        Else
            MsgBox("Please select a contact group to make payment", , "No group")
        End If
    End Sub

    Private Sub populate_groupPayment()
        ' The payment list belongs to the focused membership row and is keyed by its cguuid. With
        ' no membership rows there is nothing to key on, so the method exits.
        If gvGroup.RowCount = 0 Then Exit Sub

        Dim dr As DataRow = gvGroup.GetDataRow(gvGroup.FocusedRowHandle)

        ' The coalesce calls turn missing payment names, receipts and group names into empty
        ' strings or 0, so rows without a linked POS receipt still show cleanly. Rows are kept
        ' when offline is null as well as when it is anything other than '3'.
        Dim sql As String = "SELECT [cgpaymentuuid], a.[customeruuid],a.[groupuuid],[schedule_date],[schedule_amount],[payment_date], " &
        "coalesce([payment_name], '') as payment_name, [payment_amount], coalesce([billuuid], '') as billuuid, " &
        "coalesce(p.transno, '') as transno, coalesce(amount, 0) as amount, coalesce([groupname], '') as groupname " &
        "FROM [customer_group_matrix_payment] a " &
        "left join customer_group cg on cg.groupuuid = a.groupuuid " &
        "left join pos p on a.billuuid = p.posuuid " &
        "left join pos_payment pp on pp.posuuid = p.posuuid " &
        "where a.companyid = @companyid and a.customeruuid = @customeruuid and cguuid = @cguuid and (a.offline != '3' or a.offline is null) " &
        "order by schedule_date desc;"
        ' The SQL is passed through tsql_mysql.t_my_select before it is run, so the text sent to
        ' the database may differ from the literal above.
        sql = tsql_mysql.t_my_select(sql)

        Dim dt As New DataTable
        dt.TableName = "customer_group_matrix_payment"
        ' The old source is detached before the new table is filled and bound, so the grid never
        ' shows the previous membership's payments against the new one.
        gcPaymentMatrix.DataSource = Nothing
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(selectedCustomeruuid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@cguuid", dr.Item("cguuid").ToString)
        adp.Fill(dt)
        gcPaymentMatrix.UseEmbeddedNavigator = True
        gcPaymentMatrix.DataSource = dt
        gcPaymentMatrix.RefreshDataSource()
        gvPaymentMatrix.OptionsView.ShowAutoFilterRow = True

        With gvPaymentMatrix
            .OptionsBehavior.Editable = chkEditContactGroupPayment.Checked
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .ViewCaption = "Group Payment List"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False

            ' The same remove-then-add pattern as the membership grid keeps repeated calls from
            ' stacking delete handlers.
            RemoveHandler .RowDeleting, AddressOf RowDeletingCustGroupPayment
            RemoveHandler .RowDeleted, AddressOf RowDeletedCustGroupPayment
            AddHandler .RowDeleted, AddressOf RowDeletedCustGroupPayment
            AddHandler .RowDeleting, AddressOf RowDeletingCustGroupPayment
        End With

        Dim column As GridColumn
        For Each column In gvPaymentMatrix.Columns
            column.Visible = False
            column.OptionsColumn.ShowInCustomizationForm = False
            ' schedule_amount, payment_date and payment_name get captions and formats but stay
            ' hidden by the reset above. Only the schedule date, payment amount, receipt number,
            ' receipt amount and group name are shown.
            Select Case column.FieldName
                Case "schedule_date"
                    column.Visible = True
                    column.Caption = "Schedule Date"
                    column.DisplayFormat.FormatString = "yyyy-MM-dd"
                Case "schedule_amount"
                    column.Caption = "Schedule Amount"
                Case "payment_date"
                    column.Caption = "Payment Date"
                    column.DisplayFormat.FormatString = "yyyy-MM-dd"
                Case "payment_name"
                    column.Caption = "Payment Desc"
                Case "payment_amount"
                    column.Visible = True
                    column.Caption = "Payment Amount"
                    column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    column.DisplayFormat.FormatString = "n2"
                Case "transno"
                    column.Visible = True
                    column.Caption = "Receipt No."
                Case "amount"
                    column.Visible = True
                    column.Caption = "Receipt Amt"
                    column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    column.DisplayFormat.FormatString = "n2"
                Case "groupname"
                    column.Visible = True
                    column.Caption = "Group"
            End Select
        Next
    End Sub

    Private Sub CustomRowCellEdit_Contactgroup(sender As Object, e As CustomRowCellEditEventArgs)
        ' -2147483647 is the DevExpress new-item row handle, so defaults are filled only when a
        ' group is chosen in the add row at the top of the grid, never on existing memberships.
        If e.RowHandle = -2147483647 And e.Column.FieldName = "groupuuid" Then

            Dim _repositoryItem As RepositoryItemLookUpEdit = CType(e.RepositoryItem, RepositoryItemLookUpEdit)
            Dim dr As DataRow = gvGroup.GetDataRow(e.RowHandle)

            ' The chosen groupuuid is found in the lookup's own data source to read that group's
            ' schedule and fees. A value not found there gives a negative index, and the method
            ' returns without changing the row.
            Dim indexDestination As Integer = _repositoryItem.GetDataSourceRowIndex("groupuuid", e.CellValue)
            If indexDestination < 0 Then
                Return
            End If
            Dim groupuuid As String = _repositoryItem.GetDataSourceValue("groupuuid", indexDestination)
            Dim recurrence_times_yearly As Integer = _repositoryItem.GetDataSourceValue("recurrence_times_yearly", indexDestination)
            ' The fees are held as Integer, so a fractional fee from the group is rounded to a
            ' whole number before it is copied into the new row.
            Dim registrationfee As Integer = _repositoryItem.GetDataSourceValue("registrationfee", indexDestination)
            Dim adminfee As Integer = _repositoryItem.GetDataSourceValue("adminfee", indexDestination)
            Dim processingfee As Integer = _repositoryItem.GetDataSourceValue("processingfee", indexDestination)
            Dim otherfee As Integer = _repositoryItem.GetDataSourceValue("otherfee", indexDestination)
            Dim recurrencefee As Integer = _repositoryItem.GetDataSourceValue("recurrencefee", indexDestination)
            Dim start_on As Date = _repositoryItem.GetDataSourceValue("start_on", indexDestination)

            dr("recurrence_times_yearly") = recurrence_times_yearly
            ' A new membership defaults its join date to now and copies the group's frequency,
            ' fees and start date, so btnPayment_Click has values to schedule from once the row is
            ' saved.
            dr("joindate") = Date.Now
            dr("registrationfee") = registrationfee
            dr("adminfee") = adminfee
            dr("processingfee") = processingfee
            dr("recurrencefee") = recurrencefee
            dr("groupuuid") = groupuuid
            dr("start_on") = start_on
        End If
    End Sub

End Class
