' Shows customers that have customer_item rows, and the item rows of whichever customer is
' clicked. Loading the form fills the customer grid. A row click passes that customer's
' customeruuid to loadItem, which rebuilds the item grid with an item-code lookup, a memo editor
' for remarks and sum footers. The item grid is read-only until the toolbar toggle is pressed. A
' deleted row is removed from the database at once. Save sends the whole item table to
' GenerateSQL.syncDatatable_database, using the focused customer row as the master values.
Imports DevExpress.XtraEditors.Controls
Imports System.Data.SqlClient

Public Class frmCustomerItem


    Private Sub loadCustomer()

        'sql codes to get customer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Grouping by comname with max() gives one row per company name: if two customers share a
        ' name, only the larger customeruuid is listed. Because of the left join, items whose
        ' customer is missing fall into a group whose comname is null. Rows with offline '3' are
        ' left out, and rows with a null offline are kept.
        cmd.CommandText = "SELECT max(i.custitemuuid) as custitemuuid, max(i.customeruuid) as customeruuid, c.comname from customer_item i left join customer c on i.customeruuid = c.customeruuid where (i.offline != '3' or i.offline is null) group by c.comname order by c.comname;"
        Dim reader As SqlDataReader
        reader = cmd.ExecuteReader
        Dim dt As New DataTable
        dt.Load(reader)
        Me.gcCustomer.DataSource = dt
        Me.gcCustomer.RefreshDataSource()
        Me.gcCustomer.UseEmbeddedNavigator = False
        Me.gvCustomer.RefreshData()

        With Me.gvCustomer
            .ViewCaption = "Customers"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Default
            .OptionsView.ShowGroupPanel = False
        End With

        'hide all the colomns first
        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        ' Every column is hidden and kept out of the customization form, so only comname stays
        ' visible.
        For Each col In gvCustomer.Columns

            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False

            Select Case col.FieldName
                Case "comname"
                    col.Visible = True
                    col.Caption = "Customers"

            End Select
        Next


        ' Clears the item grid's columns, so the next loadItem call starts from an empty column
        ' set for its new data source.
        Me.gvItem.Columns.Clear()

    End Sub
    Private Sub loadItem(ByVal customeruuid As String)

        'sql codes to get customer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "SELECT i.custitemuuid, i.customeruuid, i.itemuuid, i.qty, i.refuuid, i.refno, i.insertdate, i.usedate, i.remark, " & _
        "i.used FROM customer_item i where (i.offline != '3' or i.offline is null) and i.customeruuid = @customeruuid"
        ' A Nothing id is sent as an empty string instead of a null parameter.
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        Dim reader As SqlDataReader
        reader = cmd.ExecuteReader
        Dim dt As New DataTable
        dt.Load(reader)
        Me.gcItem.DataSource = dt
        Me.gcItem.RefreshDataSource()
        Me.gcItem.UseEmbeddedNavigator = True
        Me.gvItem.RefreshData()

        With Me.gvItem
            ' Each load resets the item grid to read-only, and tsbtnEnableEdit turns editing on.
            ' Add and delete are allowed, but they only act while the grid is editable.
            .OptionsBehavior.Editable = False
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Customers"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Default
            .OptionsView.ShowGroupPanel = False
        End With

        Dim col As DevExpress.XtraGrid.Columns.GridColumn

        'itemcode lookup for item
        Dim sql As String
        ' The lookup source is every inventory item not marked offline 3, so stored itemuuid
        ' values can be shown as their itemcode.
        sql = "Select i.itemuuid, i.itemcode From inventoryitem i where i.offline !=3 or i.offline is null"
        Dim dt_item As New DataTable
        Dim adp_item As SqlClient.SqlDataAdapter
        adp_item = getAdp(sql)
        adp_item.Fill(dt_item)
        dt_item.TableName = "item"
        'create the repository item for loading dropdown box
        Dim rep As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        With rep
            .DataSource = dt_item
            .DisplayMember = "itemcode"
            .ValueMember = "itemuuid"
            .PopulateColumns()
            .NullText = ""
            'get order lookupedit column and modify caption
            Dim edit_column As DevExpress.XtraEditors.Controls.LookUpColumnInfo
            For Each edit_column In .Columns

                ' Only the itemcode column shows in the dropdown popup. itemuuid stays hidden as
                ' the value bound to the cell.
                edit_column.Visible = False
                Select Case edit_column.FieldName
                    Case "itemcode"
                        edit_column.Visible = True
                        edit_column.Caption = "itemcode"
                    Case "itemuuid"
                        edit_column.Visible = False
                        edit_column.Caption = "itemuuid"
                End Select
            Next
            .PopupWidth = 300
        End With
        'for remark
        Dim rpiMemo As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        rpiMemo.AutoHeight = True

        'hide all the colomns first
        For Each col In gvItem.Columns
            ' Columns start hidden, and only the fields named in the cases below are shown with
            ' captions.
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False


            Select Case col.FieldName
                Case "refno"
                    col.Visible = True
                    col.Caption = "Ref No"

                Case "itemuuid"
                    col.Visible = True
                    col.Caption = "Item Code"
                    'add the repository item and set this colomn edit to the repo
                    Me.gcItem.RepositoryItems.Add(rep)
                    ' The item column keeps itemuuid as its value but displays the matching
                    ' itemcode through the lookup.
                    col.ColumnEdit = rep
                Case "qty"
                    col.Visible = True
                    col.Caption = "Quantity"
                    col.Summary.Clear()
                    ' The footer sums qty over the loaded rows. For example, quantities 2 and 3.5
                    ' display as 5.50 with the n format.
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "qty", "{0:n}")
                Case "insertdate"

                    col.Visible = True
                    col.Caption = "Insert Date"

                Case "usedate"

                    col.Visible = True
                    col.Caption = "Used Date"

                Case "used"

                    col.Visible = True
                    col.Caption = "Used"
                    col.Summary.Clear()
                    ' The used column gets its own sum footer, computed the same way as qty.
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "used", "{0:n}")

                Case "remark"
                    col.Visible = True
                    col.Caption = "Remark"
                    'add the repository item and set this colomn edit to the repo
                    Me.gcItem.RepositoryItems.Add(rpiMemo)
                    col.ColumnEdit = rpiMemo
                    col.Width = 100

            End Select
        Next


    End Sub
    Private Sub frmCustomerItem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        loadCustomer()
    End Sub


    Private Sub gvCustomer_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvCustomer.RowClick
        ' Negative row handles are not data rows, so only a real customer row loads items.
        If e.RowHandle >= 0 Then
            Dim customeruuid As String
            Dim row As DataRow = gvCustomer.GetDataRow(e.RowHandle)
            customeruuid = row("customeruuid")
            loadItem(customeruuid)
        End If
    End Sub

    Private Sub gvItem_RowDeleting(sender As Object, e As DevExpress.Data.RowDeletingEventArgs) Handles gvItem.RowDeleting
        Dim rowv As Data.DataRowView = CType(e.Row, Data.DataRowView)
        ' Builds a delete statement keyed on custitemuuid from the row being removed. An empty
        ' result means nothing is sent. The delete hits the database immediately, before any Save.
        Dim sql As String = GenerateSQL.BuildDeleteSQL(rowv.Row, "custitemuuid", -1)
        Dim cmd As SqlCommand = getCmd()
        If sql <> "" Then
            cmd.CommandText = sql
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub

    Private Sub gvItem_RowUpdated(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs) Handles gvItem.RowUpdated

    End Sub

    Private Sub tsbtnEnableEdit_Click(sender As Object, e As EventArgs) Handles tsbtnEnableEdit.Click
        ' The button text tracks the grid state: "Editing" while editable, "Enable Edit" while
        ' read-only.
        If Me.gvItem.OptionsBehavior.Editable Then
            Me.gvItem.OptionsBehavior.Editable = False
            Me.tsbtnEnableEdit.Text = "Enable Edit"
        Else
            Me.gvItem.OptionsBehavior.Editable = True
            Me.tsbtnEnableEdit.Text = "Editing"
        End If
    End Sub

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        ' Commits the value still inside the active cell editor to its data row, so the last edit
        ' is included in the sync.
        Me.gvItem.PostEditor()
        Dim cmd As SqlCommand = getCmd()
        Dim customeruuid As String
        ' Master values come from the customer grid's focused row, so items are saved against
        ' whichever customer is focused when Save is pressed.
        Dim row As DataRow = Me.gvCustomer.GetFocusedDataRow
        customeruuid = row("customeruuid")

        Dim mastervalue As New Dictionary(Of String, String)
        mastervalue.Add("companyid", WELSALIX3x.companyid)
        mastervalue.Add("customeruuid", row("customeruuid"))
        ' Syncs the item grid's DataTable with customer_item, using custitemuuid as the key.
        ' companyid and customeruuid are passed as master values.
        GenerateSQL.syncDatatable_database(Me.gcItem.DataSource, "customer_item", cmd, mastervalue, "custitemuuid", True)
        Dim res As MsgBoxResult = MsgBox("Data updated, do you still want to continue editing?", MsgBoxStyle.YesNo, "Saved")
        ' Answering No returns the grid to read-only and resets the button text. Yes leaves
        ' editing on.
        If res = MsgBoxResult.No Then
            Me.gvItem.OptionsBehavior.Editable = False
            Me.tsbtnEnableEdit.Text = "Enable Edit"
        End If
    End Sub


    Private Sub tsPrint_Click(sender As Object, e As EventArgs) Handles tsPrint.Click
        ' Print preview needs the DevExpress printing support to be available, so the method stops
        ' with a message when it is not.
        If Not gcItem.IsPrintingAvailable Then
            MessageBox.Show("The printing is not found", "Error")
            Return
        End If
        gcItem.ShowPrintPreview()
    End Sub
End Class
