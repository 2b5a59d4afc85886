' Maintains item categories in a tree view: categories come from a pre-built list of lines, items
' are hung beneath them, and a selected node fills the edit controls. From there the user can
' update, save as new, soft delete, enable or disable a category, and link it to branches, all
' written through parameterized SQL commands. CatArr holds the clsCategory objects and
' treeCatPreload the ordered lines; both are rebuilt after saves, and populateTreeCat turns them
' into nodes. Each category node carries its clsCategory in Tag, which every handler reads through
' treeCategory.SelectedNode. Item nodes and uncategorized items have no Tag, so category actions
' stop at them.
Imports System.Data.SqlClient
Imports ixlavel
''' <summary>
''' Set preloadCategory before the form loads to have that category selected on open.
''' </summary>
Public Class frmCategory3x
    ''' <summary>
    ''' The two flags below are not read anywhere in this class.
    ''' </summary>
    Dim populating As Boolean = False
    Dim addingRow As Boolean = False

    ''' <summary>
    ''' Form_Load replaces this with a table named "category" and adds it to Welsalix3xDataSet.
    ''' </summary>
    Dim categoryDT As DataTable = New DataTable
    Dim ld As New clsLoading
    ''' <summary>
    ''' clsCategory objects for every category. populateTreeCat matches node uuids against it to set
    ''' Tag and the grey colour. Reloaded after update, insert and enable/disable, and passed as-is
    ''' to the accounting export.
    ''' </summary>
    Dim CatArr As ArrayList

    ''' <summary>
    ''' When set, Form_Load selects this category's node, and populateCategory shows this object's
    ''' values instead of its argument on every call.
    ''' </summary>
    Public preloadCategory As clsCategory

    ''' <summary>
    ''' Order matters here. The parent combo is filled before clearAll, which resets its selection.
    ''' The item table must be loaded into sysDS before populateTreeCat reads it. The tree must be
    ''' built before the preload lookup can find a node.
    ''' </summary>
    Private Sub frmCategory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' The accounting export menu stays visible only when the module returns exactly 1.
        If SN3x.getModule("post_sql_accounting") <> 1 Then
            ExportToSQLAccountingToolStripMenuItem.Visible = False
        End If

        categoryDT = New DataTable("category")
        ' The table is added only when absent, so opening the form again does not add a second
        ' table named "category".
        If Not Welsalix3xDataSet.Tables.Contains("category") Then Welsalix3xDataSet.Tables.Add(categoryDT)
        populateParentCategory()

        clearAll()

        '-- refresh temp category db
        category_dll.generateTempDB(False)

        Call populateColorCbo(cboColour)

        Call populateCompanyBranchCbo(cboBranch)

        Dim ds As New genDS(DB)
        Dim sql As String
        ' Result is kept in sysDS as "inventoryitem_list_sorted" and read by populateTreeCat, so
        ' child item nodes appear in itemcode order.
        sql = "select itemcode, itemuuid, categoryuuid, status, offline, pos_sequence from inventoryitem where categoryuuid != '' order by itemcode"
        ds.loadTableSQL(sysDS, genDS.databaseType.welsalix, sql, "inventoryitem_list_sorted", True)

        Dim cat As New clsCategory
        ' Builds the category object list first, then the ordered tree lines from it.
        ' populateTreeCat needs both.
        CatArr = cat.populateTreeCatArr(CDate("1900-01-01 00:00:00"), CDate("1900-01-01 00:00:00"))
        treeCatPreload = cat.populateTreeCat(True, CatArr)
        populateTreeCat(True)

        If preloadCategory IsNot Nothing Then
            ' Find searches all depths by Name. Child category nodes are renamed to
            ' parentName_uuid in populateTreeCat, so only nodes whose Name is still the bare uuid
            ' can match here.
            Dim foundNodes() As TreeNode = treeCategory.Nodes.Find(preloadCategory.categoryuuid, True)
            If foundNodes.Count > 0 Then
                ' Setting SelectedNode raises AfterSelect, which fills the edit controls and
                ' branch grid for the preloaded category.
                treeCategory.SelectedNode = foundNodes(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ordered lines for the tree, one per category. The number of pieces left after splitting a
    ''' line on "|+|" gives its depth, and the text with the markers removed is split on ";" to give
    ''' uuid then name.
    ''' </summary>
    Dim treeCatPreload As New ArrayList

    ''' <summary>
    ''' Rebuilds the whole tree from treeCatPreload in one pass, keeping parentNode as the node that
    ''' receives the next child. The lines must be in depth-first order. Afterwards it writes each
    ''' category's depth back to itemcategory.level. When includeItems is True, item nodes are added
    ''' under their categories and uncategorized items at the root.
    ''' </summary>
    Private Sub populateTreeCat(ByVal includeItems As Boolean)
        treeCategory.Nodes.Clear()

        'populates tree
        treeCategory.ImageList = imgCat

        ' Starts as a detached empty node and is reassigned by the look-ahead step at the end of
        ' each loop pass.
        Dim parentNode As New TreeNode

        For i As Integer = 0 To treeCatPreload.Count - 1
            Dim tempCatArr() As String
            Dim tempDetArr() As String

            Dim tline As String = CType(treeCatPreload(i), String)

            ' A line with no marker splits into 1 piece, a root category. A line with two markers
            ' splits into 3 pieces, a depth-3 category.
            tempCatArr = Split(tline, "|+|")
            tline = tline.Replace("|+|", "")
            tempDetArr = tline.Split(";")

            Dim tempNode As New TreeNode
            ' Index 0 is the category uuid and index 1 the display name. A line with fewer than
            ' two ";" fields would throw here.
            tempNode.Name = tempDetArr(0)
            tempNode.Text = tempDetArr(1)

            'For those categories that has no parent
            tempNode.ImageIndex = 0
            tempNode.SelectedImageIndex = 0

            ' Tag is matched while Name is still the bare uuid, before any parent prefix is added
            ' below.
            For Each c As clsCategory In CatArr
                If c.categoryuuid = tempDetArr(0) Then
                    tempNode.Tag = c
                    Exit For
                End If
            Next

            'For those categories disabled
            For Each c As clsCategory In CatArr
                If c.categoryuuid = tempNode.Name Then
                    If c.disable Then
                        tempNode.ForeColor = Color.Gray
                        Exit For
                    Else
                        Exit For
                    End If
                End If
            Next

            If includeItems Then
                'appends all items into the category node. with image index = 1. lets say 1 as item category
                For Each r As DataRow In sysDS.Tables("inventoryitem_list_sorted").Rows

                    If r("categoryuuid") = tempNode.Name Then
                        Dim itemNode As New TreeNode
                        itemNode.Name = r("itemuuid")
                        itemNode.Text = r("itemcode")
                        ' Struck-out font marks items with offline 3, pos_sequence -2 or status
                        ' "Inactive". They are still listed.
                        If r("offline") = 3 Or r("pos_sequence") = -2 Or r("status") = "Inactive" Then
                            itemNode.NodeFont = New Font("Arial", 10, FontStyle.Strikeout)
                        End If
                        itemNode.ImageIndex = 1
                        itemNode.SelectedImageIndex = 1
                        ' Item nodes get Name = itemuuid and no Tag. That is how the right-click
                        ' menu and AfterSelect tell them apart from categories.
                        tempNode.Nodes.Add(itemNode)
                    End If
                Next
            End If

            ' A single piece means depth 1, so the node goes at the root. Deeper nodes go under
            ' the current parentNode.
            If tempCatArr.Count = 1 Then
                'is parent
                treeCategory.Nodes.Add(tempNode)

            Else
                'is parent + child
                parentNode.Nodes.Add(tempNode)

                If tempNode.Parent IsNot Nothing Then
                    Dim q As TreeNode = tempNode.Parent

                    ' Prefixes the parent's Name, which may itself be prefixed, so a grandchild
                    ' becomes rootuuid_childuuid_grandchilduuid. This keeps node keys unique per
                    ' path but hides the bare uuid from Nodes.Find.
                    tempNode.Name = tempNode.Parent.Name & "_" & tempNode.Name
                End If
            End If

            ' Looks ahead to the next line's depth to choose the parent for the next node. The
            ' last line needs no look-ahead.
            If i < treeCatPreload.Count - 1 Then
                Dim nline As String = CType(treeCatPreload(i + 1), String)
                Dim ntempCatArr() As String = Split(nline, "|+|")

                ' A deeper next line makes the current node the parent. This holds even when depth
                ' jumps by more than one.
                If ntempCatArr.Count > tempCatArr.Count Then
                    ' One level down. The current node should be the parent.
                    parentNode = tempNode
                ElseIf ntempCatArr.Count < tempCatArr.Count Then
                    ' One level up. The current node's grandparent should be the parent.
                    For j As Integer = 0 To tempCatArr.Count - ntempCatArr.Count - 1
                        ' Climbs one level per depth step. Example: current depth 3 with
                        ' parentNode at depth 2, next depth 1, so it climbs twice and parentNode
                        ' ends at the detached start node's level. A depth-1 line is added at the
                        ' root anyway.
                        parentNode = parentNode.Parent
                    Next
                End If
            End If
        Next

        If includeItems Then
            'Finally add items without categories
            For Each r As DataRow In sysDS.Tables("inventoryitem_list_sorted").Rows

                ' Only item rows whose categoryuuid is empty in the loaded table are added,
                ' directly at the root with no Tag.
                If r("categoryuuid") = "" Then
                    Dim itemNode As New TreeNode
                    itemNode.Name = r("itemuuid")
                    itemNode.Text = r("itemcode")
                    itemNode.ImageIndex = 1
                    itemNode.SelectedImageIndex = 1
                    treeCategory.Nodes.Add(itemNode)
                End If
            Next
        End If


        'reset the level of all categories

        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim str As String
        cmd.Connection.Open()

        ' Second pass over the same lines. It stores each category's piece count as its level
        ' through one reused command on one open connection. Parameters are cleared each pass
        ' because the command is shared.
        For i As Integer = 0 To treeCatPreload.Count - 1
            Dim tempCatArr() As String
            Dim tempDetArr() As String

            Dim tline As String = CType(treeCatPreload(i), String)

            tempCatArr = Split(tline, "|+|")
            tline = tline.Replace("|+|", "")
            tempDetArr = tline.Split(";")

            Dim tempNode As New TreeNode
            Dim categoryuuid As String = tempDetArr(0)
            Dim catname As String = tempDetArr(1)
            Dim level As Integer = tempCatArr.Count
            str = "Update itemcategory set level=@level where categoryuuid=@categoryuuid"
            cmd.CommandText = str
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@level", level.ToString)
            cmd.Parameters.AddWithValue("@categoryuuid", categoryuuid)
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Fills the parent combo with categories of this company that are not online-only, not
    ''' soft-deleted (offline 3), and either flagged for all branches or linked to the current
    ''' branch. Deleted-date rows pass only if null, empty or before a fixed cutoff.
    ''' </summary>
    Private Sub populateParentCategory()

        Dim dt As New DataTable
        Dim sql As String = ""
        sql = "Select c.categoryuuid, c.category " & _
        "From itemcategory c  left join itemcategory_branch ib on ib.categoryuuid = c.categoryuuid and (ib.offline <> '3' or ib.offline is null) where  c.companyid=@companyid AND (c.online_only = 0 or c.online_only is null) AND (c.datedelete is null or  c.datedelete ='' or c.datedelete<'2010-01-01 00:00:01') and (c.offline <> '3' or c.offline is null)  and  (c.category_all_branch = '1' or ib.branchuuid = @branchuuid) order by c.category;"

        Dim da As SqlDataAdapter = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        da.SelectCommand.Parameters.AddWithValue("@branchuuid", WELSALIX3x.currentBranchUUID)
        da.Fill(dt)

        ' The blank row lets a category be saved with no parent. The save handlers treat
        ' SelectedValue "" as "no parent".
        dt.Rows.Add("", "")

        cboParentCategory.DataSource = dt
        cboParentCategory.DisplayMember = "category"
        cboParentCategory.ValueMember = "categoryuuid"

        ' SelectedIndex -1 leaves nothing chosen after rebinding, so stale selections from before
        ' a refresh are dropped.
        cboParentCategory.SelectedIndex = -1
        cboParentCategory.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Copies a clsCategory into the edit controls. Flag fields are shown checked when non-zero.
    ''' NumericUpDown controls throw if a stored day, sequence or limit is outside their configured
    ''' range.
    ''' </summary>
    Sub populateCategory(ByVal n As clsCategory)

        If preloadCategory IsNot Nothing Then
            n = preloadCategory
        End If

        txtCatname.Text = n.category
        txtCatnameOri.Text = n.category
        txtDesc.Text = n.description
        txtIns.Text = n.instruction

        ' Selecting by value shows the parent's name. A parent not in the combo's filtered list
        ' leaves the selection as it was.
        cboParentCategory.SelectedValue = n.p_catuuid

        chkPickupEnabled.Checked = n.pickupdt_enable <> 0
        nuDay.Value = n.pickupdt_day
        chkWarrantyEnabled.Checked = n.warranty_enable <> 0
        nuw_days.Value = n.warranty_day
        chkServiceEnabled.Checked = n.service_enable <> 0
        nuService_days.Value = n.service_day
        chkdisablecat.Checked = n.disable

        chkVoucher.Checked = n.voucher <> 0
        txtVoucherMin.Text = n.voucher_minimum_usage
        chkCustPrepaid.Checked = n.cust_prepaid <> 0

        txtDiscount.Text = n.discount
        cboDiscountType.Text = n.discount_type
        chkDiscountEnabled.Checked = n.discount_enabled <> 0
        cboTimeType.Text = n.discount_time_type
        dtpFrom.Value = n.discount_time_from
        dtpTo.Value = n.discount_time_to
        txtTerminals.Text = n.terminal_no_cat

        txtTax.Text = n.tax_value
        cboTaxType.Text = n.tax_type
        chkTaxEnabled.Checked = n.tax_enable <> 0

        cboBatch.Text = n.batch
        nuSequence.Value = n.sequence
        cboColour.Text = n.colour
        chkAllBranch.Checked = n.category_all_branch <> 0

        txtPic.Text = n.category_image
        nuCatPurchaseLimit.Value = n.purchase_limit

    End Sub

    ''' <summary>
    ''' Grid cell formatting. The disable column shows "Yes" only for the value "1", and a non-empty
    ''' colour cell is filled with the named colour.
    ''' </summary>
    Private Sub gvCategory_CustomDrawCell(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
        If e.RowHandle >= 0 AndAlso e.Column.FieldName = "disable" Then
            e.DisplayText = If(e.CellValue = "1", "Yes", "No")
        End If

        If e.RowHandle >= 0 AndAlso e.Column.FieldName = "colour" Then
            If e.CellValue <> "" Then
                e.Appearance.BackColor = Color.FromName(e.CellValue)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets every edit control to the defaults a new category starts with. Discount type is
    ''' "Percent", all-branch is checked, purchase limit is -1, and both discount times are the same
    ''' fixed date. The purchase-limit control's range must allow -1. Also clears the tree
    ''' selection.
    ''' </summary>
    Private Sub clearAll()
        txtCatname.Text = ""
        txtCatnameOri.Text = ""
        txtDesc.Text = ""
        txtIns.Text = ""
        cboParentCategory.SelectedIndex = -1
        cboParentCategory.SelectedValue = ""
        cboParentCategory.Text = ""
        chkPickupEnabled.Checked = False
        nuDay.Value = 0
        chkWarrantyEnabled.Checked = False
        nuw_days.Value = 0
        chkServiceEnabled.Checked = False
        nuService_days.Value = 0
        chkVoucher.Checked = False
        txtVoucherMin.Text = ""
        chkdisablecat.Checked = False
        chkCustPrepaid.Checked = False
        txtDiscount.Text = "0"
        cboDiscountType.Text = "Percent"
        chkDiscountEnabled.Checked = False
        cboTimeType.Text = ""
        dtpFrom.Value = CDate("1900-01-01 00:00:00")
        dtpTo.Value = CDate("1900-01-01 00:00:00")
        txtTerminals.Text = ""
        cboColour.Text = ""
        chkAllBranch.Checked = True
        txtPic.Text = ""
        PB1.SizeMode = PictureBoxSizeMode.StretchImage
        PB1.Image = My.Resources.noPhoto
        ' Same value the control must accept. Setting a NumericUpDown below its minimum throws.
        nuCatPurchaseLimit.Value = -1
        treeCategory.SelectedNode = Nothing
    End Sub

    ''' <summary>
    ''' Removes a deleted category's uuid from the per-printer category lists held in settings, then
    ''' saves the settings. Each list is wrapped in commas so Contains matches whole entries only.
    ''' For example, ",a,b," contains ",b," but a uuid "a" does not match inside "ab".
    ''' </summary>
    Public Sub removeCategoryItemPrintSetting(ByVal categoryuuid As String)
        Dim categoryList As String = "," & WELSALIXAdmin3x.varCategoryToReceiptPrinter & ","
        Dim categoryList4 As String = "," & WELSALIXAdmin3x.varCategoryToReceiptPrinterA4 & ","
        Dim item1List As String = "," & WELSALIXAdmin3x.varCategoryToItemPrinter & ","
        Dim item2List As String = "," & WELSALIXAdmin3x.varCategoryTo2ndItemPrinter & ","
        Dim barcodeList As String = "," & WELSALIXAdmin3x.varCategoryToBarcodePrinter & ","
        Dim reportList As String = "," & WELSALIXAdmin3x.varCategoryToReportPrinter & ","

        Dim item3List As String = "," & WELSALIXAdmin3x.varCategoryTo3rdItemPrinter & ","
        Dim item4List As String = "," & WELSALIXAdmin3x.varCategoryTo4thItemPrinter & ","
        Dim item5List As String = "," & WELSALIXAdmin3x.varCategoryTo5thItemPrinter & ","
        Dim item6List As String = "," & WELSALIXAdmin3x.varCategoryTo6thItemPrinter & ","

        ' ElseIf chain: only the first list found to contain the uuid is edited, in the order
        ' written here. Settings are saved afterwards whether or not anything changed.
        If categoryList.Contains("," & categoryuuid & ",") Then
            WELSALIXAdmin3x.varCategoryToReceiptPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryToReceiptPrinter, categoryuuid)
        ElseIf categoryList4.Contains("," & categoryuuid & ",") Then
            WELSALIXAdmin3x.varCategoryToReceiptPrinterA4 = removeCategoryFromList(WELSALIXAdmin3x.varCategoryToReceiptPrinterA4, categoryuuid)
        ElseIf item1List.Contains("," & categoryuuid & ",") Then
            WELSALIXAdmin3x.varCategoryToItemPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryToItemPrinter, categoryuuid)
        ElseIf item2List.Contains("," & categoryuuid & ",") Then
            WELSALIXAdmin3x.varCategoryTo2ndItemPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryTo2ndItemPrinter, categoryuuid)
        ElseIf barcodeList.Contains("," & categoryuuid & ",") Then
            WELSALIXAdmin3x.varCategoryToBarcodePrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryToBarcodePrinter, categoryuuid)
        ElseIf reportList.Contains("," & categoryuuid & ",") Then
            WELSALIXAdmin3x.varCategoryToReportPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryToReportPrinter, categoryuuid)
        ElseIf item3List.Contains("," & categoryuuid & ",") Then
            WELSALIXAdmin3x.varCategoryTo3rdItemPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryTo3rdItemPrinter, categoryuuid)
        ElseIf item4List.Contains("," & categoryuuid & ",") Then
            WELSALIXAdmin3x.varCategoryTo4thItemPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryTo4thItemPrinter, categoryuuid)
        ElseIf item5List.Contains("," & categoryuuid & ",") Then
            WELSALIXAdmin3x.varCategoryTo5thItemPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryTo5thItemPrinter, categoryuuid)
        ElseIf item6List.Contains("," & categoryuuid & ",") Then
            WELSALIXAdmin3x.varCategoryTo6thItemPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryTo6thItemPrinter, categoryuuid)
        End If
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
    End Sub
    ''' <summary>
    ''' Rebuilds a comma list without entries equal to categoryuuid, for example "a,b,c" without "b"
    ''' gives "a,c". Every duplicate is removed. An empty input returns "". An empty entry at the
    ''' very start is dropped, because result is still "" when the next entry arrives.
    ''' </summary>
    Private Function removeCategoryFromList(ByVal settingList As String, ByVal categoryuuid As String) As String
        Dim Pattern As String = settingList
        Dim s() As String = Pattern.Split(",")
        Dim result As String = ""
        Dim line As String

        For Each line In s

            If line <> categoryuuid Then
                If result = "" Then
                    result = line
                Else
                    result = result & "," & line
                End If
            End If
        Next

        Return result

    End Function
    ''' <summary>
    ''' Owner-draw for the colour combo, which runs only when its DrawMode is set to owner-draw. It
    ''' writes the item text at the left and a swatch of the named colour starting 110 pixels in.
    ''' Index -1, the empty edit area, draws nothing.
    ''' </summary>
    Private Sub cboColour_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cboColour.DrawItem
        Dim g As Graphics = e.Graphics
        Dim br As Rectangle = e.Bounds
        If e.Index >= 0 Then
            Dim s As String = CType(sender, ComboBox).Items(e.Index).ToString
            Dim fFont As New Font("Arial", 9, FontStyle.Regular)
            Dim c As Color = Color.FromName(s)
            Dim b As New SolidBrush(c)
            g.DrawString(s, fFont, Brushes.Black, CSng(br.X), _
            CSng(br.Top))
            g.FillRectangle(b, br.X + 110, br.Y + 5, br.Width - 10, br.Height - 10)
        End If
    End Sub
    ''' <summary>
    ''' Binds all branches of the current company to the given combo, with branchuuid as the value,
    ''' and leaves nothing selected.
    ''' </summary>
    Private Sub populateCompanyBranchCbo(ByRef ctrl As ComboBox)

        Dim dt As New DataTable
        Dim sql As String = ""
        sql = "select branchuuid, branch_name from company_branch where companyid = @companyid;"

        Dim da As SqlDataAdapter = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        da.Fill(dt)

        ctrl.DataSource = dt
        ctrl.ValueMember = "branchuuid"
        ctrl.DisplayMember = "branch_name"
        ctrl.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' Rebuilds the branch grid for a category, columns included, from its active
    ''' itemcategory_branch links. The link id and branchuuid columns are hidden but kept, because
    ''' btnDeleteBranch reads category_branchuuid from the current row.
    ''' </summary>
    Private Sub loadCategoryBranch(ByVal categoryuuid As String)

        dgwBranch.Columns.Clear()
        dgwBranch.Rows.Clear()

        dgwBranch.Columns.Add("category_branchuuid", "category_branchuuid")
        dgwBranch.Columns.Add("branchuuid", "branchuuid")
        dgwBranch.Columns.Add("branch_name", "Branch")

        Dim sql As String

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        sql = ""
        ' The left join keeps a link row even when its branch is missing from company_branch.
        ' branch_name then shows empty.
        sql = "select category_branchuuid, ib.branchuuid, branch_name from itemcategory_branch ib left join company_branch cb on cb.branchuuid = ib.branchuuid where ib.companyid = @companyid and ib.categoryuuid = @categoryuuid and (ib.offline <> '3' or ib.offline is null);"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@categoryuuid", categoryuuid)
        Dim dr As SqlDataReader = cmd.ExecuteReader
        Dim row() As String
        While dr.Read
            row = {dr("category_branchuuid").ToString, dr("branchuuid").ToString, dr("branch_name").ToString}
            dgwBranch.Rows.Add(row)
        End While
        dr.Close()

        dgwBranch.Columns("category_branchuuid").Visible = False
        dgwBranch.Columns("branchuuid").Visible = False
        dgwBranch.Columns("branch_name").Width = "150"


        cmd.Connection.Close()


    End Sub

    ''' <summary>
    ''' Links the selected category to the branch in cboBranch with a new GUID and offline '1', then
    ''' reloads the grid. It does nothing on item nodes (no Tag) or with no branch chosen. No check
    ''' is made for an existing link to the same branch.
    ''' </summary>
    Private Sub btnAddBranch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddBranch.Click
        If treeCategory.SelectedNode Is Nothing Then
            Exit Sub
        End If

        Dim category As clsCategory = treeCategory.SelectedNode.Tag

        If category Is Nothing Then
            Exit Sub
        End If

        If category.categoryuuid <> "" And cboBranch.SelectedValue <> "" Then
            Dim sql As String
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            sql = ""

            Dim category_branchuuid = System.Guid.NewGuid.ToString
            sql = "insert into itemcategory_branch(category_branchuuid, categoryuuid, branchuuid, companyid, offline) values(@category_branchuuid, @categoryuuid, @branchuuid, @companyid, '1');"

            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@category_branchuuid", category_branchuuid)
            cmd.Parameters.AddWithValue("@categoryuuid", category.categoryuuid)
            cmd.Parameters.AddWithValue("@branchuuid", cboBranch.SelectedValue)
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

            loadCategoryBranch(category.categoryuuid)
        End If
    End Sub
    ''' <summary>
    ''' Soft-deletes the branch link in the grid's current row by setting offline '3', which
    ''' loadCategoryBranch's query filters out. The grid is then reloaded so the row disappears.
    ''' </summary>
    Private Sub btnDeleteBranch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteBranch.Click
        If treeCategory.SelectedNode Is Nothing Then
            Exit Sub
        End If

        Dim category As clsCategory = treeCategory.SelectedNode.Tag

        If category Is Nothing Then
            Exit Sub
        End If

        If category.categoryuuid <> "" Then
            Dim category_branchuuid As String = ""
            ' With no current row, CurrentRow is Nothing and the exception is swallowed. The id
            ' stays "" and nothing is deleted.
            Try
                category_branchuuid = dgwBranch.Item("category_branchuuid", dgwBranch.CurrentRow.Index).Value

            Catch ex As Exception

            End Try

            If category_branchuuid <> "" Then
                Dim sql As String
                Dim cmd As SqlClient.SqlCommand = getCmd()
                cmd.Connection.Open()
                sql = ""
                sql = "update itemcategory_branch set offline = '3' where category_branchuuid = @category_branchuuid;"

                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@category_branchuuid", dgwBranch.Item("category_branchuuid", dgwBranch.CurrentRow.Index).Value)
                cmd.ExecuteNonQuery()
                cmd.Connection.Close()

                loadCategoryBranch(category.categoryuuid)
            End If
        End If
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        ' Opens the stored file name from the shared category image folder with the system's
        ' default program.
        If IO.File.Exists(generalImgPath & "\category\" & txtPic.Text) Then
            Process.Start(generalImgPath & "\category\" & txtPic.Text)
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a .jpg. Only the file name is kept in txtPic, which is what gets stored,
    ''' while PB1 shows the full path. The save handlers later copy the file from PB1.ImageLocation
    ''' into the category image folder.
    ''' </summary>
    Private Sub btnPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPic.Click
        Dim opf As New OpenFileDialog

        opf.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"
        If opf.ShowDialog = DialogResult.OK Then
            If opf.FileName <> "" Then
                ' Only the exact extensions ".jpg" and ".JPG" pass. Mixed case such as ".Jpg"
                ' exits without changing anything.
                If Not IO.Path.GetExtension(opf.FileName) = ".jpg" And Not IO.Path.GetExtension(opf.FileName) = ".JPG" Then
                    Exit Sub
                End If

                txtPic.Text = IO.Path.GetFileName(opf.FileName)
                PB1.ImageLocation = opf.FileName
            End If

        End If
    End Sub

    ''' <summary>
    ''' Shows 1-based row numbers in the indicator column. Negative handles are non-data rows and
    ''' are skipped.
    ''' </summary>
    Private Sub gvCategory_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs)
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub
    Private Sub gvItem_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs)

        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If

    End Sub


    ''' <summary>
    ''' Only category nodes carry a clsCategory in Tag, so item nodes leave the form unchanged. A
    ''' category fills the fields and branch grid, shows its image or a placeholder, and enables
    ''' Update.
    ''' </summary>
    Private Sub treeCategory_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeCategory.AfterSelect
        Dim category As clsCategory = e.Node.Tag
        If Not category Is Nothing Then
            populateCategory(category)

            loadCategoryBranch(category.categoryuuid)

            PB1.ImageLocation = ""
            ' The stored image is a bare file name looked up under generalImgPath\category. An
            ' empty name falls through to the placeholder unless that path exists as a file.
            If IO.File.Exists(generalImgPath & "\category\" & category.category_image) Then
                PB1.SizeMode = PictureBoxSizeMode.StretchImage
                PB1.ImageLocation = generalImgPath & "\category\" & category.category_image
            Else
                PB1.SizeMode = PictureBoxSizeMode.StretchImage
                PB1.Image = My.Resources.noPhoto
            End If
            UpdateToolStripMenuItem.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Builds a fresh context menu on each right-click from SelectedNode, which NodeMouseClick sets
    ''' for any button. Category nodes get Delete plus Enable or Disable, chosen from the Tag's
    ''' current disable flag. Nodes without a Tag get Edit Item, which uses the node Name as the
    ''' itemuuid.
    ''' </summary>
    Private Sub treeCategory_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles treeCategory.MouseClick
        If e.Button = MouseButtons.Right Then
            Dim menu As New ContextMenuStrip
            Dim category As clsCategory = treeCategory.SelectedNode.Tag

            If Not category Is Nothing Then 'disable the category menu
                Dim DeleteCategory As ToolStripItem = menu.Items.Add("Delete Category")
                DeleteCategory.Tag = "Delete Category"
                AddHandler DeleteCategory.Click, AddressOf deleteCategory_click
                If category.disable = True Then
                    Dim disableCat As ToolStripItem = menu.Items.Add("Enable Category")
                    disableCat.Tag = "Enable Category"
                    ' The lambda passes the target state: 0 to enable, 1 to disable.
                    AddHandler disableCat.Click, Sub() disableCategory_click(0)
                Else
                    Dim disableCat As ToolStripItem = menu.Items.Add("Disable Category")
                    disableCat.Tag = "Disable Category"
                    AddHandler disableCat.Click, Sub() disableCategory_click(1)
                End If
            Else
                Dim edititem As ToolStripItem = menu.Items.Add("Edit Item")
                edititem.Tag = "Edit Item"
                AddHandler edititem.Click, Sub()
                                               Dim inventory As New clsInventory3x(sqlceloc)
                                               Dim itemuuid As String = treeCategory.SelectedNode.Name
                                               inventory.editItem(itemuuid)
                                           End Sub
            End If

            menu.Show(treeCategory, New Point(e.X, e.Y))
        End If
    End Sub
    Private Sub ExportToSQLAccountingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToSQLAccountingToolStripMenuItem.Click
        ' Stops unless the accounting module check passes. The category list sent is CatArr as
        ' last loaded, so edits since then show only if CatArr was reloaded.
        If Not SN3x.checkModule("post_sql_accounting", False) Then Exit Sub
        If CatArr.Count > 0 Then
            Dim fDialog As New FolderBrowserDialog
            If fDialog.ShowDialog = Windows.Forms.DialogResult.OK Then

                Dim sqlA As New clsSQLAccounting
                sqlA.exportCategories(fDialog.SelectedPath, CatArr, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clearing the form also clears the tree selection, and Update stays disabled until another
    ''' category is selected.
    ''' </summary>
    Private Sub CancelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelToolStripMenuItem.Click
        clearAll()
        UpdateToolStripMenuItem.Enabled = False
    End Sub

    ''' <summary>
    ''' Validates the edits, writes every field of the selected category with one UPDATE, then
    ''' refreshes temp data, image and tree. The Tag's clsCategory is updated in step, and its
    ''' p_catuuid still holds the old parent so a parent change can be detected afterwards.
    ''' </summary>
    Private Sub UpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateToolStripMenuItem.Click

        If treeCategory.SelectedNode Is Nothing Then Exit Sub

        Dim category As clsCategory = treeCategory.SelectedNode.Tag
        Dim cn As clsCategory


        If category Is Nothing Then Exit Sub

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If


        Dim pickupdt_enable As String
        Dim warranty_enable As String
        Dim service_enable As String
        Dim disable As String
        Dim discount_enabled As Integer
        Dim tax_enable As Integer
        Dim cust_prepaid As String
        Dim voucher As String
        Dim category_all_branch As Integer

        ' Depth written to itemcategory.level. It stays 1 when no parent is chosen.
        Dim level As Double = 1


        If txtCatname.Text.Contains(">") Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please remove symbol > to proceed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Parent checks run only when a parent is chosen. The parent must be in the cached
        ' dictionary of categories, must not be a descendant of this category, and must not be the
        ' category itself.
        If cboParentCategory.SelectedValue <> "" Then
            If Not pos_cls.dic_cateuuid_uuid_all.ContainsKey(cboParentCategory.SelectedValue) Then
                WelsalixOnline.clsTopMostMessageBox.Show("", "You are unable to assign parent category that does not belong to this branch.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Level is one more than the number of comma-separated entries before the first "|" in
            ' the parent's dictionary value. For example, "a,b|…" gives 2 entries, so level is 3.
            level = pos_cls.dic_cateuuid_uuid_all(cboParentCategory.SelectedValue).Split("|")(0).Split(",").Length + 1
            Dim strCat As String = inventory3x_cls.getCategoryRecurruuid(cboParentCategory.SelectedValue.ToString, "")
            ' Removes the parent's own uuid from the recursive uuid string. If this category's
            ' uuid still occurs in it, the chosen parent lies below this category, and saving
            ' would create a loop.
            strCat = strCat.Replace(cboParentCategory.SelectedValue, "")
            If strCat.Contains(category.categoryuuid) Then
                WelsalixOnline.clsTopMostMessageBox.Show("", "Selected parent category is a subcategory of this category", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        If category.categoryuuid = cboParentCategory.SelectedValue.ToString Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Parent category should not be itself", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' The duplicate-name check runs only when the name actually changed, and is scoped to the
        ' chosen parent, so the same name can exist under different parents.
        If txtCatname.Text <> txtCatnameOri.Text And category_dll.selectCategoryName(qualifySQL(txtCatname.Text), cboParentCategory.SelectedValue.ToString) Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Category name existed", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' With the accounting module on, names over 20 characters are refused at save time.
        If SN3x.getModule("post_sql_accounting") = 1 And txtCatname.Text.Length > 20 Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Only 20 characters in category name allowed to be imported into SQL Accounting.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Each flag pair below sets a string "0"/"1" for the SQL parameter and mirrors the same
        ' state onto the Tag object, so the tree node reflects the edit without a reload.
        pickupdt_enable = 0
        category.pickupdt_enable = 0

        If chkPickupEnabled.Checked Then
            pickupdt_enable = 1
            category.pickupdt_enable = True
        End If

        warranty_enable = 0
        category.warranty_enable = 0

        If chkWarrantyEnabled.Checked Then
            warranty_enable = 1
            category.warranty_enable = True
        End If

        service_enable = 0
        category.service_enable = 0
        If chkServiceEnabled.Checked Then
            service_enable = 1
            category.service_enable = True
        End If

        disable = 0
        category.disable = False
        If chkdisablecat.Checked Then
            disable = 1
            category.disable = True
        End If

        voucher = 0
        category.voucher = 0
        If chkVoucher.Checked Then
            voucher = 1
            category.voucher = True
        End If

        cust_prepaid = 0
        category.cust_prepaid = 0
        If chkCustPrepaid.Checked Then
            cust_prepaid = 1
            category.cust_prepaid = True
        End If

        discount_enabled = 0
        category.discount_enabled = 0
        If chkDiscountEnabled.Checked Then
            discount_enabled = 1
            category.discount_enabled = True
        End If
        category.discount_time_type = cboTimeType.Text
        category.discount_time_from = dtpFrom.Value
        category.discount_time_to = dtpTo.Value
        category.terminal_no_cat = txtTerminals.Text

        tax_enable = 0
        category.tax_enable = 0
        If chkTaxEnabled.Checked Then
            tax_enable = 1
            category.tax_enable = True
        End If

        category_all_branch = 0
        category.category_all_branch = 0
        If chkAllBranch.Checked Then
            category_all_branch = 1
            category.category_all_branch = True
        End If
        category.pickupdt_day = nuDay.Value
        category.warranty_day = nuw_days.Value
        category.service_day = nuService_days.Value
        category.description = txtDesc.Text
        category.instruction = txtIns.Text
        category.voucher_minimum_usage = Val(txtVoucherMin.Text)
        category.discount = Val(txtDiscount.Text)
        category.discount_type = cboDiscountType.Text
        category.tax_value = Val(txtTax.Text)
        category.tax_type = cboTaxType.Text
        category.batch = cboBatch.Text
        category.sequence = nuSequence.Value
        category.colour = cboColour.Text
        category.purchase_limit = nuCatPurchaseLimit.Value

        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Writes offline=2 on every update, alongside all editable columns and the level computed
        ' above.
        sql = "update itemcategory set category=@category, pickupdt_enable=@pickupdt_enable, pickupdt_day = @pickupdt_day, warranty_enable=@warranty_enable, warranty_day=@warranty_day, service_enable=@service_enable, service_day=@service_day, description=@description, instruction=@instruction, disable = @disable, parent_catuuid=@parent_catuuid, cust_prepaid = @cust_prepaid, voucher = @voucher, voucher_minimum_usage = @voucher_minimum_usage, discount = @discount, discount_type = @discount_type, discount_enabled = @discount_enabled, tax_value = @tax_value, tax_type = @tax_type, tax_enable = @tax_enable, batch = @batch, sequence = @sequence, colour = @colour, category_all_branch = @category_all_branch, category_image = @category_image,level =@level, purchase_limit = @purchase_limit,discount_time_type_cat =@discount_time_type_cat,discount_time_from_cat =@discount_time_from_cat,discount_time_to_cat =@discount_time_to_cat, terminal_no_cat = @terminal_no_cat, offline=2 where categoryuuid=@categoryuuid"

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@category", txtCatname.Text)
        cmd.Parameters.AddWithValue("@pickupdt_enable", pickupdt_enable)
        cmd.Parameters.AddWithValue("@pickupdt_day", nuDay.Value.ToString)
        cmd.Parameters.AddWithValue("@warranty_enable", warranty_enable)
        cmd.Parameters.AddWithValue("@warranty_day", nuw_days.Value.ToString)
        cmd.Parameters.AddWithValue("@service_enable", service_enable)
        cmd.Parameters.AddWithValue("@service_day", nuService_days.Value.ToString)
        cmd.Parameters.AddWithValue("@description", txtDesc.Text)
        cmd.Parameters.AddWithValue("@instruction", txtIns.Text)
        cmd.Parameters.AddWithValue("@disable", disable)
        cmd.Parameters.AddWithValue("@parent_catuuid", cboParentCategory.SelectedValue.ToString)
        cmd.Parameters.AddWithValue("@cust_prepaid", cust_prepaid)
        cmd.Parameters.AddWithValue("@voucher", voucher)
        cmd.Parameters.AddWithValue("@voucher_minimum_usage", Val(txtVoucherMin.Text).ToString)
        cmd.Parameters.AddWithValue("@discount", Val(txtDiscount.Text).ToString)
        cmd.Parameters.AddWithValue("@discount_type", cboDiscountType.Text)
        cmd.Parameters.AddWithValue("@discount_enabled", CStr(discount_enabled))
        cmd.Parameters.AddWithValue("@tax_value", txtTax.Text)
        cmd.Parameters.AddWithValue("@tax_type", cboTaxType.Text)
        cmd.Parameters.AddWithValue("@tax_enable", CStr(tax_enable))
        cmd.Parameters.AddWithValue("@batch", cboBatch.Text)
        cmd.Parameters.AddWithValue("@sequence", nuSequence.Value.ToString)
        cmd.Parameters.AddWithValue("@colour", cboColour.Text)
        cmd.Parameters.AddWithValue("@category_all_branch", CStr(category_all_branch))
        cmd.Parameters.AddWithValue("@category_image", txtPic.Text)
        cmd.Parameters.AddWithValue("@level", level.ToString)
        cmd.Parameters.AddWithValue("@purchase_limit", CStr(nuCatPurchaseLimit.Value))
        cmd.Parameters.AddWithValue("@discount_time_type_cat", cboTimeType.Text)
        cmd.Parameters.AddWithValue("@discount_time_from_cat", dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@discount_time_to_cat", dtpTo.Value.ToString("yyyy-MM-dd HH:mm:ss"))
        ' A non-empty terminal list is stored wrapped in commas, so "1,2" becomes ",1,2,", letting
        ' stored lists be searched for whole ",n," entries. An empty list stays "".
        cmd.Parameters.AddWithValue("@terminal_no_cat", If(txtTerminals.Text <> "", "," + txtTerminals.Text + ",", ""))
        cmd.Parameters.AddWithValue("@categoryuuid", category.categoryuuid)
        cmd.ExecuteNonQuery()
        category.category = txtCatname.Text
        cmd.Connection.Close()


        ' Clears this category's temp data, then regenerates it on a background thread. The
        ' message box and tree refresh below do not wait for it.
        category_dll.clearTempDB(category.categoryuuid)
        Dim ct As New Threading.Thread(Sub()
                                           category_dll.generateTempDB(False)
                                       End Sub)
        ct.Start()

        MsgBox("Category updated.")

        ' Copies the picked image into the category folder only when the picture location is an
        ' existing file. Any exception here is swallowed, so a failed copy still leaves the
        ' database update in place.
        Try
            If Not PB1.Image Is Nothing And IO.File.Exists(PB1.ImageLocation.ToString) Then
                inventory3x_cls.copyPhotoToPOS(PB1.ImageLocation.ToString(), 0, generalImgPath & "\category")
                category.category_image = txtPic.Text

            End If
        Catch ex As Exception

        End Try

        Dim node As TreeNode = treeCategory.SelectedNode
        node.Text = txtCatname.Text


        cn = New clsCategory

        ' CatArr is reloaded on every update so later exports and tree builds see the new values.
        CatArr = cn.populateTreeCatArr(CDate("1900-01-01 00:00:00"), CDate("1900-01-01 00:00:00"))

        '--Only rebuild category tree when category parent is changed
        If category.p_catuuid <> cboParentCategory.SelectedValue.ToString Then
            treeCatPreload = cn.populateTreeCat(True, CatArr)
            populateTreeCat(True)
        Else
            treeCategory.SelectedNode.Tag = category
        End If

        populateParentCategory()
        clearAll()
        UpdateToolStripMenuItem.Enabled = False

        ' Flags the inventory form so it can tell its data changed.
        frmInventory3x.itemChanged = True
    End Sub
    ''' <summary>
    ''' Inserts the form's values as a new category with a new GUID. The selected node is not used,
    ''' so any category can serve as a template. Validation is the same as Update, except the name
    ''' check always runs and there is no descendant or self-parent check, since the row is new.
    ''' </summary>
    Private Sub SaveAsNewCategoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsNewCategoryToolStripMenuItem.Click

        If txtCatname.Text.Contains(">") Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please remove symbol > to proceed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If category_dll.selectCategoryName(qualifySQL(txtCatname.Text), cboParentCategory.SelectedValue.ToString) Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Category name existed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If SN3x.getModule("post_sql_accounting") = 1 And txtCatname.Text.Length > 20 Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Only 20 characters in category name allowed to be imported into SQL Accounting.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim categoryuuid As String
        Dim cn As clsCategory
        Dim pickupdt_enable As String
        Dim warranty_enable As String
        Dim service_enable As String
        Dim disable As String
        Dim p_catuuid As String
        Dim discount_enabled As Integer
        Dim tax_enable As Integer
        Dim cust_prepaid As String
        Dim voucher As String
        Dim category_all_branch As Integer
        ' Holds DBNull when the box is empty so the column is written as NULL. Otherwise it holds
        ' the raw text.
        Dim voucher_minimum As Object

        Dim level As Double = 1

        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()

        pickupdt_enable = 0
        If chkPickupEnabled.Checked Then
            pickupdt_enable = 1
        End If

        warranty_enable = 0
        If chkWarrantyEnabled.Checked Then
            warranty_enable = 1
        End If

        service_enable = 0
        If chkServiceEnabled.Checked Then
            service_enable = 1
        End If

        disable = 0
        If chkdisablecat.Checked Then
            disable = 1
        End If

        voucher = 0
        If chkVoucher.Checked Then
            voucher = 1
        End If

        cust_prepaid = 0
        If chkCustPrepaid.Checked Then
            cust_prepaid = 1
        End If

        p_catuuid = cboParentCategory.SelectedValue.ToString

        cmd.Connection.Open()

        categoryuuid = System.Guid.NewGuid.ToString

        voucher_minimum = DBNull.Value
        If txtVoucherMin.Text <> "" Then
            voucher_minimum = txtVoucherMin.Text
        End If

        If cboParentCategory.SelectedValue.ToString <> "" Then
            If Not pos_cls.dic_cateuuid_uuid_all.ContainsKey(cboParentCategory.SelectedValue) Then
                WelsalixOnline.clsTopMostMessageBox.Show("", "You are unable to assign parent category that not belong to this branch. ", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Same level rule as in Update: entries before the first "|" in the parent's cached
            ' value, plus one.
            level = pos_cls.dic_cateuuid_uuid_all(cboParentCategory.SelectedValue).Split("|")(0).Split(",").Length + 1
        End If

        ' No parent is inserted as NULL here, while Update writes "" for the same case.
        Dim categoryParent As Object = DBNull.Value
        If cboParentCategory.SelectedValue.ToString <> "" Then
            categoryParent = cboParentCategory.SelectedValue.ToString
        End If
        discount_enabled = 0
        If chkDiscountEnabled.Checked Then
            discount_enabled = 1
        End If

        tax_enable = 0
        If chkTaxEnabled.Checked Then
            tax_enable = 1
        End If

        category_all_branch = 0
        If chkAllBranch.Checked Then
            category_all_branch = 1
        End If

        ' New rows get pos_display 1, offline 1 and the current company. datecreation is the local
        ' time as a yyyy-MM-dd HH:mm:ss string.
        cmd.CommandText = "INSERT into itemcategory (categoryuuid, category, pickupdt_enable, pickupdt_day, warranty_enable, warranty_day, service_enable, service_day, description, instruction, pos_display, parent_catuuid,offline,companyid,disable,voucher,voucher_minimum_usage, cust_prepaid,discount,discount_type,discount_enabled,tax_value,tax_type,tax_enable,batch,sequence,colour,category_all_branch,category_image, level,purchase_limit,datecreation,discount_time_type_cat,discount_time_from_cat,discount_time_to_cat,terminal_no_cat) values (@categoryuuid, @category, @pickupdt_enable, @pickupdt_day, @warranty_enable, @warranty_day, @service_enable, @service_day, @description, @instruction, 1, @parent_catuuid, 1, @companyid, @disable, @voucher, @voucher_minimum_usage, @cust_prepaid, @discount, @discount_type, @discount_enabled, @tax_value, @tax_type, @tax_enable, @batch, @sequence, @colour, @category_all_branch, @category_image, @level, @purchase_limit, @datecreation, @discount_time_type_cat, @discount_time_from_cat, @discount_time_to_cat, @terminal_no_cat)"
        cmd.Parameters.AddWithValue("@categoryuuid", categoryuuid)
        cmd.Parameters.AddWithValue("@category", txtCatname.Text)
        cmd.Parameters.AddWithValue("@pickupdt_enable", pickupdt_enable)
        cmd.Parameters.AddWithValue("@pickupdt_day", nuDay.Value.ToString)
        cmd.Parameters.AddWithValue("@warranty_enable", warranty_enable)
        cmd.Parameters.AddWithValue("@warranty_day", nuw_days.Value.ToString)
        cmd.Parameters.AddWithValue("@service_enable", service_enable)
        cmd.Parameters.AddWithValue("@service_day", nuService_days.Value.ToString)
        cmd.Parameters.AddWithValue("@description", txtDesc.Text)
        cmd.Parameters.AddWithValue("@instruction", txtIns.Text)
        cmd.Parameters.AddWithValue("@parent_catuuid", categoryParent)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@disable", disable)
        cmd.Parameters.AddWithValue("@voucher", voucher)
        cmd.Parameters.AddWithValue("@voucher_minimum_usage", voucher_minimum)
        cmd.Parameters.AddWithValue("@cust_prepaid", cust_prepaid)
        cmd.Parameters.AddWithValue("@discount", txtDiscount.Text)
        cmd.Parameters.AddWithValue("@discount_type", cboDiscountType.Text)
        cmd.Parameters.AddWithValue("@discount_enabled", CStr(discount_enabled))
        cmd.Parameters.AddWithValue("@tax_value", CStr(Val(txtTax.Text)))
        cmd.Parameters.AddWithValue("@tax_type", cboTaxType.Text)
        cmd.Parameters.AddWithValue("@tax_enable", CStr(tax_enable))
        cmd.Parameters.AddWithValue("@batch", cboBatch.Text)
        cmd.Parameters.AddWithValue("@sequence", CStr(nuSequence.Value))
        cmd.Parameters.AddWithValue("@colour", cboColour.Text)
        cmd.Parameters.AddWithValue("@category_all_branch", CStr(category_all_branch))
        cmd.Parameters.AddWithValue("@category_image", txtPic.Text)
        cmd.Parameters.AddWithValue("@level", level.ToString)
        cmd.Parameters.AddWithValue("@purchase_limit", CStr(nuCatPurchaseLimit.Value))
        cmd.Parameters.AddWithValue("@datecreation", Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@discount_time_type_cat", cboTimeType.Text)
        cmd.Parameters.AddWithValue("@discount_time_from_cat", dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@discount_time_to_cat", dtpTo.Value.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@terminal_no_cat", If(txtTerminals.Text <> "", "," + txtTerminals.Text + ",", ""))
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        ' Same temp data refresh as Update, keyed by the new uuid, with regeneration on a
        ' background thread.
        category_dll.clearTempDB(categoryuuid)
        Dim ct As New Threading.Thread(Sub()
                                           category_dll.generateTempDB(False)
                                       End Sub)
        ct.Start()
        MsgBox("New category inserted")

        Try
            If Not PB1.Image Is Nothing And IO.File.Exists(PB1.ImageLocation.ToString) Then
                inventory3x_cls.copyPhotoToPOS(PB1.ImageLocation.ToString(), 0, generalImgPath & "\category")
            End If
        Catch ex As Exception

        End Try

        cn = New clsCategory

        CatArr = cn.populateTreeCatArr(CDate("1900-01-01 00:00:00"), CDate("1900-01-01 00:00:00"))

        ' The tree and levels are always rebuilt after an insert, since the new category has to
        ' appear somewhere in the hierarchy.
        treeCatPreload = cn.populateTreeCat(True, CatArr)
        populateTreeCat(True)

        populateParentCategory()
        clearAll()
        ' Refreshes the parent cache after the insert so the new category passes the
        ' parent-ownership check in later saves.
        pos_cls.dic_cateuuid_uuid_all = category_dll.cache_category_parent()
        frmInventory3x.itemChanged = True
    End Sub
    ''' <summary>
    ''' The menu item and the context menu both run the same delete routine on the selected node.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        deleteCategory_click()
    End Sub

    ''' <summary>
    ''' Soft-deletes the selected category by setting offline '3', but only when it has no active
    ''' items and no active subcategories. Afterwards temp data is regenerated synchronously, the
    ''' uuid is removed from printer settings, and the node is removed from the tree.
    ''' </summary>
    Private Sub deleteCategory_click()
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If treeCategory.SelectedNode Is Nothing Then Exit Sub

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim category As clsCategory = treeCategory.SelectedNode.Tag
        If category Is Nothing Then Exit Sub

        Dim sql As String = ""
        Dim itemCount As Integer
        Dim subCatCount As Integer
        ' One @categoryuuid parameter serves both count queries and the final update on the same
        ' command.
        cmd.Parameters.AddWithValue("@categoryuuid", category.categoryuuid)
        sql = "select count(*) from inventoryitem where categoryuuid = @categoryuuid and (offline != '3' or offline is null);"
        cmd.CommandText = sql
        itemCount = cmd.ExecuteScalar

        sql = "select count(*) from itemcategory where parent_catuuid = @categoryuuid and (offline != '3' or offline is null);"
        cmd.CommandText = sql
        subCatCount = cmd.ExecuteScalar

        ' A non-zero subcategory count converts to True, so either count being non-zero blocks the
        ' delete.
        If itemCount > 0 Or subCatCount Then
            MsgBox("Category is in use")
        Else
            sql = "update itemcategory set offline = '3' where categoryuuid = @categoryuuid;"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            category_dll.clearTempDB(category.categoryuuid)
            category_dll.generateTempDB(False)

            removeCategoryItemPrintSetting(category.categoryuuid)

            MsgBox("Category deleted successfully")

            Dim node As TreeNode = treeCategory.SelectedNode
            treeCategory.Nodes.Remove(node)

            populateParentCategory()
            clearAll()
        End If

        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Writes disable as "0" or "1" with offline '2' for the selected category. Then it updates the
    ''' Tag and node colour in place, without rebuilding the tree, so the next right-click offers
    ''' the opposite action.
    ''' </summary>
    Private Sub disableCategory_click(ByVal disable As Integer)
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim category As clsCategory
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        category = treeCategory.SelectedNode.Tag
        If category Is Nothing Then Exit Sub

        Dim sql As String = ""

        sql = "update itemcategory set disable = @disable, offline = '2' where categoryuuid = @categoryuuid;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@disable", CStr(disable))
        cmd.Parameters.AddWithValue("@categoryuuid", category.categoryuuid)
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        Dim node As TreeNode = treeCategory.SelectedNode
        ' The node text is taken from the name box, so it shows whatever the box currently holds.
        node.Text = txtCatname.Text


        Dim c As clsCategory
        c = treeCategory.SelectedNode.Tag
        If disable = 1 Then
            c.disable = True
            node.ForeColor = Color.Gray
        Else
            c.disable = False
            node.ForeColor = Color.Black
        End If

        treeCategory.SelectedNode.Tag = c

        Dim cn As New clsCategory

        ' CatArr is reloaded so later tree builds and exports see the new disable state.
        CatArr = cn.populateTreeCatArr(CDate("1900-01-01 00:00:00"), CDate("1900-01-01 00:00:00"))

        ' Refills the form. If preloadCategory is set, its values are shown instead.
        populateCategory(c)
    End Sub
    ''' <summary>
    ''' Selects the clicked node for any mouse button, so handlers that read SelectedNode act on the
    ''' node under the pointer.
    ''' </summary>
    Private Sub treeCategory_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles treeCategory.NodeMouseClick
        treeCategory.SelectedNode = e.Node

    End Sub
    Private Sub txtCatname_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCatname.KeyPress
        ' Character code 62 is ">". Typing it is blocked here, but pasted text can still contain
        ' it, which is why both save handlers check again.
        If Asc(e.KeyChar) = 62 Then
            Dim frm As New frmTopMsgBox
            frm.showMsg("The character is "">"" not allowed.", True, "Ok", True, "", False, "", False, 1300, False, True)
            e.Handled = True
        End If
    End Sub
End Class
