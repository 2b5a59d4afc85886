' Edits a contact's customer-group memberships and the scheduled payments under each one, and also
' provides a text search over the contact tree and automatic membership end dates.
' populateContactGroup binds the customer's memberships to gvGroup, with a lookup editor built
' from every group in the company. Focusing a membership row calls populate_groupPayment, which
' loads that membership's payments into gvPaymentMatrix. btnPayment_Click and btnNextPayment_Click
' change payments for the focused membership and then call populate_groupPayment to reload the
' list. All queries are scoped by WELSALIX3x.companyid and the form's customeruuid.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports ixlavel

Partial Public Class frmContactEdit
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the membership grid for the current customer. It can run again for another customer
    ''' because it rebinds the data and re-attaches handlers each time.
    ''' </summary>
    Private Sub populateContactGroup()
        ' Under VB string comparison, Nothing equals "", so a customer that is missing or not yet
        ' saved also disables the grid and leaves it unbound.
        If customeruuid = "" Then
            gcGroup.Enabled = False
            Exit Sub
        Else
            gcGroup.Enabled = True
        End If


        Dim repositoryItemlkeGroup As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Dim selCmd, selCmdGroup As String


        ' The left join keeps membership rows whose group no longer exists, with null group
        ' columns. The fee and schedule columns come from the group definition, except
        ' recurrencefee, which is read from the membership row itself. Rows with offline 3 are
        ' excluded.
        selCmd = "SELECT cgm.groupuuid, cgm.cguuid, cgm.customeruuid, cg.groupname, cg.recurrence_times_yearly, cgm.joindate, cgm.stopdate, cg.registrationfee, cg.adminfee, cg.processingfee, cg.otherfee, cgm.recurrencefee, cg.start_on FROM customer_group_matrix cgm left join customer_group cg on cgm.groupuuid = cg.groupuuid where cgm.companyid = @companyid and cgm.customeruuid = @customeruuid and cgm.offline !=3 Order by cg.groupname "

        Dim dtGroup As DataTable = New DataTable
        Dim adp As SqlDataAdapter
        adp = getAdp(selCmd)
        ' If(x, "") binds an empty string in place of Nothing, so the parameter always has a
        ' value.
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        adp.Fill(dtGroup)
        dtGroup.TableName = "customer_group_matrix"
        gcGroup.DataSource = dtGroup
        gcGroup.RefreshDataSource()
        gvGroup.RefreshData()

        gcGroup.UseEmbeddedNavigator = True
        gvGroup.RefreshData()
        With gvGroup
            ' Editing follows the checkbox here, and chkEditContactGroup_CheckedChanged keeps it
            ' in sync afterwards.
            .OptionsBehavior.Editable = chkEditContactGroup.Checked
            .OptionsBehavior.AllowAddRows = False
            .OptionsBehavior.AllowDeleteRows = False
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Customer Group"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False

            ' Removing each handler before adding it stops repeated calls to populateContactGroup
            ' from stacking handlers, which would run them once per call.
            RemoveHandler .RowDeleting, AddressOf RowDeletingCustGroup
            RemoveHandler .CustomRowCellEdit, AddressOf CustomRowCellEdit_Contactgroup
            RemoveHandler .RowUpdated, AddressOf RowUpdatedCustGroup
            AddHandler .RowDeleting, AddressOf RowDeletingCustGroup
            AddHandler .CustomRowCellEdit, AddressOf CustomRowCellEdit_Contactgroup
            AddHandler .RowUpdated, AddressOf RowUpdatedCustGroup
        End With


        Dim dtGroupList As DataTable = New DataTable
        ' This is the full list of groups offered in the lookup. Its groupuuid values match the
        ' matrix's groupuuid column, so each membership cell shows the group's name.
        selCmdGroup = "Select groupname, groupuuid, recurrence_times_yearly, registrationfee, adminfee, processingfee, otherfee, recurrencefee, start_on From customer_group where companyid=@companyid and offline!=3 order by groupname"
        Dim adp_g As SqlDataAdapter = getAdp(selCmdGroup)
        adp_g.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp_g.Fill(dtGroupList)
        repositoryItemlkeGroup = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        repositoryItemlkeGroup.DataSource = dtGroupList
        repositoryItemlkeGroup.DisplayMember = "groupname"
        repositoryItemlkeGroup.ValueMember = "groupuuid"
        repositoryItemlkeGroup.NullText = ""

        ' PopulateColumns creates one lookup column per field in dtGroupList. The loop below hides
        ' them all and then shows only the listed fields, so groupuuid never appears in the popup.
        repositoryItemlkeGroup.PopulateColumns()

        'Prepare the lookup columns
        Dim col9 As DevExpress.XtraEditors.Controls.LookUpColumnInfo
        For Each col9 In repositoryItemlkeGroup.Columns
            col9.Visible = False
            Select Case col9.FieldName
                Case "groupname"
                    col9.Visible = True
                    col9.Caption = "Group Name"
                Case "recurrence_times_yearly"
                    col9.Visible = True
                    col9.Caption = "Times Yearly"
                Case "registrationfee"
                    col9.Visible = True
                    col9.Caption = "Reg Fee"
                Case "adminfee"
                    col9.Visible = True
                    col9.Caption = "Admin Fee"
                Case "processingfee"
                    col9.Visible = True
                    col9.Caption = "Processing Fee"
                Case "otherfee"
                    col9.Visible = True
                    col9.Caption = "Other Fee"
                Case "recurrencefee"
                    col9.Visible = True
                    col9.Caption = "Recurrence Fee"
                Case "start_on"
                    col9.Visible = True
                    col9.Caption = "Start On"
            End Select
        Next
        repositoryItemlkeGroup.PopupWidth = 550

        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        ' This works on the columns the view holds after binding. Every column is hidden and
        ' removed from the customization form, so users cannot show it again. Only the cases
        ' listed are re-shown. The groupname column stays hidden because the groupuuid column
        ' already shows the name through the lookup.
        For Each col In gvGroup.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "groupuuid"
                    col.Visible = True
                    col.Caption = "Group Name"
                    ' A new lookup item is created and registered with the grid on each call
                    ' before it is assigned as the column's editor.
                    gcGroup.RepositoryItems.Add(repositoryItemlkeGroup)
                    col.ColumnEdit = repositoryItemlkeGroup
                Case "recurrence_times_yearly"
                    col.Visible = True
                    col.Caption = "Yearly Pay Times"
                Case "joindate"
                    col.Visible = True
                    col.Caption = "Join Date"
                Case "stopdate"
                    col.Visible = True
                    col.Caption = "Stop Date"
                Case "registrationfee"
                    col.Visible = True
                    col.Caption = "Reg Fee"
                Case "adminfee"
                    col.Visible = True
                    col.Caption = "Admin Fee"
                Case "processingfee"
                    col.Visible = True
                    col.Caption = "Processing Fee"
                Case "recurrencefee"
                    col.Visible = True
                    col.Caption = "Recurrence Fee"
                Case "start_on"
                    col.Visible = True
                    col.Caption = "Start on"
            End Select
        Next


    End Sub

    ''' <summary>
    ''' Writes one changelog row recording an action on a group for this customer and the current
    ''' admin, and returns the new log id. It opens and closes the command's connection itself.
    ''' insert_on comes from the database server clock, and offline is always written as 1.
    ''' </summary>
    Function AddContactGroupChangelog(Action As String, groupuuid As String)
        Dim u4 As Guid = Guid.NewGuid
        Dim chglog_uuid = u4.ToString
        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "INSERT INTO contact_group_changelog (log_uuid, companyid, action, groupuuid, customeruuid, adminuuid, admin_id, insert_on, offline ) values (@log_uuid, @companyid, @action, @groupuuid, @customeruuid, @adminuuid, @admin_id, getdate(), 1)"
        ' The parameters are cleared before binding, so only the seven listed below go with the
        ' insert.
        sqlcmd.Parameters.Clear()
        sqlcmd.Parameters.AddWithValue("@log_uuid", chglog_uuid)
        sqlcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        sqlcmd.Parameters.AddWithValue("@action", If(Action, ""))
        sqlcmd.Parameters.AddWithValue("@groupuuid", If(groupuuid, ""))
        sqlcmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        sqlcmd.Parameters.AddWithValue("@adminuuid", If(WELSALIX3x.currentAdminUUID, ""))
        sqlcmd.Parameters.AddWithValue("@admin_id", If(WELSALIX3x.currentAdminID, ""))
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Connection.Close()

        Return chglog_uuid
    End Function

    Private Sub gvGroup_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvGroup.FocusedRowChanged
        ' Negative handles are not data rows (group rows, the new-item row or no focus), so there
        ' is no cguuid to load payments for.
        If e.FocusedRowHandle < 0 Then
            Exit Sub
        End If
        populate_groupPayment()
    End Sub
    ''' <summary>
    ''' Loads the payments of the membership focused in gvGroup, matched by that row's cguuid. It is
    ''' called on focus change and after each payment action so the list shows the database state.
    ''' </summary>
    Private Sub populate_groupPayment()
        Dim row As DataRow = gvGroup.GetDataRow(gvGroup.FocusedRowHandle)
        Dim selcmd As String
        ' A null offline value is matched explicitly because "!= '3'" is not true for NULL in SQL.
        ' Null payment names and bill ids come back as empty strings, and the newest schedule date
        ' is listed first.
        selcmd = "SELECT [cgpaymentuuid],[customeruuid],[groupuuid],[schedule_date],[schedule_amount],[payment_date]," & _
            " coalesce([payment_name], '') as payment_name, [payment_amount], coalesce([billuuid], '') as billuuid FROM [customer_group_matrix_payment] where companyid = @companyid" & _
            " and customeruuid = @customeruuid and cguuid = @cguuid and (offline != '3' or offline is null) order by schedule_date desc;"
        ' The query text is passed through tsql_mysql.t_my_select, and the string it returns is
        ' what gets executed.
        selcmd = tsql_mysql.t_my_select(selcmd)

        Dim dtGroupPayment As New DataTable
        dtGroupPayment.TableName = "customer_group_matrix_payment"

        ' The previous membership's table is unbound before the new one is filled.
        gcPaymentMatrix.DataSource = Nothing
        Dim adp As SqlDataAdapter = getAdp(selcmd)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@cguuid", row("cguuid").ToString)
        adp.Fill(dtGroupPayment)

        gcPaymentMatrix.UseEmbeddedNavigator = True
        gcPaymentMatrix.DataSource = dtGroupPayment
        gcPaymentMatrix.RefreshDataSource()


        Dim icol As GridColumn
        With gvPaymentMatrix
            .OptionsBehavior.Editable = chkEditContactGroupPayment.Checked
            .OptionsBehavior.AllowDeleteRows = False
            .ViewCaption = "Group Payment List"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False

            ' Same remove-then-add pattern as the group grid, so reloading on every focus change
            ' does not multiply the delete handlers.
            RemoveHandler .RowDeleting, AddressOf RowDeletingCustGroupPayment
            RemoveHandler .RowDeleted, AddressOf RowDeletedCustGroupPayment
            AddHandler .RowDeleted, AddressOf RowDeletedCustGroupPayment
            AddHandler .RowDeleting, AddressOf RowDeletingCustGroupPayment
        End With

        ' Ids are hidden, and the two date columns display as year-month-day.
        For Each icol In gvPaymentMatrix.Columns
            icol.Visible = False
            icol.OptionsColumn.ShowInCustomizationForm = False
            Select Case icol.FieldName
                Case "schedule_date"
                    icol.Visible = True
                    icol.Caption = "Schedule Date"
                    icol.DisplayFormat.FormatString = "yyyy-MM-dd"
                Case "schedule_amount"
                    icol.Visible = True
                    icol.Caption = "Schedule Amount"
                Case "payment_date"
                    icol.Visible = True
                    icol.Caption = "Payment Date"
                    icol.DisplayFormat.FormatString = "yyyy-MM-dd"
                Case "payment_name"
                    icol.Visible = True
                    icol.Caption = "Payment Desc"
                Case "payment_amount"
                    icol.Visible = True
                    icol.Caption = "Payment Amount"
                Case "billuuid"
                    icol.Visible = True
                    icol.Caption = "Bill"
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Asks clsContact3x.set_next_payment to set the next payment for the focused membership. It
    ''' shows the date that call returns, then reloads the payment list to show the change.
    ''' </summary>
    Private Sub btnNextPayment_Click(sender As Object, e As EventArgs) Handles btnNextPayment.Click
        Dim row_customer_group_matrix As DataRow = gvGroup.GetFocusedDataRow()
        If row_customer_group_matrix IsNot Nothing Then
            Dim cguuid As String = row_customer_group_matrix("cguuid")
            Dim cont3x As New clsContact3x
            Dim next_pay As DateTime = cont3x.set_next_payment(cguuid)
            Dim tMsg As New frmTopMsgBox
            tMsg.showMsg("Next payment is set at " & next_pay.ToString("yyyy-MMM-dd"), 1600)
            populate_groupPayment()
        End If
    End Sub

    ''' <summary>
    ''' Records payments for the focused membership. The candidate dates from getRecurrenceDate are
    ''' shown in frmDateSelection, one payment row is inserted per date the user keeps, and the
    ''' membership's stop date is then moved past the latest of those dates.
    ''' </summary>
    Private Sub btnPayment_Click(sender As Object, e As EventArgs) Handles btnPayment.Click
        Dim row_customer_group_matrix As DataRow = gvGroup.GetFocusedDataRow()
        If row_customer_group_matrix IsNot Nothing Then

            Dim groupname As String = row_customer_group_matrix("groupname").ToString
            Dim cguuid As String = row_customer_group_matrix("cguuid").ToString
            Dim groupuuid As String = row_customer_group_matrix("groupuuid").ToString
            ' Both dates default to Now when the column is null. If a stored value fails to parse,
            ' TryParse sets the variable to DateTime.MinValue.
            Dim joindate As DateTime = Now
            Dim joindate_str As String
            If Not IsDBNull(row_customer_group_matrix("joindate")) Then
                DateTime.TryParse(row_customer_group_matrix("joindate").ToString, joindate)
                joindate_str = joindate.ToString("yyyy-MM-dd")
            End If
            Dim stopdate As DateTime = Now
            Dim stopdate_str As String
            If Not IsDBNull(row_customer_group_matrix("stopdate")) Then
                DateTime.TryParse(row_customer_group_matrix("stopdate").ToString, stopdate)
                stopdate_str = stopdate.ToString("yyyy-MM-dd")
            End If
            ' Val reads the leading number from the text, so an empty or non-numeric value gives
            ' 0.
            Dim recurrencefee As Double = Val(row_customer_group_matrix("recurrencefee").ToString)
            Dim yearly_times As Integer = Val(row_customer_group_matrix("recurrence_times_yearly").ToString)

            Dim start_on As Date
            ' When start_on is null it keeps Date's default value, and that value is what
            ' getRecurrenceDate receives.
            If Not IsDBNull((row_customer_group_matrix("start_on"))) Then
                start_on = CDate(row_customer_group_matrix("start_on"))
            End If
            Dim cust3x As New clsContact3x
            Dim pay_dates As ArrayList = cust3x.getRecurrenceDate(start_on, stopdate, yearly_times)
            ' The dialog gets the candidate dates and the stop date, and shows the amount field.
            ' Its payment date is preset to now before it opens modally.
            Dim dateselform As New frmDateSelection(pay_dates, stopdate, frmDateSelection.dateselection_display.PaymentAmount_show, "")
            dateselform.dtpPaymentDate.Value = Now
            dateselform.ShowDialog()
            Dim selected_dates As ArrayList = dateselform.selected_datelist
            If selected_dates Is Nothing Then
                'no date selected
                Exit Sub
            End If

            ' The entered total is split evenly across the selected dates. For example, 300
            ' entered with 3 dates selected stores 100 in payment_amount on each row.
            Dim pay_date_count As Double = selected_dates.Count
            Dim each_payment_amount As Double = 0
            ' This guard avoids dividing by zero when the dialog returns an empty list.
            If (pay_date_count > 0) Then
                each_payment_amount = Val(dateselform.txtPaymentAmount.Text) / pay_date_count
            End If

            Dim paymentDate As Date = dateselform.dtpPaymentDate.Value
            Dim newest_stopdate As New DateTime
            ' One connection serves all the inserts and the final update. The reused command's
            ' parameters are cleared before each statement.
            Dim sqlcmd As SqlCommand = getCmd()
            sqlcmd.Connection.Open()
            For Each paydate As Date In selected_dates
                Dim u1 As Guid = Guid.NewGuid
                Dim cgpaymentuuid As String = u1.ToString
                ' Each row gets its own selected schedule date, the group's recurrence fee as
                ' schedule_amount, and the same dialog payment date and split amount. The name is
                ' fixed as 'Initial Payment', and created_on comes from the client clock.
                sqlcmd.CommandText = "Insert into customer_group_matrix_payment (cgpaymentuuid, customeruuid, groupuuid, cguuid," & _
                                     "schedule_date,schedule_amount, payment_name, payment_date, payment_amount,companyid, created_on)" & _
                                     " values (@cgpaymentuuid, @customeruuid, @groupuuid, @cguuid, @schedule_date, @schedule_amount, 'Initial Payment', @payment_date, @payment_amount, @companyid, @created_on)"
                sqlcmd.Parameters.Clear()
                sqlcmd.Parameters.AddWithValue("@cgpaymentuuid", cgpaymentuuid)
                sqlcmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
                sqlcmd.Parameters.AddWithValue("@groupuuid", groupuuid)
                sqlcmd.Parameters.AddWithValue("@cguuid", cguuid)
                sqlcmd.Parameters.AddWithValue("@schedule_date", paydate.ToString("yyyy-MM-dd"))
                sqlcmd.Parameters.AddWithValue("@schedule_amount", CStr(recurrencefee))
                sqlcmd.Parameters.AddWithValue("@payment_date", paymentDate.ToString("yyyy-MM-dd"))
                sqlcmd.Parameters.AddWithValue("@payment_amount", each_payment_amount.ToString)
                sqlcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                sqlcmd.Parameters.AddWithValue("@created_on", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                sqlcmd.ExecuteNonQuery()
                ' newest_stopdate starts as the default DateTime, which equals Nothing, so the
                ' first date is taken and later ones replace it only if they are later.
                If newest_stopdate = Nothing Then
                    newest_stopdate = paydate
                ElseIf paydate > newest_stopdate Then
                    newest_stopdate = paydate
                End If
            Next
            ' The stop date moves one recurrence period past the latest selected date. With 4
            ' payments a year, 12 / 4 gives 3 months. The Double is converted to AddMonths'
            ' Integer argument by rounding, so 5 a year gives 12 / 5 = 2.4, which becomes 2
            ' months.
            Dim calc_stopdate As DateTime = newest_stopdate.AddMonths(12 / yearly_times)
            Dim cmd As String = "Update customer_group_matrix set stopdate=@stopdate where cguuid = @cguuid"
            sqlcmd.CommandText = cmd
            sqlcmd.Parameters.Clear()
            sqlcmd.Parameters.AddWithValue("@stopdate", calc_stopdate.ToString("yyyy-MM-dd"))
            sqlcmd.Parameters.AddWithValue("@cguuid", cguuid)
            sqlcmd.ExecuteNonQuery()
            ' The in-memory row is updated too, so the group grid shows the new stop date without
            ' being reloaded.
            row_customer_group_matrix("stopdate") = calc_stopdate
            sqlcmd.Connection.Close()
            populate_groupPayment()
        Else
            MsgBox("Please select a contact group to make payment", , "No group")
        End If
    End Sub

    ''' <summary>
    ''' Collects every tree node whose text contains the search text and selects the match only when
    ''' there is exactly one. Otherwise it shows the match count.
    ''' </summary>
    Private Sub btnSearchNode_Click(sender As Object, e As EventArgs) Handles btnSearchNode.Click

        If treeContact.Nodes.Count > 0 Then

            ' Start search at beginning of list
            Dim StartNode As TreeNode = treeContact.Nodes(0)

            ' CurrentNodeMatches is shared with SearchNodes, so it is emptied before each search
            ' to drop results from the previous one.
            CurrentNodeMatches.Clear()

            SearchNodes(txtSearchNode.Text, StartNode)

            If CurrentNodeMatches.Count <> 1 Then
                ' Show the match count when there is not exactly one match
                Dim msg As New frmTopMsgBox
                msg.showMsg("Found " + CurrentNodeMatches.Count.ToString + " matches.", 1000)
            Else

                For Each nFound As TreeNode In CurrentNodeMatches

                    ' Focus...
                    nFound.EnsureVisible()

                    ' Select node
                    treeContact.SelectedNode = nFound

                Next
            End If
        End If
    End Sub

    ' NOTE: This method uses recursion to search the child nodes.

    Private Sub SearchNodes(ByVal SearchText As String, ByVal StartNode As TreeNode)
        Dim tnParentNode As TreeNode = Nothing

        ' Walks the siblings from StartNode onward and recurses into each node's first child, so
        ' the whole subtree is visited in pre-order. The match is case-insensitive and on
        ' substrings. An empty search text matches every node, because Contains("") is true.
        While (StartNode IsNot Nothing)

            ' Compare each node's text to the search text.  
            If StartNode.Text.ToLower().Contains(SearchText.ToLower()) Then
                ' Add this matched node to our list!
                CurrentNodeMatches.Add(StartNode)
            End If

            ' Recursive search of current node's children.  
            If (StartNode.Nodes.Count <> 0) Then
                SearchNodes(SearchText, StartNode.Nodes(0))
            End If

            ' Get the next node.
            StartNode = StartNode.NextNode
        End While
    End Sub

    Private Sub txtSearchNode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSearchNode.KeyPress
        ' Pressing Enter (character 13) in the search box runs the same search as the button.
        If e.KeyChar = Chr(13) Then
            btnSearchNode.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Switches editing of the membership grid on and off with the checkbox.
    ''' </summary>
    Private Sub chkEditMember_CheckedChanged(sender As Object, e As EventArgs) Handles chkEditMember.CheckedChanged
        If chkEditMember.Checked Then
            gvMembership.OptionsBehavior.Editable = True
        Else
            gvMembership.OptionsBehavior.Editable = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps the group grid's editability in line with the checkbox after populateContactGroup has
    ''' set it.
    ''' </summary>
    Private Sub chkEditContactGroup_CheckedChanged(sender As Object, e As EventArgs) Handles chkEditContactGroup.CheckedChanged
        gvGroup.OptionsBehavior.Editable = chkEditContactGroup.Checked
    End Sub

    ''' <summary>
    ''' Keeps the payment grid's editability in line with the checkbox after populate_groupPayment
    ''' has set it.
    ''' </summary>
    Private Sub chkEditContactGroupPayment_CheckedChanged(sender As Object, e As EventArgs) Handles chkEditContactGroupPayment.CheckedChanged
        gvPaymentMatrix.OptionsBehavior.Editable = chkEditContactGroupPayment.Checked
    End Sub

    ''' <summary>
    ''' Reloads the appointment list on demand.
    ''' </summary>
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        populateAppointments()
    End Sub

    ''' <summary>
    ''' Recalculates a membership's enddate whenever its start date or its duration label changes.
    ''' Writing enddate through SetRowCellValue fires this event again, but that call is ignored
    ''' because its field is neither of the two checked here.
    ''' </summary>
    Private Sub gvMembership_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvMembership.CellValueChanged
        'change membership end date
        If e.Column.FieldName = "startdate" Or e.Column.FieldName = "auto_calc_end_date" Then
            Dim startdate As Date
            ' A null start date is replaced by 1900-01-01, which fails the year check below, so no
            ' end date is written.
            startdate = IIf(IsDBNull(gvMembership.GetDataRow(e.RowHandle)("startdate")), "1900-01-01", gvMembership.GetDataRow(e.RowHandle)("startdate"))
            ' An end date is calculated only when the start date is after 2010 and a duration
            ' label is chosen. For example, a start date with "6 Months" gives an end date six
            ' months later, and an unknown label makes the end date equal the start date.
            If startdate.Year > 2010 And Not gvMembership.GetDataRow(e.RowHandle)("auto_calc_end_date").ToString = "" Then

                Dim enddate As Date
                If gvMembership.GetDataRow(e.RowHandle)("auto_calc_end_date") = "2 Years" Then
                    enddate = DateAdd(DateInterval.Year, 2, startdate)
                ElseIf gvMembership.GetDataRow(e.RowHandle)("auto_calc_end_date") = "1 Year" Then
                    enddate = DateAdd(DateInterval.Year, 1, startdate)
                ElseIf gvMembership.GetDataRow(e.RowHandle)("auto_calc_end_date") = "9 Months" Then
                    enddate = DateAdd(DateInterval.Month, 9, startdate)
                ElseIf gvMembership.GetDataRow(e.RowHandle)("auto_calc_end_date") = "6 Months" Then
                    enddate = DateAdd(DateInterval.Month, 6, startdate)
                ElseIf gvMembership.GetDataRow(e.RowHandle)("auto_calc_end_date") = "3 Months" Then
                    enddate = DateAdd(DateInterval.Month, 3, startdate)
                ElseIf gvMembership.GetDataRow(e.RowHandle)("auto_calc_end_date") = "2 Months" Then
                    enddate = DateAdd(DateInterval.Month, 2, startdate)
                ElseIf gvMembership.GetDataRow(e.RowHandle)("auto_calc_end_date") = "1 Month" Then
                    enddate = DateAdd(DateInterval.Month, 1, startdate)
                ElseIf gvMembership.GetDataRow(e.RowHandle)("auto_calc_end_date") = "3 Weeks" Then
                    enddate = DateAdd(DateInterval.Day, 21, startdate)
                ElseIf gvMembership.GetDataRow(e.RowHandle)("auto_calc_end_date") = "2 Weeks" Then
                    enddate = DateAdd(DateInterval.Day, 14, startdate)
                ElseIf gvMembership.GetDataRow(e.RowHandle)("auto_calc_end_date") = "1 Week" Then
                    enddate = DateAdd(DateInterval.Day, 7, startdate)
                Else
                    enddate = startdate
                End If
                gvMembership.SetRowCellValue(e.RowHandle, "enddate", enddate)

            End If
        End If
    End Sub

    ''' <summary>
    ''' The customer id is handed to the default instance of frmPurchaseHist before it is shown
    ''' modally.
    ''' </summary>
    Private Sub tsPuschaseHist_Click(sender As Object, e As EventArgs) Handles tsPuschaseHist.Click
        frmPurchaseHist.selectedCustomeruuid = customeruuid
        frmPurchaseHist.ShowDialog()
    End Sub
End Class

''' <summary>
''' Pairs an id with a country name. ToString joins them with a space, so New countryInfo(44,
''' "Name") displays as "44 Name". The Integer id is stored in a String field and converted on
''' assignment.
''' </summary>
Public Class countryInfo

    Sub New(ByVal id As Integer, ByVal country_name As String)
        Me._ID = id
        Me._CountryName = country_name
    End Sub

    Dim _ID As String
    Dim _CountryName As String

    Public Overrides Function ToString() As String
        Return _ID & " " & _CountryName
    End Function
End Class
