' Loads a contact's call records, memberships and vouchers into DevExpress grids, and writes the
' contact's group memberships and payment schedules back to the database. Each populate routine
' queries by the form's customeruuid and rebinds its grid. It then hides every column and shows a
' chosen few with captions and editors. Grid event handlers run SQL directly: saving a group row
' inserts or updates customer_group_matrix, and when a start date is set the user picks recurrence
' dates that become payment rows. Deleting a group or payment sets offline = 3, the value the read
' queries here filter out.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports System.Data.SqlClient

Partial Public Class frmContactEdit
    Inherits System.Windows.Forms.Form

#Region "CDR"

    Private Sub populateCDR()
        ' Without a customer there is nothing to query, so the grid keeps whatever it showed
        ' before.
        If customeruuid = "" Then Exit Sub

        Dim str As String = "Select " &
                            "c.admin_id, c.adminuuid, a.username, c.avoip_account, c.call_date," &
                            "c.companyid, c.call_uuid, c.customeruuid, c.dest_no, c.call_start, c.call_end, c.call_duration, c.call_status, c.remark, c.created_on " &
                            "From crm_call_hist c Inner Join admin a On c.adminuuid = a.adminuuid where c.customeruuid = @customeruuid order by c.call_start desc"
        ' Clearing the columns as well as the rows lets Fill rebuild the schema from this query's
        ' select list on every call.
        cdrDT.Clear()
        cdrDT.Columns.Clear()
        ' Unbinding first keeps the grid from reacting to the table while it is emptied and
        ' refilled.
        gcCDR.DataSource = Nothing
        Dim cdrAdp = getAdp(str)
        cdrAdp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
        cdrAdp.Fill(cdrDT)
        cdrDT.TableName = "cdr"
        ' The grid is bound to the dataset table found by the name set just above, not to cdrDT
        ' directly.
        gcCDR.DataSource = Welsalix3xDataSet.Tables("cdr").DefaultView
        gcCDR.RefreshDataSource()
        gcCDR.UseEmbeddedNavigator = False
        gvCDR.RefreshData()

        With gvCDR
            .OptionsBehavior.AllowAddRows = False
            .OptionsBehavior.AllowDeleteRows = False
            ' Adding rows is off, so placing the new-item row at the top has no visible effect
            ' here; the same block recurs in the other populate routines.
            .OptionsView.NewItemRowPosition = NewItemRowPosition.Top
            .ViewCaption = "Call Detail Records"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
        End With
        ' Every column is hidden and kept out of the customization form first, so only the fields
        ' named in the Select Case show; admin and uuid columns stay hidden.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvCDR.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "username" : col.Visible = True : col.Caption = "Username"
                Case "avoip_account" : col.Visible = True : col.Caption = "Avoip"
                Case "call_date" : col.Visible = True : col.Caption = "call_date" : col.DisplayFormat.FormatString = "yyyy-MM-dd"
                Case "dest_no" : col.Visible = True : col.Caption = "Dest No"
                Case "call_start" : col.Visible = True : col.Caption = "call_start"
                Case "call_end" : col.Visible = True : col.Caption = "call_end"
                Case "call_duration" : col.Visible = True : col.Caption = "call_duration"
                Case "remark" : col.Visible = True : col.Caption = "remark"
            End Select
        Next
    End Sub


