' A partial class of a category maintenance form that loads the item set, item type and option
' category grids and saves and restores the window layout. Each load routine makes a fresh
' DataTable and adds it to Welsalix3xDataSet only if no table of that name is there yet. The
' matching populate routine then swaps the registered table for the current instance, fills it
' with SQL and binds the grid to its DefaultView. On load, the saved window size, state and
' splitter position are read from frm_setting. On closing, they are written back, updating the
' form's row if one exists and inserting it otherwise.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Collections.Generic
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports ixlavel
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Menu
Imports Microsoft.VisualBasic.CompilerServices
Imports DevExpress.XtraEditors
Imports System.Linq
Imports System.Windows.Forms.ComboBox
Imports System.Text.RegularExpressions
Imports System.Net.Mail
Imports DevExpress.XtraBars
Imports Microsoft.Win32
Imports DevExpress.XtraReports.Parameters
Partial Public Class frmCategory4x
    Inherits System.Windows.Forms.Form

#Region "item_set"

    Private Sub populateItemSetGrid()
        gcItems.SuspendLayout()
        ' Unbinding and clearing the columns first lets the grid rebuild its columns from the
        ' refilled table's schema.
        gcItemSet.DataSource = Nothing
        gvItemSet.Columns.Clear()
        ' If a table named item_set is already registered, it may be an older instance from an
        ' earlier loadItemSet call. Replacing it with itemSetDT makes the Tables("item_set")
        ' lookup below bind the grid to the table that is filled here.
        If Welsalix3xDataSet.Tables.Contains("item_set") Then
            Welsalix3xDataSet.Tables.Remove("item_set")
            Welsalix3xDataSet.Tables.Add(itemSetDT)
        End If

        ' Set rows come with their price (0 when no price row matches), item code and parent set
        ' name. The parent join only matches when parentuuid is non-empty, so top-level sets get a
        ' null parentname.
        Dim SQL As String = "Select s.setname, s.itemsetuuid, s.itemuuid, s.priceuuid,s.status, COALESCE(p.price,0) as price, i.itemcode, its.setname as parentname, its.itemsetuuid as parentuuid, coalesce(s.item_set_sequence, 0) as item_set_sequence, s.item_set_colour From item_set s Left Join inventoryitem i On s.itemuuid = i.itemuuid Left Join itemprice p On s.priceuuid = p.priceuuid Left Join item_set its On its.itemsetuuid = s.parentuuid AND (s.parentuuid != '' and not s.parentuuid IS NULL) and s.itemsetuuid !='' where s.companyid=" & WELSALIX3x.companyid & " AND s.itemsetuuid !='' order by s.setname"

        Dim adp As SqlDataAdapter = getAdp(SQL)
        itemSetDT.Clear()
        adp.Fill(itemSetDT)
        gcItemSet.DataSource = Welsalix3xDataSet.Tables("item_set").DefaultView
        gcItemSet.RefreshDataSource()
        gvItemSet.RefreshData()

        gvItemSet.OptionsView.ShowAutoFilterRow = True

        Dim col As GridColumn
        ' Every column is hidden and kept out of the customization form first. Only the field
        ' names listed below are then shown, so any other query column stays invisible to the
        ' user.
        For Each col In gvItemSet.Columns()

            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False

            Select Case col.FieldName
                Case "setname"
                    col.Visible = True
                    col.Caption = "Set Name"
                Case "status"
                    col.Visible = True
                    col.Caption = "Status"
                Case "price"
                    col.Visible = True
                    col.Caption = "Price"
                    col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    ' "n2" shows two decimals with group separators, so 1234.5 displays as
                    ' 1,234.50 under an English culture.
                    col.DisplayFormat.FormatString = "n2"
                Case "itemcode"
                    col.Visible = True
                    col.Caption = "itemcode"
                Case "parentname"
                    col.Visible = True
                    col.Caption = "Parent"
                Case "item_set_sequence"
                    col.Visible = True
                    col.Caption = "Seq"
                Case "item_set_colour"
                    col.Visible = True
                    col.Caption = "Colour"
                Case Else
            End Select
        Next

        ' The conditions on iseti and i in the WHERE clause turn both left joins into inner ones
        ' in effect. Only sets with at least one linked inventory item appear, and item links
        ' marked offline 3 are left out.
        SQL = "Select iset.itemsetuuid, i.itemcode, i.itemdesc, COALESCE(iseti.qty, 1) As qty, iseti.isetuuid From item_set iset Left Join item_set_item iseti On iset.itemsetuuid = iseti.itemsetuuid Left Join inventoryitem i On iseti.itemuuid = i.itemuuid where iseti.offline !=3 " &
            "and i.itemuuid is not null"

        adp = getAdp(SQL)
        adp.Fill(itemSetItemDT)

        gcItems.ResumeLayout()

    End Sub

    Private Sub populateSetParent()
        Dim SQLcmdstring As String
        Dim dt As DataTable
        Dim dt_adp As SqlDataAdapter
        dt = New DataTable()

        ' Only sets with an empty priceuuid and no rows in item_set_item count as possible
        ' parents. The left-joined count is null when a set has no items at all, which is why both
        ' 0 and null are accepted.
        SQLcmdstring = "select s.itemsetuuid, s.setname from item_set s left join (select count(itemuuid) as setitemcount, itemsetuuid from item_set_item group by itemsetuuid) isi on isi.itemsetuuid = s.itemsetuuid where s.priceuuid = '' and (setitemcount = 0 or setitemcount is null);"

        dt_adp = getAdp(SQLcmdstring)
        dt_adp.Fill(dt)
        ' The extra row adds a blank entry, so a set can be given no parent. Its values go to
        ' itemsetuuid and setname in the query's column order.
        dt.Rows.Add("", "")
        cboSetParent.DataSource = dt
        cboSetParent.DisplayMember = "setname"
        cboSetParent.ValueMember = "itemsetuuid"
        ' Setting the index to -1 leaves the combo with no selection after binding.
        cboSetParent.SelectedIndex = -1

        cboSetParent.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub


    Private Sub loadItemSet()


        itemSetDT = New DataTable("item_set")

        If Not Welsalix3xDataSet.Tables.Contains("item_set") Then
            Welsalix3xDataSet.Tables.Add(itemSetDT)
        End If

        itemSetItemDT = New DataTable("item_set_item")

        If Not Welsalix3xDataSet.Tables.Contains("item_set_item") Then
            Welsalix3xDataSet.Tables.Add(itemSetItemDT)
        End If

        ' The grid must be filled before the parent combo, because populateItemSetGrid is what
        ' swaps the newly created itemSetDT into the dataset.
        populateItemSetGrid()

        populateSetParent()

        populateColorCbo(cboSetColour)

    End Sub

