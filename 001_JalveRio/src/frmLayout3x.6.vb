' Loads up to 300 reserved appointments for the current company from the events table, newest
' first, into the appointment grid, and sets up its columns with a customer lookup and date
' editors. A row style handler greys out appointments whose end day has passed. A click on the
' grid's empty area opens the event list dialog. The toolbar handlers search the shared table
' array for the item matching selectedItemidx and reprint or generate a QR code for it. The IP
' menu items pass True as the last argument and their counterparts pass False.
Imports System.ComponentModel
Imports JalveRio.modGlobals
Imports ixlavel.tsql_mysql
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports System.Data.SQLite
Imports DevExpress.XtraGrid.Columns
Imports System.Data.SqlClient

Partial Public Class frmLayout3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the query, binds the result, then sets up the editors. The column loop runs after
    ''' binding, so it works on the columns the view holds at that point.
    ''' </summary>
    Private Sub populateAppointments()

        Dim dtAppointment As New DataTable
        Dim tsql As String
        Dim dtCustomer As DataTable
        Dim adp2 As SqlDataAdapter
        Dim repistoryIteStylist As RepositoryItemLookUpEdit
        Dim adp As SqlDataAdapter
        Dim rp1, rp2 As RepositoryItemDateEdit
        Dim dateNow As String = Now.ToString("yyyy-MM-dd")

        ' Rows with offline = 3 are excluded. The explicit null test keeps rows where offline is
        ' null, which the != comparison alone would drop. reserve_table_no is compared with the
        ' string '0'. CONVERT style 20 reads the stored times as yyyy-mm-dd hh:mi:ss.
        tsql = "SELECT top(300) e.customeruuid, events_uuid, e.events_heading, e.reserve_status, e.events_body, e.user_id, " & _
                                        "CONVERT(datetime, e.events_time, 20) AS events_time, " & _
                                        "CONVERT(datetime, e.events_time_to, 20) AS events_time_to, e.appointment_assign_by, " & _
                                        "e.reserve_table_no from events e where company_id=" & WELSALIX3x.companyid & " and (e.offline !=3 " & _
                                        "or e.offline is null) and e.reserve_table_no > '0' order by e.events_time desc;"

        ' The adapter executes whatever text t_my_select returns, not the original string.
        tsql = t_my_select(tsql)
        ' The grid is detached before the fill, so it never shows the old table while the new one
        ' loads.
        gcAppointment.DataSource = Nothing
        adp = getAdp(tsql)
        adp.Fill(dtAppointment)

        ' An empty result hides the grid and narrows column 1 of TableLayoutPanel1 to 205. A later
        ' non-empty load makes the grid visible again but leaves that width unchanged.
        If dtAppointment.Rows.Count > 0 Then
            gcAppointment.Visible = True

        Else
            gcAppointment.Visible = False
            gcAppointment.SendToBack()
            TableLayoutPanel1.ColumnStyles.Item(1).Width = 205
        End If

        dtAppointment.TableName = "events"
        gcAppointment.DataSource = dtAppointment
        gcAppointment.RefreshDataSource()
        gvAppointment.RefreshData()

        gcAppointment.UseEmbeddedNavigator = True

        With gvAppointment
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            ' The new item row sits above the data rows, next to the embedded navigator enabled
            ' above.
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Appointment (Show Full List)"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
        End With

        'Customer

        tsql = "Select customeruuid, comname from customer order by comname"
        ' The customer lookup stores customeruuid in the cell and shows comname. An empty NullText
        ' shows a blank when no customer matches.
        dtCustomer = New DataTable
        adp2 = getAdp(tsql)
        adp2.Fill(dtCustomer)
        dtCustomer.TableName = "customer"
        repistoryIteStylist = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        repistoryIteStylist.DataSource = dtCustomer
        repistoryIteStylist.DisplayMember = "comname"
        repistoryIteStylist.ValueMember = "customeruuid"
        repistoryIteStylist.PopulateColumns()
        repistoryIteStylist.NullText = ""
        Dim columnInfo As LookUpColumnInfo
        ' Every popup column is hidden first, so only comname is shown, captioned Contact.
        For Each columnInfo In repistoryIteStylist.Columns
            columnInfo.Visible = False
            Select Case columnInfo.FieldName
                Case "comname"
                    columnInfo.Visible = True
                    columnInfo.Caption = "Contact"

                Case "customeruuid"

                    columnInfo.Visible = False
                    columnInfo.Caption = "customeruuid"
            End Select
        Next
        repistoryIteStylist.PopupWidth = 300

        ' Two separate editors with the same 12-hour mask. A time of 14:05 shows as 02:05 PM.
        rp1 = New RepositoryItemDateEdit
        rp1.DisplayFormat.FormatString = "dd MMM yyyy hh:mm tt"
        rp1.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        rp1.EditMask = "dd MMM yyyy hh:mm tt"

        rp2 = New RepositoryItemDateEdit
        rp2.DisplayFormat.FormatString = "dd MMM yyyy hh:mm tt"
        rp2.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        rp2.EditMask = "dd MMM yyyy hh:mm tt"

        ' Every column starts hidden and is removed from the customization form, so users cannot
        ' reveal it. Only customeruuid, events_time and reserve_table_no are made visible; the
        ' other cases only set captions.
        For Each col As GridColumn In gvAppointment.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False

            Select Case col.FieldName
                Case "events_uuid"
                    col.Visible = False
                Case "customeruuid"
                    col.Caption = "Customer"
                    col.Visible = True
                    ' The lookup is registered with the grid's repository collection before it is
                    ' assigned as the column editor.
                    gcAppointment.RepositoryItems.Add(repistoryIteStylist)
                    col.ColumnEdit = repistoryIteStylist
                Case "events_heading"
                    col.Caption = "Event Title"
                Case "reserve_status"
                    col.Visible = False
                    col.Caption = "Status"
                Case "events_body"
                    col.Caption = "Event Description"
                Case "events_time"
                    col.Visible = True
                    col.Caption = "From"
                    col.DisplayFormat.FormatString = "dd MMM yyyy hh:mm tt"
                    rp1.Mask.UseMaskAsDisplayFormat = True
                    gcAppointment.RepositoryItems.Add(rp1)
                    col.ColumnEdit = rp1
                Case "events_time_to"
                    col.Caption = "To"
                    col.DisplayFormat.FormatString = "dd MMM yyyy hh:mm tt"
                    rp2.Mask.UseMaskAsDisplayFormat = True
                    gcAppointment.RepositoryItems.Add(rp2)
                    col.ColumnEdit = rp2

                Case "reserve_table_no"
                    col.Visible = True
                    col.Caption = "Table No"
                    col.Width = 15
                Case "user_id"
                    col.Caption = "Admin"
                Case "appointment_assign_by"
                    col.Visible = False
                    col.Caption = "Assign By"

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Fires for each cell. RowHandle &gt;= 0 skips the new item row and group rows, which have
    ''' negative handles. DateDiff by day counts calendar-day boundaries. An appointment that ended
    ''' yesterday at 23:00 gives 1 and is greyed, while one that ended earlier today gives 0 and
    ''' keeps its colour.
    ''' </summary>
    Private Sub gvReceipt_gvAppointment(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles gvAppointment.RowCellStyle
        If e.RowHandle >= 0 Then
            Dim dateTimeEventEnded As DateTime = gvAppointment.GetRowCellValue(e.RowHandle, "events_time_to")
            Dim intervalDifference As Integer = DateDiff(DateInterval.Day, dateTimeEventEnded, Date.Now)

            If intervalDifference > 0 Then
                e.Appearance.BackColor = Color.Gray

            End If
        End If
    End Sub

    ''' <summary>
    ''' CalcHitInfo resolves the click point. EmptyRow is the blank area below the last row, so
    ''' clicks on data rows do not open the dialog.
    ''' </summary>
    Private Sub gvAppointment_MouseDown(sender As Object, e As MouseEventArgs) Handles gvAppointment.MouseDown
        Dim site As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = gvAppointment.CalcHitInfo(e.Location)
        If site.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.EmptyRow Then
            frmEventList.ShowDialog()
        End If
    End Sub

    Private Sub tsDesignOnlineQR_Click(sender As Object, e As EventArgs) Handles tsDesignOnlineQR.Click
        designQRLayout()
    End Sub

    ''' <summary>
    ''' Every non-empty entry of table is checked. Only the occupied item at selectedItemidx
    ''' triggers a reprint, using the receipt uuid looked up from selectedReceiptNumber. Because And
    ''' does not short-circuit, both conditions are always evaluated.
    ''' </summary>
    Private Sub tsReprintQRIP_Click(sender As Object, e As EventArgs) Handles tsReprintQRIP.Click
        For Each tbl As clslayoutItem3x In table
            If tbl Is Nothing Then Continue For
            If tbl.item_index = selectedItemidx And tbl.isOccupied Then

                Dim uuidReceipt As String = pos_cls.getPosuuidFromReceiptNo(selectedReceiptNumber)
                reprintQR(uuidReceipt, True)

            End If

        Next


    End Sub

    ''' <summary>
    ''' Same search as the IP variant. The only difference is the False passed to reprintQR.
    ''' </summary>
    Private Sub tsReprintQR_Click(sender As Object, e As EventArgs) Handles tsReprintQR.Click
        For Each tbl As clslayoutItem3x In table
            If tbl Is Nothing Then Continue For
            If tbl.item_index = selectedItemidx And tbl.isOccupied Then

                Dim uuidReceipt As String = pos_cls.getPosuuidFromReceiptNo(selectedReceiptNumber)
                reprintQR(uuidReceipt, False)

            End If

        Next
    End Sub

    ''' <summary>
    ''' Unlike the reprint handlers, occupancy is not required. The occupied flag is passed to
    ''' generateQRCode along with the item number.
    ''' </summary>
    Private Sub tsGenerateOnlineQRIP_Click(sender As Object, e As EventArgs) Handles tsGenerateOnlineQRIP.Click
        For Each tbl As clslayoutItem3x In table
            If tbl Is Nothing Then Continue For

            If tbl.item_index = selectedItemidx Then

                generateQRCode(tbl.item_No, tbl.isOccupied, True)


            End If
            ''end of item_index = accno
        Next
    End Sub

    ''' <summary>
    ''' Same as the IP variant but passes False as the last argument.
    ''' </summary>
    Private Sub tsGenerateOnlineQR_Click(sender As Object, e As EventArgs) Handles tsGenerateOnlineQR.Click
        For Each tbl As clslayoutItem3x In table
            If tbl Is Nothing Then Continue For

            If tbl.item_index = selectedItemidx Then

                generateQRCode(tbl.item_No, tbl.isOccupied, False)

            End If
            ''end of item_index = accno
        Next
    End Sub
End Class
