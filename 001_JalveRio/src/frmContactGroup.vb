' Lists the current company's customer groups in an editable DevExpress grid, lets users add, edit
' and delete them, and writes changes back to SQL Server. On load, the form-level table
' contactGroupDT is registered in Welsalix3xDataSet as "customer_group" and filled by
' populateContactGroup. That routine also sets up the grid columns, a date editor and an item
' lookup fed from inventory items. Deleting a row asks for confirmation and then updates the
' database straight away. Save pushes the whole table back through
' GenerateSQL.syncDatatable_database with the companyid added.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid

Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class frmContactGroup
    ''' <summary>
    ''' Load replaces this with a table named customer_group. From then on populateContactGroup
    ''' clears and refills this same instance, so the grid and btnSave both work on one object.
    ''' </summary>
    Dim contactGroupDT As New DataTable

    Private Sub frmContactGroup_Load(sender As Object, e As EventArgs) Handles Me.Load

        TopMost = WELSALIXAdmin3x.varTopMost

        contactGroupDT = New DataTable("customer_group")

        ' The table is added only when no table of that name exists yet. Otherwise
        ' populateContactGroup swaps it in.
        If Not Welsalix3xDataSet.Tables.Contains("customer_group") Then
            Welsalix3xDataSet.Tables.Add(contactGroupDT)
        End If

        populateContactGroup()
    End Sub

    ''' <summary>
    ''' Attached to gvContactGroup.RowDeleting in populateContactGroup. The code treats clicked = 2
    ''' (the second button, "Yes") as confirmation. Any other result sets e.Cancel, so the row stays
    ''' in the grid.
    ''' </summary>
    Public Sub RowDeletingContactGroup(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletingEventArgs)
        Dim rowv As DataRowView = e.Row
        Dim oTopMsgBox As New frmTopMsgBox
        oTopMsgBox.showMsg("Deleting this group will also unlink all customer from selected group(s), confirm deletion?", True, "No", True, "Yes", True, "", False, 1000, False, True)

        If oTopMsgBox.clicked = 2 Then
            Dim cmd As SqlCommand = modGlobals.getCmd()
            Dim cmd_inv As SqlCommand

            cmd.Connection.Open()
            Dim groupuuid As String = rowv.Item("groupuuid").ToString()
            ' An empty groupuuid skips all three updates, but the connection is still opened and
            ' closed.
            If groupuuid <> "" Then
                cmd.Parameters.AddWithValue("@groupuuid", groupuuid)

                ' Customers are unlinked before the matrix rows and the group are marked offline
                ' '3'. The select in populateContactGroup leaves out rows with that marker, so the
                ' group is hidden on the next reload.
                cmd.CommandText = "update customer set groupuuid = '' where groupuuid= @groupuuid;"
                cmd.ExecuteNonQuery()

                cmd.CommandText = "update customer_group_matrix set offline = '3' where groupuuid= @groupuuid;"
                cmd.ExecuteNonQuery()

                cmd.CommandText = "update customer_group set offline = '3' where groupuuid= @groupuuid;"
                cmd.ExecuteNonQuery()
            End If

            cmd.Connection.Close()
            ' A second command runs the delete built from the row, keyed on groupuuid. It runs
            ' only when BuildDeleteSQL returns non-empty SQL.
            Dim sql As String = GenerateSQL.BuildDeleteSQL(rowv.Row, "groupuuid", -1)
            cmd_inv = modGlobals.getCmd()
            If sql <> "" Then
                cmd_inv.CommandText = sql
                cmd_inv.Connection.Open()
                cmd_inv.ExecuteNonQuery()
                cmd_inv.Connection.Close()
            End If
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the grid to a freshly loaded contactGroupDT, then configures editing options,
    ''' editors and column visibility. The column setup depends on the field names in the select
    ''' below.
    ''' </summary>
    Private Sub populateContactGroup()
        gcContactGroup.DataSource = Nothing
        gvContactGroup.Columns.Clear()

        If Welsalix3xDataSet.Tables.Contains("customer_group") Then
            Welsalix3xDataSet.Tables.Remove("customer_group")
            Welsalix3xDataSet.Tables.Add(contactGroupDT)
        End If

        Dim coltype As String
        Dim col As GridColumn

        Dim sql As String = "Select cg.groupname, cg.groupuuid, status, recurrence_times_yearly, registrationfee, adminfee, processingfee , otherfee, recurrencefee, start_on, itemuuid " +
            "From customer_group cg" +
            " where cg.companyid=@companyid and (cg.offline is null or cg.offline != '3')" +
            " order by cg.groupname"

        Dim da As System.Data.SqlClient.SqlDataAdapter = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        contactGroupDT.Clear()
        ' Columns are cleared as well, so Fill rebuilds them from the select's column list.
        contactGroupDT.Columns.Clear()

        da.Fill(contactGroupDT)
        contactGroupDT.TableName = "customer_group"
        gcContactGroup.DataSource = Welsalix3xDataSet.Tables("customer_group").DefaultView
        gcContactGroup.RefreshDataSource()
        gcContactGroup.UseEmbeddedNavigator = True
        gvContactGroup.RefreshData()

        With gvContactGroup
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Customer Group"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False

            ' Deletions from the grid go through RowDeletingContactGroup, which can cancel them.
            AddHandler .RowDeleting, AddressOf RowDeletingContactGroup
        End With

        Dim repoDateEdit As New RepositoryItemDateEdit
        repoDateEdit.Mask.MaskType = MaskType.DateTime

        Dim repoComboBox As New RepositoryItemComboBox
        repoComboBox.Properties.Items.Add("Other")
        repoComboBox.Properties.Items.Add("Billing")
        repoComboBox.Properties.Items.Add("Delivery")

        ' Grouping by itemuuid with max(price) gives one lookup row per item. An item with prices
        ' 5 and 8 shows 8. Because of the left join, an item with no price row shows a null price.
        sql = "Select i.itemuuid, max(i.itemcode) as itemcode, max(p.price) as price " _
            + "from inventoryitem i " _
            + "left join itemprice p on p.itemuuid = i.itemuuid" _
            + " where (i.status != 'Inactive' or i.status is null)" _
            + " group by i.itemuuid, i.itemcode" _
            + " order by i.itemcode"

        Dim ds_item As New DataTable

        Dim da_item As SqlDataAdapter = modGlobals.getAdp(sql)
        da_item.Fill(ds_item)
        ds_item.TableName = "inventoryitem"

        'lookup grid column for items 20160118
        Dim glue As New RepositoryItemGridLookUpEdit
        Dim gridView As New GridView

        ' The lookup shows itemcode in the cell but stores itemuuid, which matches the itemuuid
        ' column of customer_group.
        glue.View = gridView
        glue.DataSource = ds_item
        glue.DisplayMember = "itemcode"
        glue.ValueMember = "itemuuid"
        glue.PopulateViewColumns()
        glue.NullText = ""
        glue.PopupFilterMode = PopupFilterMode.StartsWith
        glue.ImmediatePopup = True
        glue.TextEditStyle = TextEditStyles.Standard

        ' Only itemcode and price appear in the popup. itemuuid gets a caption but stays hidden.
        For Each col In glue.View.Columns
            col.Visible = False
            coltype = col.FieldName
            Select Case coltype

                Case "itemcode"
                    col.Visible = True
                    col.Caption = "Item"

                Case "price"
                    col.Visible = True
                    col.Caption = "Price"


                Case "itemuuid"
                    col.Caption = "itemuuid"
            End Select
        Next
        glue.PopupFormSize = New Size(300, 250)
        gridView.RefreshData()
        gridView.OptionsView.ShowAutoFilterRow = True
        gridView.OptionsView.RowAutoHeight = True

        ' Every grid column starts hidden and is removed from the customization form. Only the
        ' fields named below are shown, so groupuuid and status stay hidden.
        For Each col In gvContactGroup.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            coltype = col.FieldName
            Select Case coltype

                Case "groupname"
                    col.Visible = True
                    col.Caption = "Group Name"

                Case "recurrence_times_yearly"
                    col.Visible = True
                    col.Caption = "Times Yearly"

                Case "registrationfee"
                    col.Visible = True
                    col.Caption = "Reg fee"

                Case "adminfee"
                    col.Visible = True
                    col.Caption = "Admin Fee"

                Case "processingfee"
                    col.Visible = True
                    col.Caption = "Processing Fee"


                Case "otherfee"
                    col.Visible = True
                    col.Caption = "Other Fee"

                Case "recurrencefee"
                    col.Visible = True
                    col.Caption = "Recurrence Fee"

                Case "start_on"
                    col.Visible = True
                    col.Caption = "Start On"
                    ' The display format shows a 12-hour time with AM/PM. While editing, mask "g"
                    ' (the culture's short date and time) is also used as the display format.
                    col.DisplayFormat.FormatString = "yyyy-MM-dd hh:mm tt"
                    repoDateEdit.Mask.EditMask = "g"
                    repoDateEdit.Mask.UseMaskAsDisplayFormat = True
                    gcContactGroup.RepositoryItems.Add(repoDateEdit)
                    ' The date editor is registered with the grid control before it is assigned to
                    ' the column.
                    col.ColumnEdit = repoDateEdit


                Case "itemuuid"  'lookup grid column for items 20160118
                    col.Visible = True
                    col.Caption = "Item"
                    gcContactGroup.RepositoryItems.Add(glue)
                    ' The item lookup built above becomes this column's editor, so users choose an
                    ' item by code.
                    col.ColumnEdit = glue

            End Select

        Next

    End Sub

    ''' <summary>
    ''' The groupname footer shows selected rows over visible rows. With 2 selected out of 15, it
    ''' reads "2 of 15".
    ''' </summary>
    Private Sub gvContactGroup_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles gvContactGroup.CustomDrawFooterCell

        If e.Column.FieldName = "groupname" Then

            Dim selectedRowsCount As Integer = gvContactGroup.SelectedRowsCount

            e.Info.DisplayText = selectedRowsCount.ToString() & " of " & gvContactGroup.RowCount
        End If
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim cmd_insert As SqlCommand = modGlobals.getCmd()

        Dim formfieldsarray As New Dictionary(Of String, String)

        ' companyid is passed as an extra field, so saved groups belong to the current company,
        ' matching the filter in populateContactGroup.
        formfieldsarray.Add("companyid", modGlobals.WELSALIX3x.companyid)

        ' groupuuid is the key column used to match rows in contactGroupDT against customer_group.
        GenerateSQL.syncDatatable_database(contactGroupDT, "customer_group", cmd_insert, formfieldsarray, "groupuuid", True)

        ' The message is shown once syncDatatable_database returns without throwing.
        MsgBox("Data saved.", , "Customer Group")

    End Sub

End Class