#End Region

#Region "itemtype"

    Private Sub loadItemType()
        itemTypeDT = New DataTable("itemtype")


        If Not Welsalix3xDataSet.Tables.Contains("itemtype") Then
            Welsalix3xDataSet.Tables.Add(itemTypeDT)
        End If

        populateItemType()
        populateTypeColorCbo(cboTypeColor)
        btnTypeNew.Text = "New"
    End Sub

    Sub populateTypeColorCbo(ByRef n As ComboBox) 'cboTypeColor
        Dim aColor As Color
        ' Every KnownColor name is added as plain text. cboTypeColor_DrawItem relies on this,
        ' turning each item back into a colour with Color.FromName.
        Dim Values As Array = [System].Enum.GetValues(GetType(KnownColor))
        Dim windowsColors(Values.Length - 1) As KnownColor
        Array.Copy(Values, windowsColors, Values.Length)
        For i As Integer = 0 To windowsColors.Length - 1
            n.Items.Add(windowsColors(i).ToString)
        Next
    End Sub

    Private Sub cboTypeColor_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cboTypeColor.DrawItem
        Dim g As Graphics = e.Graphics
        Dim r As Rectangle = e.Bounds
        ' An index of -1 means there is no item to draw, so nothing is painted.
        If e.Index >= 0 Then
            Dim n_txt As String = CType(sender, ComboBox).Items(e.Index).ToString
            Dim n_font As New Font("Arial", 9, FontStyle.Regular)
            Dim n_color As Color = Color.FromName(n_txt)
            Dim n_brush As Brush = New SolidBrush(n_color)
            g.DrawString(n_txt, n_font, Brushes.Black, r.X, r.Top)
            ' The swatch starts 110 pixels right of the text and is inset 5 pixels at the top and
            ' bottom. For a 20-pixel item the swatch is 10 pixels tall.
            g.FillRectangle(n_brush, r.X + 110, r.Y + 5, r.Width - 10, r.Height - 10)
        End If
    End Sub

    Private Sub populateItemType()
        gcItemType.DataSource = Nothing
        gvItemType.Columns.Clear()

        If Welsalix3xDataSet.Tables.Contains("itemtype") Then
            Welsalix3xDataSet.Tables.Remove("itemtype")
            Welsalix3xDataSet.Tables.Add(itemTypeDT)
        End If

        Dim sqlItemType As String = ""

        ' Types with offline '3' are left out, while types whose offline is null are still listed.
        sqlItemType = "Select typeuuid, typename, item_type_colour From itemtype " &
                      "where companyid=" & WELSALIX3x.companyid & " and (offline != '3' or offline is null) " &
                      "order by typename;"

        Dim adp As SqlDataAdapter
        adp = getAdp(sqlItemType)

        itemTypeDT.Clear()
        adp.Fill(itemTypeDT)

        gcItemType.DataSource = Welsalix3xDataSet.Tables("itemtype").DefaultView
        gcItemType.RefreshDataSource()
        gvItemType.RefreshData()

        gvItemType.OptionsView.ShowAutoFilterRow = True

        ' The layout has to run after binding, because the grid columns only exist once DataSource
        ' has been set.
        layoutItemType()
        clearItemType()

    End Sub

    Private Sub layoutItemType()


        Dim col As GridColumn
        For Each col In gvItemType.Columns()

            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False

            Select Case col.FieldName
                Case "typeuuid"
                    col.OptionsColumn.ShowInCustomizationForm = False
                Case "typename"
                    col.Caption = "Type"
                    col.OptionsColumn.ShowInCustomizationForm = False
                    col.Visible = True
                Case "item_type_colour"
                    col.Caption = "Colour"
                    ' Contains matching lets a partial colour name typed in the filter row find
                    ' rows, so "Blue" matches "LightBlue".
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                    col.Visible = True

            End Select
        Next

    End Sub

    Private Sub clearItemType()
        txtTypeName.Text = ""
        ' The editor returns to its idle state: name read-only and the button back to "New".
        txtTypeName.ReadOnly = True
        cboTypeColor.Text = ""
        btnTypeNew.Text = "New"
    End Sub

