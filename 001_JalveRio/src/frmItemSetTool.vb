' Edits one item's set record and the list of items that belong to that set. On load the form
' reads the item_set row for selectedItemuuid and closes if none is found. Otherwise it fills the
' parent and colour combos and two grids: active inventory items not yet in the set, and the set's
' current members. Moving rows right inserts item_set_item rows, moving left marks them offline
' '3', and every move reloads both grids. Save writes the set header through
' inventory3x_cls.updateItemSet and then syncs the member grid's table back to item_set_item.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports System
Imports System.Data.SqlClient
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Drawing2D


Public Class frmItemSetTool
    Private populatingOptions As Boolean = False
    ''' <summary>
    ''' The caller must set this before showing the form, because Load uses it as the only filter on
    ''' item_set.
    ''' </summary>
    Public selectedItemuuid As String = ""
    Public itemName As String = ""
    ''' <summary>
    ''' Holds the set found by Load and stays empty if none is found. Every membership query, insert
    ''' and update is scoped by this value.
    ''' </summary>
    Dim selectedSetuuid As String = ""
    Dim selectedItemPriceuuid As String = ""
    ''' <summary>
    ''' This is the same object the dataset holds under the name "itemWithout", and gcItemsWithout
    ''' binds to that dataset table's DefaultView.
    ''' </summary>
    Private itemWithoutDT As New DataTable

    ''' <summary>
    ''' Clears the ids so a later Load on this instance starts with no set and only finds one if
    ''' selectedItemuuid is assigned again.
    ''' </summary>
    Private Sub frmItemSetTool_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        selectedSetuuid = ""
        selectedItemuuid = ""
        cboColour.SelectedIndex = -1
    End Sub


    ''' <summary>
    ''' The combos and grids are filled before the saved parent, colour and name are assigned,
    ''' because SelectedValue and Text can only pick an entry once the lists exist.
    ''' </summary>
    Private Sub frmItemOptionTool_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim _parentuuid, _color As String
        Dim _selectedSetSeq As Integer

        Dim _conn As SqlCommand = getCmd()
        _conn.Connection.Open()

        ' The coalesce turns a null sequence into 0. If several rows match, the loop below keeps
        ' the values of the last row read.
        Dim _query As String = "select itemsetuuid, setname, priceuuid, [status], parentuuid, item_set_colour, coalesce(item_set_sequence, 0) as item_set_sequence from item_set where itemuuid = '" & selectedItemuuid & "';"
        _query = ixlavel.tsql_mysql.t_my_select(_query)

        _conn.CommandText = _query
        Dim _getData As SqlDataReader = _conn.ExecuteReader

        _parentuuid = ""
        _color = ""
        _selectedSetSeq = 0

        While _getData.Read
            selectedSetuuid = _getData("itemsetuuid").ToString
            selectedItemPriceuuid = _getData("priceuuid").ToString
            txtSetName.Text = _getData("setname").ToString
            cboSetStatus.Text = _getData("status").ToString

            _parentuuid = _getData("parentuuid").ToString
            _color = _getData("item_set_colour").ToString
            ' Val yields 0 for non-numeric text, so CInt never sees an unparsable string.
            _selectedSetSeq = CInt(Val(_getData("item_set_sequence").ToString))
        End While

        _getData.Close()
        _conn.Connection.Close()

        ' An empty id means the reader returned no rows, so the form closes before any grid or
        ' combo is filled.
        If selectedSetuuid = "" Then
            MsgBox("This item is not linked to a set.")
            Me.Close()
            Exit Sub
        End If


        ' A fresh table is made each load but is added only when the name is free. A table left
        ' from an earlier load is replaced inside populateItemsWithoutOptionGV.
        itemWithoutDT = New DataTable("itemWithout")

        If Not Welsalix3xDataSet.Tables.Contains("itemWithout") Then
            Welsalix3xDataSet.Tables.Add(itemWithoutDT)
        End If

        populateParent()

        populateColorCbo(cboColour)

        populateItemsWithoutOptionGV()
        populateItemsWithOptionGV()

        cboSetParent.SelectedValue = _parentuuid
        cboColour.Text = _color
        txtItemName.Text = itemName

        ' NumericUpDown raises ArgumentOutOfRangeException if the stored sequence lies outside its
        ' Minimum and Maximum.
        nudSequence.Value = _selectedSetSeq

    End Sub

    ''' <summary>
    ''' The grid is unbound and its columns cleared so that the columns are regenerated from the
    ''' reloaded table on each call.
    ''' </summary>
    Private Sub populateItemsWithoutOptionGV()
        gcItemsWithout.DataSource = Nothing

        gvItemsWithout.Columns.Clear()

        Dim col As GridColumn
        Dim str As String

        ' The dataset's "itemWithout" entry is swapped for itemWithoutDT, so the lookup by name at
        ' binding time returns the table filled here.
        If Welsalix3xDataSet.Tables.Contains("itemWithout") Then
            Welsalix3xDataSet.Tables.Remove("itemWithout")
            Welsalix3xDataSet.Tables.Add(itemWithoutDT)
        End If

        ' Leaves out items already in the set, ignoring member rows marked offline '3'. It also
        ' leaves out items that are themselves offline '3' or whose status is not 'Active'.
        str = "select i.itemuuid, i.itemcode from inventoryitem i where i.itemuuid not in (select itemuuid from item_set_item ig where itemsetuuid = '" & selectedSetuuid & "' and (ig.offline <> '3' or ig.offline is null)) and (i.offline <> '3' or i.offline is null) and i.[status] = 'Active';"
        str = ixlavel.tsql_mysql.t_my_select(str)
        Dim da As SqlDataAdapter = getAdp(str)

        ' Clearing before Fill stops repeated reloads from appending the same rows again.
        itemWithoutDT.Clear()
        da.Fill(itemWithoutDT)
        gcItemsWithout.DataSource = Welsalix3xDataSet.Tables("itemWithout").DefaultView

        gcItemsWithout.RefreshDataSource()
        gvItemsWithout.RefreshData()

        gvItemsWithout.OptionsView.ShowAutoFilterRow = True

        ' Only itemcode is shown, but itemuuid stays in each row, where btnToRight_Click reads it.
        For Each col In gvItemsWithout.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "itemcode"
                    col.Visible = True
                    col.Caption = "itemcode"
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Hands the member grid's DataTable to GenerateSQL.syncDatatable_database with isetuuid as the
    ''' key column, filtered by the company id and the current set id.
    ''' </summary>
    Private Sub syncItemSetItem()
        Dim cmd As SqlCommand = getCmd()
        Dim _filters As New Dictionary(Of String, String)
        _filters.Add("companyid", WELSALIX3x.companyid)
        _filters.Add("itemsetuuid", selectedSetuuid)

        GenerateSQL.syncDatatable_database(gcItemsWith.DataSource, "item_set_item", cmd, _filters, "isetuuid", True)
    End Sub

    Sub New()
        InitializeComponent()
    End Sub

