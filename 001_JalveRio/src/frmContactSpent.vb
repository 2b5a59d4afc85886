' Lets a user view and edit the spending records of one customer in a grid, then writes the
' changes back to the customer_spent table. Loading fills the grid with rows matching the current
' company and customeruuid. It also builds three drop-down editors whose choices are the distinct
' town, outlet and payment type values already stored in the table. Typed values not yet in a list
' are added only to the in-memory lookup tables, and they reach the database when the grid rows
' are synced. That sync runs on the Save button and again whenever the form closes, while deleting
' a grid row runs a DELETE at once without waiting for a save.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base

Public Class frmContactSpent
    ''' <summary>
    ''' Key of the customer whose records are shown. The caller must set it before the form loads,
    ''' because Load queries with it, and saving and the report buttons pass it on.
    ''' </summary>
    Public customeruuid As String = ""
    ''' <summary>
    ''' These three lookup tables live as long as the form. A refresh then refills the same objects
    ''' with Clear and Fill, and the ProcessNewValue handlers can append typed entries to the very
    ''' table each drop-down is bound to.
    ''' </summary>
    Dim towndt As New DataTable
    Dim outletdt As New DataTable
    Dim paymentTypedt As New DataTable
    ''' <summary>
    ''' Syncing on close means unsaved grid edits are written even if the user never presses Save;
    ''' unlike the Save button, no confirmation is shown here.
    ''' </summary>
    Private Sub frmContactSpent_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        syncContactSpent()
    End Sub
    Private Sub frmContactSpent_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost   'set to always be on top
        populateContactSpent()
    End Sub
    ''' <summary>
    ''' Runs the DELETE as soon as the grid removes a row, keyed on customerspentuuid, so the
    ''' removal reaches the database apart from the later sync. When GenerateSQL returns an empty
    ''' string nothing is executed, and the connection is opened and closed around the single
    ''' statement.
    ''' </summary>
    Public Sub RowDeletingAppointment(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim row As DataRowView = e.Row
        Dim strDelSQL As String = GenerateSQL.BuildDeleteSQL(row.Row, "customerspentuuid", -1)
        Dim cmd As SqlClient.SqlCommand = getCmd()

        If (strDelSQL <> "") Then
            cmd.CommandText = strDelSQL
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If

    End Sub

    ''' <summary>
    ''' Acts only on the row whose handle is -2147483647 and only on the events_time column. It sets
    ''' events_time_to on that row to one hour after the cell's time, so a start of 09:30 gives an
    ''' end of 10:30. A null cell leaves events_time_to untouched.
    ''' </summary>
    Private Sub CustomRowCellEdit_Appointment(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs)
        If e.RowHandle = -2147483647 And e.Column.FieldName = "events_time" Then
            Dim de As RepositoryItemDateEdit = CType(e.RepositoryItem, RepositoryItemDateEdit)

            If e.RowHandle > 0 Then Exit Sub

            Dim row As DataRow = gvContactSpent.GetDataRow(e.RowHandle)
            If row Is Nothing Then Exit Sub

            Dim dte As DateTime
            dte = Nothing
            If (IsDBNull(e.CellValue) <> True) Then
                dte = CType(e.CellValue, DateTime)

                Dim dte_to As DateTime
                dte_to = Nothing
                dte_to = dte.AddHours(1)
                row.Item("events_time_to") = dte_to
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called from Load and from Refresh, possibly many times; each call re-queries the grid rows,
    ''' reloads the three lookup lists and rebuilds the column layout.
    ''' </summary>
    Private Sub populateContactSpent()
        'populate the data to the girdview
        Dim dt As New DataTable
        ' Rows whose offline flag is '3' are excluded while rows with a null flag are kept, since
        ' a plain != test alone would drop the nulls.
        Dim strSQL As String = "SELECT cs.customerspentuuid, cs.customer_spent_date, cs.customer_spent_town, cs.customer_spent_amount, cs.customer_spent_outlet, cs.customer_spent_payment_type " & _
                                "from customer_spent cs where cs.companyid=@companyid and (cs.offline != '3' or cs.offline is null) " & _
                                "and customeruuid = @customeruuid;"

        ' The grid is detached first and then bound to the new table, so the column loop further
        ' down works against the columns of this query.
        gcContactSpent.DataSource = Nothing
        Dim adp As SqlClient.SqlDataAdapter = getAdp(strSQL)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
        adp.Fill(dt)
        dt.TableName = "customer_spent"
        gcContactSpent.DataSource = dt
        gcContactSpent.RefreshDataSource()
        gvContactSpent.RefreshData()

        gcContactSpent.UseEmbeddedNavigator = True
        With gvContactSpent
            .OptionsBehavior.AllowAddRows = DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DefaultBoolean.True
            .OptionsView.NewItemRowPosition = NewItemRowPosition.Top
            .ViewCaption = "Customer Spent"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False

            RemoveHandler gvContactSpent.RowDeleting, AddressOf RowDeletingAppointment ' unloads the event if already loaded
            RemoveHandler gvContactSpent.CustomRowCellEdit, AddressOf CustomRowCellEdit_Appointment
            ' Removing before adding keeps each handler attached once however often Refresh calls
            ' this method; a doubled RowDeleting handler would run the delete twice for one row.
            AddHandler gvContactSpent.RowDeleting, AddressOf RowDeletingAppointment
            AddHandler gvContactSpent.CustomRowCellEdit, AddressOf CustomRowCellEdit_Appointment

        End With

        'load town data
        strSQL = "Select customer_spent_town from customer_spent group by customer_spent_town order by customer_spent_town"
        ' Town choices come from every row of customer_spent, not only this customer's or
        ' company's, grouped so each town appears once, in sorted order.
        Dim townadp As SqlClient.SqlDataAdapter = getAdp(strSQL)
        ' Clear empties the rows but keeps the columns, so a refresh refills the same bound table
        ' instead of stacking duplicate towns.
        towndt.Clear()
        townadp.Fill(towndt)
        towndt.TableName = "customer_spent"

        Dim cbo_town As New RepositoryItemLookUpEdit
        cbo_town.DataSource = towndt  'bind to list
        cbo_town.DisplayMember = "customer_spent_town"
        cbo_town.ValueMember = "customer_spent_town"
        cbo_town.PopulateColumns() 'Refresh columns according to a new data source
        cbo_town.NullText = ""
        cbo_town.TextEditStyle = TextEditStyles.Standard
        ' Only the town column is shown in the popup; any other column PopulateColumns creates is
        ' hidden.
        For Each lci As LookUpColumnInfo In cbo_town.Columns
            lci.Visible = False
            Select Case lci.FieldName
                Case "customer_spent_town"
                    lci.Visible = True
                    lci.Caption = "Town"
            End Select

        Next
        cbo_town.PopupWidth = 300 'keep this last

        RemoveHandler cbo_town.ProcessNewValue, AddressOf cbo_town_ProcessNewValue
        ' Lets a typed town that is not yet in the list be accepted; see cbo_town_ProcessNewValue.
        AddHandler cbo_town.ProcessNewValue, AddressOf cbo_town_ProcessNewValue


        'load outlet data
        strSQL = "Select customer_spent_outlet from customer_spent group by customer_spent_outlet order by customer_spent_outlet"
        ' Same pattern as the town list, here for outlets.
        Dim outletadp As SqlClient.SqlDataAdapter = getAdp(strSQL)
        outletdt.Clear()
        outletadp.Fill(outletdt)
        outletdt.TableName = "customer_spent"

        Dim cbo_outlet As New RepositoryItemLookUpEdit
        cbo_outlet.DataSource = outletdt  'bind to list
        cbo_outlet.DisplayMember = "customer_spent_outlet"
        cbo_outlet.ValueMember = "customer_spent_outlet"
        cbo_outlet.PopulateColumns() 'Refresh columns according to a new data source
        cbo_outlet.NullText = ""
        cbo_outlet.TextEditStyle = TextEditStyles.Standard
        For Each lci As LookUpColumnInfo In cbo_outlet.Columns
            lci.Visible = False
            Select Case lci.FieldName
                Case "customer_spent_outlet"
                    lci.Visible = True
                    lci.Caption = "Outlet"
            End Select

        Next
        cbo_outlet.PopupWidth = 300 'keep this last

        RemoveHandler cbo_outlet.ProcessNewValue, AddressOf cbo_outlet_ProcessNewValue
        AddHandler cbo_outlet.ProcessNewValue, AddressOf cbo_outlet_ProcessNewValue


        'load payment_status data
        strSQL = "Select customer_spent_payment_type from customer_spent group by customer_spent_payment_type order by customer_spent_payment_type"
        ' Same pattern again, for payment types.
        Dim paymentTypeadp As SqlClient.SqlDataAdapter = getAdp(strSQL)
        paymentTypedt.Clear()
        paymentTypeadp.Fill(paymentTypedt)
        paymentTypedt.TableName = "customer_spent"

        Dim cbo_payment_type As New RepositoryItemLookUpEdit
        cbo_payment_type.DataSource = paymentTypedt  'bind to list
        cbo_payment_type.DisplayMember = "customer_spent_payment_type"
        cbo_payment_type.ValueMember = "customer_spent_payment_type"
        cbo_payment_type.PopulateColumns() 'Refresh columns according to a new data source
        cbo_payment_type.NullText = ""
        cbo_payment_type.TextEditStyle = TextEditStyles.Standard
        For Each lci As LookUpColumnInfo In cbo_payment_type.Columns
            lci.Visible = False
            Select Case lci.FieldName
                Case "customer_spent_payment_type"
                    lci.Visible = True
                    lci.Caption = "Payment Type"
            End Select

        Next
        cbo_payment_type.PopupWidth = 300 'keep this last

        RemoveHandler cbo_payment_type.ProcessNewValue, AddressOf cbo_payment_type_ProcessNewValue
        AddHandler cbo_payment_type.ProcessNewValue, AddressOf cbo_payment_type_ProcessNewValue

        'start and end time
        Dim del As RepositoryItemDateEdit = New RepositoryItemDateEdit
        del.Mask.MaskType = MaskType.DateTime
        Dim del_end As RepositoryItemDateEdit = New RepositoryItemDateEdit
        del_end.Mask.MaskType = MaskType.DateTime

        ' Every column is first hidden and kept out of the customization form; only the five
        ' fields named below are then made visible, so customerspentuuid and any other selected
        ' column stay hidden.
        For Each col As GridColumn In gvContactSpent.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                ' The date column keeps the grid's default editor; only town, outlet and payment
                ' type get the lookup editors built above.
                Case "customer_spent_date"
                    col.Visible = True
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "customer_spent_town"
                    col.Visible = True
                    col.Caption = "Town"
                    ' Each lookup editor is registered in the grid's RepositoryItems before being
                    ' assigned as the column's editor.
                    gcContactSpent.RepositoryItems.Add(cbo_town)
                    col.ColumnEdit = cbo_town
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "customer_spent_amount"
                    col.Visible = True
                    col.Caption = "Amount Spent"
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "customer_spent_outlet"
                    col.Visible = True
                    col.Caption = "Outlet"
                    gcContactSpent.RepositoryItems.Add(cbo_outlet)
                    col.ColumnEdit = cbo_outlet
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "customer_spent_payment_type"
                    col.Visible = True
                    col.Caption = "Payment Type"
                    gcContactSpent.RepositoryItems.Add(cbo_payment_type)
                    col.ColumnEdit = cbo_payment_type
                    col.OptionsColumn.ShowInCustomizationForm = True
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Fires when the user types a town that is not in the lookup list. A non-empty value is
    ''' appended to towndt and Handled is set, so the editor accepts it as a valid choice. An empty
    ''' value returns without setting Handled, leaving the editor's default behaviour.
    ''' </summary>
    Private Sub cbo_town_ProcessNewValue(ByVal sender As Object, ByVal e As ProcessNewValueEventArgs)
        Dim edit As RepositoryItemLookUpEdit = TryCast(CType(sender, LookUpEdit).Properties, RepositoryItemLookUpEdit)

        If e.DisplayValue IsNot Nothing Then
            If e.DisplayValue = String.Empty Then
                Exit Sub
            End If
            Dim row As DataRow = towndt.NewRow()
            row("customer_spent_town") = e.DisplayValue

            towndt.Rows.Add(row) 'this actually doesn't save unless press the save button in the gridview
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same as cbo_town_ProcessNewValue, appending to outletdt.
    ''' </summary>
    Private Sub cbo_outlet_ProcessNewValue(ByVal sender As Object, ByVal e As ProcessNewValueEventArgs)
        Dim edit As RepositoryItemLookUpEdit = TryCast(CType(sender, LookUpEdit).Properties, RepositoryItemLookUpEdit)

        If e.DisplayValue IsNot Nothing Then
            If e.DisplayValue = String.Empty Then
                Exit Sub
            End If
            Dim row As DataRow = outletdt.NewRow()
            row("customer_spent_outlet") = e.DisplayValue

            outletdt.Rows.Add(row) 'this actually doesn't save unless press the save button in the gridview
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same as cbo_town_ProcessNewValue, appending to paymentTypedt.
    ''' </summary>
    Private Sub cbo_payment_type_ProcessNewValue(ByVal sender As Object, ByVal e As ProcessNewValueEventArgs)
        Dim edit As RepositoryItemLookUpEdit = TryCast(CType(sender, LookUpEdit).Properties, RepositoryItemLookUpEdit)

        If e.DisplayValue IsNot Nothing Then
            If e.DisplayValue = String.Empty Then
                Exit Sub
            End If
            Dim row As DataRow = paymentTypedt.NewRow()
            row("customer_spent_payment_type") = e.DisplayValue

            paymentTypedt.Rows.Add(row) 'this actually doesn't save unless press the save button in the gridview
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Saves, confirms, then reloads through the Refresh button so the grid and the lookup lists
    ''' show what is now stored.
    ''' </summary>
    Private Sub BtnSaveEvents_Click(sender As Object, e As EventArgs) Handles BtnSaveEvents.Click
        syncContactSpent()
        MessageBox.Show("Data saved")
        btnRefresh.PerformClick()
    End Sub

    ''' <summary>
    ''' Hands the grid's bound table to GenerateSQL.syncDatatable_database, which writes its changes
    ''' to customer_spent keyed on customerspentuuid. The dictionary supplies extra column values
    ''' for that write: the company, this customer and a create_date text in yyyy-MM-dd HH:mm:ss
    ''' form, taken once per save.
    ''' </summary>
    Private Sub syncContactSpent()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim valueDict As New Dictionary(Of String, String)
        valueDict.Add("companyid", WELSALIX3x.companyid)
        valueDict.Add("customeruuid", customeruuid)
        Dim strnowtime As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        valueDict.Add("create_date", strnowtime)

        ' Relies on populateContactSpent having bound a DataTable as the grid's DataSource.
        Dim workDt As DataTable = gcContactSpent.DataSource
        GenerateSQL.syncDatatable_database(workDt, "customer_spent", cmd, valueDict, "customerspentuuid", True)
    End Sub


    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        populateContactSpent()
    End Sub

    ''' <summary>
    ''' Loads the saved layout contactSpent.repx from the xreports folder under SettingLoc, binds it
    ''' to this customer through clsReportDB and opens a print preview owned by this form.
    ''' </summary>
    Private Sub btnPrintReport_Click(sender As Object, e As EventArgs) Handles btnPrintReport.Click
        Dim rptDB As New clsReportDB
        Dim rpt As DevExpress.XtraReports.UI.XtraReport

        rpt = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc + "xreports\contactSpent.repx", True)
        rptDB.setReportDataSource(rpt, customeruuid, "", Nothing, "")

        Dim printTool1 As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)

        printTool1.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)


    End Sub

    ''' <summary>
    ''' Opens the designer on the same layout file with the customer key as its connection details,
    ''' so edits saved there change what Print Report shows.
    ''' </summary>
    Private Sub btnReportDesigner_Click(sender As Object, e As EventArgs) Handles btnReportDesigner.Click
        frmReportDesigner.autoLoadReport = SettingLoc + "xreports\contactSpent.repx"
        frmReportDesigner.autoConnDetails = customeruuid
        frmReportDesigner.Show()
    End Sub

End Class