#End Region

    ''' <summary>
    ''' Runs only for the new-item row's groupuuid cell. It uses the lookup editor's own data source
    ''' to copy the chosen group's defaults into the new row before it is saved.
    ''' </summary>
    Private Sub CustomRowCellEdit_Contactgroup(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs)
        If e.RowHandle = DevExpress.XtraGrid.GridControl.NewItemRowHandle And e.Column.FieldName = "groupuuid" Then
            Dim repo As RepositoryItemLookUpEdit
            Dim drNew As DataRow, idx As Integer
            repo = CType(e.RepositoryItem, RepositoryItemLookUpEdit)
            drNew = gvGroup.GetDataRow(e.RowHandle)
            ' The lookup's data source is searched for the row whose groupuuid matches the cell
            ' value; -1 means nothing is selected or there is no match, and the row is left alone.
            idx = repo.GetDataSourceRowIndex("groupuuid", e.CellValue)
            If idx >= 0 Then
                Dim groupuuid As String = ""
                groupuuid = repo.GetDataSourceValue("groupuuid", idx)

                Dim registrationfee, adminfee, processingfee, otherfee, recurrencefee As Integer
                ' CInt and CDate throw if the source holds DBNull in any of these fields, so each
                ' group row needs every fee, the yearly count and start_on filled in.
                Dim recurrencetimes As Integer = CInt(repo.GetDataSourceValue("recurrence_times_yearly", idx))
                Dim startdate As Date
                registrationfee = CInt(repo.GetDataSourceValue("registrationfee", idx))
                adminfee = CInt(repo.GetDataSourceValue("adminfee", idx))
                processingfee = CInt(repo.GetDataSourceValue("processingfee", idx))
                otherfee = CInt(repo.GetDataSourceValue("otherfee", idx))
                recurrencefee = CInt(repo.GetDataSourceValue("recurrencefee", idx))
                startdate = CDate(repo.GetDataSourceValue("start_on", idx))

                drNew("recurrence_times_yearly") = recurrencetimes
                ' The join date always starts as the current moment; the user can change it before
                ' the row is saved.
                drNew("joindate") = Date.Now
                drNew("registrationfee") = registrationfee
                drNew("adminfee") = adminfee
                drNew("processingfee") = processingfee
                drNew("recurrencefee") = recurrencefee
                drNew("groupuuid") = groupuuid
                drNew("start_on") = startdate
            End If

        End If
    End Sub

#Region "Payment History"
    Private Sub btnPrepaidCreditHistory_Click(sender As Object, e As EventArgs) Handles btnPrepaidCreditHistory.Click
        frmContactPrepaidHistory3x.currentContact = customeruuid
        ' ShowDialog blocks, so the prepaid history grid is reloaded only after the history form
        ' closes and shows any changes made there.
        frmContactPrepaidHistory3x.ShowDialog()
        populatePrepaidHist()
    End Sub
#End Region


#Region "Job Sheet"
    'Optometry job sheet
    Private Sub tsBtnJobSheet_Click(sender As Object, e As EventArgs) Handles tsBtnJobSheet.Click
        ' Both job sheet buttons first check whether the optometry job sheet module is enabled and
        ' only show a message if it is not.
        If SN3x.getJobSheetOpto() Then

            If customeruuid = "" Then
                MsgBox("Please select a customer")
                Exit Sub
            End If
            ' This is always true at this point, because the empty case has already exited.
            If customeruuid <> "" Then
                frmOptoJobSheet.selectedjobuuid = "" 'otherwise this is looked upon as open
                frmOptoJobSheet.clear()
                frmOptoJobSheet.customeruuid = customeruuid
                ' The displayed name comes from contact_dll.getComName for this uuid, not from the
                ' form's customerName field used by the load button.
                frmOptoJobSheet.customerName = contact_dll.getComName(customeruuid)
                frmOptoJobSheet.ShowDialog()
            End If
        Else
            MsgBox("No Job Sheet module enabled")
            Exit Sub
        End If
    End Sub

    Private Sub tsLoadJobSheet_Click(sender As Object, e As EventArgs) Handles tsLoadJobSheet.Click
        If SN3x.getJobSheetOpto() Then
            frmOptoJobSheetOpen.customeruuid = customeruuid
            ' The name is set on frmOptoJobSheet, not on the open dialog, so the job sheet form
            ' shows the customer when a job is opened from the list.
            frmOptoJobSheet.customerName = customerName
            frmOptoJobSheet.txtCustomerName.Text = customerName
            frmOptoJobSheetOpen.ShowDialog()
            ' An empty selectedjobuuid means the dialog closed without a choice. Otherwise the
            ' choice is copied to openjobuuid.
            If frmOptoJobSheetOpen.selectedjobuuid <> "" Then
                frmOptoJobSheetOpen.openjobuuid = frmOptoJobSheetOpen.selectedjobuuid
            End If
        Else
            MsgBox("No Optometry Job Sheet module enabled")
            Exit Sub
        End If

    End Sub
#End Region


