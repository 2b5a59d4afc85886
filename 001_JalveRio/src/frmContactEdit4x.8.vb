' Handles the contact form's group membership, payment, appointment and related grid events,
' writing each grid edit or deletion straight to SQL Server through commands from getCmd. Saving a
' customer group row inserts or updates customer_group_matrix. When that row has a start date, the
' user picks schedule dates in frmDateSelection, one payment row is inserted per date, and the
' stop date is moved past the last one. Deletions either run the SQL built by
' GenerateSQL.BuildDeleteSQL or flag payment rows with offline = 3. Appointments load into the
' shared appointmentDT table, are checked for time overlaps on validation, and are written back in
' bulk by syncAppointment.
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraEditors.Repository

Partial Public Class frmContactEdit4x
    Inherits System.Windows.Forms.Form

    'Customer Group
    Public Sub RowUpdatedCustGroup(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs)
        ' Runs after a customer group grid row is saved. A blank cguuid means the membership has
        ' never been stored, so it is inserted; otherwise the existing record is updated. The
        ' row's dates, fee and recurrence values are read first so both statements share the same
        ' parameters.
        Dim row As DataRowView = CType(e.Row, DataRowView)
        Dim groupname As String = row("groupname").ToString
        Dim cguuid As String = row("cguuid").ToString
        Dim groupuuid As String = row("groupuuid").ToString
        ' joindate_str stays Nothing when the cell is DBNull, which later sends an empty string.
        ' If TryParse fails, joindate_dt is reset to DateTime.MinValue, so an unreadable value is
        ' written as 0001-01-01 rather than today.
        Dim joindate_dt As Date = Now
        Dim joindate_str As String
        If Not IsDBNull(row("joindate")) Then
            Date.TryParse(row("joindate").ToString, joindate_dt)
            joindate_str = joindate_dt.ToString("yyyy-MM-dd")
        End If

        ' Same handling as the join date: DBNull leaves stopdate_str Nothing, giving an empty
        ' string parameter.
        Dim stopdate_dt As Date = Now
        Dim stopdate_str As String
        If Not IsDBNull(row("stopdate")) Then
            Date.TryParse(row("stopdate").ToString, stopdate_dt)
            stopdate_str = stopdate_dt.ToString("yyyy-MM-dd")
        End If

        ' Val reads leading numeric text and yields 0 for blank or non-numeric cells. The yearly
        ' count's Double is converted to Integer with rounding, e.g. "4" gives 4 payments a year.
        Dim recurrencefee As Double = Val(row("recurrencefee").ToString)
        Dim recurrence_times_yearly As Integer = Val(row("recurrence_times_yearly").ToString)

        Dim itemuuid As String = row("itemuuid").ToString
        ' start_on keeps DateTime's default (MinValue, which equals Nothing) when the cell is
        ' DBNull, and that is what skips the payment scheduling block below.
        Dim start_on As DateTime
        If Not IsDBNull(row("start_on")) Then
            start_on = row("start_on")
        End If
        Dim today_dt As Date = Date.Now

        Dim newCguuid As Boolean = False
        Dim sqlStr As String
        If cguuid = "" Then
            'new 
            cguuid = Guid.NewGuid.ToString
            ' New rows are written with offline '1' and updates with offline '2'; the payment
            ' delete handlers in this file use 3.
            sqlStr = "Insert into customer_group_matrix (cguuid, groupuuid, companyid, customeruuid, joindate, stopdate, recurrencefee, created_on, created_by, offline ) values (@cguuid, @groupuuid, @companyid, @customeruuid, @joindate, @stopdate, @recurrencefee, @created_on, @created_by, '1')"
            ' The generated GUID is written back to the grid row so the next edit of the same row
            ' takes the update path instead of inserting a duplicate.
            row("cguuid") = cguuid
            newCguuid = True
        Else
            'update
            sqlStr = "Update customer_group_matrix set groupuuid = @groupuuid, joindate = @joindate, stopdate = @stopdate, recurrencefee = @recurrencefee, offline = '2' where cguuid = @cguuid"
        End If

        ' One command and connection serve the membership write, every payment insert and the stop
        ' date update. The connection stays open until the end of the method or until the early
        ' exit after the date dialog.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.CommandText = sqlStr
        cmd.Parameters.AddWithValue("@cguuid", cguuid)
        cmd.Parameters.AddWithValue("@groupuuid", groupuuid)
        ' If(x, "") substitutes an empty string when the shared company id, customer or admin
        ' value is Nothing.
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@customeruuid", If(selectedCustomeruuid, ""))
        cmd.Parameters.AddWithValue("@joindate", If(joindate_str, ""))
        cmd.Parameters.AddWithValue("@stopdate", If(stopdate_str, ""))
        cmd.Parameters.AddWithValue("@recurrencefee", recurrencefee)
        cmd.Parameters.AddWithValue("@created_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@created_by", If(WELSALIX3x.currentAdminID, ""))
        cmd.Connection.Open()
        cmd.ExecuteNonQuery()

        ' Scheduling only runs for rows with a start date.
        If start_on <> Nothing Then
            'add CGM payment
            Dim obj As New clsContact3x
            ' The recurrence dates computed from start_on, today and the yearly count are offered
            ' in frmDateSelection. firstCreation tells the dialog whether the membership row was
            ' just inserted.
            Dim rlist = obj.getRecurrenceDate(start_on, today_dt, recurrence_times_yearly)
            Dim f As New frmDateSelection(rlist, today_dt, frmDateSelection.dateselection_display.PaymentAmount_show, itemuuid)
            f.firstCreation = newCguuid
            f.ShowDialog()
            newCguuid = False
            Dim selectDateList = f.selected_datelist

            ' A Nothing list ends the method with the membership saved but no payments inserted
            ' and the stop date unchanged. The connection is closed here because the normal close
            ' at the end is skipped.
            If selectDateList Is Nothing Then
                cmd.Connection.Close()
                Exit Sub
            End If

            Dim selectDateAmt As Double = 0

            ' The entered total is split evenly across the chosen dates, e.g. 300 over 3 dates
            ' gives 100 per payment row. An empty list leaves the amount at 0 and avoids dividing
            ' by zero.
            If selectDateList.Count > 0 Then
                selectDateAmt = Val(f.txtPaymentAmount.Text) / selectDateList.Count
            End If

            Dim maxDate As New DateTime
            For Each d As Object In selectDateList
                'insert payment to cgm_payment
                Dim cgpaymentuuid As String = Guid.NewGuid.ToString
                Dim stdt As Date = CDate(d)
                ' Each payment row records its schedule date and the recurring fee as
                ' schedule_amount, while payment_date is today and payment_amount is the even
                ' share.
                Dim sqlstmt As String = "Insert into customer_group_matrix_payment (cgpaymentuuid, customeruuid, groupuuid, cguuid,schedule_date, schedule_amount, payment_name, payment_date, payment_amount, companyid, created_on, offline) values (@cgpaymentuuid, @customeruuid, @groupuuid, @cguuid, @schedule_date, @schedule_amount, 'Initial Payment', @payment_date, @payment_amount, @companyid, @created_on, '1')"
                cmd.CommandText = sqlstmt
                ' Parameters are cleared because the command still holds the previous statement's
                ' parameters.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@cgpaymentuuid", cgpaymentuuid)
                cmd.Parameters.AddWithValue("@customeruuid", If(selectedCustomeruuid, ""))
                cmd.Parameters.AddWithValue("@groupuuid", groupuuid)
                cmd.Parameters.AddWithValue("@cguuid", cguuid)
                cmd.Parameters.AddWithValue("@schedule_date", stdt.ToString("yyyy-MM-dd"))
                cmd.Parameters.AddWithValue("@schedule_amount", recurrencefee)
                cmd.Parameters.AddWithValue("@payment_date", today_dt.ToString("yyyy-MM-dd"))
                cmd.Parameters.AddWithValue("@payment_amount", selectDateAmt)
                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmd.Parameters.AddWithValue("@created_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd.ExecuteNonQuery()

                ' maxDate starts as DateTime.MinValue, which equals Nothing, so the first date is
                ' taken as is and later ones replace it only when they are later.
                If maxDate = Nothing Then
                    maxDate = stdt
                Else
                    If stdt > maxDate Then
                        maxDate = stdt
                    End If
                End If
            Next

            ' The stop date is one recurrence period after the latest selected date. 12 /
            ' recurrence_times_yearly is a Double that AddMonths converts to Integer with
            ' rounding: 4 times a year gives 3 months, 12 gives 1, and 5 gives 2.4, rounded to 2.
            ' With an empty list maxDate is still MinValue, so the period is added to that.
            Dim setStopDate = maxDate.AddMonths(12 / recurrence_times_yearly)
            sqlStr = "Update customer_group_matrix set stopdate = @stopdate, offline = '2' where cguuid = @cguuid"
            cmd.CommandText = sqlStr
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@stopdate", setStopDate.ToString("yyyy-MM-dd"))
            cmd.Parameters.AddWithValue("@cguuid", cguuid)
            cmd.ExecuteNonQuery()
            ' Writing the new stop date back into the grid row keeps the displayed value in step
            ' with the database.
            row("stopdate") = setStopDate
            populate_groupPayment()
        End If
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Asks clsContact3x.set_next_payment for the focused membership's next payment date, shows
    ''' that date in a timed message and then calls populate_groupPayment. Nothing happens when no
    ''' group row is focused.
    ''' </summary>
    Private Sub btnNextPayment_Click(sender As Object, e As EventArgs) Handles btnNextPayment.Click
        Dim focusRowHandle As DataRow = gvGroup.GetFocusedDataRow
        If focusRowHandle Is Nothing Then
            Exit Sub
        End If
        Dim cguuid As String = focusRowHandle("cguuid")
        Dim obj As New clsContact3x
        Dim nextPayment As DateTime = obj.set_next_payment(cguuid)

        Dim f2 As New frmTopMsgBox
        ' The date is shown with an abbreviated month name, e.g. yyyy-MMM-dd.
        f2.showMsg("Next payment is set at " & nextPayment.ToString("yyyy-MMM-dd"), 1600)
        populate_groupPayment()
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        populateAppointments()
    End Sub

    Private Sub btnCalendar_Click(sender As Object, e As EventArgs) Handles btnCalendar.Click
        ' The calendar opens only when SN3x.checkModule accepts the appointment module. The list
        ' is reloaded after the dialog closes so changes made there show up.
        If SN3x.checkModule("appointment", False) = False Then Exit Sub
        Dim f As New frmNewCalendar
        f.ShowDialog()

        populateAppointments()

    End Sub
    Private Sub BtnSaveEvents_Click(sender As Object, e As EventArgs) Handles BtnSaveEvents.Click
        ' The confirmation appears only after syncAppointment returns; an exception from the sync
        ' skips it.
        syncAppointment()
        MessageBox.Show("Data saved")
    End Sub

    ''' <summary>
    ''' Writes appointmentDT back to the events table through GenerateSQL.syncDatatable_database,
    ''' keyed by events_uuid. The customer, company and current admin are passed as column
    ''' name/value pairs.
    ''' </summary>
    Private Sub syncAppointment()

        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim valuePairs As New Dictionary(Of String, String)
        valuePairs.Add("customeruuid", selectedCustomeruuid)
        valuePairs.Add("company_id", WELSALIX3x.companyid)
        valuePairs.Add("appointment_assign_by", WELSALIX3x.currentAdminID)

        GenerateSQL.syncDatatable_database(appointmentDT, "events", cmd, valuePairs, "events_uuid", True)

    End Sub
    ''' <summary>
    ''' Deletes the education record matching the removed grid row by education_uuid. An empty
    ''' string from BuildDeleteSQL means nothing is executed.
    ''' </summary>
    Public Sub RowDeletingEducation(ByVal sender As System.Object, ByVal e As DevExpress.Data.RowDeletingEventArgs)
        Dim row As DataRowView = CType(e.Row, DataRowView)
        Dim sqlstr As String = GenerateSQL.BuildDeleteSQL(row.Row, "education_uuid", -1)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        If sqlstr <> "" Then
            cmd.CommandText = sqlstr
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub

    Public Sub RowDeletedCustGroupPayment(ByVal sender As System.Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)

    End Sub
    ''' <summary>
    ''' Asks for confirmation before a payment row leaves the grid. A clicked value of 1 sets
    ''' e.Cancel, so the grid keeps the row and the database is untouched.
    ''' </summary>
    Public Sub RowDeletingCustGroupPayment(ByVal sender As System.Object, ByVal e As DevExpress.Data.RowDeletingEventArgs)
        Dim msgFrm As New frmTopMsgBox
        msgFrm.showMsg("Please confirm delete attached payment", True, "Cancel", True, "Ok", True, "", False, 1000, False, True)
        If msgFrm.clicked = 1 Then
            e.Cancel = True
            Exit Sub
        End If
        Dim row As DataRowView = CType(e.Row, DataRowView)
        Dim cgpaymentuuid As String = row("cgpaymentuuid")
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        ' The payment row is flagged with offline = 3 instead of being removed, the same value the
        ' events queries in this file filter out.
        cmd.CommandText = "Update customer_group_matrix_payment set offline = 3 where cgpaymentuuid = @cgpaymentuuid"
        cmd.Parameters.AddWithValue("@cgpaymentuuid", cgpaymentuuid)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' After confirmation, deletes the membership row and flags every payment row with the same
    ''' cguuid as offline = 3, both on one open connection. Nothing is written if BuildDeleteSQL
    ''' returns an empty string.
    ''' </summary>
    Public Sub RowDeletingCustGroup(ByVal sender As System.Object, ByVal e As DevExpress.Data.RowDeletingEventArgs)
        Dim msgFrm As New frmTopMsgBox
        msgFrm.showMsg("Please confirm delete attached contact group", True, "Cancel", True, "Ok", True, "", False, 1000, False, True)
        If msgFrm.clicked = 1 Then
            e.Cancel = True
            Exit Sub
        End If

        Dim row As DataRowView = CType(e.Row, DataRowView)
        Dim cguuid As String = row("cguuid")
        Dim sqlstr As String = GenerateSQL.BuildDeleteSQL(row.Row, "cguuid", -1)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        If sqlstr <> "" Then
            cmd.CommandText = sqlstr
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()

            cmd.CommandText = "Update customer_group_matrix_payment set offline = 3 where cguuid = @cguuid"
            cmd.Parameters.AddWithValue("@cguuid", cguuid)
            cmd.ExecuteNonQuery()

            cmd.Connection.Close()
        End If
        ' populate_groupPayment runs even when no SQL was executed.
        populate_groupPayment()
    End Sub
    ''' <summary>
    ''' Deletes the assignment record by contactuuid, using SQL built from the removed grid row; an
    ''' empty string skips execution.
    ''' </summary>
    Public Sub RowDeletingAssignTo(ByVal sender As System.Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim row As DataRowView = CType(e.Row, DataRowView)
        Dim sqlstr As String = GenerateSQL.BuildDeleteSQL(row.Row, "contactuuid", -1)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        If sqlstr <> "" Then
            cmd.CommandText = sqlstr
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Removes the events record matching the deleted appointment row by events_uuid, skipping
    ''' execution when no SQL is built.
    ''' </summary>
    Public Sub RowDeletingAppointment(ByVal sender As System.Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim row As DataRowView = CType(e.Row, DataRowView)
        Dim sqlstr As String = GenerateSQL.BuildDeleteSQL(row.Row, "events_uuid", -1)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        If sqlstr <> "" Then
            cmd.CommandText = sqlstr
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Rejects an appointment whose start time falls inside another appointment of the same user
    ''' for this customer. It checks stored events first, then the rows held in appointmentDT.
    ''' </summary>
    Public Sub RowValidateAppointment(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Dim gv As GridView = CType(sender, GridView)
        Dim row As DataRowView = CType(e.Row, DataRowView)

        ' A DBNull or unparsable start leaves eventsTime at DateTime.MinValue, and the same
        ' applies to eventsTimeTo below.
        Dim eventsTime As Date
        If Not IsDBNull(row("events_time")) Then
            Date.TryParse(row("events_time"), eventsTime)
        End If

        Dim eventsTimeTo As Date
        If Not IsDBNull(row("events_time_to")) Then
            Date.TryParse(row("events_time_to"), eventsTimeTo)
        End If

        Dim selectedUserId As Integer = Val(row("user_id").ToString)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim tmpStr As String = ""
        Dim sqlstr As String

        sqlstr = "SELECT events_uuid, e.events_heading, e.reserve_status, e.events_body, e.events_time,e.events_time_to, e.user_id, e.appointment_assign_by, e.reserve_table_no from events e where company_id=@companyid and (e.offline !=3 or e.offline is null) and e.user_id = @user_id and e.customeruuid = @customeruuid and e.events_time <= @events_time and e.events_time_to >= @events_time;"
        cmd.CommandText = sqlstr
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@user_id", selectedUserId.ToString)
        cmd.Parameters.AddWithValue("@customeruuid", If(selectedCustomeruuid, ""))
        cmd.Parameters.AddWithValue("@events_time", eventsTime.ToString("yyyy-MM-dd HH:mm:ss"))
        ' ExecuteScalar returns the first column of the first match (events_uuid), or Nothing when
        ' no stored event overlaps. VB compares Nothing as equal to an empty string, so no match
        ' falls through to the in-memory check.
        tmpStr = cmd.ExecuteScalar()

        'check in non saved data
        cmd.Connection.Close()
        If tmpStr <> "" Then
            e.ErrorText = "Schedule time conflict."
            e.Valid = False
        Else
            ' The in-memory pass covers grid rows added or edited but not yet written by
            ' syncAppointment.
            Dim tmpValid As Boolean = True
            For Each r As DataRow In appointmentDT.Rows
                If eventsTime >= r("events_time") And eventsTime <= r("events_time_to") And selectedUserId = Val(r(selectedUserId).ToString) Then
                    e.ErrorText = "Schedule time conflict."
                    tmpValid = False
                    Exit For
                End If
            Next
            e.Valid = tmpValid
        End If
    End Sub

    ''' <summary>
    ''' Fills events_time_to with the start plus one hour when the new item row asks for its
    ''' events_time editor, e.g. a 09:30 start gives 10:30.
    ''' </summary>
    Private Sub CustomRowCellEdit_Appointment(ByVal sender As System.Object, ByVal e As CustomRowCellEditEventArgs)

        ' -2147483647 is DevExpress's new item row handle, so existing rows are never touched by
        ' this handler.
        If e.RowHandle = -2147483647 And e.Column.FieldName = "events_time" Then
            Dim item As RepositoryItemDateEdit = CType(e.RepositoryItem, RepositoryItemDateEdit)

            'get add row data source
            If e.RowHandle > 0 Then Exit Sub

            Dim row As DataRow = CType(gvAppointment.GetDataRow(e.RowHandle), DataRow)
            If row Is Nothing Then Exit Sub
            Dim events_time As Date
            ' A DBNull start leaves events_time_to unchanged.
            If Not IsDBNull(e.CellValue) Then
                events_time = CType(e.CellValue, Date)
                Dim events_time_to As Date
                events_time_to = events_time.AddHours(1)
                row("events_time_to") = events_time_to
            End If

        End If
    End Sub
    ''' <summary>
    ''' Reloads the customer's appointments, excluding offline = 3 and newest first, into
    ''' appointmentDT. It then binds them to gcAppointment and rebuilds the grid's handlers, lookup
    ''' editors and column layout.
    ''' </summary>
    Private Sub populateAppointments()
        Dim todayD As DateTime = Now
        Dim todayStr As String = todayD.ToString("yyyy-MM-dd")

        Dim tmpStr As String

        tmpStr = "SELECT events_uuid, e.events_heading, e.reserve_status, e.events_body, e.user_id, e.events_time,e.events_time_to,  e.appointment_assign_by, e.reserve_table_no from events e where company_id=@companyid and (e.offline !=3 or e.offline is null) and e.customeruuid = @customeruuid order by e.events_time desc;"

        ' Columns are cleared as well as rows so Fill rebuilds the schema from the query; the grid
        ' stays unbound while the table is refilled.
        appointmentDT.Clear()
        appointmentDT.Columns.Clear()

        gcAppointment.DataSource = Nothing
        Dim adp As SqlClient.SqlDataAdapter = getAdp(tmpStr)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(selectedCustomeruuid, ""))

        adp.Fill(appointmentDT)
        ' The table name matches the events table that syncAppointment writes to.
        appointmentDT.TableName = "events"
        gcAppointment.DataSource = appointmentDT

        gcAppointment.RefreshDataSource()
        gvAppointment.RefreshData()
        gcAppointment.UseEmbeddedNavigator = True

        With gvAppointment
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = NewItemRowPosition.Top
            .ViewCaption = "Appointment"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False

            ' Handlers are removed before being added so repeated refreshes attach each handler
            ' only once.
            RemoveHandler .RowDeleting, AddressOf RowDeletingAppointment
            RemoveHandler .ValidateRow, AddressOf RowValidateAppointment
            RemoveHandler .CustomRowCellEdit, AddressOf CustomRowCellEdit_Appointment

            AddHandler .RowDeleting, AddressOf RowDeletingAppointment
            AddHandler .ValidateRow, AddressOf RowValidateAppointment
            AddHandler .CustomRowCellEdit, AddressOf CustomRowCellEdit_Appointment

        End With

        tmpStr = "Select admin_id, username from admin order by username"

        ' One admin table backs both lookup editors, mapping admin_id values to displayed
        ' usernames.
        Dim administratorDT As New DataTable
        Dim existAdmindap As SqlClient.SqlDataAdapter = getAdp(tmpStr)
        existAdmindap.Fill(administratorDT)
        administratorDT.TableName = "admin"

        'user_idEditor 'event lookup
        Dim user_idEditor As New RepositoryItemLookUpEdit
        user_idEditor.DataSource = administratorDT
        user_idEditor.DisplayMember = "username"
        user_idEditor.ValueMember = "admin_id"
        user_idEditor.NullText = ""
        user_idEditor.PopulateColumns()
        ' Every lookup column starts hidden, and only username is shown in the popup.
        For Each col As LookUpColumnInfo In user_idEditor.Columns
            col.Visible = False
            Select Case col.FieldName

                Case "username"
                    col.Visible = True
                    col.Caption = "UserName"
                Case "admin_id"
                    col.Visible = False
                    col.Caption = "admin_id"
            End Select
        Next

        user_idEditor.PopupWidth = 300

        'appointment_assign_byEditor 'event lookup
        Dim appointment_assign_byEditor As New RepositoryItemLookUpEdit
        appointment_assign_byEditor.DataSource = administratorDT
        appointment_assign_byEditor.DisplayMember = "username"
        appointment_assign_byEditor.ValueMember = "admin_id"
        appointment_assign_byEditor.PopulateColumns()
        appointment_assign_byEditor.NullText = ""

        For Each col As LookUpColumnInfo In appointment_assign_byEditor.Columns
            col.Visible = False
            Select Case col.FieldName

                Case "username"
                    col.Visible = True
                    col.Caption = "UserName"
                Case "admin_id"
                    col.Visible = False
                    col.Caption = "admin_id"
            End Select
        Next

        appointment_assign_byEditor.PopupWidth = 300

        Dim repositoryDateStartOn As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
        repositoryDateStartOn.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.DateTime

        Dim repositoryDateSpentDate As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
        repositoryDateSpentDate.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.DateTime
        ' All columns start hidden and out of the customization form. The Select Case shows and
        ' captions only the listed fields, so a new query column stays hidden until it is added
        ' here.
        For Each Col As GridColumn In gvAppointment.Columns
            With Col
                .Visible = False
                .OptionsColumn.ShowInCustomizationForm = False
                Select Case Col.FieldName
                    Case "events_uuid"
                        .Visible = False
                    Case "events_heading"
                        .Visible = True
                        .Caption = "Heading"
                    Case "reserve_status"
                        .Visible = False
                        .Caption = "Status"
                    Case "events_body"
                        .Visible = True
                        .Caption = "Desc"

                    Case "events_time"
                        .Visible = True
                        .Caption = "From"

                        ' Displays 12-hour time with AM/PM, while editing uses the culture's
                        ' general short date and time mask "g".
                        .DisplayFormat.FormatString = "yyyy-MM-dd hh:mm tt"
                        repositoryDateStartOn.Mask.EditMask = "g"
                        repositoryDateStartOn.Mask.UseMaskAsDisplayFormat = True
                        gcAppointment.RepositoryItems.Add(repositoryDateStartOn)
                        .ColumnEdit = repositoryDateStartOn
                    Case "events_time_to"
                        .Visible = True
                        .Caption = "To"

                        .DisplayFormat.FormatString = "yyyy-MM-dd hh:mm tt"
                        repositoryDateSpentDate.Mask.EditMask = "g"
                        repositoryDateSpentDate.Mask.UseMaskAsDisplayFormat = True
                        gcAppointment.RepositoryItems.Add(repositoryDateSpentDate)
                        .ColumnEdit = repositoryDateSpentDate

                    Case "reserve_table_no"
                        .Visible = True
                        .Caption = "Table No"

                    ' user_id shows the admin's username through the lookup while storing
                    ' admin_id.
                    Case "user_id"
                        .Visible = True
                        .Caption = "User ID"
                        gcAppointment.RepositoryItems.Add(user_idEditor)
                        .ColumnEdit = user_idEditor

                    Case "appointment_assign_by"
                        .Visible = False
                        .Caption = "Assign By"
                End Select
            End With
        Next
    End Sub
    ''' <summary>
    ''' Reads the customer's contacthistory row into a table of status, history id, outstanding
    ''' amount and the two dates as text. COALESCE turns a null promise or call date into
    ''' 1900-01-01, and CONVERT style 20 renders it as yyyy-mm-dd hh:mi:ss.
    ''' </summary>
    Private Sub displayLatestTaskInfo(ByVal customeruuid As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim tmpStr As String = ""
        tmpStr = "select top(1) *, convert(nvarchar(50), coalesce(promise_pay_date, '1900-01-01 00:00:00'), 20) as promise_pay_date2, convert(nvarchar(50), coalesce(next_call_date, '1900-01-01 00:00:00'), 20) as next_call_date2 from contacthistory where customeruuid = @customeruuid"
        tmpStr = ixlavel.tsql_mysql.t_my_select(tmpStr)

        cmd.CommandText = tmpStr
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))

        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim tmpdt As New DataTable
        ' top(1) allows at most one row, so the columns added inside the loop are created at most
        ' once.
        While dr.Read
            tmpdt.Columns.Add("statusuuid")
            tmpdt.Columns.Add("histuuid")
            tmpdt.Columns.Add("outstanding_amt")
            tmpdt.Columns.Add("promise_pay_date2")
            tmpdt.Columns.Add("next_call_date2")
            ' outstanding_amt goes through Val, so blank or non-numeric values become 0 before
            ' being stored as text.
            Dim r As String() = {dr("statusuuid").ToString, dr("histuuid").ToString, Val(dr("outstanding_amt").ToString), dr("promise_pay_date2").ToString, dr("next_call_date2").ToString}
            tmpdt.Rows.Add(r)
        End While
        dr.Close()

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Copies a newly chosen customer image into the customer folder under generalImgPath, named by
    ''' the customer uuid plus the source extension, e.g. a .png source becomes the uuid followed by
    ''' .png. It then stores that file name for the customer, and does nothing when the new path is
    ''' empty, unchanged or points at a missing file.
    ''' </summary>
    Private Sub saveCustomerImgPGV(ByVal customeruuid As String, ByVal oriImg As String, ByVal newImg As String)
        If newImg <> "" And oriImg <> newImg And IO.File.Exists(newImg) Then
            Dim targetImg As String = inventory3x_cls.copyPhotoToPOS(newImg, 0, generalImgPath & "\customer", customeruuid & IO.Path.GetExtension(newImg))
            contact_dll.updateCustomerImgPath(customeruuid, customeruuid & IO.Path.GetExtension(newImg))
        End If
    End Sub
    Private Sub btnIncludeAdmin_Click(sender As Object, e As EventArgs) Handles btnIncludeAdmin.Click
        includeAdmin()
    End Sub
End Class
