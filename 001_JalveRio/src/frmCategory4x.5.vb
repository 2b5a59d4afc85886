' Provides a Windows Forms editor for item categories, backed by SQL Server tables read through
' modGlobals helpers. A tree of categories is the main navigator. Each node carries a nodeclass in
' its Tag, and its SelectedImageIndex decides how it is handled: 0 for category nodes, 1 for item
' nodes, and 4 for item-group child nodes built by loadItemOption. Selecting a category copies its
' clsCategory into the edit controls, loads its branch links and picture, and enables
' UpdateToolStripMenuItem; CancelToolStripMenuItem undoes that through clearAll. Drag and drop
' re-parents categories both in the tree and in itemcategory.parent_catuuid. Branch links in
' itemcategory_branch are soft-deleted by setting offline to '3', a value every query here filters
' out.
Imports System.Data.SqlClient
Partial Public Class frmCategory4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists candidate parents for the current company: categories that are not online-only, not
    ''' deleted by the datedelete test and not offline '3', and that either apply to all branches or
    ''' are linked through itemcategory_branch to WELSALIX3x.currentBranchUUID.
    ''' </summary>
    Private Sub populateParentCategory()
        Dim dtb As New DataTable
        Dim sql As String = ""
        sql = "Select c.categoryuuid, c.category, c.sequence From itemcategory c  " & _
            "left join itemcategory_branch ib on ib.categoryuuid = c.categoryuuid and (ib.offline <> '3' or ib.offline is null) " & _
            "where  c.companyid='" & WELSALIX3x.companyid & "' AND (c.online_only = 0 or c.online_only is null) AND (c.datedelete is null or  c.datedelete ='' or c.datedelete<'2010-01-01 00:00:01') and (c.offline <> '3' or c.offline is null)  and  (c.category_all_branch = '1' or ib.branchuuid = '" & WELSALIX3x.currentBranchUUID & "') order by  c.sequence, c.category;"
        ' getAdp returns an adapter for the query; Fill opens and closes its connection itself, so
        ' no explicit Open is needed here, unlike the SqlCommand paths below.
        Dim da As SqlDataAdapter = modGlobals.getAdp(sql)
        da.Fill(dtb)
        ' Adds an empty row (categoryuuid "" and category "") after the ordered results, so a
        ' blank "no parent" choice appears last; sequence is left DBNull.
        dtb.Rows.Add("", "")
        cboParentCategory.DataSource = dtb
        cboParentCategory.DisplayMember = "category"
        cboParentCategory.ValueMember = "categoryuuid"
        ' Starts with no visible selection; populateCategory later picks the row whose
        ' categoryuuid equals p_catuuid, and an empty p_catuuid matches the blank row added above.
        cboParentCategory.SelectedIndex = -1
        cboParentCategory.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' When the preloadCategory field is set, it replaces the argument, so callers passing a
    ''' different category still see preloadCategory's values.
    ''' </summary>
    Public Sub populateCategory(ByVal n As clsCategory)
        If Not preloadCategory Is Nothing Then
            n = preloadCategory
        End If

        txtCatname.Text = n.category
        ' Keeps a second copy of the name exactly as loaded, next to the editable txtCatname.
        txtCatnameOri.Text = n.category
        txtDesc.Text = n.description
        txtIns.Text = n.instruction
        cboParentCategory.SelectedValue = n.p_catuuid

        chkPickupEnabled.Checked = n.pickupdt_enable
        ' NumericUpDown.Value throws if the number is outside the control's Minimum and Maximum,
        ' so stored day counts, sequence and purchase limit must fit those ranges.
        nuDay.Value = n.pickupdt_day

        chkWarrantyEnabled.Checked = n.warranty_enable
        nuw_days.Value = n.warranty_day

        chkServiceEnabled.Checked = n.service_enable
        nuService_days.Value = n.service_day

        chkdisablecat.Checked = n.disable
        chkVoucher.Checked = n.voucher
        txtVoucherMin.Text = n.voucher_minimum_usage
        chkCustPrepaid.Checked = n.cust_prepaid
        txtDiscount.Text = n.discount
        cboDiscountType.Text = n.discount_type
        chkDiscountEnabled.Checked = n.discount_enabled
        cboTimeType.Text = n.discount_time_type
        ' DateTimePicker.Value throws outside MinDate and MaxDate, so the stored discount times,
        ' including the placeholder clearAll writes, must be inside that range.
        dtpFrom.Value = n.discount_time_from
        dtpTo.Value = n.discount_time_to
        txtTerminals.Text = n.terminal_no_cat
        txtTax.Text = n.tax_value
        cboTaxType.Text = n.tax_type
        chkTaxEnabled.Checked = n.tax_enable
        cboBatch.Text = n.batch
        nuSequence.Value = n.sequence
        cboColour.Text = n.colour
        chkAllBranch.Checked = n.category_all_branch
        txtPic.Text = n.category_image
        ' clearAll sets this to -1, so the control's Minimum must allow -1 as well as any stored
        ' purchase_limit.
        nuCatPurchaseLimit.Value = n.purchase_limit

    End Sub
    ''' <summary>
    ''' Negative row handles are DevExpress non-data rows such as group rows, so they are skipped
    ''' before any cell value is read.
    ''' </summary>
    Private Sub gvCategory_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
        If e.RowHandle < 0 Then
            Return
        End If

        If e.Column.FieldName = "disable" Then

            ' Only the value "1" shows as "Yes"; anything else, including empty, shows "No".
            If e.CellValue = "1" Then
                e.DisplayText = "Yes"
            Else
                e.DisplayText = "No"
            End If


        End If

        If e.Column.FieldName = "colour" Then

            If e.CellValue <> "" Then
                ' Color.FromName gives a color with all components zero for a name it does not
                ' know, so an unknown colour name paints the cell transparent rather than failing.
                e.Appearance.BackColor = Color.FromName(e.CellValue)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets every editor to new-category defaults: discount "0" as "Percent", all branches
    ''' checked, purchase limit -1, the noPhoto picture and no tree selection.
    ''' </summary>
    Private Sub clearAll()
        txtCatname.Text = ""
        txtCatnameOri.Text = ""
        txtDesc.Text = ""
        txtIns.Text = ""

        ' The index, value and text are all cleared so the combo shows nothing, whether it is
        ' currently bound to a list row or holding typed text.
        cboParentCategory.SelectedIndex = -1
        cboParentCategory.SelectedValue = ""
        cboParentCategory.Text = ""

        chkPickupEnabled.Checked = False
        nuDay.Value = 0
        chkWarrantyEnabled.Checked = False : nuw_days.Value = 0
        chkServiceEnabled.Checked = False : nuService_days.Value = 0
        chkVoucher.Checked = False
        txtVoucherMin.Text = ""
        chkdisablecat.Checked = False
        chkCustPrepaid.Checked = False
        txtDiscount.Text = "0"
        cboDiscountType.Text = "Percent"
        chkDiscountEnabled.Checked = False
        cboTimeType.Text = ""
        dtpFrom.Value = "1900-01-01 00:00:00"
        dtpTo.Value = "1900-01-01 00:00:00"
        txtTerminals.Text = ""
        cboColour.Text = ""
        chkAllBranch.Checked = True


        txtPic.Text = ""
        PB1.SizeMode = PictureBoxSizeMode.StretchImage
        PB1.Image = My.Resources.noPhoto
        nuCatPurchaseLimit.Value = -1

        ' With no node selected, btnAddBranch_Click and btnDeleteBranch_Click return early until a
        ' category is picked again.
        treeCategory.SelectedNode = Nothing
    End Sub
    Public Sub removeCategoryItemPrintSetting(ByVal categoryuuid As String)
        ' Each setting is a comma-separated list of category uuids; wrapping it in commas makes
        ' Contains match whole entries, e.g. "a1,b2" becomes ",a1,b2," so ",b2," matches but the
        ' part-string ",b" does not.
        Dim categoryForReceiptPrintSetting As String = "," & WELSALIXAdmin3x.varCategoryToReceiptPrinter & ","
        Dim categoryForReceiptA4PrintSetting As String = "," & WELSALIXAdmin3x.varCategoryToReceiptPrinterA4 & ","
        Dim categoryForItemPrintSetting As String = "," & WELSALIXAdmin3x.varCategoryToItemPrinter & ","
        Dim categoryFor2ndItemPrintSetting As String = "," & WELSALIXAdmin3x.varCategoryTo2ndItemPrinter & ","
        Dim categoryForBarcodePrintSetting As String = "," & WELSALIXAdmin3x.varCategoryToBarcodePrinter & ","
        Dim categoryForReportPrintSetting As String = "," & WELSALIXAdmin3x.varCategoryToReportPrinter & ","
        Dim categoryFor3rdItemPrintSetting As String = "," & WELSALIXAdmin3x.varCategoryTo3rdItemPrinter & ","
        Dim categoryFor4thItemPrintSetting As String = "," & WELSALIXAdmin3x.varCategoryTo4thItemPrinter & ","
        Dim categoryFor5thItemPrintSetting As String = "," & WELSALIXAdmin3x.varCategoryTo5thItemPrinter & ","
        Dim categoryFor6thItemPrintSetting As String = "," & WELSALIXAdmin3x.varCategoryTo6thItemPrinter & ","

        'Receipt Printer
        If categoryForReceiptPrintSetting.Contains("," & categoryuuid & ",") Then
            'Remove the cat name 
            WELSALIXAdmin3x.varCategoryToReceiptPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryToReceiptPrinter, categoryuuid)
        ElseIf categoryForReceiptA4PrintSetting.Contains("," & categoryuuid & ",") Then
            'Remove the cat name 
            WELSALIXAdmin3x.varCategoryToReceiptPrinterA4 = removeCategoryFromList(WELSALIXAdmin3x.varCategoryToReceiptPrinterA4, categoryuuid)
        ElseIf categoryForItemPrintSetting.Contains("," & categoryuuid & ",") Then
            'Remove the cat name 
            WELSALIXAdmin3x.varCategoryToItemPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryToItemPrinter, categoryuuid)
        ElseIf categoryFor2ndItemPrintSetting.Contains("," & categoryuuid & ",") Then
            'Remove the cat name 
            WELSALIXAdmin3x.varCategoryTo2ndItemPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryTo2ndItemPrinter, categoryuuid)
        ElseIf categoryForBarcodePrintSetting.Contains("," & categoryuuid & ",") Then
            'Remove the cat name
            WELSALIXAdmin3x.varCategoryToBarcodePrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryToBarcodePrinter, categoryuuid)
        ElseIf categoryForReportPrintSetting.Contains("," & categoryuuid & ",") Then
            'Remove the cat name
            WELSALIXAdmin3x.varCategoryToReportPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryToReportPrinter, categoryuuid)
        ElseIf categoryFor3rdItemPrintSetting.Contains("," & categoryuuid & ",") Then
            'Remove the cat name
            WELSALIXAdmin3x.varCategoryTo3rdItemPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryTo3rdItemPrinter, categoryuuid)
        ElseIf categoryFor4thItemPrintSetting.Contains("," & categoryuuid & ",") Then
            'Remove the cat name
            WELSALIXAdmin3x.varCategoryTo4thItemPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryTo4thItemPrinter, categoryuuid)
        ElseIf categoryFor5thItemPrintSetting.Contains("," & categoryuuid & ",") Then
            'Remove the cat name
            WELSALIXAdmin3x.varCategoryTo5thItemPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryTo5thItemPrinter, categoryuuid)
        ElseIf categoryFor6thItemPrintSetting.Contains("," & categoryuuid & ",") Then
            'Remove the cat name
            WELSALIXAdmin3x.varCategoryTo6thItemPrinter = removeCategoryFromList(WELSALIXAdmin3x.varCategoryTo6thItemPrinter, categoryuuid)
        End If

        ' Saves the settings whether or not any list changed. Because the checks above form an
        ' ElseIf chain, only the first list in this order that contains the uuid is edited on each
        ' call.
        modGlobals.WELSALIXAdmin3x.saveSetting_Adhoc(modGlobals.sqlServerloc, modGlobals.sqlceloc, "", False)
    End Sub
    ''' <summary>
    ''' Rebuilds a comma list without any entry equal to categoryuuid, removing every copy:
    ''' "a,b,a,c" without "a" gives "b,c". An empty list gives "". Leading empty entries disappear
    ''' because of the newSetting = "" test, while empty entries later in the list are kept.
    ''' </summary>
    Private Function removeCategoryFromList(ByVal settingList As String, ByVal categoryuuid As String) As String
        Dim catArr As String() = settingList.Split(",")
        Dim newSetting As String = ""
        For Each x As String In catArr
            If x <> categoryuuid Then
                If newSetting = "" Then
                    newSetting = x
                Else
                    newSetting = newSetting & "," & x
                End If
            End If
        Next
        Return newSetting
    End Function

    ''' <summary>
    ''' Owner-draw handler: each item's text is a colour name, drawn as black text at the left with
    ''' a swatch of that colour starting 110 pixels in.
    ''' </summary>
    Private Sub cboColour_DrawItem(sender As System.Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cboColour.DrawItem

        Dim g As Graphics = e.Graphics
        Dim r As Rectangle = e.Bounds

        ' Index is negative when there is no list item to draw, for example when the combo is
        ' empty, so nothing is drawn.
        If e.Index < 0 Then
            Return
        End If

        Dim sColor As String = CType(sender, ComboBox).Items(e.Index).ToString()
        Dim fDraw As New Font("Arial", 9, FontStyle.Regular)
        ' An unknown name gives a fully transparent color, so its swatch shows nothing.
        Dim mColor As Color = Color.FromName(sColor)
        Dim myBrush As Brush = New SolidBrush(mColor)

        g.DrawString(sColor, fDraw, Brushes.Black, r.X, r.Top)
        g.FillRectangle(myBrush, r.X + 110, r.Y + 5, r.Width - 10, r.Height - 10)
    End Sub
#Region "Branch related"
    ''' <summary>
    ''' Binds the given combo to all branches of the current company, with branchuuid as the value
    ''' and branch_name as the text, and leaves nothing selected.
    ''' </summary>
    Private Sub populateCompanyBranchCbo(ByRef ctrl As ComboBox)
        Dim dtb As New DataTable
        Dim sql As String = ""
        sql = "select branchuuid, branch_name from company_branch where companyid = '" & WELSALIX3x.companyid & "';"
        Dim da As SqlDataAdapter = modGlobals.getAdp(sql)
        da.Fill(dtb)
        ctrl.DataSource = dtb
        ctrl.ValueMember = "branchuuid"
        ctrl.DisplayMember = "branch_name"
        ctrl.SelectedIndex = -1

    End Sub
    ''' <summary>
    ''' Rebuilds the branch grid from scratch on each call. The two uuid columns are kept but hidden
    ''' so btnDeleteBranch_Click can read category_branchuuid from the current row. Links whose
    ''' offline is '3' are left out.
    ''' </summary>
    Private Sub loadCategoryBranch(ByVal categoryuuid As String)
        dgwBranch.Columns.Clear()
        dgwBranch.Rows.Clear()
        dgwBranch.Columns.Add("category_branchuuid", "category_branchuuid")
        dgwBranch.Columns.Add("branchuuid", "branchuuid")
        dgwBranch.Columns.Add("branch_name", "Branch")
        Dim cmd As SqlCommand = modGlobals.getCmd
        cmd.Connection.Open()
        Dim sql As String = ""
        sql = "select category_branchuuid, ib.branchuuid, branch_name from itemcategory_branch ib left join company_branch cb on cb.branchuuid = ib.branchuuid where ib.companyid = @companyid and ib.categoryuuid = @categoryuuid and (ib.offline <> '3' or ib.offline is null);"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@categoryuuid", categoryuuid)
        Dim dr As SqlDataReader
        dr = cmd.ExecuteReader
        While dr.Read
            ' The left join can give a DBNull branch_name when no company_branch row matches;
            ' ToString turns it into an empty cell.
            Dim row() = {dr("category_branchuuid").ToString, dr("branchuuid").ToString, dr("branch_name").ToString}
            dgwBranch.Rows.Add(row)
        End While
        dr.Close()
        dgwBranch.Columns("category_branchuuid").Visible = False
        dgwBranch.Columns("branchuuid").Visible = False
        ' The string "150" is converted to the integer width at run time.
        dgwBranch.Columns("branch_name").Width = "150"

        cmd.Connection.Close()

    End Sub
    Private Sub btnAddBranch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddBranch.Click
        If treeCategory.SelectedNode Is Nothing Then
            Exit Sub
        End If

        ' The selected node's Tag is expected to hold a nodeclass whose category_class is the
        ' category being edited.
        Dim nc As nodeclass = treeCategory.SelectedNode.Tag
        Dim cat As clsCategory = nc.category_class
        ' With no branch chosen, SelectedValue is Nothing, which VB compares as equal to "", so
        ' the insert is skipped.
        If cat.categoryuuid <> "" And cboBranch.SelectedValue <> "" Then
            Dim cmd As SqlCommand = modGlobals.getCmd
            cmd.Connection.Open()
            Dim sql As String = ""
            Dim option_groupuuid As String = System.Guid.NewGuid.ToString()
            ' Each link gets a fresh GUID as category_branchuuid and starts with offline '1';
            ' reloading the grid afterwards shows the new row.
            sql = "insert into itemcategory_branch(category_branchuuid, categoryuuid, branchuuid, companyid, offline) values(@category_branchuuid, @categoryuuid, @branchuuid, @companyid, '1');"
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@category_branchuuid", option_groupuuid)
            cmd.Parameters.AddWithValue("@categoryuuid", cat.categoryuuid)
            cmd.Parameters.AddWithValue("@branchuuid", CStr(cboBranch.SelectedValue))
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

            loadCategoryBranch(cat.categoryuuid)

        End If
    End Sub

    Private Sub btnDeleteBranch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteBranch.Click
        If treeCategory.SelectedNode Is Nothing Then
            Exit Sub
        End If
        Dim nc As nodeclass = treeCategory.SelectedNode.Tag
        Dim cat As clsCategory = nc.category_class
        If cat.categoryuuid <> "" Then
            Dim category_branchuuid As String = ""
            Try
                ' When the grid has no current row, CurrentRow is Nothing and the read throws; the
                ' empty Catch leaves the uuid as "", so nothing is updated.
                category_branchuuid = dgwBranch.Item("category_branchuuid", dgwBranch.CurrentRow.Index).Value
            Catch ex As Exception

            End Try

            If category_branchuuid <> "" Then
                Dim cmd As SqlCommand = modGlobals.getCmd
                cmd.Connection.Open()
                Dim sql As String = ""
                ' Soft delete: offline '3' hides the link from loadCategoryBranch and from the
                ' parent-category query, but the row stays in the table.
                sql = "update itemcategory_branch set offline = '3' where category_branchuuid = @category_branchuuid;"
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@category_branchuuid", CStr(dgwBranch.Item("category_branchuuid", dgwBranch.CurrentRow.Index).Value))
                cmd.ExecuteNonQuery()
                cmd.Connection.Close()

                loadCategoryBranch(cat.categoryuuid)

            End If

        End If
    End Sub
#End Region
    Private Sub btnPic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPic.Click
        Dim fd As New OpenFileDialog()
        ' Both filter entries accept only *.jpg. The extension test below matches ".jpg" and
        ' ".JPG" exactly, so a mixed-case extension such as ".Jpg" is ignored.
        fd.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"
        Dim result As DialogResult = fd.ShowDialog()


        If result = DialogResult.OK AndAlso fd.FileName <> "" Then
            If System.IO.Path.GetExtension(fd.FileName) <> ".jpg" And System.IO.Path.GetExtension(fd.FileName) <> ".JPG" Then
                Exit Sub
            End If
            ' Only the file name is kept in txtPic, while the preview uses the full path.
            ' treeCategory_AfterSelect later looks for that name under generalImgPath\category.
            txtPic.Text = System.IO.Path.GetFileName(fd.FileName)
            PB1.ImageLocation = fd.FileName
        End If
    End Sub

    ''' <summary>
    ''' Shows 1-based row numbers in the indicator column: handle 0 displays "1". Negative handles
    ''' are non-data rows and keep their default text.
    ''' </summary>
    Private Sub gvCategory_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs)
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub
    Private Sub gvItem_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs)
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

#Region "Treeview"
    Private Sub treeCategory_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeCategory.AfterSelect
        ' Category nodes (index 0) fill the editor and reload item groups; nodes with index 2 or 3
        ' only reload item groups; item nodes (index 1) do nothing.
        If e.Node.SelectedImageIndex = 0 Then

            Dim n As nodeclass
            n = e.Node.Tag
            If Not n.category_class Is Nothing Then
                Dim c As clsCategory
                c = n.category_class
                populateCategory(c)
                loadCategoryBranch(c.categoryuuid)

                ' Clears any earlier ImageLocation first so a previous category's file is not
                ' shown when this one falls back to noPhoto.
                PB1.ImageLocation = ""

                ' With an empty category_image the path ends in "\category\", which is a folder,
                ' so File.Exists returns False and noPhoto is shown.
                If System.IO.File.Exists(modGlobals.generalImgPath & "\category\" & c.category_image) Then
                    PB1.SizeMode = PictureBoxSizeMode.StretchImage
                    PB1.ImageLocation = modGlobals.generalImgPath & "\category\" & c.category_image
                Else

                    PB1.SizeMode = PictureBoxSizeMode.StretchImage
                    PB1.Image = My.Resources.noPhoto

                End If
                UpdateToolStripMenuItem.Enabled = True
            End If
            loadItemOption(e.Node)

        ElseIf e.Node.SelectedImageIndex = 2 Then
            loadItemOption(e.Node)

        ElseIf e.Node.SelectedImageIndex = 3 Then
            loadItemOption(e.Node)

        ElseIf e.Node.SelectedImageIndex = 1 Then

        End If
    End Sub
    ''' <summary>
    ''' Fetches every item-group row for items in the node's category, then rebuilds the group
    ''' children (index 4) under each direct item child (index 1), whose Name is matched against
    ''' itemuuid. Re-selecting a node replaces its group nodes rather than adding them again. A node
    ''' without category_class queries with an empty uuid.
    ''' </summary>
    Private Sub loadItemOption(ByRef n As TreeNode)

        Dim sql As String = ""
        Dim sql2 As String = ""
        Dim nc As nodeclass = n.Tag
        Dim categoryuuid As String = ""
        If Not nc.category_class Is Nothing Then
            categoryuuid = nc.category_class.categoryuuid
        End If
        ' All three branches assign the same query, so the node kind does not change what is
        ' loaded; callers pass only index 0, 2 or 3 nodes.
        If n.SelectedImageIndex = 0 Then
            sql = "Select ig.itemuuid, g.groupname, ig.item_groupuuid, ig.companyid, ig.igroupuuid, i.categoryuuid, i.inventory From item_group_item ig Left Join item_group g On g.itemgroupuuid = ig.item_groupuuid Inner Join inventoryitem i On i.itemuuid = ig.itemuuid where i.categoryuuid=@categoryuuid order by g.groupname"

        ElseIf n.SelectedImageIndex = 2 Then
            sql = "Select ig.itemuuid, g.groupname, ig.item_groupuuid, ig.companyid, ig.igroupuuid, i.categoryuuid, i.inventory From item_group_item ig Left Join item_group g On g.itemgroupuuid = ig.item_groupuuid Inner Join inventoryitem i On i.itemuuid = ig.itemuuid where i.categoryuuid=@categoryuuid order by g.groupname"
        ElseIf n.SelectedImageIndex = 3 Then
            sql = "Select ig.itemuuid, g.groupname, ig.item_groupuuid, ig.companyid, ig.igroupuuid, i.categoryuuid, i.inventory From item_group_item ig Left Join item_group g On g.itemgroupuuid = ig.item_groupuuid Inner Join inventoryitem i On i.itemuuid = ig.itemuuid where i.categoryuuid=@categoryuuid order by g.groupname"
        End If

        Dim cmd As SqlCommand = modGlobals.getCmd
        cmd.Connection.Open()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@categoryuuid", categoryuuid)
        Dim reader As SqlDataReader = cmd.ExecuteReader()
        Dim dt As New DataTable



        ' The data is copied into a DataTable so the connection can be closed before the tree is
        ' changed.
        dt.Load(reader)
        cmd.Connection.Close()

        treeCategory.SuspendLayout()
        'populate item_group_item to treenode based on checked item
        For Each i As TreeNode In n.Nodes
            If i.SelectedImageIndex = 1 Then
                For Each n2 As TreeNode In i.Nodes
                    If n2.ImageIndex = 4 Then
                        n2.Remove()
                    End If

                Next
                ' Example: item node "X" with rows for groups G1 and G2 gets two children, named
                ' by igroupuuid and shown by groupname.
                Dim drs() As DataRow = dt.Select("itemuuid='" & i.Name & "'")
                For Each dr As DataRow In drs
                    Dim nn As New TreeNode
                    nn.Name = dr("igroupuuid")
                    nn.Text = dr("groupname")
                    nn.ImageIndex = 4
                    nn.SelectedImageIndex = 4
                    i.Nodes.Add(nn)
                Next
            End If
        Next
        treeCategory.ResumeLayout()

    End Sub
    ''' <summary>
    ''' Uses treevw.SelectedNode as the drop target, which treeCategory_DragOver sets to the node
    ''' under the cursor. No target moves the category to the root with an empty parent; a
    ''' non-category target cancels the drop.
    ''' </summary>
    Private Sub treeCategory_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles treeCategory.DragDrop
        'check if can be drag
        If (Not e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True)) Then
            Exit Sub
        End If

        Dim selNode As System.Windows.Forms.TreeNode
        Dim draggedNode As TreeNode
        Dim treevw As TreeView
        treevw = CType(sender, TreeView)

        draggedNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)


        selNode = treevw.SelectedNode
        'Determine the destination...
        ' selNode contains the Node to which to add the node or attach the node to.
        ' nothing is selected
        If selNode Is Nothing Then
            ' remain as drop target
        ElseIf selNode.SelectedImageIndex <> 0 Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        ' The node must be removed before it is added elsewhere, because a TreeNode can belong to
        ' only one collection at a time.
        draggedNode.Remove()
        Dim sql As String = ""
        If selNode Is Nothing Then
            treevw.Nodes.Add(draggedNode)
            sql = "update itemcategory set parent_catuuid ='' where categoryuuid=@categoryuuid"
            Dim nc As nodeclass = draggedNode.Tag
            ' Updates the clsCategory in the Tag too, so populateCategory shows the new parent
            ' without a reload; node Names hold category uuids.
            nc.category_class.p_catuuid = ""
            draggedNode.Tag = nc
        Else
            sql = "update itemcategory set parent_catuuid =@parent_catuuid where categoryuuid=@categoryuuid"
            selNode.Nodes.Add(draggedNode)
            Dim nc As nodeclass = draggedNode.Tag
            nc.category_class.p_catuuid = selNode.Name
            draggedNode.Tag = nc
        End If

        Dim cmd As SqlCommand = modGlobals.getCmd
        cmd.Connection.Open()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@categoryuuid", draggedNode.Name)
        ' @parent_catuuid is added only for the UPDATE that uses it; the root case writes ''
        ' directly in the SQL.
        If selNode IsNot Nothing Then
            cmd.Parameters.AddWithValue("@parent_catuuid", selNode.Name)
        End If
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        draggedNode.EnsureVisible()
        ' Selecting the moved node raises AfterSelect, which reloads the editor for that category.
        treevw.SelectedNode = draggedNode
    End Sub

    Private Sub treeCategory_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles treeCategory.DragEnter
        ' Only TreeNode data, including derived types, can be dropped as a move; anything else
        ' gets no drop effect.
        If (e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True)) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>
    ''' Turns the screen point into a tree point and selects the node under it, both as hover
    ''' feedback and as the target DragDrop reads. Effects are set only when that node changes.
    ''' </summary>
    Private Sub treeCategory_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles treeCategory.DragOver
        If (Not e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True)) Then
            Exit Sub
        End If
        Dim selNode As System.Windows.Forms.TreeNode
        Dim draggedNode As System.Windows.Forms.TreeNode
        ' Retrieve the client coordinates of the drop location.
        Dim targetPoint As Point
        Dim treevw As TreeView
        treevw = CType(sender, TreeView)

        targetPoint = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
        selNode = treevw.GetNodeAt(targetPoint)
        If treevw.SelectedNode IsNot selNode Then
            treevw.SelectedNode = selNode
            draggedNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)

            ' Walks up from the target through its parents; finding the dragged node means a drop
            ' onto itself or a descendant, which would make a cycle. Example: dragging A over
            ' A>B>C checks C, B, then A and blocks the drop.
            While selNode IsNot Nothing
                If selNode Is draggedNode Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                selNode = selNode.Parent
            End While
            e.Effect = DragDropEffects.Move
        End If

    End Sub
    Private Sub treeCategory_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles treeCategory.ItemDrag
        Dim n As TreeNode = e.Item
        ' Only category nodes (index 0) can be dragged; items and groups stay fixed.
        If n.SelectedImageIndex <> 0 Then
            Exit Sub
        End If
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub
    ''' <summary>
    ''' Builds a new menu on each right-click for the currently selected node, not for the node
    ''' under the pointer. Categories with a category_class get New, New Child, Delete, and Enable
    ''' or Disable depending on cat.disable; item nodes get Edit Item; other nodes get an empty
    ''' menu.
    ''' </summary>
    Private Sub treeCategory_MouseClick(sender As Object, e As MouseEventArgs) Handles treeCategory.MouseClick
        If (e.Button = Windows.Forms.MouseButtons.Right) Then

            Dim cms As New ContextMenuStrip
            Dim ni1, ni2, ni3 As ToolStripItem
            Dim ni4, ni5 As ToolStripItem
            Dim nc As nodeclass = Me.treeCategory.SelectedNode.Tag
            If Me.treeCategory.SelectedNode.SelectedImageIndex = 0 Then
                Dim cat As clsCategory = nc.category_class
                If Not (cat Is Nothing) Then
                    ni1 = cms.Items.Add("New Category")
                    ni1.Tag = "New Category"
                    AddHandler ni1.Click, AddressOf Me.NewItemToolStripMenuItem1_Click
                    ni2 = cms.Items.Add("New Child Category")
                    ni2.Tag = "New Child Category"
                    AddHandler ni2.Click, AddressOf Context2Menu_click
                    ni4 = cms.Items.Add("Delete Category")
                    ni4.Tag = "Delete Category"
                    AddHandler ni4.Click, AddressOf Me.DeleteCategoryToolStripMenuItem_Click
                    If cat.disable Then
                        ni5 = cms.Items.Add("Enable Category")
                        ni5.Tag = "Enable Category"
                        AddHandler ni5.Click, AddressOf Me.EnableToolStripMenuItem_Click
                    Else
                        ni5 = cms.Items.Add("Disable Category")
                        ni5.Tag = "Disable Category"
                        AddHandler ni5.Click, AddressOf Me.DisableToolStripMenuItem_Click
                    End If
                End If
            ElseIf Me.treeCategory.SelectedNode.SelectedImageIndex = 1 Then
                ni3 = cms.Items.Add("Edit Item")
                ni3.Tag = "Edit Item"
                AddHandler ni3.Click, AddressOf Context3Menu_click
            End If

            cms.Show(Me.treeCategory, New Point(e.X, e.Y))
        End If
    End Sub

#End Region
    Private Sub ExportToSQLAccountingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToSQLAccountingToolStripMenuItem.Click
        ' Exits unless checkModule reports the "post_sql_accounting" module as available.
        If modGlobals.SN3x.checkModule("post_sql_accounting", False) = False Then
            Exit Sub
        End If


        ' Does nothing while CatArr is empty; otherwise exports CatArr into the folder the user
        ' picks, and cancelling the dialog exports nothing.
        If CatArr.Count > 0 Then
            Dim fd As New FolderBrowserDialog()
            Dim result As DialogResult = fd.ShowDialog()


            If result = DialogResult.OK Then
                Dim sq As New clsSQLAccounting
                sq.exportCategories(fd.SelectedPath, CatArr, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the editor and turns the update command off again; treeCategory_AfterSelect turns it
    ''' back on when a category is loaded.
    ''' </summary>
    Private Sub CancelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelToolStripMenuItem.Click
        clearAll()
        UpdateToolStripMenuItem.Enabled = False
    End Sub

End Class
