''' <summary>
''' Lets the user maintain the current company's expense item types in an editable grid. On load,
''' the types are queried, filled into a DataTable and bound to the grid, with only the name column
''' visible. The navigator's Remove button first counts expense_item rows that use the type, and
''' cancels the removal if there are any. The RowDeleting handler builds and runs a delete statement
''' for the row straight away. Saving sends only the table's pending changes, stamped with
''' updated_on and updated_by, to GenerateSQL.syncDatatable_database, and then reloads the grid.
''' </summary>
Public Class frmExpenseItemType
    Public selectedEvents_uuid As String

    Private Sub frmEventList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        populateExpenseItemTypes()
    End Sub

    ''' <summary>
    ''' Returns True when no expense_item row references the type and False when one or more do. A
    ''' Nothing uuid is sent as an empty string, so the parameter always carries a value.
    ''' </summary>
    Private Function checkItemTypeNotInUse(expense_item_typeuuid As String) As Boolean
        dim sqlQry as string
        dim cmd as sqlclient.sqlcommand=getcmd()
        cmd.Connection.Open()
        sqlQry="select count(expense_item_typeuuid) from expense_item where expense_item_typeuuid = @expense_item_typeuuid;"
        cmd.CommandText = sqlQry
        cmd.Parameters.AddWithValue("@expense_item_typeuuid", If(expense_item_typeuuid, ""))
        ' count(column) skips nulls, so only real references are counted; the Object from
        ' ExecuteScalar is converted implicitly to Integer.
        dim countUsage as integer = cmd.ExecuteScalar()
        cmd.Connection.Close()
        If countUsage > 0 Then
            Return false
        Else 
            Return True
        End If

    End Function

    ''' <summary>
    ''' Runs as the grid deletes a row and issues the delete at once rather than on save, keyed on
    ''' expense_item_typeuuid; nothing is executed if GenerateSQL returns an empty string.
    ''' </summary>
    Sub RowDeletingAppointment(sender As Object, e As DevExpress.Data.RowDeletedEventArgs)
        Dim mySQLQry As String
        Dim rowView As DataRowView = CType(e.Row, DataRowView)
        mySQLQry = GenerateSQL.BuildDeleteSQL( _
        rowView.Row, "expense_item_typeuuid", -1)
        Dim mySQLCmd As SqlClient.SqlCommand = getCmd()
        If Not mySQLQry = "" Then
            mySQLCmd.CommandText = mySQLQry
            mySQLCmd.Connection.Open()
            mySQLCmd.ExecuteNonQuery()
            mySQLCmd.Connection.Close()
        End If
    End Sub
    Private Sub populateExpenseItemTypes()
        Dim dt as new DataTable
        dim mySQLQry as string
        ' Rows with offline = 3 are excluded, while rows with a null offline are kept through the
        ' explicit "is null" test, because "!= 3" alone is not true for nulls in SQL.
        mySQLQry = "select expense_item_typeuuid, expense_item_type_name from expense_item_type e where company_id=" & welsalix3x.companyid & " and (e.offline !=3 or e.offline is null)" &
                   " order by e.expense_item_type_name asc;"
        mySQLQry = ixlavel.tsql_mysql.t_my_select(mySQLQry)
        gcExpenseItemType.DataSource = Nothing
        dim adp as sqlclient.sqlDataAdapter = getAdp(mySQLQry)
        adp.Fill(dt)
        dt.TableName="expense_item_type"
            
        gcExpenseItemType.DataSource = dt
        gcExpenseItemType.RefreshDataSource()
        gvExpenseItemType.RefreshData()

        gcExpenseItemType.UseEmbeddedNavigator = True
            
        ' Applies settings to the grid view. 
        With gvExpenseItemType
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Expense Item Type"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' Removing before adding keeps a single subscription, since this method runs again
            ' after every save; otherwise each reload would add another handler and a delete would
            ' run several times.
            RemoveHandler .RowDeleting, AddressOf RowDeletingAppointment
            AddHandler .RowDeleting, AddressOf RowDeletingAppointment
        End With

        ' Handles the EmbeddedNavigator's ButtonClick event to validate grid rows before deleting. 
        RemoveHandler gcExpenseItemType.EmbeddedNavigator.ButtonClick, AddressOf Grid_EmbeddedNavigator_ButtonClick
        AddHandler gcExpenseItemType.EmbeddedNavigator.ButtonClick, AddressOf Grid_EmbeddedNavigator_ButtonClick

        ' Every column is hidden and kept out of the customization form except the name; the uuid
        ' stays in the bound data for the in-use check and the delete SQL.
        For Each column As DevExpress.XtraGrid.Columns.GridColumn In gvExpenseItemType.Columns
            column.Visible = false
            column.OptionsColumn.ShowInCustomizationForm = false
            select case column.FieldName
                Case "expense_item_type_name"
                    column.Visible = True
                    column.Caption = "Item Type"
            End Select
        Next
    End Sub

    Private Sub Grid_EmbeddedNavigator_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.NavigatorButtonClickEventArgs)
        If e.Button.ButtonType = DevExpress.XtraEditors.NavigatorButtonType.Remove Then
            ' The type checked is the one on the first selected row.
            Dim expense_item_typeuuid = gvExpenseItemType.GetDataRow(gvExpenseItemType.GetSelectedRows()(0))("expense_item_typeuuid").ToString()
            If Not checkItemTypeNotInUse(expense_item_typeuuid) Then
                Dim frmTopMsgBox as new frmTopMsgBox
                frmTopMsgBox.showMsg("Item type in use", True, "Ok", True, "", False, "", False, 1300, False, True)
                ' Handled = True cancels the navigator's default remove, so the row stays and
                ' RowDeleting never issues its delete.
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The confirmation is shown whenever syncAppointment returns, even when there were no changes
    ''' to send.
    ''' </summary>
    Private Sub BtnSaveEvents_Click(sender As Object, e As EventArgs) Handles BtnSaveEvents.Click
        syncAppointment()
        Dim frmTopMsgBox as new frmTopMsgBox
        frmTopMsgBox.showMsg("Data Saved", True, "Ok", True ,"", false,"" , false, 1300, false, true)
    End Sub

    Private Sub syncAppointment()
        Dim cmd as sqlclient.sqlcommand=getcmd()
        ' These creation values go to syncDatatable_database alongside the changes; timestamps use
        ' the yyyy-MM-dd HH:mm:ss text format.
        Dim v As Dictionary(Of String, String) = New Dictionary(Of String, String)
        v.Add("company_id", welsalix3x.companyid)
        v.Add("created_on", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        v.Add("created_by", welsalix3x.currentAdminID)
        Dim appointments As DataTable = gcExpenseItemType.DataSource
        ' GetChanges returns Nothing when no row was added, modified or deleted; in that case
        ' nothing is sent and the grid is not reloaded.
        Dim changes As Data.DataTable = appointments.GetChanges()
        If Not changes Is Nothing Then
            ' These columns are added only to the change copy, with default values, so each
            ' changed row carries the same update time and admin id.
            Dim updatedOn As New DataColumn("updated_on", GetType(String))
            updatedOn.DefaultValue = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
            changes.Columns.Add(updatedOn)
            Dim updatedBy As New DataColumn("updated_by", GetType(Integer))
            updatedBy.DefaultValue = welsalix3x.currentAdminID
            changes.Columns.Add(updatedBy)

            GenerateSQL.syncDatatable_database(changes, "expense_item_type", cmd, v, "expense_item_typeuuid", True)
            ' Reloading binds a fresh table with no pending changes, so the same edits are not
            ' sent again on the next save.
            populateExpenseItemTypes()
        End If
    End Sub

End Class