#End Region

    Private Sub frmCategory4x_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim cmd As SqlCommand
        Dim rs As SqlDataReader

        cmd = DB.getlzcmd
        cmd.Connection.Open()

        Dim this_win As String
        this_win = "frmCategory4x"
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & this_win & "'"

        ' The stored state is read only to decide whether this form already has a row, and so
        ' whether to update it or insert one.
        rs = cmd.ExecuteReader

        Dim var_state As Integer

        If rs.Read = True Then
            var_state = rs("windows_state")

            ' The reader has to be closed before ExecuteNonQuery runs on the same connection,
            ' since SqlClient allows only one open reader per connection unless MARS is enabled.
            rs.Close()

            ' WindowState is stored as its integer value: 0 Normal, 1 Minimized, 2 Maximized.
            cmd.CommandText = "update frm_setting set windows_state='" & CInt(WindowState) & "',spliter1='" & SplitContainer1.SplitterDistance.ToString & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & this_win & "'"

            cmd.ExecuteNonQuery()
        Else

            rs.Close()

            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1) values ('" & this_win & "','" & CInt(WindowState) & "','" & Me.Width & "','" & Me.Height & "','" & SplitContainer1.SplitterDistance.ToString & "')"

            cmd.ExecuteNonQuery()
        End If

        cmd.Connection.Close()
    End Sub

    Private Sub frmCategory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim cmd As SqlCommand
        Dim rs As SqlDataReader

        cmd = DB.getlzcmd
        cmd.Connection.Open()

        Dim this_win As String
        this_win = "frmCategory4x"
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & this_win & "'"

        rs = cmd.ExecuteReader

        Dim var_state As Integer

        If rs.Read = True Then
            var_state = rs("windows_state")

            ' Size and state are restored only when a saved row exists, so a form with no row
            ' keeps its designer defaults.
            WindowState = var_state
            Me.Width = rs("frm_width")
            Me.Height = rs("frm_height")

            ' A missing or empty value reads as 0 through Val, which leaves the designer's
            ' splitter position in place.
            If Val(rs("spliter1").ToString) > 0 Then
                SplitContainer1.SplitterDistance = Val(rs("spliter1"))
            End If
        End If

        rs.Close()

        cmd.Connection.Close()

        'popup menu item
        If SN3x.getModule("post_sql_accounting") <> 1 Then
            ' The export menu entry stays visible only when getModule returns 1 for
            ' "post_sql_accounting".
            ExportToSQLAccountingToolStripMenuItem.Visible = False
        End If

        categoryDT = New DataTable("category")

        If Not Welsalix3xDataSet.Tables.Contains("category") Then
            Welsalix3xDataSet.Tables.Add(categoryDT)
        End If

        populateParentCategory()

        clearAll()
        category_dll.generateTempDB(False)


        populateColorCbo(cboColour)
        populateCompanyBranchCbo(cboBranch)
        loadItemSet()

        Dim gen As genDS
        gen = New genDS(DB)

        Dim SQL As String
        ' Items are sorted by pos_sequence and then by item code. The item's inventory column is
        ' joined to typeuuid to get the type name.
        SQL = "Select i.itemcode, i.itemuuid, i.categoryuuid, i.status, i.offline, i.pos_sequence, i.inventory, t.typename From inventoryitem i Left Join itemtype t On t.typeuuid = i.inventory order by i.pos_sequence, i.itemcode"

        gen.loadTableSQL(sysDS, genDS.databaseType.welsalix, SQL, "inventoryitem_list_sorted", True)


        'to load ingridient

        Dim sqlIngre As String
        ' The inner joins drop ingredient lines whose ingredient or unit row is missing. The left
        ' join keeps lines whose item no longer exists, with a null itemcode.
        sqlIngre = "Select ingredtl.ingredtluuid, ingredtl.itemuuid, ingredtl.ingreuuid, ingredtl.[usage], ingredtl.unituuid, ingredtl.remark," &
                    "i.itemcode, ingre.ingrename, u.unitname From ingredtl " &
                    "Left Join inventoryitem i On i.itemuuid = ingredtl.itemuuid Inner Join ingre On ingre.ingreuuid = ingredtl.ingreuuid Inner Join unit u On u.unituuid = ingredtl.unituuid " &
                    "where (ingredtl.offline <> '3' or ingredtl.offline is null) and ingredtl.companyid='" & WELSALIX3x.companyid & "' order by i.itemcode"
        sqlIngre = tsql_mysql.t_my_select(sqlIngre)


        Dim cmdIngre As SqlCommand
        cmdIngre = getCmd()
        cmdIngre.Connection.Open()
        cmdIngre.CommandText = sqlIngre
        Dim xrd As SqlDataReader = cmdIngre.ExecuteReader
        dtIngre.Load(xrd)
        cmdIngre.Connection.Close()

        Dim catDLL As clsCategory
        catDLL = New clsCategory()

        ' The tree array is built first and then handed to populateTreeCat on the same object.
        ' Both results are kept in form fields before the form's own populateTreeCat(True) runs.
        CatArr = catDLL.populateTreeCatArr(CDate("1900-01-01 00:00:00"), CDate("1900-01-01 00:00:00"))
        treeCatPreload = catDLL.populateTreeCat(True, CatArr)
        populateTreeCat(True)


        If Not preloadCategory Is Nothing Then
            Dim cTn As TreeNode()
            ' Nodes.Find searches by node key through all levels, so a match needs a node whose
            ' Name equals the category's uuid. When several match, the first is selected. When
            ' none match, the selection is left as it was.
            cTn = treeCategory.Nodes.Find(preloadCategory.categoryuuid, True)
            If cTn.Count > 0 Then
                treeCategory.SelectedNode = cTn(0)
            End If
        End If

        loadIngre()

    End Sub

    Private Sub loadOptionCategoryTab()
        ' The same pattern as the other tabs applies: the table is registered only when none of
        ' that name exists, and the editor is cleared before the grid is filled.
        optionCategoryDT = New DataTable("item_group_category")

        If Not Welsalix3xDataSet.Tables.Contains("item_group_category") Then
            Welsalix3xDataSet.Tables.Add(optionCategoryDT)
        End If

        optCategoryClear()
        populateOptionCategory()
    End Sub

End Class
