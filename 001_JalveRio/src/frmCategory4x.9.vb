' Code behind the category form, covering four jobs: checking whether an item set has been sold,
' editing the ingredient table in a grid, searching the category tree, and rebuilding category
' display rows. Each database step gets a command from getCmd and opens and closes its connection
' around its own queries. Ingredient rows go from the database into gcGeneralTable and return
' through GenerateSQL. A row deleted in the grid is removed from the database at once, while other
' edits wait for the save button. Tree nodes carry a nodeclass object in their Tag, and the search
' and update handlers read it from there.
Imports MySql.Data.MySqlClient
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports ixlavel

Partial Public Class frmCategory4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True unless the set's offline value is exactly 1. Null becomes 0 through Coalesce,
    ''' so a null, 0 or 3 all count as transacted. Only when offline is 1 does it count posdetail
    ''' rows for selectedSetItemuuid with setid above 0. For example, offline 1 with 3 such rows
    ''' gives True, and offline 1 with 0 rows gives False.
    ''' </summary>
    Private Function isSetTransacted(ByVal ItemSetUUID As String) As Boolean
        Dim GetItemSetOffline As Integer
        Dim transacted_trans As Boolean = False
        Dim sql As String
        Dim mycmd = getCmd()
        mycmd.Connection.Open()
        sql = "select Coalesce(offline,0) as offline from item_set where itemsetuuid = @itemsetuuid;"
        mycmd.CommandText = sql
        mycmd.Parameters.AddWithValue("@itemsetuuid", If(ItemSetUUID, ""))
        ' Val turns the scalar into a number, so a missing row, which yields Nothing, reads as 0
        ' and counts as transacted.
        GetItemSetOffline = Val(mycmd.ExecuteScalar())

        If GetItemSetOffline <> 1 Then
            transacted_trans = True
        End If
        If transacted_trans = False Then
            ' With an empty selectedSetItemuuid the sales check is skipped, and an offline set
            ' stays untransacted.
            If selectedSetItemuuid <> "" Then
                sql = "select count(posuuid) from posdetail where itemuuid = @itemuuid and setid > 0 ;"
                mycmd.CommandText = sql
                mycmd.Parameters.AddWithValue("@itemuuid", selectedSetItemuuid)
                Dim chk_trans As Integer = 0
                Try
                    ' If the count query throws, chk_trans keeps 0 and the set is treated as not
                    ' sold.
                    chk_trans = mycmd.ExecuteScalar()
                Catch ex As Exception

                End Try
                If chk_trans > 0 Then
                    transacted_trans = True
                End If
            End If
        End If

        mycmd.Connection.Close()
        Return transacted_trans
    End Function


    Private Sub btnAddSetItem_Click(sender As Object, e As EventArgs) Handles btnAddSetItem.Click
        frmItemSetTool.selectedItemuuid = selectedSetItemuuid
        frmItemSetTool.itemName = selectedSetItemcode
        ' The dialog is modal, so the item list is reloaded only after the tool closes, which
        ' picks up any items it added.
        frmItemSetTool.ShowDialog()
        populateItemSetItem(currentItemSetUUID)
    End Sub

    Private Sub loadIngre()
        Dim dt As New DataTable
        ' Rows whose offline value is '3' are left out, along with rows from other companies. The
        ' text then goes through tsql_mysql.t_my_select before it is run.
        Dim sql As String = "SELECT ingreuuid, ingrename, [usage], unituuid, unitname, remark FROM ingre where (offline <> '3' or offline is null) and companyid='" & WELSALIX3x.companyid & "';"
        sql = tsql_mysql.t_my_select(sql)
        Dim myadp = getAdp(sql)
        myadp.Fill(dt)
        dt.TableName = "ingre"

        gcGeneralTable.DataSource = dt
        gcGeneralTable.RefreshDataSource()
        gvGeneralTable.RefreshData()
        gcGeneralTable.UseEmbeddedNavigator = True

        With gvGeneralTable
            .OptionsBehavior.Editable = True
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' Removing the handler before adding it keeps repeated loads from attaching it twice.
            ' A double attachment would run the delete logic twice for one row.
            RemoveHandler .RowDeleting, AddressOf RowIngreDeleting
            AddHandler .RowDeleting, AddressOf RowIngreDeleting
        End With

        'combo box items

        Dim myadp_unit As SqlClient.SqlDataAdapter
        Dim sql_unit As String
        sql_unit = "select unituuid, unitname from unit where (offline <> '3' or offline is null)"
        myadp_unit = getAdp(sql_unit)

        Dim dt_unit As New DataTable
        myadp_unit.Fill(dt_unit)

        ' The lookup stores unituuid in the cell but shows the matching unitname. All lookup
        ' columns except unitname are hidden in its dropdown.
        Dim cboLookunit As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        With cboLookunit
            .DataSource = dt_unit
            .DisplayMember = "unitname"
            .ValueMember = "unituuid"
            .NullText = ""
        End With
        cboLookunit.PopulateColumns()
        For Each lk_column As DevExpress.XtraEditors.Controls.LookUpColumnInfo In cboLookunit.Columns
            lk_column.Visible = False
            Select Case lk_column.FieldName
                Case "unitname"
                    lk_column.Visible = True
                    lk_column.Caption = "Unit"
            End Select
        Next

        Dim cboMemo As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        cboMemo.AutoHeight = True

        ' Only four fields are shown. ingreuuid and unitname stay in the DataTable, hidden, so
        ' saves and deletes can still use them.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvGeneralTable.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "ingrename"
                    col.Visible = True
                    col.Caption = "Ingredient Name"
                Case "usage"
                    col.Visible = True
                    col.Caption = "Usage"
                Case "unituuid"
                    col.Visible = True
                    col.Caption = "Unit"
                    gcGeneralTable.RepositoryItems.Add(cboLookunit)
                    col.ColumnEdit = cboLookunit
                Case "remark"
                    col.Visible = True
                    col.Caption = "Remark"
                    gcGeneralTable.RepositoryItems.Add(cboMemo)
                    col.ColumnEdit = cboMemo
            End Select

        Next


    End Sub

    ''' <summary>
    ''' targetTable and targetColumn are joined straight into the SQL and only the uuid is a
    ''' parameter, so callers pass fixed names. Rows with offline '3' are not counted. It shows the
    ''' message itself and returns True when any row still refers to the uuid.
    ''' </summary>
    Private Function checkDataInUse(ByVal targetTable As String, ByVal targetColumn As String, ByVal targetuuid As String) As Boolean

        Dim mycmd = getCmd()
        mycmd.Connection.Open()
        mycmd.CommandText = "select count(*) from " & targetTable & " where " & targetColumn & " = @targetuuid and (offline != '3' or offline is null);"
        mycmd.Parameters.AddWithValue("@targetuuid", If(targetuuid, ""))
        Dim chk_trans As Integer = mycmd.ExecuteScalar()
        mycmd.Connection.Close()

        If chk_trans > 0 Then
            Dim frmTopMsgBox As New frmTopMsgBox
            frmTopMsgBox.showMsg("Data cannot be deleted because it is in use.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Runs against the database right away, not at save time. If the ingredient is used in
    ''' ingredtl, the grid deletion is cancelled and no SQL is built.
    ''' </summary>
    Public Sub RowIngreDeleting(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletingEventArgs)
        Dim dv As DataRowView = e.Row
        Dim sql As String
        If checkDataInUse("ingredtl", "ingreuuid", dv.Row("ingreuuid")) = False Then

            sql = GenerateSQL.BuildDeleteSQL(dv.Row, "ingreuuid", -1)
        Else
            e.Cancel = True
        End If
        Dim mycmd = getCmd()
        ' The command runs only when a delete statement was built, so a cancelled deletion leaves
        ' the database untouched.
        If sql <> "" Then
            mycmd.CommandText = sql
            mycmd.Connection.Open()
            mycmd.ExecuteNonQuery()
            mycmd.Connection.Close()
        End If
    End Sub
    Private Sub btnIngreSave_Click(sender As Object, e As EventArgs) Handles btnIngreSave.Click
        Dim mycmd = getCmd()

        Dim targetdt As DataTable
        targetdt = gcGeneralTable.DataSource
        Dim pairs As New Dictionary(Of String, String)

        pairs.Add("companyid", WELSALIX3x.companyid)
        ' Writes the whole grid table to ingre, keyed on ingreuuid. The companyid pair is passed
        ' in so saved rows carry the current company.
        GenerateSQL.syncDatatable_database(targetdt, "ingre", mycmd, pairs, "ingreuuid", True)

        MessageBox.Show("Data saved.")
    End Sub

    ''' <summary>
    ''' Held in TreeNode.Tag, so code reading a node's data casts Tag to this type.
    ''' </summary>
    Public Class nodeclass
        Public category_class As clsCategory
        Public categoryuuid As String
        Public parent_categoryuuid As String
    End Class

    ''' <summary>
    ''' Walks tNode's descendants depth-first and compares each one case-insensitively. The node
    ''' passed in is never compared itself. Each match is selected, so the last match in walk order
    ''' stays selected. A match is painted yellow only if its Tag is a nodeclass. An empty search
    ''' string matches every descendant.
    ''' </summary>
    Private Sub findnode(ByVal tNode As TreeNode)
        For Each node As TreeNode In tNode.Nodes
            If node.Text.ToLower.Contains(txtSearchTree.Text.ToLower) Then
                treeCategory.SelectedNode = node
                Dim tn_class As nodeclass = treeCategory.SelectedNode.Tag
                If tn_class IsNot Nothing Then
                    treeCategory.SelectedNode.BackColor = Color.Yellow
                End If
            End If
            findnode(node)
        Next
    End Sub

    Private Sub txtSearchTree_KeyUp(sender As Object, e As KeyEventArgs) Handles txtSearchTree.KeyUp
        ' Pressing Enter in the box runs the same search as the search button.
        If e.KeyCode = Keys.Enter Then
            treeCategory.SuspendLayout()
            Dim elements As TreeNodeCollection = treeCategory.Nodes
            For Each node As TreeNode In elements
                findnode(node)
            Next
            treeCategory.ResumeLayout()
        End If
    End Sub

    Private Sub btnSearchTree_Click(sender As Object, e As EventArgs) Handles btnSearchTree.Click
        treeCategory.SuspendLayout()
        Dim elements As TreeNodeCollection = treeCategory.Nodes
        For Each node As TreeNode In elements
            findnode(node)
        Next
        treeCategory.ResumeLayout()
    End Sub

    Private Sub btnUpdateList_Click(sender As Object, e As EventArgs) Handles btnUpdateList.Click
        Dim elements As TreeNodeCollection = treeCategory.Nodes
        Dim mycat_uuid As String = ""
        Dim catUuids As New List(Of String)
        For Each node As TreeNode In elements
            treeCategory.SelectedNode = node
            Dim tn_class As nodeclass = treeCategory.SelectedNode.Tag
            Dim targetCategory = tn_class.category_class

            If targetCategory IsNot Nothing Then
                If mycat_uuid <> "" Then
                    mycat_uuid &= ","
                End If
                mycat_uuid &= "@cat" & catUuids.Count
                catUuids.Add(targetCategory.categoryuuid)
                category_dll.clearTempDB(targetCategory.categoryuuid)
                category_dll.generateTempDB(False)
            End If
        Next


        Dim mycmd = getCmd()
        For i As Integer = 0 To catUuids.Count - 1
            mycmd.Parameters.AddWithValue("@cat" & i, If(catUuids(i), ""))
        Next
        mycmd.Connection.Open()
        ' Deletes display rows whose description has no '>' and whose uuid is not a top-level
        ' category. Rows whose description contains '>' are kept.
        mycmd.CommandText = "delete from category_display where category_desc not like '%>%' and category_uuid not in (" & mycat_uuid & ");"
        mycmd.ExecuteNonQuery()
        mycmd.Connection.Close()
    End Sub
End Class