#Region "Relation"
    Private Sub tsBtnRelation_Click(sender As Object, e As EventArgs) Handles tsBtnRelation.Click
        frmRelation.customeruuid = customeruuid
        frmRelation.ShowDialog()
    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds the membership grid from a new local table on each call, so earlier rows and
    ''' columns are replaced, not merged.
    ''' </summary>
    Sub populateMembership()
        'Purchased item- warranty application
        Dim str As String
        ' auto_calc_end_date is an empty placeholder column that exists only to host the duration
        ' combo box; rows with offline = '3' are treated as deleted and left out.
        str = "select ri.recurrence_item_uuid, ri.itemuuid, ri.startdate, '' as auto_calc_end_date, ri.enddate from recurrence_item ri left join inventoryitem i on i.itemuuid = ri.itemuuid where ri.customeruuid = @customeruuid and (ri.offline != '3' or ri.offline is null) order by ri.enddate desc;"

        Dim recurrence_itemDT As New DataTable
        Dim recurrence_itemAdp = getAdp(str)
        ' A null customeruuid is sent as an empty string, which matches no rows and leaves an
        ' empty grid.
        recurrence_itemAdp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        recurrence_itemAdp.Fill(recurrence_itemDT)
        recurrence_itemDT.TableName = "recurrence_item"

        gcMembership.UseEmbeddedNavigator = True
        gcMembership.DataSource = Nothing
        gcMembership.DataSource = recurrence_itemDT
        gcMembership.RefreshDataSource()
        gvMembership.RefreshData()
        With gvMembership
            .OptionsBehavior.Editable = False
            .OptionsBehavior.AllowAddRows = False
            .OptionsBehavior.AllowDeleteRows = False
            .OptionsView.NewItemRowPosition = NewItemRowPosition.Top
            .ViewCaption = "Membership"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' Removing the handler before adding it keeps repeated calls from attaching
            ' RowDeletingMembership more than once.
            RemoveHandler .RowDeleting, AddressOf RowDeletingMembership
            AddHandler .RowDeleting, AddressOf RowDeletingMembership
        End With

        ' Item codes are loaded into a lookup so the itemuuid column shows the readable code, not
        ' the uuid.
        str = "Select i.itemuuid, i.itemcode From inventoryitem i where i.offline !=3 or i.offline = null"
        Dim itemDT As New DataTable
        Dim itemAdp = getAdp(str)
        itemAdp.Fill(itemDT)
        itemDT.TableName = "item"
        Dim repo_itemcode = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        With repo_itemcode
            .DataSource = itemDT
            .DisplayMember = "itemcode"
            .ValueMember = "itemuuid"
            ' PopulateColumns builds one lookup column per table field; the loop then hides all
            ' but itemcode in the drop-down.
            .PopulateColumns()
            .NullText = ""
            For Each col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In repo_itemcode.Columns
                col.Visible = False
                Select Case col.FieldName
                    Case "itemcode" : col.Visible = True : col.Caption = "Item"
                    Case "itemuuid" : col.Visible = False : col.Caption = "itemuuid"
                End Select
            Next
            .PopupWidth = 300
        End With


        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvMembership.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "recurrence_item_uuid" : col.Visible = False : col.Caption = "recurrence_item_uuid"
                ' The lookup editor is registered with the grid before it is assigned, as a column
                ' editor must belong to the grid's repository.
                Case "itemuuid" : col.Visible = True : col.Caption = "Item" : gcMembership.RepositoryItems.Add(repo_itemcode) : col.ColumnEdit = repo_itemcode
                Case "startdate" : col.Visible = True : col.Caption = "Start Date" : col.DisplayFormat.FormatString = "yyyy-MM-dd"
                Case "auto_calc_end_date" : col.Visible = True : col.Caption = "Auto Calc End Date (Select Only)"
                    ' A new combo is built on each call; its blank first entry lets the
                    ' placeholder column show no duration.
                    Dim cboAutoDur As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
                    With cboAutoDur
                        .Name = "cboAutoCalc"
                        .Items.Add("")
                        .Items.Add("2 Years")
                        .Items.Add("1 Year")
                        .Items.Add("9 Months")
                        .Items.Add("6 Months")
                        .Items.Add("3 Months")
                        .Items.Add("2 Months")
                        .Items.Add("1 Month")
                        .Items.Add("3 Weeks")
                        .Items.Add("2 Weeks")
                        .Items.Add("1 Week")
                    End With
                    gcMembership.RepositoryItems.Add(cboAutoDur) : col.ColumnEdit = cboAutoDur
                Case "enddate" : col.Visible = True : col.Caption = "End Date" : col.DisplayFormat.FormatString = "yyyy-MM-dd"
            End Select
        Next


    End Sub