#Region "item set item"
    ''' <summary>
    ''' Attached to gvItemsWith.RowDeleting. It builds a delete for the removed row keyed on
    ''' isetuuid and opens a connection only when a statement was produced.
    ''' </summary>
    Public Sub RowDeletingItemSetItem(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim _drv As DataRowView = e.Row
        Dim _sql As String = GenerateSQL.BuildDeleteSQL(_drv.Row, "isetuuid", -1)
        Dim cmd As SqlCommand = getCmd()

        If _sql <> "" Then
            cmd.CommandText = _sql
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' isetuuid is loaded though it is never shown, so that row deletes and the save sync can
    ''' identify each member row.
    ''' </summary>
    Private Sub populateItemsWithOptionGV()
        gcItemsWith.DataSource = Nothing

        gvItemsWith.Columns.Clear()

        Dim col As GridColumn
        Dim str As String = "select ig.itemuuid, ig.qty, isetuuid from item_set_item ig where itemsetuuid = '" & selectedSetuuid & "' and (ig.offline <> '3' or ig.offline is null);"
        Dim da As SqlDataAdapter = getAdp(str)
        Dim dt As New DataTable
        da.Fill(dt)
        dt.TableName = "item_set_item"

        gcItemsWith.DataSource = dt

        gcItemsWith.RefreshDataSource()
        gvItemsWith.RefreshData()

        gvItemsWith.OptionsView.ShowAutoFilterRow = False

        With gvItemsWith
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Set Items"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False

            ' This method runs after every move. Removing the handler first keeps exactly one
            ' attached, so a single row delete runs only one delete statement.
            RemoveHandler .RowDeleting, AddressOf RowDeletingItemSetItem
            AddHandler .RowDeleting, AddressOf RowDeletingItemSetItem
        End With

        ''''''''''''''''''item''''''''''''''''
        'use LookupEdit
        str = "Select i.itemuuid, i.itemcode From inventoryitem i where i.offline !=3 or i.offline = null"
        Dim dtItem As New DataTable
        da = getAdp(str)
        da.Fill(dtItem)
        dtItem.TableName = "item"

        ' The lookup editor shows itemcode while the cell keeps itemuuid as its value.
        Dim mItem As New RepositoryItemLookUpEdit
        mItem.DataSource = dtItem
        mItem.DisplayMember = "itemcode"
        mItem.ValueMember = "itemuuid"
        mItem.PopulateColumns()
        mItem.NullText = ""

        For Each cols As LookUpColumnInfo In mItem.Columns
            cols.Visible = False
            Select Case cols.FieldName
                Case "itemcode"
                    cols.Visible = True
                    cols.Caption = "itemcode"
                Case "itemuuid"
                    cols.Visible = False
                    cols.Caption = "itemuuid"
            End Select
        Next
        mItem.PopupWidth = 300


        ' Only the item lookup and Qty are visible, and the repository item is registered with the
        ' grid when it is attached to the itemuuid column.
        For Each col In gvItemsWith.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "itemuuid"
                    col.Visible = True
                    col.Caption = "itemuuid"
                    gcItemsWith.RepositoryItems.Add(mItem)
                    col.ColumnEdit = mItem
                Case "qty"
                    col.Visible = True
                    col.Caption = "Qty"
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Inserts one member row per selected item on a single open connection. Each row gets a new
    ''' Guid isetuuid and offline '1'. For example, three selected rows with nuQty at 2 give three
    ''' inserts, each with qty "2".
    ''' </summary>
    Private Sub btnToRight_Click(sender As Object, e As EventArgs) Handles btnToRight.Click
        If gvItemsWithout.SelectedRowsCount > 0 Then
            Dim _i As Integer
            Dim str As String
            Dim itemuuid As String
            Dim uuid As String
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim _itemSetUuid As String = selectedSetuuid
            str = ""
            For _i = 0 To gvItemsWithout.SelectedRowsCount - 1
                ' GetSelectedRows(_i) gives the row handle of the i-th selected row, and
                ' GetDataRow maps that handle to its DataRow.
                itemuuid = gvItemsWithout.GetDataRow(gvItemsWithout.GetSelectedRows(_i))("itemuuid")
                uuid = Guid.NewGuid.ToString
                str = "insert into item_set_item(companyid, isetuuid, itemuuid, itemsetuuid, qty, offline) values(@companyid, @isetuuid, @itemuuid, @itemsetuuid, @qty, '1');"
                cmd.CommandText = str
                ' The command is reused across iterations, so the parameters from the previous
                ' insert must be cleared first.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@companyid", CStr(WELSALIX3x.companyid))
                cmd.Parameters.AddWithValue("@isetuuid", uuid)
                cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                cmd.Parameters.AddWithValue("@itemsetuuid", _itemSetUuid)
                cmd.Parameters.AddWithValue("@qty", CStr(nuQty.Value))
                cmd.ExecuteNonQuery()
            Next
            cmd.Connection.Close()
            populateItemsWithoutOptionGV()
            populateItemsWithOptionGV()
        End If
    End Sub

    ''' <summary>
    ''' Removal is a soft delete. The update matches on item and set rather than isetuuid, so every
    ''' member row of that item in this set is marked offline '3' together.
    ''' </summary>
    Private Sub btnToLeft_Click(sender As Object, e As EventArgs) Handles btnToLeft.Click
        If gvItemsWith.SelectedRowsCount > 0 Then
            Dim _i As Integer
            Dim str As String
            Dim itemuuid As String
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim _itemSetUuid As String = selectedSetuuid
            str = ""

            For _i = 0 To gvItemsWith.SelectedRowsCount - 1
                itemuuid = gvItemsWith.GetDataRow(gvItemsWith.GetSelectedRows(_i))("itemuuid")
                str = "update item_set_item set offline = '3' where itemuuid = @itemuuid and itemsetuuid = @itemsetuuid;"
                cmd.CommandText = str
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                cmd.Parameters.AddWithValue("@itemsetuuid", _itemSetUuid)
                cmd.ExecuteNonQuery()
            Next
            cmd.Connection.Close()
            populateItemsWithoutOptionGV()
            populateItemsWithOptionGV()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the selection of each row handle from 0 to RowCount - 1, so selected rows become
    ''' unselected and the rest become selected.
    ''' </summary>
    Private Sub btnInvertSelectionWithout_Click(sender As Object, e As EventArgs) Handles btnInvertSelectionWithout.Click
        Dim _i As Integer
        For _i = 0 To gvItemsWithout.RowCount - 1
            gvItemsWithout.InvertRowSelection(_i)
        Next
    End Sub

    Private Sub btnInvertSelectionWith_Click(sender As Object, e As EventArgs) Handles btnInvertSelectionWith.Click
        Dim _i As Integer
        For _i = 0 To gvItemsWith.RowCount - 1
            gvItemsWith.InvertRowSelection(_i)
        Next
    End Sub

    ''' <summary>
    ''' The expired flag stops the save before any write. The header update runs before the member
    ''' sync, and the success message follows once both calls return.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        inventory3x_cls.updateItemSet(txtSetName.Text, _
                                      selectedSetuuid, selectedItemuuid, selectedItemPriceuuid, cboSetStatus.Text, _
                                      cboSetParent.SelectedValue, cboColour.Text, nudSequence.Value)
        syncItemSetItem()
        MsgBox("Set updated successfully.")
    End Sub

    ''' <summary>
    ''' Owner-drawn combo entries show each item's text as a colour name followed by a swatch. The
    ''' swatch starts 110 px right of the entry's left edge and is inset 5 px vertically, so a 20 px
    ''' high entry gets a 10 px swatch.
    ''' </summary>
    Private Sub cboColour_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cboColour.DrawItem
        Dim _graphics As System.Drawing.Graphics = e.Graphics
        Dim _rectangle As System.Drawing.Rectangle = e.Bounds

        ' An index of -1 means there is no item to draw, so nothing is painted.
        If e.Index >= 0 Then
            Dim _text As String
            _text = CType(sender, ComboBox).Items(e.Index).ToString

            Dim _font As System.Drawing.Font
            Dim _color As System.Drawing.Color
            Dim _brush As System.Drawing.Brush

            _font = New Font("Arial", 9, FontStyle.Regular)
            _color = Color.FromName(_text)
            _brush = New SolidBrush(_color)

            _graphics.DrawString(_text, _font, Brushes.Black, _rectangle.X, _rectangle.Top)
            _graphics.FillRectangle(_brush, _rectangle.X + 110, _rectangle.Y + 5, _rectangle.Width - 10, _rectangle.Height - 10)
        End If

    End Sub
    ''' <summary>
    ''' Candidate parents are sets with an empty priceuuid and no member rows. The left join gives a
    ''' null count for sets that have no rows at all, and the count includes rows marked offline
    ''' '3'.
    ''' </summary>
    Private Sub populateParent()
        Dim dt As New DataTable
        Dim da As SqlDataAdapter = getAdp("select s.itemsetuuid, s.setname from item_set s left join (select count(itemuuid) as setitemcount, itemsetuuid from item_set_item group by itemsetuuid) isi on isi.itemsetuuid = s.itemsetuuid where s.priceuuid = '' and (setitemcount = 0 or setitemcount is null);")
        da.Fill(dt)
        ' The blank row fills itemsetuuid and setname by column order, so the empty parentuuid
        ' that Load reads selects this entry.
        dt.Rows.Add("", "")
        cboSetParent.DataSource = dt
        cboSetParent.DisplayMember = "setname"
        cboSetParent.ValueMember = "itemsetuuid"
        ' Starts with nothing selected, so the entry shown is decided later by Load's
        ' SelectedValue assignment.
        cboSetParent.SelectedIndex = -1
        cboSetParent.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub
End Class
