' Handles the category actions of a form: updating the selected tree category, saving the form as
' a new category, soft-deleting or enabling/disabling one, plus small tree, textbox, picture and
' shown handlers. Update and insert first check the form: no '>' in the name, a parent known to
' the branch cache, a unique name under that parent, and a 20-character limit when the
' post_sql_accounting module is on. They then build one SQL statement from the controls and run it
' on a connection from getCmd. Next they clear the category's temp data and start a background
' thread running inventory3x_cls.updateDeleteItemToServer, then rebuild CatArr, repopulate the
' tree and parent list, and clear the form. The offline column is set to 1 on insert, 2 on update
' or disable, and 3 on delete.
Imports System.Data.SqlClient
Imports System.IO
Imports ixlavel

Partial Public Class frmCategory4x
    Inherits Form

    ''' <summary>
    ''' Copies the form's fields onto the selected node's category, both into the clsCategory held
    ''' in the node's Tag and into its itemcategory row, then refreshes the tree. Every validation
    ''' failure exits before the connection is opened.
    ''' </summary>
    Private Sub UpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateToolStripMenuItem.Click
        If treeCategory.SelectedNode Is Nothing Then Exit Sub

        Dim nodedata As nodeclass
        Dim oldcategory As clsCategory
        Dim category As clsCategory

        nodedata = CType(treeCategory.SelectedNode.Tag, nodeclass)
        oldcategory = nodedata.category_class

        If oldcategory Is Nothing Then Exit Sub

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' Level 1 is kept when no parent is chosen; otherwise it becomes one more than the
        ' parent's depth, derived below.
        Dim category_level As Double = 1

        ' The '>' check repeats the KeyPress block because text can reach the box without a
        ' keypress, for example by pasting.
        If txtCatname.Text.Contains(">") Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please remove symbol > to proceed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        'find category level on the parent
        If cboParentCategory.SelectedValue <> "" Then
            ' The parent must be a key in pos_cls.dic_cateuuid_uuid_all; a uuid missing there is
            ' reported as belonging to another branch.
            If pos_cls.dic_cateuuid_uuid_all.ContainsKey(cboParentCategory.SelectedValue) = False Then
                WelsalixOnline.clsTopMostMessageBox.Show("", "You are unable to assign parent category that does not belong to this branch.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Dim catRuuids As String = pos_cls.dic_cateuuid_uuid_all.Item(cboParentCategory.SelectedValue)
            ' Only the part before the first '|' is used, and the level is its comma-separated
            ' count plus one: a value starting "A,B|" gives 2 + 1 = 3.
            Dim currentCatRuuid As String = catRuuids.Split("|")(0)
            category_level = currentCatRuuid.Split(",").Length + 1

            ' The recursive lookup's result is treated as text holding category uuids. The
            ' parent's own uuid is stripped first so only other uuids count, and if this
            ' category's uuid remains, the chosen parent is reported as one of its subcategories.
            Dim subcategoryuuids As String = inventory3x_cls.getCategoryRecurruuid(cboParentCategory.SelectedValue.ToString, "")
            subcategoryuuids = subcategoryuuids.Replace(cboParentCategory.SelectedValue, "")
            If subcategoryuuids.Contains(oldcategory.categoryuuid) Then
                WelsalixOnline.clsTopMostMessageBox.Show("", "Selected parent category is a subcategory of this category", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        ' This check sits outside the parent block, so it runs whether or not a parent is
        ' selected.
        If oldcategory.categoryuuid = cboParentCategory.SelectedValue.ToString Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Parent category should not be itself", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' A duplicate under the chosen parent only blocks the save when the name differs from
        ' txtCatnameOri, so saving under the unchanged name is not rejected as a clash with
        ' itself.
        If txtCatname.Text <> txtCatnameOri.Text And category_dll.selectCategoryName(qualifySQL(txtCatname.Text), cboParentCategory.SelectedValue.ToString) Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Category name existed", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If SN3x.getModule("post_sql_accounting") = 1 And txtCatname.Text.Length > 20 Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Only 20 characters in category name allowed to be imported into SQL Accounting.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim pickupEnable As String
        Dim warrantyenable As String
        Dim serviceenable As String
        Dim disable As String
        Dim Discount_enabled As Integer
        Dim tax_enabled As Integer
        Dim all_branch As Integer
        Dim voucherEnable As String
        Dim cust_prepaid As String

        ' Each flag is kept twice: the local gets 0 or 1 for the SQL text, while the clsCategory
        ' field gets 0 or -1 (the VB value of True). The in-memory object is changed from here on,
        ' before the database write, so an exception from the command leaves it already altered.
        pickupEnable = 0
        oldcategory.pickupdt_enable = 0
        If chkPickupEnabled.Checked = True Then
            pickupEnable = 1
            oldcategory.pickupdt_enable = -1
        End If

        warrantyenable = 0
        oldcategory.warranty_enable = 0
        If chkWarrantyEnabled.Checked = True Then
            warrantyenable = 1
            oldcategory.warranty_enable = -1
        End If

        serviceenable = 0
        oldcategory.service_enable = 0
        If chkServiceEnabled.Checked = True Then
            serviceenable = 1
            oldcategory.service_enable = -1
        End If

        disable = 0
        ' The disable field is a Boolean, so it takes False/True rather than 0/-1.
        oldcategory.disable = False
        If chkdisablecat.Checked = True Then
            disable = 1
            oldcategory.disable = True
        End If

        voucherEnable = 0
        oldcategory.voucher = 0
        If chkVoucher.Checked = True Then
            voucherEnable = 1
            oldcategory.voucher = -1
        End If

        cust_prepaid = 0
        oldcategory.cust_prepaid = 0
        If chkCustPrepaid.Checked = True Then
            cust_prepaid = 1
            oldcategory.cust_prepaid = -1
        End If

        Discount_enabled = 0
        oldcategory.discount_enabled = 0
        If chkDiscountEnabled.Checked Then
            Discount_enabled = 1
            oldcategory.discount_enabled = -1
        End If

        oldcategory.discount_time_type = cboTimeType.Text
        oldcategory.discount_time_from = dtpFrom.Value
        oldcategory.discount_time_to = dtpTo.Value
        ' The object keeps txtTerminals as typed, while the SQL below stores it wrapped in commas.
        oldcategory.terminal_no_cat = txtTerminals.Text

        tax_enabled = 0
        oldcategory.tax_enable = 0
        If chkTaxEnabled.Checked Then
            tax_enabled = 1
            oldcategory.tax_enable = -1
        End If

        all_branch = 0
        oldcategory.category_all_branch = 0
        If chkAllBranch.Checked Then
            all_branch = 1
            oldcategory.category_all_branch = -1
        End If


        oldcategory.pickupdt_day = Convert.ToInt32(nuDay.Value)
        oldcategory.warranty_day = Convert.ToInt32(nuw_days.Value)
        oldcategory.service_day = Convert.ToInt32(nuService_days.Value)
        oldcategory.description = txtDesc.Text
        oldcategory.instruction = txtIns.Text
        ' Val reads the leading number of the text and gives 0 for empty or non-numeric input, so
        ' "12abc" becomes 12 and these assignments do not fail on bad text.
        oldcategory.voucher_minimum_usage = Val(txtVoucherMin.Text)
        oldcategory.discount = Val(txtDiscount.Text)
        oldcategory.discount_type = cboDiscountType.Text
        oldcategory.tax_value = Val(txtTax.Text)
        oldcategory.tax_type = cboTaxType.Text
        oldcategory.batch = cboBatch.Text
        oldcategory.sequence = Convert.ToInt32(nuSequence.Value)
        oldcategory.colour = cboColour.Text
        oldcategory.purchase_limit = Convert.ToDouble(nuCatPurchaseLimit.Value)

        Dim cmd As SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        ' The row is marked offline=2 and its level is taken from category_level. terminal_no_cat
        ' becomes ",1,2," for the input "1,2" and an empty string when the box is empty. Dates are
        ' written as yyyy-MM-dd HH:mm:ss.
        cmd.CommandText = "update itemcategory set category=N'" & qualifySQL(txtCatname.Text) & "', pickupdt_enable=" & pickupEnable & ", " _
        & "pickupdt_day = " & nuDay.Value.ToString & ", " _
        & "warranty_enable='" & warrantyenable & "', " _
        & "warranty_day='" & nuw_days.Value.ToString & "', " _
        & "service_enable='" & serviceenable & "', " _
        & "service_day='" & nuService_days.Value.ToString & "', " _
        & "description=N'" & qualifySQL(txtDesc.Text) & "', " _
        & "instruction=N'" & qualifySQL(txtIns.Text) & "', " _
        & "disable = '" & disable & "', " _
        & "parent_catuuid='" & cboParentCategory.SelectedValue.ToString & "', " _
        & "cust_prepaid = '" & cust_prepaid & "', " _
        & "voucher = '" & voucherEnable & "', " _
        & "voucher_minimum_usage = '" & Val(txtVoucherMin.Text).ToString & "', " _
        & "discount = '" & Val(txtDiscount.Text).ToString & "', " _
        & "discount_type = '" & qualifySQL(cboDiscountType.Text) & "', " _
        & "discount_enabled = '" & Discount_enabled & "', " _
        & "tax_value = '" & qualifySQL(txtTax.Text) & "', " _
        & "tax_type = '" & qualifySQL(cboTaxType.Text) & "', " _
        & "tax_enable = '" & tax_enabled & "', " _
        & "batch = '" & qualifySQL(cboBatch.Text) & "', " _
        & "sequence = '" & nuSequence.Value.ToString & "', " _
        & "colour = '" & qualifySQL(cboColour.Text) & "', " _
        & "category_all_branch = '" & all_branch & "', " _
        & "category_image = '" & qualifySQL(txtPic.Text) & "'," _
        & "level ='" & category_level.ToString _
        & "', purchase_limit = '" & nuCatPurchaseLimit.Value & "'" _
        & ",discount_time_type_cat ='" & qualifySQL(cboTimeType.Text) _
        & "',discount_time_from_cat ='" & dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") _
        & "',discount_time_to_cat ='" & dtpTo.Value.ToString("yyyy-MM-dd HH:mm:ss") _
        & "', terminal_no_cat = '" & If(txtTerminals.Text <> "", "," & qualifySQL(txtTerminals.Text) & ",", "") _
        & "', offline=2 where categoryuuid='" & oldcategory.categoryuuid & "'"


        cmd.ExecuteNonQuery()

        ' The object's name is changed only after the row has been written.
        oldcategory.category = txtCatname.Text
        cmd.Connection.Close()

        ' The sync thread is started and not waited on, so the message below can appear while the
        ' thread is still running.
        category_dll.clearTempDB(oldcategory.categoryuuid)
        Dim updemtd As New System.Threading.Thread(AddressOf inventory3x_cls.updateDeleteItemToServer)
        updemtd.Start()

        MsgBox("Category updated.")

        Try
            ' Copy failures, including ToString throwing on a Nothing ImageLocation, are caught
            ' and ignored, so the saved row stands. category_image on the object only changes when
            ' the copy call returns.
            If Me.PB1.Image IsNot Nothing And File.Exists(PB1.ImageLocation.ToString) Then
                Dim sourcefile As String = PB1.ImageLocation.ToString
                inventory3x_cls.copyPhotoToPOS(sourcefile, 0, generalImgPath + "\category")
                oldcategory.category_image = txtPic.Text
            End If
        Catch ex As Exception

        End Try

        Dim oldnode As TreeNode
        oldnode = treeCategory.SelectedNode
        oldnode.Text = txtCatname.Text

        category = New clsCategory
        ' CatArr is rebuilt from populateTreeCatArr so later tree builds include the edited row.
        CatArr = category.populateTreeCatArr(CDate("1900-01-01 00:00:00"), CDate("1900-01-01 00:00:00"))

        ' p_catuuid still holds the parent from before this edit, since this method never assigns
        ' it. A changed parent rebuilds the whole tree through treeCatPreload; otherwise only the
        ' selected node's Tag is replaced.
        If oldcategory.p_catuuid <> cboParentCategory.SelectedValue.ToString Then
            treeCatPreload = category.populateTreeCat(True, CatArr)
            Me.populateTreeCat(True)
        Else
            nodedata.category_class = oldcategory
            treeCategory.SelectedNode.Tag = nodedata
        End If

        Dim curnode As TreeNode
        ' Only root-level nodes are compared here; findnode is given the same uuid at the end.
        For Each curnode In treeCategory.Nodes
            If curnode.Name = oldcategory.categoryuuid Then
                treeCategory.SelectedNode = curnode
            End If
        Next

        populateParentCategory()
        clearAll()
        UpdateToolStripMenuItem.Enabled = False
        frmInventory3x.itemChanged = True
        findnode(Me.treeCategory, oldcategory.categoryuuid)

    End Sub

    ''' <summary>
    ''' Inserts the form's values as a new itemcategory row under a fresh Guid, without reading the
    ''' selected node, then rebuilds the tree and selects the new category.
    ''' </summary>
    Private Sub SaveAsNewCategoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsNewCategoryToolStripMenuItem.Click
        If txtCatname.Text.Contains(">") Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please remove symbol > to proceed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Unlike update, any existing name under the chosen parent blocks the insert, because
        ' there is no original name to exempt.
        If category_dll.selectCategoryName(qualifySQL(txtCatname.Text), cboParentCategory.SelectedValue.ToString) Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Category name existed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If SN3x.getModule("post_sql_accounting") = 1 And txtCatname.Text.Length > 20 Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Only 20 characters in category name allowed to be imported into SQL Accounting.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim pickupEnable As String
        Dim warrantyenable As String
        Dim serviceenable As String
        Dim disable As String
        Dim categoryuuid As String
        ' This stays the unquoted word NULL, so SQL NULL goes into voucher_minimum_usage, unless
        ' txtVoucherMin has text, in which case it becomes a quoted literal.
        Dim discountminimumQty As String = "NULL"
        Dim Discount_enabled As Integer
        Dim tax_enabled As Integer
        Dim all_branch As Integer
        Dim voucherEnable As String
        Dim cust_prepaid As String
        Dim parent_catuuid As String

        Dim cmd As SqlCommand
        cmd = getCmd()

        pickupEnable = 0
        If chkPickupEnabled.Checked = True Then pickupEnable = 1
        warrantyenable = 0
        If chkWarrantyEnabled.Checked = True Then warrantyenable = 1
        serviceenable = 0
        If chkServiceEnabled.Checked = True Then serviceenable = 1
        disable = 0
        If chkdisablecat.Checked = True Then disable = 1
        voucherEnable = 0
        If chkVoucher.Checked = True Then voucherEnable = 1
        cust_prepaid = 0
        If chkCustPrepaid.Checked = True Then cust_prepaid = 1

        parent_catuuid = cboParentCategory.SelectedValue.ToString

        cmd.Connection.Open()
        categoryuuid = Guid.NewGuid.ToString
        If txtVoucherMin.Text <> "" Then discountminimumQty = "'" & qualifySQL(txtVoucherMin.Text) & "'"
        Dim category_level As Double = 1
        ' This is also the unquoted NULL when no parent is chosen, so a root category stores
        ' parent_catuuid as SQL NULL, whereas update writes an empty string there.
        Dim parentcatuuid As String = "NULL"
        If cboParentCategory.SelectedValue.ToString <> "" Then
            If pos_cls.dic_cateuuid_uuid_all.ContainsKey(cboParentCategory.SelectedValue) = False Then
                WelsalixOnline.clsTopMostMessageBox.Show("", "You are unable to assign parent category that not belong to this branch. ", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' The level uses the same rule as update: the comma count of the parent's first '|'
            ' segment, plus one.
            Dim catRuuids As String = pos_cls.dic_cateuuid_uuid_all.Item(cboParentCategory.SelectedValue)
            Dim currentCatRuuid As String = catRuuids.Split("|")(0)
            category_level = currentCatRuuid.Split(",").Length + 1
            parentcatuuid = "'" & cboParentCategory.SelectedValue.ToString & "'"
        End If

        Discount_enabled = 0
        If chkDiscountEnabled.Checked Then
            Discount_enabled = 1
        End If

        tax_enabled = 0
        If chkTaxEnabled.Checked Then
            tax_enabled = 1
        End If

        all_branch = 0
        If chkAllBranch.Checked Then
            all_branch = 1
        End If

        ' pos_display is always 1 and offline always 1 for a new row. companyid comes from
        ' WELSALIX3x and datecreation from the local clock.
        cmd.CommandText = "INSERT into itemcategory (categoryuuid, category, pickupdt_enable, " _
        & "pickupdt_day, warranty_enable, warranty_day, service_enable, service_day, description, " _
        & "instruction, pos_display, parent_catuuid,offline,companyid,disable,voucher,voucher_minimum_usage, cust_prepaid," _
        & "discount,discount_type,discount_enabled,tax_value,tax_type,tax_enable,batch,sequence,colour,category_all_branch,category_image, level,purchase_limit,datecreation" _
        & ",discount_time_type_cat,discount_time_from_cat,discount_time_to_cat,terminal_no_cat) " _
        & "values ('" & categoryuuid & "',N'" & qualifySQL(txtCatname.Text) & "', " & pickupEnable & ", " & nuDay.Value.ToString & ", " _
        & "'" & warrantyenable & "', '" & nuw_days.Value.ToString & "',  '" & serviceenable & "', '" & nuService_days.Value.ToString & "', " _
        & "N'" & qualifySQL(txtDesc.Text) & "', " _
        & "N'" & qualifySQL(txtIns.Text) & "', 1," & parentcatuuid & ", 1,'" & WELSALIX3x.companyid & "','" & disable & "', " _
        & "'" & voucherEnable & "', " & discountminimumQty & ", '" & cust_prepaid & "', " _
        & "'" & qualifySQL(txtDiscount.Text) & "', '" & qualifySQL(cboDiscountType.Text) & "', " _
        & "'" & Discount_enabled & "', '" & Val(txtTax.Text) & "', '" & qualifySQL(cboTaxType.Text) & "', '" & tax_enabled & "','" & qualifySQL(cboBatch.Text) & "', " _
        & "'" & nuSequence.Value & "', '" & qualifySQL(cboColour.Text) & "','" & all_branch & "','" & qualifySQL(txtPic.Text) & "','" & category_level.ToString & "','" & nuCatPurchaseLimit.Value & "','" & Now.ToString("yyyy-MM-dd HH:mm:ss") _
        & "','" & qualifySQL(cboTimeType.Text) _
        & "','" & dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") _
        & "','" & dtpTo.Value.ToString("yyyy-MM-dd HH:mm:ss") _
        & "','" & If(txtTerminals.Text <> "", "," & qualifySQL(txtTerminals.Text) & ",", "") _
        & "')"

        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
        category_dll.clearTempDB(categoryuuid)
        Dim upddmtd As New System.Threading.Thread(AddressOf inventory3x_cls.updateDeleteItemToServer)
        upddmtd.Start()

        MsgBox("New category inserted")
        Try
            If Me.PB1.Image IsNot Nothing And File.Exists(PB1.ImageLocation.ToString) Then
                Dim sourcefile As String = PB1.ImageLocation.ToString
                inventory3x_cls.copyPhotoToPOS(sourcefile, 0, generalImgPath + "\category")
            End If
        Catch ex As Exception

        End Try
        Dim category As New clsCategory
        ' The array and the preloaded tree are both rebuilt every time, since a new row always
        ' adds a node.
        CatArr = category.populateTreeCatArr(CDate("1900-01-01 00:00:00"), CDate("1900-01-01 00:00:00"))
        treeCatPreload = category.populateTreeCat(True, CatArr)

        Me.populateTreeCat(True)

        Dim curnode As TreeNode
        For Each curnode In treeCategory.Nodes
            If curnode.Name = categoryuuid Then
                treeCategory.SelectedNode = curnode
            End If
        Next

        populateParentCategory()
        clearAll()

        ' The parent cache is reloaded after the insert, so the new category passes the branch
        ' check when later chosen as a parent.
        pos_cls.dic_cateuuid_uuid_all = category_dll.cache_category_parent()
        frmInventory3x.itemChanged = True
        findnode(Me.treeCategory, categoryuuid)

    End Sub

    ''' <summary>
    ''' The click is ignored when no node is selected; the checks on the category itself happen in
    ''' deleteCategory_click.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        If treeCategory.SelectedNode Is Nothing Then Exit Sub
        deleteCategory_click()
    End Sub

    ''' <summary>
    ''' Soft-deletes the selected category by setting offline to '3', but only when no live item or
    ''' child category refers to it. Both counts treat rows with offline '3' as gone and rows with a
    ''' NULL offline as live.
    ''' </summary>
    Private Sub deleteCategory_click()


        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim cmd As SqlCommand

        cmd = getCmd()
        cmd.Connection.Open()

        Dim nodedata As nodeclass
        Dim category As clsCategory
        Dim itemused As Integer
        Dim cmdstr As String
        Dim subCategory As Integer

        nodedata = CType(treeCategory.SelectedNode.Tag, nodeclass)
        category = nodedata.category_class
        If category Is Nothing Then Exit Sub

        cmdstr = ""
        cmdstr = "select count(*) from inventoryitem where categoryuuid = '" & category.categoryuuid & "' and (offline != '3' or offline is null);"
        cmd.CommandText = cmdstr
        itemused = cmd.ExecuteScalar

        cmdstr = "select count(*) from itemcategory where parent_catuuid = '" & category.categoryuuid & "' and (offline != '3' or offline is null);"
        cmd.CommandText = cmdstr
        subCategory = cmd.ExecuteScalar

        ' subCategory is an Integer used directly as a condition, so any nonzero count is True: 0
        ' items with 2 child categories still blocks the delete.
        If itemused > 0 Or subCategory Then
            MsgBox("Category is in use")
            cmd.Connection.Close()
            Exit Sub
        End If

        ' The row is kept and only flagged, matching the filter the counts above use.
        cmdstr = "update itemcategory set offline = '3' where categoryuuid = '" & category.categoryuuid & "';"
        cmd.CommandText = cmdstr
        cmd.ExecuteNonQuery()
        ' The temp data for this uuid is cleared and then regenerated with False, and the
        ' category's item print settings are removed, before the node leaves the tree.
        category_dll.clearTempDB(category.categoryuuid)
        category_dll.generateTempDB(False)
        removeCategoryItemPrintSetting(category.categoryuuid)
        MsgBox("Category deleted successfully")
        Dim selecnode As TreeNode
        selecnode = treeCategory.SelectedNode
        treeCategory.Nodes.Remove(selecnode)

        populateParentCategory()
        clearAll()


        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Writes the given disable value and offline '2' for the selected node's category. In the
    ''' tree, 1 greys the node and any other value shows it black and enabled.
    ''' </summary>
    Private Sub disableCategory_click(ByVal disable As Integer)

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim cmd As SqlCommand
        Dim oldcategory As clsCategory
        Dim newcategory As clsCategory
        Dim category As clsCategory
        Dim nodedata As nodeclass
        Dim nodeparentdata As nodeclass
        Dim category_nodes As TreeNode
        cmd = getCmd()
        cmd.Connection.Open()

        nodedata = CType(treeCategory.SelectedNode.Tag, nodeclass)
        oldcategory = nodedata.category_class


        Dim cmdstr As String = ""
        cmdstr = "update itemcategory set disable = '" & disable & "', offline = '2' where categoryuuid = '" & oldcategory.categoryuuid & "';"
        cmd.CommandText = cmdstr
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        category_nodes = treeCategory.SelectedNode
        category_nodes.Text = txtCatname.Text


        ' The same node's Tag is read again; the category's flag is changed, then the category is
        ' stored back into the Tag and the Tag is reassigned.
        nodeparentdata = CType(treeCategory.SelectedNode.Tag, nodeclass)
        category = nodeparentdata.category_class
        If disable = 1 Then
            category.disable = True
            category_nodes.ForeColor = Color.Gray
        Else
            category.disable = False
            category_nodes.ForeColor = Color.Black
        End If
        nodeparentdata.category_class = category
        treeCategory.SelectedNode.Tag = nodeparentdata

        newcategory = New clsCategory
        ' CatArr is rebuilt so it reflects the new disable value before populateCategory runs with
        ' the updated object.
        CatArr = newcategory.populateTreeCatArr(CDate("1900-01-01 00:00:00"), CDate("1900-01-01 00:00:00"))
        populateCategory(category)

    End Sub


    ''' <summary>
    ''' Selecting the node on any mouse click, right-click included, makes the context-menu actions
    ''' act on the node that was clicked.
    ''' </summary>
    Private Sub treeCategory_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles treeCategory.NodeMouseClick
        treeCategory.SelectedNode = e.Node
    End Sub

    Private Sub txtCatname_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCatname.KeyPress
        ' Character code 62 is '>', which is refused as typed; the save handlers reject it as
        ' well.
        If Asc(e.KeyChar) = 62 Then
            Dim tp As New frmTopMsgBox
            tp.showMsg("The character is "">"" not allowed.", True, "Ok", True, "", False, "", False, 1300, False, True)
            e.Handled = True
        End If
    End Sub

    Private Sub PB1_Click(sender As Object, e As EventArgs) Handles PB1.Click
        ' The image opens in the program associated with its file type, and only when the file
        ' exists in the category image folder.
        If File.Exists(generalImgPath & "\category\" & txtPic.Text) Then
            System.Diagnostics.Process.Start(generalImgPath & "\category\" & txtPic.Text)
        End If
    End Sub

    ''' <summary>
    ''' shown_bool is set only after the three loads finish, so code that reads it can tell they
    ''' have run.
    ''' </summary>
    Private Sub frmCategory4x_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        loadItemType()
        loadOptionTab()
        loadOptionCategoryTab()

        shown_bool = True
    End Sub

End Class
