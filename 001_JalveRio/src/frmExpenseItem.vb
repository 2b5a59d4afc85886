' Shows the current company's expense items in an editable grid, with drop-down pickers for item
' type and vendor, and writes the user's edits back to the database. populateExpenseItems runs on
' load and again after each save. Each time it builds a new table and new lookup sources, so the
' grid starts with no pending changes. Deleting a grid row sends its delete statement to the
' database at once. Added and edited rows stay in the bound table until the save button passes
' them to syncAppointment.
Imports JalveRio.ClsTermsAndCondition
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Controls
Imports ixlavel.tsql_mysql
Imports Ionic.Zip
Imports JalveRio.modGlobals
Imports DevExpress.XtraGrid
Imports DevExpress.Data
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Container
Imports DevExpress.XtraGrid.Columns
Imports JalveRio.DataSyncWELSALIX_RepeatingEvents

Public Class frmExpenseItem
    Public selectedEvents_uuid As String

    Private Sub frmEventList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        populateExpenseItems()

    End Sub

    ''' <summary>
    ''' Runs when a grid row is deleted, before any save, so the database row goes away at once. The
    ''' delete statement is built from the row's data, keyed on expense_itemuuid. When the builder
    ''' returns an empty string, nothing is executed.
    ''' </summary>
    Public Sub RowDeletingAppointment(sender As Object, e As DevExpress.Data.RowDeletedEventArgs)
        Dim dv As DataRowView = e.Row
        Dim sql As String = GenerateSQL.BuildDeleteSQL(dv.Row, "expense_itemuuid", -1)
        Dim dCmd As SqlCommand = getCmd()
        If sql <> "" Then
            dCmd.CommandText = sql
            ' The connection is opened only for this one statement and closed straight after.
            dCmd.Connection.Open()
            dCmd.ExecuteNonQuery()
            dCmd.Connection.Close()
        End If

    End Sub
    ''' <summary>
    ''' Builds a fresh DataTable on every call, so any unsaved edits in the previous table are
    ''' dropped. Rows with offline equal to 3 are left out.
    ''' </summary>
    Private Sub populateExpenseItems()
        Dim dt_expense_item As New DataTable
        '' dt_expense_item
        Dim sqlselect As String = "select expense_itemuuid, expense_itemcode, expense_item_typeuuid, expense_vendoruuid from expense_item e where company_id=" & WELSALIX3x.companyid & " and (e.offline !=3 or e.offline is null) order by e.expense_itemcode asc;"
        sqlselect = t_my_select(sqlselect)
        ' The grid is detached before the new table is filled and bound.
        Me.gcExpenseItem.DataSource = Nothing
        Dim adp As SqlDataAdapter = getAdp(sqlselect)
        adp.Fill(dt_expense_item)

        dt_expense_item.TableName = "expense_item"
        Me.gcExpenseItem.DataSource = dt_expense_item
        Me.gcExpenseItem.RefreshDataSource()
        Me.gvExpenseItem.RefreshData()


        Me.gcExpenseItem.UseEmbeddedNavigator = True

        With gvExpenseItem
            .OptionsBehavior.AllowAddRows = DefaultBoolean.[True]
            .OptionsBehavior.AllowDeleteRows = DefaultBoolean.[True]
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Expense Item"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' Removing the handler before adding it means the reload after each save does not
            ' attach it twice. If it were attached twice, one delete would run the delete
            ' statement twice.
            RemoveHandler .RowDeleting, AddressOf RowDeletingAppointment
            AddHandler .RowDeleting, AddressOf RowDeletingAppointment
        End With


        ' Item types for the lookup use the same company and offline filter as the items. The type
        ' uuid is stored in the grid cell and the type name is shown.
        sqlselect = "Select expense_item_typeuuid, expense_item_type_name from expense_item_type where company_id = '" & WELSALIX3x.companyid & "' and (offline <> '3' or offline is null) order by expense_item_type_name"
        Dim dt_expense_item_type As New DataTable
        Dim adp_item_type As SqlDataAdapter = getAdp(sqlselect)
        adp_item_type.Fill(dt_expense_item_type)
        dt_expense_item_type.TableName = "expense_item_typedt"
        Dim reposExpenseType As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        reposExpenseType.DataSource = dt_expense_item_type
        reposExpenseType.DisplayMember = "expense_item_type_name"
        reposExpenseType.ValueMember = "expense_item_typeuuid"
        reposExpenseType.NullText = ""
        reposExpenseType.PopulateColumns()
        ' All lookup columns are hidden except the type name, so the popup lists only names.
        For Each col As LookUpColumnInfo In reposExpenseType.Columns
            col.Visible = False
            Select Case col.FieldName

                Case "expense_item_type_name"
                    col.Visible = True
                    col.Caption = "Item Type"
            End Select
        Next col
        reposExpenseType.PopupWidth = 300

        '' for expense vendor
        sqlselect = "Select vendor_uuid, vendorcode, paycomname from vendor where companyid = '" & WELSALIX3x.companyid & "' and (offline <> '3' or offline is null) order by vendorcode"
        Dim dt_expense_vendor As New DataTable
        Dim adp_expense_vendor As SqlDataAdapter = getAdp(sqlselect)
        adp_expense_vendor.Fill(dt_expense_vendor)
        dt_expense_vendor.TableName = "customer"
        Dim reposExpenseVendor As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        reposExpenseVendor.DataSource = dt_expense_vendor
        reposExpenseVendor.DisplayMember = "vendorcode"
        reposExpenseVendor.ValueMember = "vendor_uuid"
        reposExpenseVendor.PopulateColumns()
        reposExpenseVendor.NullText = ""
        For Each col As LookUpColumnInfo In reposExpenseVendor.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "vendorcode"
                    col.Visible = True
                    col.Caption = "Vendor Code"
                Case "paycomname"
                    col.Visible = True
                    col.Caption = "Vendor Name"
            End Select
        Next col
        reposExpenseVendor.PopupWidth = 300
        ' Only code, type and vendor are shown. Every other column, including the key
        ' expense_itemuuid, stays in the table but is hidden and kept out of the customization
        ' form.
        For Each col As GridColumn In gvExpenseItem.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "expense_itemcode"
                    col.Visible = True
                    col.Caption = "Item Name"
                Case "expense_item_typeuuid"
                    col.Caption = "Item Type"
                    col.Visible = True
                    ' A new repository item is registered on each reload, matching the new lookup
                    ' objects built above.
                    Me.gcExpenseItem.RepositoryItems.Add(reposExpenseType)
                    col.ColumnEdit = reposExpenseType
                Case "expense_vendoruuid"
                    col.Visible = True
                    col.Caption = "Vendor"
                    Me.gcExpenseItem.RepositoryItems.Add(reposExpenseVendor)
                    col.ColumnEdit = reposExpenseVendor
            End Select

        Next col

    End Sub

    ''' <summary>
    ''' If syncAppointment throws, the confirmation message is never shown.
    ''' </summary>
    Private Sub BtnSaveEvents_Click(sender As Object, e As EventArgs) Handles BtnSaveEvents.Click
        Call syncAppointment()
        Dim alert As New frmTopMsgBox
        alert.showMsg("Data Saved", True, "Ok", True, "", False, "", False, 1300, False, True)

    End Sub


    ''' <summary>
    ''' Sends only the pending changes of the bound table. It adds creation values and update
    ''' stamps, then reloads the grid.
    ''' </summary>
    Private Sub syncAppointment()
        Dim cmd As SqlCommand = getCmd()
        Dim additionalValues As New Dictionary(Of String, String)
        additionalValues.Add("company_id", WELSALIX3x.companyid)
        ' Timestamps are strings in yyyy-MM-dd HH:mm:ss form. For example, half past two in the
        ' afternoon on the fifth of March would be written 2024-03-05 14:30:00.
        additionalValues.Add("created_on", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        additionalValues.Add("created_by", WELSALIX3x.currentAdminID)
        Dim dt_appointment As DataTable = Me.gcExpenseItem.DataSource
        ' GetChanges returns Nothing when nothing was edited, so no sync or reload happens.
        Dim dt_appointmentchanges As DataTable = dt_appointment.GetChanges()


        If Not dt_appointmentchanges Is Nothing Then
            ' The stamp columns go only on the changes copy. Their DefaultValue fills every row
            ' already in that copy, so all rows in one save share one timestamp and admin id.
            Dim updatedOn As New DataColumn("updated_on", GetType(String)) With {
                .DefaultValue = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
            }
            dt_appointmentchanges.Columns.Add(updatedOn)
            Dim updatedBy As New DataColumn("updated_by", GetType(Integer)) With {
                    .DefaultValue = WELSALIX3x.currentAdminID
                }
            dt_appointmentchanges.Columns.Add(updatedBy)

            ' Writes the changed rows to expense_item, keyed on expense_itemuuid, along with the
            ' company and creation values gathered above.
            GenerateSQL.syncDatatable_database(dt_appointmentchanges, "expense_item", cmd, additionalValues, "expense_itemuuid", True)

            ' Reloading swaps in a new table with no pending changes, so the same edits are not
            ' sent again on the next save.
            populateExpenseItems()

        End If

    End Sub

End Class
