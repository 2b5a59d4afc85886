' Contact edit form handlers for service history, tasks, printed call detail records, report
' dialogs, redeem history, appointments and the customer photo. Most handlers pass the form's
' customeruuid into a shared dialog or report form, show it modally, and then refresh the matching
' part of this form. The appointment grid is filled by populateAppointments, which also attaches
' the handlers that default an appointment's end time and check for time conflicts before a row is
' accepted. appointmentDT is shared state: populateAppointments rebuilds it and
' RowValidateAppointment scans it.
Imports ixlavel
Imports DevExpress.Data
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports System.Net.WebRequestMethods
Imports System.IO
Imports Ionic.Zip
Imports MySql.Data.MySqlClient
Imports Tamir.SharpSsh
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports JalveRio.welsalix3xDataSet
Imports DevExpress.XtraReports.Native
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls

Partial Public Class frmContactEdit
    Inherits System.Windows.Forms.Form

    Private Sub dgwServiceHistoryTask_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        editCase()
    End Sub

    Private Sub dgwServiceHistory_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        editServRecord()
    End Sub

    Private Sub editCase()

    End Sub

    ''' <summary>
    ''' Opens the focused service history record in frmServiceHistNew and reloads the history list
    ''' once the dialog closes. Any exception thrown while reading the cell or showing the dialog is
    ''' caught here.
    ''' </summary>
    Private Sub editServRecord()
        If gvServHist.RowCount > 0 Then
            Try
                ' The grid must expose a "histuuid" column. The focused row's key is what gets
                ' passed to the editor.
                Dim selectedHistUuid As String = gvServHist.GetRowCellValue(gvServHist.FocusedRowHandle, "histuuid").ToString
                If selectedHistUuid <> "" Then

                    frmServiceHistNew.selectedContactHistoryuuid = selectedHistUuid
                    frmServiceHistNew.ShowDialog()
                    ' Reloads with the same empty argument that btnShowAllRecords_Click uses, so
                    ' the list shows any edits made in the dialog.
                    populateSrvcHist("")
                Else
                    MsgBox("Please Select One of the Service Records")
                End If

            Catch ex As Exception

            End Try

        End If
    End Sub

    Private Sub btnShowAllRecords_Click(sender As Object, e As EventArgs)
        populateSrvcHist("")

    End Sub

    ''' <summary>
    ''' Sends a new task to frmServiceHistTaskNew for the contact currently shown in pgcContact.
    ''' </summary>
    Private Sub newtask()
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Clears the shared dialog instance first so values from a previous use are not carried
        ' into this task.
        frmServiceHistTaskNew.clear()
        Dim contact As New contact_info
        contact = pgcContact.SelectedObject
        frmServiceHistTaskNew.txtCustomer.Text = contact.name
        frmServiceHistTaskNew.txtCustomer.Tag = customeruuid
        frmServiceHistTaskNew.selectedcustomeruuid = customeruuid
        frmServiceHistTaskNew.selectedcomname = contact.name
        ' An empty task key is set here rather than the key of an existing history task.
        frmServiceHistTaskNew.selectedContactHistoryTaskuuid = ""
        frmServiceHistTaskNew.ShowDialog()
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs)
        printCDR()
    End Sub

    Private Sub CallDetailRecordsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CallDetailRecordsToolStripMenuItem.Click
        If customeruuid <> "" Then
            ' Sets the report range from the first day of this month to the first day of next
            ' month. For example, in December the start is 1 Dec and the end is 1 Jan of the next
            ' year. This works because both the year and the month of the end date are taken from
            ' Now.AddMonths(1).
            frmReportOption.loadReport(frmReportOption.reportName.contact_history, True, DateSerial(Now.Year, Now.Month, 1), DateSerial(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
            frmReportOption.customeruuid = customeruuid
            frmReportOption.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Builds a text call detail report for this customer and shows it in the shared preview form.
    ''' The printer text is prepared before it is copied into frmReportPreview, and print_preview
    ''' runs before the dialog is shown.
    ''' </summary>
    Private Sub printCDR()
        Dim tempDt_getCDR As ArrayList
        Dim tmpString As String
        Dim report_print_class As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
        tempDt_getCDR = serv_hist_dll.getCDR(customeruuid)
        tmpString = report_print_class.prepareCustomerCDRSearch(clsReportPrinter3x.rptType_selection.case_list, tempDt_getCDR)
        report_print_class.g_dataToPrint = tmpString

        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = report_print_class.g_dataToPrint
        frmReportPreview.prtPreview.Document = report_print_class.printDoc
        report_print_class.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Loads the current contact into the call detail list dialog. After the dialog closes, the
    ''' fields are reset so the next opening does not start filtered to this customer.
    ''' </summary>
    Private Sub btnCDR_Click(sender As Object, e As EventArgs)
        Dim contact As New contact_info

        contact = pgcContact.SelectedObject
        frmCallDetailList.txtCustomer.Text = contact.name
        frmCallDetailList.selectedCustomeruuid = customeruuid
        frmCallDetailList.txtCustomer.Tag = customeruuid
        frmCallDetailList.ShowDialog()
        frmCallDetailList.txtCustomer.Text = ""
        frmCallDetailList.selectedCustomeruuid = ""
        frmCallDetailList.txtCustomer.Tag = ""
    End Sub

    Private Sub AgingReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AgingReportToolStripMenuItem.Click
        If customeruuid <> "" Then
            frmReportOption.loadReport(frmReportOption.reportName.aging_individual, False, Now, Now, "")
            ' Here the uuid is wrapped in single quotes, while the call detail report path sets it
            ' with no quotes.
            frmReportOption.customeruuid = "'" & customeruuid & "'"

            frmReportOption.showReport(Me)
        End If

    End Sub


    Private Sub btnRedeemHist_Click(sender As Object, e As EventArgs) Handles btnRedeemHist.Click
        frmContactRedeemHistory.currentContact = customeruuid
        frmContactRedeemHistory.ShowDialog()

        ' Shows the redeem value again after the history dialog closes, in case it changed there.
        txtRedeemValue.Text = getRedeemValue(customeruuid)
    End Sub

    ''' <summary>
    ''' Grid ValidateRow handler for appointments. A row is rejected when its start time falls
    ''' inside an existing event for the same user. Both ends of that range count, so with an event
    ''' from 10:00 to 11:00, a start at 10:30 or at 11:00 conflicts. If the start value is null or
    ''' cannot be parsed, it stays DateTime.MinValue.
    ''' </summary>
    Public Sub RowValidateAppointment(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)

        Dim gv As GridView = CType(sender, GridView)

        Dim currentDRV As DataRowView = CType(e.Row, DataRowView)
        'validate incoming
        Dim itemDateTime As DateTime = Nothing
        If Not IsDBNull(currentDRV.Item("events_time")) Then
            DateTime.TryParse(CStr(currentDRV.Item("events_time")), itemDateTime)
        End If
        Dim itemDateTimeTo As DateTime = Nothing
        If Not IsDBNull(currentDRV.Item("events_time_to")) Then
            DateTime.TryParse(CStr(currentDRV.Item("events_time_to")), itemDateTimeTo)
        End If
        ' Val gives 0 when user_id is empty or not numeric.
        Dim admin_id As Integer = Val(currentDRV.Item("user_id").ToString)
        Dim sql As String
        Dim tmpCmd As SqlClient.SqlCommand = getCmd()
        tmpCmd.Connection.Open()
        Dim tmpString As String = ""

        ' Database check for events of the same company, user and customer that cover the start
        ' time. Rows with offline = 3 are left out.
        sql = "SELECT events_uuid, e.events_heading, e.reserve_status, e.events_body, e.events_time,e.events_time_to, e.user_id, e.appointment_assign_by, e.reserve_table_no from events e where company_id=@companyid and (e.offline !=3 or e.offline is null) and e.user_id = '" & admin_id.ToString & "'" & " and e.customeruuid = @customeruuid " & " and e.events_time <='" & itemDateTime.ToString("yyyy-MM-dd HH:mm:ss") & "' and e.events_time_to >='" & itemDateTime.ToString("yyyy-MM-dd HH:mm:ss") & "';"

        tmpCmd.CommandText = sql
        tmpCmd.Parameters.Clear()
        tmpCmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        tmpCmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        ' ExecuteScalar returns the first column of the first matching row, which is an
        ' events_uuid. When nothing matches, the string stays empty and validation moves on to the
        ' in-memory check.
        tmpString = tmpCmd.ExecuteScalar
        tmpCmd.Connection.Close()
        If tmpString <> "" Then
            e.ErrorText = "Schedule time conflict."
            e.Valid = False
            Exit Sub
        End If

        Dim tmpBoolean As Boolean = True
        ' A second pass over the rows already loaded in appointmentDT. It uses the same inclusive
        ' range test, but it does not filter by customer or offline status.
        For Each thisRow As DataRow In appointmentDT.Rows
            If itemDateTime >= thisRow("events_time") And itemDateTime <= thisRow("events_time_to") And admin_id = Val(thisRow("user_id").ToString) Then
                e.ErrorText = "Schedule time conflict."
                tmpBoolean = False
                Exit For
            End If
        Next

        e.Valid = tmpBoolean

    End Sub

    ''' <summary>
    ''' When a start time is entered in the grid's new-item row, this fills in events_time_to as one
    ''' hour later. For example, a start of 14:00 gives an end of 15:00.
    ''' </summary>
    Private Sub CustomRowCellEdit_Appointment(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs)
        If e.RowHandle = GridControl.NewItemRowHandle And e.Column.FieldName = "events_time" Then
            Dim editor As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit

            editor = e.RepositoryItem
            If e.RowHandle > 0 Then
                Exit Sub
            End If

            ' If the new-item row has no data row behind it, nothing is written.
            Dim row As DataRow = gvAppointment.GetDataRow(e.RowHandle)
            If row Is Nothing Then
                Exit Sub
            End If

            Dim sTime As Date = Nothing
            If Not IsDBNull(e.CellValue) Then
                sTime = CDate(e.CellValue)

                Dim endTime As Date = Nothing

                'default appointment period is one hour.
                endTime = sTime.AddHours(1)

                'set  the value for events_time_to
                row("events_time_to") = endTime

            End If

        End If
    End Sub

    ''' <summary>
    ''' Loads this customer's events into appointmentDT, newest first, and sets up the appointment
    ''' grid. This includes its editors, the user lookup, the visible columns, and the row handlers.
    ''' </summary>
    Private Sub populateAppointments()
        Dim adp As SqlClient.SqlDataAdapter
        Dim sql As String

        Dim tmpadp As SqlClient.SqlDataAdapter
        Dim currdate As String = Now.ToString("yyyy-MM-dd")

        sql = "SELECT events_uuid, e.events_heading, e.reserve_status, e.events_body, e.user_id, e.events_time,e.events_time_to,  e.appointment_assign_by, e.reserve_table_no from events e where company_id=@companyid and (e.offline !=3 or e.offline is null) and e.customeruuid = @customeruuid" & " order by e.events_time desc;"

        ' Clears both rows and columns so that the schema is rebuilt from the query on every
        ' reload.
        appointmentDT.Clear()
        appointmentDT.Columns.Clear()
        gcAppointment.DataSource = Nothing


        adp = getAdp(sql)
        adp.SelectCommand.Parameters.Clear()
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        adp.Fill(appointmentDT)
        appointmentDT.TableName = "events"
        gcAppointment.DataSource = (Welsalix3xDataSet.Tables("events").DefaultView)
        gcAppointment.RefreshDataSource()
        gvAppointment.RefreshData()
        gcAppointment.UseEmbeddedNavigator = True
        With gvAppointment
            .OptionsBehavior.AllowAddRows = DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DefaultBoolean.True
            .OptionsView.NewItemRowPosition = NewItemRowPosition.Top
            .ViewCaption = "Appointment"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False

            ' Each handler is removed before it is added. Without this, each reload would attach
            ' another copy, and validation and row deletion would run more than once per event.
            RemoveHandler .RowDeleting, AddressOf Me.RowDeletingAppointment
            RemoveHandler .ValidateRow, AddressOf RowValidateAppointment
            RemoveHandler .CustomRowCellEdit, AddressOf CustomRowCellEdit_Appointment

            AddHandler .RowDeleting, AddressOf Me.RowDeletingAppointment
            AddHandler .ValidateRow, AddressOf RowValidateAppointment
            AddHandler .CustomRowCellEdit, AddressOf CustomRowCellEdit_Appointment
        End With

        ' The admin list gives the lookup its choices. It stores admin_id and shows username.
        sql = "Select admin_id, username from admin order by username"
        Dim tmpDt As New DataTable


        tmpadp = getAdp(sql)
        tmpadp.Fill(tmpDt)
        tmpDt.TableName = "admin"

        Dim LookUp As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        With LookUp
            .DataSource = tmpDt
            .DisplayMember = "username"
            .ValueMember = "admin_id"

            .NullText = ""
            ' PopulateColumns creates one popup column per table field. The loop then hides every
            ' column except username.
            .PopulateColumns()
            For Each col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In .Columns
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
            .PopupWidth = 300
        End With

        Dim LookUp2 As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        With LookUp2
            .DataSource = tmpDt
            .DisplayMember = "username"
            .ValueMember = "admin_id"

            .PopulateColumns()
            .NullText = ""
            For Each col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In .Columns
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
            .PopupWidth = 300
        End With

        Dim rpstDateEdit As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit

        With rpstDateEdit
            .Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.DateTime
        End With

        Dim rpstDateEdit2 As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit

        With rpstDateEdit2
            .Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.DateTime
        End With

        ' Every grid column starts hidden and is kept out of the customization form. Only the
        ' fields named below are shown again with captions.
        For Each col As GridColumn In gvAppointment.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "events_uuid"
                    col.Visible = False
                Case "events_heading"
                    col.Visible = True
                    col.Caption = "Heading"
                Case "reserve_status"
                    col.Visible = False
                    col.Caption = "Status"
                Case "events_body"
                    col.Visible = True
                    col.Caption = "Desc"
                Case "events_time"
                    col.Visible = True
                    col.Caption = "From"
                    ' The display shows a 12-hour clock with AM/PM. Editing uses the general "g"
                    ' mask, which also serves as the display format while the cell is being
                    ' edited.
                    col.DisplayFormat.FormatString = "yyyy-MM-dd hh:mm tt"
                    rpstDateEdit.Mask.EditMask = "g"
                    rpstDateEdit.Mask.UseMaskAsDisplayFormat = True

                    gcAppointment.RepositoryItems.Add(rpstDateEdit)
                    col.ColumnEdit = rpstDateEdit
                Case "events_time_to"
                    col.Visible = True
                    col.Caption = "To"
                    col.DisplayFormat.FormatString = "yyyy-MM-dd hh:mm tt"
                    rpstDateEdit2.Mask.EditMask = "g"
                    rpstDateEdit2.Mask.UseMaskAsDisplayFormat = True

                    gcAppointment.RepositoryItems.Add(rpstDateEdit2)
                    col.ColumnEdit = rpstDateEdit2
                Case "reserve_table_no"
                    col.Visible = True
                    col.Caption = "Table No"
                Case "user_id"
                    col.Visible = True
                    col.Caption = "User ID"
                    gcAppointment.RepositoryItems.Add(LookUp)
                    ' user_id is edited through the admin lookup, so the cell shows a username
                    ' while storing an admin_id.
                    col.ColumnEdit = LookUp
                Case "appointment_assign_by"
                    col.Visible = False
                    col.Caption = "Assign By"
            End Select
        Next


    End Sub

    ''' <summary>
    ''' Reads the most recent contact history row for the customer into a local five-column table.
    ''' </summary>
    Private Sub displayLatestTaskInfo(ByVal customeruuid As String)
        Dim dt As DataTable
        Dim sql As String
        Dim tmpcmd As SqlClient.SqlCommand = getCmd()
        tmpcmd.Connection.Open()
        sql = ""
        ' A null promise or next-call date is replaced with 1900-01-01 and then converted with
        ' style 20 to a "yyyy-mm-dd hh:mi:ss" string. This way each field always holds a date
        ' string.
        sql = "select top(1) *, convert(nvarchar(50), coalesce(promise_pay_date, '1900-01-01 00:00:00'), 20) as promise_pay_date2, convert(nvarchar(50), coalesce(next_call_date, '1900-01-01 00:00:00'), 20) as next_call_date2 from contacthistory where customeruuid = @customeruuid"

        ' The query text is passed through ixlavel.tsql_mysql.t_my_select before it runs.
        sql = ixlavel.tsql_mysql.t_my_select(sql)
        tmpcmd.CommandText = sql
        tmpcmd.Parameters.Clear()
        tmpcmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        Dim reader As SqlClient.SqlDataReader = tmpcmd.ExecuteReader()

        dt = New DataTable

        Dim tmpRecord() As String
        ' top(1) limits the result to one row, so the column additions inside this loop run at
        ' most once.
        While reader.Read
            dt.Columns.Add("statusuuid")
            dt.Columns.Add("histuuid")
            dt.Columns.Add("outstanding_amt")
            dt.Columns.Add("promise_pay_date2")
            dt.Columns.Add("next_call_date2")
            ' Val turns a missing or non-numeric outstanding amount into 0.
            tmpRecord = {reader("statusuuid").ToString, reader("histuuid").ToString, Val(reader("outstanding_amt").ToString), reader("promise_pay_date2").ToString, reader("next_call_date2").ToString}


            dt.Rows.Add(tmpRecord)
        End While

        reader.Close()
        tmpcmd.Connection.Close()



    End Sub

    ''' <summary>
    ''' Copies a newly chosen customer photo into the customer image folder and records its file
    ''' name. The copy only happens when the new path is non-empty, differs from the original path,
    ''' and exists on disk.
    ''' </summary>
    Private Sub saveCustomerImgPGV(ByVal customeruuid As String, ByVal oriImg As String, ByVal newImg As String)
        If newImg <> "" And oriImg <> newImg And System.IO.File.Exists(newImg) = True Then
            ' The target name is the customer uuid plus the source extension. For example, a photo
            ' at C:\pics\face.jpg becomes "<customeruuid>.jpg".
            Dim tmpString As String = inventory3x_cls.copyPhotoToPOS(newImg, 0, generalImgPath & "\customer", customeruuid & Path.GetExtension(newImg))
            ' Only the file name is stored, not the folder, so readers must combine it with
            ' generalImgPath\customer.
            contact_dll.updateCustomerImgPath(customeruuid, customeruuid & Path.GetExtension(newImg))
        End If

    End Sub


End Class