#Region "Customer Voucher"


    ''' <summary>
    ''' Loads the customer's active vouchers for the current company and attaches validation and
    ''' delete handlers to the voucher grid.
    ''' </summary>
    Private Sub populateVoucherDgw()
        Dim valueType As RepositoryItemComboBox
        Dim str As String
        str = "select cvoucheruuid, customeruuid, cvoucher_from, cvoucher_to, [value], valuetype from customer_voucher where companyid = @companyid and customeruuid = @customeruuid and (offline != '3' or offline is null);"
        ' The query text is passed through ixlavel.tsql_mysql.t_my_select before use, so the
        ' statement that runs is that call's result.
        str = ixlavel.tsql_mysql.t_my_select(str)
        voucherDT.Clear()
        voucherDT.Columns.Clear()
        Dim voucherAdp = getAdp(str)
        ' Null company or customer ids become empty strings, so the query matches nothing instead
        ' of failing on a null parameter.
        voucherAdp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        voucherAdp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        voucherAdp.Fill(voucherDT)
        voucherDT.TableName = "customer_voucher"

        gcVoucher.UseEmbeddedNavigator = True

        gcVoucher.DataSource = Nothing
        ' As in the call history grid, the binding goes through the dataset table looked up by the
        ' name just assigned.
        gcVoucher.DataSource = Welsalix3xDataSet.Tables("customer_voucher").DefaultView
        gcVoucher.RefreshDataSource()
        gvVoucher.RefreshData()

        With gvVoucher
            .OptionsBehavior.AllowAddRows = False
            .OptionsBehavior.AllowDeleteRows = False
            .OptionsView.NewItemRowPosition = NewItemRowPosition.Top
            .ViewCaption = "Voucher"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' Each handler is removed before being added so reloading the grid never subscribes it
            ' twice.
            RemoveHandler .RowDeleting, AddressOf RowDeletingVoucher
            RemoveHandler .ValidateRow, AddressOf RowValidateVoucher
            AddHandler .RowDeleting, AddressOf RowDeletingVoucher
            AddHandler .ValidateRow, AddressOf RowValidateVoucher
        End With

        ' The value type is limited to Percentage or Amount through a combo editor on that column.
        valueType = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        valueType.Properties.Items.Add("Percentage")
        valueType.Properties.Items.Add("Amount")
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvVoucher.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "cvoucheruuid" : col.Visible = False : col.Caption = "cvoucheruuid"
                Case "cvoucher_from" : col.Visible = True : col.Caption = "No From"
                Case "cvoucher_to" : col.Visible = True : col.Caption = "No To"
                Case "value" : col.Visible = True : col.Caption = "Value"
                Case "valuetype" : col.Visible = True : col.Caption = "Value Type"
                    gcVoucher.RepositoryItems.Add(valueType)
                    col.ColumnEdit = valueType
            End Select
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Saves a group membership row the user has edited. The row's cguuid decides between INSERT
    ''' and UPDATE, and a set start_on value also creates payment rows and a new stop date.
    ''' </summary>
    Sub RowUpdatedCustGroup(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs)
        Dim drView As DataRowView
        Dim addNew As Boolean = False
        Dim sql As String
        drView = e.Row


        Dim groupname As String = drView.Item("groupname").ToString
        Dim cguuid As String = drView.Item("cguuid").ToString
        Dim groupuuid As String = drView.Item("groupuuid").ToString
        Dim joindate As Date = Now
        Dim joindateStr As String
        ' A null join date leaves joindateStr unset, so it is sent as an empty string. A value
        ' that does not parse becomes Date.MinValue and is sent as 0001-01-01.
        If Not IsDBNull(drView.Item("joindate")) Then
            Date.TryParse(drView.Item("joindate").ToString, joindate)
            joindateStr = joindate.ToString("yyyy-MM-dd")
        End If

        Dim stopdate As Date = Now
        Dim stopdateStr As String
        If Not IsDBNull(drView.Item("stopdate")) Then
            Date.TryParse(drView.Item("stopdate").ToString, stopdate)
            stopdateStr = stopdate.ToString("yyyy-MM-dd")
        End If

        ' Val returns 0 for text that is not numeric, so a blank fee or yearly count becomes 0,
        ' not an error.
        Dim recurrencefee As Double = Val(drView.Item("recurrencefee").ToString)
        Dim recurrencetimesYearly As Integer = CInt(Val(drView.Item("recurrence_times_yearly").ToString))
        Dim startDate As Date
        If Not IsDBNull(drView.Item("start_on")) Then
            ' If start_on is null, startDate keeps its default value, which equals Nothing and
            ' turns off the recurrence step below.
            startDate = drView.Item("start_on")
        End If

        Dim currentDate As Date = Date.Now()

        addNew = False
        If cguuid = "" Then
            Dim newId As Guid = Guid.NewGuid()
            cguuid = newId.ToString()
            sql = "Insert into customer_group_matrix " &
                "(cguuid, groupuuid, companyid, customeruuid, joindate, stopdate, recurrencefee " &
                ") values (" &
                "@cguuid, @groupuuid, @companyid, @customeruuid, @joindate, @stopdate, @recurrencefee)"
            ' The new uuid is written back into the grid row so the next save of this row takes
            ' the UPDATE path.
            drView.Item("cguuid") = cguuid
            addNew = True

        Else

            sql = "Update customer_group_matrix set " &
                "groupuuid = @groupuuid, " &
                "joindate = @joindate, " &
                "stopdate = @stopdate, " &
                "recurrencefee = @recurrencefee " &
                "where cguuid = @cguuid"
        End If
        Dim cmd = getCmd()
        cmd.CommandText = sql
        ' Both statements get the same parameter set; the UPDATE ignores companyid and
        ' customeruuid.
        cmd.Parameters.AddWithValue("@cguuid", cguuid)
        cmd.Parameters.AddWithValue("@groupuuid", groupuuid)
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd.Parameters.AddWithValue("@joindate", If(joindateStr, ""))
        cmd.Parameters.AddWithValue("@stopdate", If(stopdateStr, ""))
        cmd.Parameters.AddWithValue("@recurrencefee", CStr(recurrencefee))
        ' The connection stays open through the payment inserts and stop date update, and is
        ' closed only at the end of the method.
        cmd.Connection.Open()
        cmd.ExecuteNonQuery()

        If Not startDate = Nothing Then 'start date is given, work out recurrence
            Dim cleObj As New clsContact3x
            ' getRecurrenceDate lists candidate dates from the start date to today at the group's
            ' yearly rate; the dialog lets the user choose which ones to record.
            Dim datelist As System.Collections.ArrayList = cleObj.getRecurrenceDate(startDate, currentDate, recurrencetimesYearly)
            Dim frmDS As New frmDateSelection(datelist, currentDate, frmDateSelection.dateselection_display.PaymentAmount_show, "")
            frmDS.firstCreation = addNew
            frmDS.ShowDialog()
            addNew = False
            Dim selectedDateList As System.Collections.ArrayList = frmDS.selected_datelist
            Dim paymentamount As Double = 0
            If selectedDateList.Count > 0 Then
                ' The entered total is split evenly across the chosen dates: 300 over 3 dates
                ' gives 100 per payment row. No dates gives 0 and inserts nothing.
                paymentamount = Val(frmDS.txtPaymentAmount.Text) / selectedDateList.Count
            End If
            Dim cgPaymentdate As New Date
            ' Each chosen date becomes its own payment row, with the group fee as the scheduled
            ' amount and today as the payment date. The loop also tracks the latest date.
            For Each d As Date In selectedDateList
                Dim paymentGuid = Guid.NewGuid
                Dim cgpaymentuuid As String = paymentGuid.ToString
                sql = "Insert into customer_group_matrix_payment " &
                                    "(cgpaymentuuid, customeruuid, groupuuid, cguuid," &
                                    "schedule_date, schedule_amount, payment_name, " &
                                    "payment_date, payment_amount, companyid, created_on) " &
                                    "values (@cgpaymentuuid, @customeruuid, @groupuuid, @cguuid," &
                                    "@schedule_date, " &
                                    "@schedule_amount, " &
                                    "'Initial Payment', " &
                                    "@payment_date, " &
                                     "@payment_amount, " &
                                     "@companyid, " &
                                     "@created_on)"
                cmd.CommandText = sql
                ' Parameters are cleared before each insert because the command object is reused.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@cgpaymentuuid", cgpaymentuuid)
                cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
                cmd.Parameters.AddWithValue("@groupuuid", groupuuid)
                cmd.Parameters.AddWithValue("@cguuid", cguuid)
                cmd.Parameters.AddWithValue("@schedule_date", d.ToString("yyyy-MM-dd"))
                cmd.Parameters.AddWithValue("@schedule_amount", CStr(recurrencefee))
                cmd.Parameters.AddWithValue("@payment_date", currentDate.ToString("yyyy-MM-dd"))
                cmd.Parameters.AddWithValue("@payment_amount", CStr(paymentamount))
                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmd.Parameters.AddWithValue("@created_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd.ExecuteNonQuery()
                If cgPaymentdate = Nothing Then
                    cgPaymentdate = d
                Else
                    If d > cgPaymentdate Then
                        cgPaymentdate = d
                    End If
                End If
            Next
            ' 12 / yearly count is floating division, rounded to whole months by AddMonths: 4
            ' times a year gives 3 months past the latest paid date, 5 gives 2.4, rounded to 2. A
            ' zero count makes the conversion throw.
            Dim cgStopdate As Date = cgPaymentdate.AddMonths(12 / recurrencetimesYearly)
            sql = "Update customer_group_matrix set " &
                           "stopdate = @stopdate where cguuid = @cguuid"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@stopdate", cgStopdate.ToString("yyyy-MM-dd"))
            cmd.Parameters.AddWithValue("@cguuid", cguuid)
            cmd.ExecuteNonQuery()
            ' The grid row is updated to the new stop date and the payment grid is reloaded so
            ' both match the database.
            drView("stopdate") = cgStopdate
            populate_groupPayment()
        End If
        cmd.Connection.Close()
    End Sub

#Region "Education"
    Sub RowDeletingEducation(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletingEventArgs)
        Dim sql As String
        Dim dr As System.Data.DataRowView
        dr = e.Row
        ' GenerateSQL.BuildDeleteSQL builds the delete statement from the row and its
        ' education_uuid key; an empty result means nothing is run.
        sql = GenerateSQL.BuildDeleteSQL(dr.Row, "education_uuid", -1)

        Dim cmd = getCmd()
        If sql <> "" Then
            cmd.CommandText = sql
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub
#End Region

    Sub RowDeletedCustGroupPayment(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then marks the payment offline = 3 so it is hidden, not removed.
    ''' </summary>
    Sub RowDeletingCustGroupPayment(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletingEventArgs)
        Dim cgpaymentuuid As String
        Dim cmd As SqlCommand
        Dim dr As DataRowView

        Dim mytopmsg As New frmTopMsgBox
        mytopmsg.showMsg("Please confirm delete attached payment", True, "Cancel", True, "Ok", True, "", False, 1000, False, True)
        ' clicked = 1 is the first button, Cancel. Setting e.Cancel keeps the row in the grid and
        ' nothing is written.
        If mytopmsg.clicked = 1 Then
            e.Cancel = True
            Exit Sub
        End If
        dr = e.Row
        ' The uuid is read before the grid drops the row.
        cgpaymentuuid = dr("cgpaymentuuid")

        cmd = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Update customer_group_matrix_payment set offline = 3 where cgpaymentuuid = @cgpaymentuuid"
        cmd.Parameters.AddWithValue("@cgpaymentuuid", cgpaymentuuid)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Deletes a group membership after confirmation and marks all its payments offline = 3 through
    ''' the same open connection.
    ''' </summary>
    Sub RowDeletingCustGroup(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletingEventArgs)
        Dim cguuid As String
        Dim sql As String
        Dim cmd As SqlCommand
        Dim dr As DataRowView

        Dim mytopmsg As New frmTopMsgBox
        mytopmsg.showMsg("Please confirm delete attached contact group", True, "Cancel", True, "Ok", True, "", False, 1000, False, True)
        If mytopmsg.clicked = 1 Then
            e.Cancel = True
            Exit Sub
        End If
        dr = e.Row
        ' cguuid is kept before the delete so the payments of the removed membership can still be
        ' found.
        cguuid = dr("cguuid")
        sql = GenerateSQL.BuildDeleteSQL(dr.Row, "cguuid", -1)

        cmd = getCmd()
        If sql <> "" Then
            cmd.CommandText = sql
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            ' The command is reused after the delete; the cguuid parameter is added only now
            ' because the generated delete statement needs none.
            cmd.CommandText = "Update customer_group_matrix_payment set offline = 3 where cguuid = @cguuid"
            cmd.Parameters.AddWithValue("@cguuid", cguuid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
        ' The payment grid is reloaded even when no delete statement was built, so it reflects the
        ' current database state.
        populate_groupPayment()
    End Sub


End Class
