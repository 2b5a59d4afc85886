' Shows one company's events in an editable DevExpress grid, loads them from the database and
' writes changes back. On load, populateAppointments fills the grid, builds lookup editors for
' admin users and customers, and attaches the delete and cell-edit handlers. A deleted row is
' removed from the database at once. Other edits are written only when the save button calls
' syncAppointment, which sends the whole grid table together with the company_id. The same button
' also works as a picker: it records the focused event's uuid and closes the form.
Imports DevExpress.XtraEditors.Repository

Public Class frmEventList
    'variable declare
    Public selectedEvents_uuid As String
    Private Sub frmEventList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        'call database
        populateAppointments()

    End Sub
    ''' <summary>
    ''' Runs for every grid delete because populateAppointments attaches it to RowDeleting, so the
    ''' database row is removed without waiting for Save. The delete statement is built from the
    ''' row's events_uuid.
    ''' </summary>
    Sub RowDeletingAppointment(sender As Object, e As DevExpress.Data.RowDeletedEventArgs)
        'system will execute this during all delete

        Dim dr As DataRowView = e.Row
        Dim strSQLDel As String

        strSQLDel = GenerateSQL.BuildDeleteSQL(dr.Row, "events_uuid", -1)

        Dim cmd As SqlClient.SqlCommand

        cmd = getCmd()
        ' An empty statement from BuildDeleteSQL means nothing is sent to the database.
        If strSQLDel <> "" Then
            cmd.CommandText = strSQLDel
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If

    End Sub
    Private Sub CustomRowCellEdit_Appointment(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs)
        ' Acts only for one fixed negative row handle and the events_time column. For that row it
        ' fills in the end time from the start time.
        If e.RowHandle = -2147483647 And e.Column.FieldName = "events_time" Then
            Dim dateEdit As RepositoryItemDateEdit = e.RepositoryItem
            If e.RowHandle > 0 Then
                Return
            End If

            Dim row = Me.gvAppointment.GetDataRow(e.RowHandle)
            ' GetDataRow can return Nothing for a handle with no data row behind it; returning
            ' here keeps the assignment below from failing.
            If row Is Nothing Then
                Return
            End If

            Dim dtFrom As Date = Nothing
            ' A DBNull start time leaves events_time_to untouched. Otherwise the end time is set
            ' one hour after the start, so a start of 09:00 gives an end of 10:00.
            If Not IsDBNull(e.CellValue) Then
                dtFrom = e.CellValue
                Dim dtTo As Date = Nothing
                dtTo = dtFrom.AddHours(1) 'new appointment ends 1 hour after it starts
                row("events_time_to") = dtTo
            End If

        End If
    End Sub

    Private Sub populateAppointments()
        'appointment loading
        'variable declare
        Dim adp As SqlClient.SqlDataAdapter
        Dim strSql As String

        Dim dt As DateTime = Now()
        Dim strDateNow2 As String = dt.ToString("yyyy-MM-dd")

        Dim dtEvents As New DataTable
        ' Keeps rows whose offline flag is NULL as well as those not equal to 3, and lists the
        ' newest events first. Both times are converted with style 20 so they bind as datetimes.
        ' The company id is concatenated straight into the text.
        strSql = "SELECT e.customeruuid, events_uuid, e.events_heading, e.reserve_status, e.events_body, e.user_id, CONVERT(datetime, e.events_time, 20) AS events_time, CONVERT(datetime, e.events_time_to, 20) AS events_time_to, e.appointment_assign_by, e.reserve_table_no from events e where company_id=" & WELSALIX3x.companyid & " and (e.offline !=3 or e.offline is null) order by e.events_time desc;"
        ' The statement is passed through t_my_select, and the text it returns is what gets
        ' executed.
        strSql = ixlavel.tsql_mysql.t_my_select(strSql)
        ' The grid is unbound before the new table is filled, so it rebinds to a fresh table on
        ' each reload.
        gcAppointment.DataSource = Nothing
        adp = getAdp(strSql)
        adp.Fill(dtEvents)
        dtEvents.TableName = "events"
        gcAppointment.DataSource = dtEvents
        gcAppointment.RefreshDataSource()
        gvAppointment.RefreshData()
        gcAppointment.UseEmbeddedNavigator = True
        With gvAppointment
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Appointment"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' Removing each handler before adding it keeps exactly one subscription across
            ' repeated reloads. Without this, a refresh followed by a delete would run the delete
            ' SQL once per earlier load.
            RemoveHandler .RowDeleting, AddressOf RowDeletingAppointment
            RemoveHandler .CustomRowCellEdit, AddressOf CustomRowCellEdit_Appointment
            AddHandler .RowDeleting, AddressOf RowDeletingAppointment
            AddHandler .CustomRowCellEdit, AddressOf CustomRowCellEdit_Appointment
        End With

        ' One admin table supplies the rows for both admin lookup editors built below.
        Dim dtAdmin As New DataTable
        strSql = "Select admin_id, username from admin order by username"
        adp = getAdp(strSql)
        adp.Fill(dtAdmin)
        dtAdmin.TableName = "admin"
        Dim riluser As New RepositoryItemLookUpEdit
        riluser.DataSource = dtAdmin
        riluser.DisplayMember = "username"
        riluser.ValueMember = "admin_id"
        riluser.NullText = ""
        riluser.PopulateColumns()
        ' Every popup column is hidden except username, so the user chooses by name while the cell
        ' stores admin_id.
        For Each col As Global.DevExpress.XtraEditors.Controls.LookUpColumnInfo In riluser.Columns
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

        riluser.PopupWidth = 300

        Dim riluserApp As New RepositoryItemLookUpEdit
        riluserApp.DataSource = dtAdmin
        riluserApp.DisplayMember = "username"
        riluserApp.ValueMember = "admin_id"
        riluserApp.PopulateColumns()
        riluserApp.NullText = ""
        For Each col As Global.DevExpress.XtraEditors.Controls.LookUpColumnInfo In riluserApp.Columns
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

        riluserApp.PopupWidth = 300

        Dim dtCus As New DataTable
        strSql = "Select customeruuid, comname from customer order by comname"
        adp = getAdp(strSql)
        adp.Fill(dtCus)
        dtCus.TableName = "customer"

        ' Shows customer comname under the caption Contact and stores customeruuid into the
        ' event's customeruuid column.
        Dim rilCustomer As New RepositoryItemLookUpEdit
        rilCustomer.DataSource = dtCus
        rilCustomer.DisplayMember = "comname"
        rilCustomer.ValueMember = "customeruuid"
        rilCustomer.PopulateColumns()
        rilCustomer.NullText = ""

        For Each col As Global.DevExpress.XtraEditors.Controls.LookUpColumnInfo In rilCustomer.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "comname"
                    col.Visible = True
                    col.Caption = "Contact"
                Case "customeruuid"
                    col.Visible = False
                    col.Caption = "customeruuid"
            End Select

        Next

        rilCustomer.PopupWidth = 300

        ' Each time column gets its own editor instance. Both use the same 12-hour day-month-year
        ' format with AM/PM.
        Dim riDateEdit As New RepositoryItemDateEdit
        riDateEdit.DisplayFormat.FormatString = "dd MMM yyyy hh:mm tt"
        riDateEdit.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        riDateEdit.EditMask = "dd MMM yyyy hh:mm tt"

        Dim riDateEdit2 As New RepositoryItemDateEdit
        riDateEdit2.DisplayFormat.FormatString = "dd MMM yyyy hh:mm tt"
        riDateEdit2.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        riDateEdit2.EditMask = "dd MMM yyyy hh:mm tt"

        ' Every column starts hidden and is kept out of the customization form. Only the cases
        ' below that set Visible to True are shown, so any new query column stays hidden until it
        ' is added here.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In Me.gvAppointment.Columns
            'start with hide all
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            'customize col heading
            Select Case col.FieldName
                Case "events_uuid"
                    col.Visible = False
                Case "customeruuid"
                    col.Caption = "Event Owner"
                    col.Visible = True
                    gcAppointment.RepositoryItems.Add(rilCustomer)
                    col.ColumnEdit = rilCustomer
                Case "events_heading"
                    col.Visible = True
                    col.Caption = "Event Title"
                Case "reserve_status"
                    col.Visible = False
                    col.Caption = "Status"
                Case "events_body"
                    col.Visible = True
                    col.Caption = "Event Description"
                Case "events_time"
                    col.Visible = True
                    col.Caption = "From"

                    col.DisplayFormat.FormatString = "dd MMM yyyy hh:mm tt"

                    ' The mask is used as the display format, so the cell looks the same whether
                    ' or not it is being edited.
                    riDateEdit.Mask.UseMaskAsDisplayFormat = True
                    gcAppointment.RepositoryItems.Add(riDateEdit)
                    col.ColumnEdit = riDateEdit
                Case "events_time_to"
                    col.Visible = True
                    col.Caption = "To"

                    col.DisplayFormat.FormatString = "dd MMM yyyy hh:mm tt"

                    riDateEdit2.Mask.UseMaskAsDisplayFormat = True
                    gcAppointment.RepositoryItems.Add(riDateEdit2)
                    col.ColumnEdit = riDateEdit2
                Case "reserve_table_no"

                    col.Visible = True
                    col.Caption = "Table No"
                Case "user_id"
                    col.Visible = True
                    col.Caption = "Admin"
                    gcAppointment.RepositoryItems.Add(riluser)
                    col.ColumnEdit = riluser
                Case "appointment_assign_by"
                    col.Visible = False
                    col.Caption = "Assign By"
            End Select
        Next

    End Sub

    Private Sub BtnSaveEvents_Click(sender As Object, e As EventArgs) Handles BtnSaveEvents.Click
        ' The button caption chooses the mode: picker mode when the caption is "Select Event",
        ' save mode otherwise.
        If BtnSaveEvents.Text = "Select Event" Then
            Dim dr As DataRow = Me.gvAppointment.GetFocusedDataRow
            selectedEvents_uuid = dr("events_uuid")
            Me.Close()
        Else
            syncAppointment()
            MessageBox.Show("Data saved")
            ' After saving, the grid reloads through the refresh button, so it shows what the
            ' database now holds.
            btnRefresh.PerformClick()
        End If
    End Sub
    Private Sub syncAppointment()
        'sync appointment
        Dim dt As DataTable
        Dim cmd As SqlClient.SqlCommand = getCmd()
        ' company_id is passed to the sync routine so rows are written under the current company,
        ' with events_uuid as the key column.
        Dim dic As New Dictionary(Of String, String)
        dic.Add("company_id", WELSALIX3x.companyid)
        ' Depends on populateAppointments having bound a DataTable as the grid's DataSource.
        dt = Me.gcAppointment.DataSource
        GenerateSQL.syncDatatable_database(dt, "events", cmd, dic, "events_uuid", True)
    End Sub

    Private Sub btnCalendar_Click(sender As Object, e As EventArgs) Handles btnCalendar.Click
        ' If the appointment module check fails, the calendar is not opened.
        If Not SN3x.checkModule("appointment", False) Then
            Return
        End If
        Dim frm As New frmNewCalendar
        frm.ShowDialog()
        ' Reloads after the calendar dialog closes so events changed there appear in the grid.
        populateAppointments()
    End Sub
    Private Sub btnGetQR_Click(sender As Object, e As EventArgs) Handles btnGetQR.Click

    End Sub

    Private Sub btnEditEvent_Click(sender As Object, e As EventArgs) Handles btnEditEvent.Click
        Dim events_uuid As String
        ' The focused row's uuid is handed to the default frmEvent instance before it opens
        ' modally.
        events_uuid = Me.gvAppointment.GetFocusedDataRow("events_uuid")
        frmEvent.eventuuid = events_uuid
        frmEvent.ShowDialog()
    End Sub


    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        ' Runs the full reload: query, lookups, column setup and handler rewiring.
        populateAppointments()
    End Sub

End Class
