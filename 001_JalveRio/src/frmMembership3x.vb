' Maintains membership categories in a tree, with each category's contacts shown beneath it, and
' edits, creates and deletes categories and their automatic discounts. Load fills three shared
' lists before the tree is drawn: MemCatArr (category records), treeMemCatPreload (one text line
' per category in tree order) and custArr (contacts). populateTreeMemCat builds nodes only from
' those lists, so any change to the tree's structure must rebuild MemCatArr, then
' treeMemCatPreload, then redraw. Selecting a category node copies its record into the editors and
' sets selected_mem. The discount buttons read selected_mem, so they act on whichever category was
' selected last.
Imports System.Net

Public Class frmMembership3x

    ''' <summary>
    ''' Category last chosen in the tree, assigned only in treeMemCategory_AfterSelect; the discount
    ''' add and refresh calls use its uuid.
    ''' </summary>
    Dim selected_mem As clsContact3x.struct_membership
    Dim populatingContact As Boolean = False
    ''' <summary>
    ''' Category records from clsMembership; the tree's category nodes hold these same objects in
    ''' their Tag.
    ''' </summary>
    Dim MemCatArr As ArrayList
    ''' <summary>
    ''' One string per category in display order, each a "uuid;description" pair prefixed by one "+"
    ''' per level of depth; populateTreeMemCat parses this form.
    ''' </summary>
    Dim treeMemCatPreload As ArrayList
    ''' <summary>
    ''' Contacts attached under their category nodes, or at root level when they have no category.
    ''' </summary>
    Dim custArr As ArrayList
    ''' <summary>
    ''' Applies default editor values, fills the combos, then loads the lists in dependency order:
    ''' MemCatArr is needed by populateTreeMemCat(True, MemCatArr), and custArr must exist before
    ''' the tree is drawn with contacts.
    ''' </summary>
    Private Sub frmMembership_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost
        dgwAutoDiscount.Columns.Clear()
        dgwAutoDiscount.Rows.Clear()
        Call populateParentCategory()
        txtDiscountAmount.Text = "0"
        cboDiscountType.Text = "Percent"
        txtMinumumPurchase.Text = "0"


        '---AUTO DISCOUNT SECTION----
        Dim clsINF As New clsInvForm(sqlceloc)
        ' Fills the product-category combo used by category-based auto discounts.
        Call clsINF.populateCategoryRecurr(cboCategoryDiscount)


        Dim chMembership As New clsMembership
        MemCatArr = chMembership.populateTreeMemCatArr
        Dim ct As New clsContact3x

        custArr = ct.getContacts
        treeMemCatPreload = chMembership.populateTreeMemCat(True, MemCatArr)
        Call populateTreeMemCat(True)
    End Sub

    ''' <summary>
    ''' Lists categories as parent choices for the Update and Save As New handlers.
    ''' </summary>
    Private Sub populateParentCategory()
        Dim dt As New DataTable
        Dim SQL As String = ""
        ' Rows whose offline flag is '3' are left out; a null flag counts as included.
        SQL = "Select m.membership_category_uuid, m.category_desc From membership_category m  where (m.offline <> '3' or m.offline is null) order by m.category_desc;"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        adp.Fill(dt)
        ' Both columns get an empty value, so choosing this blank row sets the parent to "" (no
        ' parent). The Update handler tests for that value.
        dt.Rows.Add("", "")
        cboParentCategory.DataSource = dt
        cboParentCategory.DisplayMember = "category_desc"
        cboParentCategory.ValueMember = "membership_category_uuid"
        ' The combo starts with nothing selected, so no parent is preselected until a category is
        ' clicked.
        cboParentCategory.SelectedIndex = -1
        cboParentCategory.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree from treeMemCatPreload, tracking the current parent in childNode as
    ''' the depth of each line rises or falls.
    ''' </summary>
    Private Sub populateTreeMemCat(includeContacts As Boolean)
        treeMemCategory.Nodes.Clear()
        treeMemCategory.ImageList = imgCat
        Dim childNode As TreeNode = Nothing
        Dim r As Integer = 0
        For c As Integer = r To treeMemCatPreload.Count - 1
            Dim s As String = treeMemCatPreload(c)

            ' The number of pieces equals the depth plus one, so a root line gives 1 and "++x;X"
            ' gives 3.
            Dim sItems() As String = s.Split("+")

            ' The depth markers are removed before splitting on ";" into uuid (Name) and
            ' description (Text).
            s = s.Replace("+", "")

            Dim tvc As New TreeNode


            Dim sNameID() As String = s.Split(";")
            tvc.Name = sNameID(0)
            tvc.Text = sNameID(1)

            tvc.ImageIndex = 0 ' folder
            tvc.SelectedImageIndex = 0 ' memcard.png
            ' Links the node to its record in MemCatArr; nodes with no match keep a Nothing Tag
            ' and are then ignored by AfterSelect.
            For Each i As clsMembership.membership_category In MemCatArr
                If i.membership_category_uuid = sNameID(0) Then
                    tvc.Tag = i
                    Exit For
                End If
            Next
            ' Categories whose status is anything other than "Active" are drawn in gray.
            For Each mem As clsMembership.membership_category In MemCatArr
                If mem.membership_category_uuid = tvc.Name Then
                    If mem.status = "Active" Then

                        Exit For
                    Else
                        tvc.ForeColor = Color.Gray
                        Exit For
                    End If
                End If
            Next

            ' Contacts are matched on the raw category uuid, before a child node's Name gets its
            ' parent prefix.
            If includeContacts = True Then
                For Each cust As clsContact3x.contact In custArr
                    If cust.membership_category_uuid = tvc.Name Then
                        Dim contactNode As New TreeNode
                        contactNode.Name = cust.customeruuid
                        contactNode.Text = cust.name
                        contactNode.ImageIndex = 1
                        contactNode.SelectedImageIndex = 1
                        tvc.Nodes.Add(contactNode)
                    End If
                Next
            End If

            ' A one-piece line is a root node; any deeper line goes under childNode, which the
            ' previous iteration set.
            If sItems.Count = 1 Then
                treeMemCategory.Nodes.Add(tvc)
            Else
                childNode.Nodes.Add(tvc)
                If tvc.Parent IsNot Nothing Then
                    Dim p As TreeNode = tvc.Parent
                    ' A child's Name becomes its parent's Name plus "_" plus its own uuid, so
                    ' nested names build up a full path. Delete and Update work from Tag, not
                    ' Name.
                    tvc.Name = tvc.Parent.Name & "_" & tvc.Name
                End If

            End If


            ' Looks ahead to set the parent for the next line. Example: "a;A", "+b;B", "+c;C",
            ' "d;D" makes a a root and childNode = a; b and c attach to a; the next line is
            ' shallower, so childNode becomes a.Parent (Nothing), and d is added as a root.
            If c < treeMemCatPreload.Count - 1 Then
                Dim ns As String = treeMemCatPreload(c + 1)
                Dim nsItems() As String = ns.Split("+")
                If nsItems.Count > sItems.Count Then
                    childNode = tvc
                ElseIf nsItems.Count < sItems.Count Then
                    ' Moves up only one level per step.
                    childNode = childNode.Parent

                End If
            End If
        Next
        ' Contacts with no category are added after all categories, so they appear last at root
        ' level.
        If includeContacts = True Then
            For Each cust As clsContact3x.contact In custArr
                If cust.membership_category_uuid = "" Then
                    Dim contactNode As New TreeNode
                    contactNode.Name = cust.customeruuid
                    contactNode.Text = cust.name
                    contactNode.ImageIndex = 1
                    contactNode.SelectedImageIndex = 1
                    treeMemCategory.Nodes.Add(contactNode)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Summing over a "Receipt" always includes the current receipt, so the box is forced on and
    ''' locked; other choices unlock it but leave its checked state unchanged.
    ''' </summary>
    Private Sub cboForSame_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboForSame.SelectedIndexChanged
        If cboForSame.Text = "Receipt" Then
            chkIncludeCurrentReceipt.Checked = True
            chkIncludeCurrentReceipt.Enabled = False
        Else
            chkIncludeCurrentReceipt.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Empties the category editors after a delete. The discount fields become "" rather than the
    ''' "0" that Load sets.
    ''' </summary>
    Private Sub clear()
        txtMemCat.Text = ""
        txtDiscountAmount.Text = ""
        txtMinumumPurchase.Text = ""
        cboDiscountType.Text = "Percent"
        chkEnableMemberDiscount.Checked = False
        cboForSame.Text = "Receipt"


    End Sub
    ''' <summary>
    ''' Removes the selected category only when nothing in itemprice or customer refers to it. Its
    ''' offline flag decides whether the online copy must be checked first.
    ''' </summary>
    Private Sub Delete_Click(sender As Object, e As EventArgs)
        If expired = True Then
            MsgBox("Your online account may be expired", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        Dim CountImCategory As Integer = 0
        Dim tvc As TreeNode = treeMemCategory.SelectedNode
        ' Contact nodes carry no Tag, but this handler is only attached to the menu built for
        ' category nodes.
        Dim mem As clsMembership.membership_category = tvc.Tag


        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The parameter is added once and reused by each query below, since only CommandText
        ' changes.
        cmd.Parameters.AddWithValue("@membership_category_uuid", mem.membership_category_uuid)

        ' COALESCE turns a null flag into '0'.
        cmd.CommandText = "Select COALESCE(offline,'0') as offline_status from membership_category where membership_category_uuid= @membership_category_uuid"
        Dim online_status As String = cmd.ExecuteScalar

        cmd.CommandText = "select count(membership_category_uuid) as rec_count from itemprice where membership_category_uuid= @membership_category_uuid"
        Dim itemprice As Integer = cmd.ExecuteScalar

        cmd.CommandText = "select count(membership_category_uuid) as rec_count from customer where membership_category_uuid= @membership_category_uuid"
        Dim contact As Integer = cmd.ExecuteScalar

        CountImCategory = itemprice + contact

        ' Flag 1: deleted locally when unreferenced. Flag 2: also needs an internet connection and
        ' no matching online record. Any other flag, or a failed check under flag 2, leaves
        ' delete_Membership_cat True and shows the refusal message.
        If online_status = 1 Then


            If CountImCategory = 0 And contact = 0 Then
                cmd.CommandText = "DELETE FROM membership_category where membership_category_uuid= @membership_category_uuid"
                tvc.Remove()
                cmd.ExecuteNonQuery()
                MsgBox("Membership Category '" & mem.category_desc & "' Deleted")
            Else
                MsgBox("This Membership Category has transaction unable to delete.")
                Exit Sub
            End If
        Else

            Dim delete_Membership_cat As Boolean = True
            If online_status = 2 Then

                If checkInternet() = True Then

                    If CountImCategory = 0 And contact = 0 Then

                        ' The local row is deleted only when the server reports no category with
                        ' this uuid.
                        If isOnlineMembership_CategoryExist(mem.membership_category_uuid) = False Then
                            cmd.CommandText = "DELETE FROM membership_category where membership_category_uuid= @membership_category_uuid"
                            cmd.ExecuteNonQuery()
                            delete_Membership_cat = False
                            tvc.Remove()

                            MsgBox("Membership Category '" & txtMemCat.Text & "' Deleted")
                        End If
                    Else
                        MsgBox("Membership Category synced or transacted, unable to delete.")
                        Exit Sub

                    End If
                End If
            End If

            ' Reached for flags other than 1 whenever the delete above did not run, for example
            ' flag '0', no connection, or an online match.
            If delete_Membership_cat = True Then
                MsgBox("Membership Category synced or transacted, unable to delete.")
                Exit Sub

            End If


        End If


        clear()

        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Asks the server whether the category uuid exists. The result is True when the first field of
    ''' the reply is non-empty.
    ''' </summary>
    Private Function isOnlineMembership_CategoryExist(membership_category_uuid As String) As Boolean
        isOnlineMembership_CategoryExist = False


        Dim uri As New Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/isItemExists_itemuuid.php")
        Dim request As WebRequest = WebRequest.Create(uri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' The form body carries the API key and the uuid, ASCII encoded; the uuid is not
        ' URL-encoded.
        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey & "&membership_category_uuid=" & membership_category_uuid)
        request.ContentLength = bytes.Length
        ' You need to get the request stream, write the posted data, then close the stream
        Dim os As IO.Stream = request.GetRequestStream()
        os.Write(bytes, 0, bytes.Length)
        Try

            os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim resp As WebResponse = request.GetResponse
        Dim sr As New IO.StreamReader(resp.GetResponseStream())
        Dim strResult As String = Strip(sr.ReadToEnd.Trim()).Trim()
        Dim delimiter As [String] = "(^|^)"
        ' The reply is split on the literal "(^|^)". An empty reply yields one empty field, which
        ' gives False.
        Dim result As String() = Split(strResult, delimiter, , CompareMethod.Binary)
        Try

            ' The uuid parameter is reused to hold the first reply field. The Catch makes a reply
            ' with no fields count as not found.
            membership_category_uuid = result(0).ToString

        Catch ex As Exception
            membership_category_uuid = ""
        End Try


        If membership_category_uuid <> "" Then
            isOnlineMembership_CategoryExist = True
        Else
            isOnlineMembership_CategoryExist = False
        End If


    End Function

    ''' <summary>
    ''' Saves a new auto discount for selected_mem from the discount editors. The uuid returned for
    ''' the new discount is passed on when the grid is refreshed.
    ''' </summary>
    Private Sub btnAddDiscount_Click(sender As Object, e As EventArgs) Handles btnAddDiscount.Click
        Dim clsMmbr As New clsMembership
        Dim strPOSDisc As String = clsMmbr.addAutoDiscount(selected_mem.membership_category_uuid, chkIncludeCurrentReceipt.Checked, txtDiscountAmount.Text, cboDiscountType.Text, txtMinumumPurchase.Text, cboForSame.Text, cboCategoryDiscount.SelectedValue, nuMinQty.Value, chkEnableMemberDiscount.Checked, txtDiscTitle.Text, nuDiscPriority.Value)
        MsgBox("Discount added successfully")
        clsMmbr.populateAutoDiscount(dgwAutoDiscount, selected_mem.membership_category_uuid, strPOSDisc)
    End Sub

    ''' <summary>
    ''' Rewrites the discount in the grid's current row with the editor values. The RowCount guard
    ''' avoids reading CurrentRow from an empty grid.
    ''' </summary>
    Private Sub btnUpdDiscount_Click(sender As Object, e As EventArgs) Handles btnUpdDiscount.Click
        If dgwAutoDiscount.RowCount > 0 Then
            Dim clsMmbr As New clsMembership
            Dim strPOSDisc As String = dgwAutoDiscount.Item("pos_discount_uuid", dgwAutoDiscount.CurrentRow.Index).Value.ToString
            clsMmbr.updAutoDiscount(strPOSDisc, chkIncludeCurrentReceipt.Checked, txtDiscountAmount.Text, cboDiscountType.Text, txtMinumumPurchase.Text, cboForSame.Text, cboCategoryDiscount.SelectedValue, nuMinQty.Value, chkEnableMemberDiscount.Checked, txtDiscTitle.Text, nuDiscPriority.Value)
            MsgBox("Discount updated successfully")
            clsMmbr.populateAutoDiscount(dgwAutoDiscount, selected_mem.membership_category_uuid, strPOSDisc)
        End If
    End Sub

    Private Sub btnDelDiscount_Click(sender As Object, e As EventArgs) Handles btnDelDiscount.Click
        If dgwAutoDiscount.RowCount > 0 Then
            Dim clsMmbr As New clsMembership
            clsMmbr.delAutoDiscount(dgwAutoDiscount.Item("pos_discount_uuid", dgwAutoDiscount.CurrentRow.Index).Value.ToString)
            MsgBox("Discount deleted successfully")
            ' The refresh gets an empty discount uuid because the edited row no longer exists.
            clsMmbr.populateAutoDiscount(dgwAutoDiscount, selected_mem.membership_category_uuid, "")
        End If
    End Sub

    ''' <summary>
    ''' Copies the clicked discount row back into the editors so it can be changed with Update.
    ''' </summary>
    Private Sub dgwAutoDiscount_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwAutoDiscount.CellClick

        txtMinumumPurchase.Text = dgwAutoDiscount.Item("minimum_purchase", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        txtDiscountAmount.Text = dgwAutoDiscount.Item("discount_amount", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        cboDiscountType.Text = dgwAutoDiscount.Item("discount_type", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        cboForSame.Text = dgwAutoDiscount.Item("sales_sum_range", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        ' The grid shows flags as "Yes"/other text; only "Yes" checks the box.
        chkIncludeCurrentReceipt.Checked = If(dgwAutoDiscount.Item("include_current_receipt", dgwAutoDiscount.CurrentRow.Index).Value.ToString = "Yes", 1, 0)
        cboCategoryDiscount.SelectedValue = dgwAutoDiscount.Item("categoryuuid", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        nuMinQty.Value = dgwAutoDiscount.Item("min_qty", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        chkEnableMemberDiscount.Checked = If(dgwAutoDiscount.Item("discount_enabled", dgwAutoDiscount.CurrentRow.Index).Value.ToString = "Yes", 1, 0)
        txtDiscTitle.Text = dgwAutoDiscount.Item("discount_title", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        nuDiscPriority.Value = dgwAutoDiscount.Item("discount_priority", dgwAutoDiscount.CurrentRow.Index).Value.ToString
        ' A discount with a product category is shown as category-based; one with an empty
        ' category is shown as sales-based.
        If dgwAutoDiscount.Item("categoryuuid", dgwAutoDiscount.CurrentRow.Index).Value.ToString <> "" Then
            rdoChooseCategory.Checked = True
            rdoChooseSales.Checked = False
        Else
            rdoChooseCategory.Checked = False
            rdoChooseSales.Checked = True
        End If
    End Sub

    Private Sub rdoChooseSales_CheckedChanged(sender As Object, e As EventArgs) Handles rdoChooseSales.CheckedChanged
    End Sub

    Private Sub rdoChooseCategory_CheckedChanged(sender As Object, e As EventArgs) Handles rdoChooseCategory.CheckedChanged
    End Sub

    ''' <summary>
    ''' Contact nodes have no Tag, so mem is Nothing and the editors and discount grid stay as they
    ''' were.
    ''' </summary>
    Private Sub treeMemCategory_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles treeMemCategory.AfterSelect
        Dim mem As clsMembership.membership_category = e.Node.Tag

        If Not mem Is Nothing Then
            ' Records the selection for the discount buttons before filling the editors.
            selected_mem.membership_category = mem.category_desc
            selected_mem.membership_category_uuid = mem.membership_category_uuid


            txtMemCat.Text = selected_mem.membership_category
            chkEnableMemberDiscount.Checked = If(mem.enable_member_discount = 1, 1, 0)
            txtDiscountAmount.Text = mem.member_discount_amount
            cboDiscountType.Text = mem.member_discount_type
            cboParentCategory.SelectedValue = mem.upper_cat_uuid
            txtMinumumPurchase.Text = mem.member_minimun_purchase.ToString
            cboForSame.Text = mem.member_sales_sum_range.ToString
            cboMemStatus.Text = mem.status
            nuMaxPrepaidEachDay.Value = mem.limit_prepaid_limit_day
            nuMaxPrepaidEachTrans.Value = mem.limit_prepaid_each_trans
            cboMaxPrepaidEachTransType.Text = mem.limit_prepaid_each_trans_type


            ' Overrides the checkbox state that cboForSame's handler may have set when its text
            ' changed just above.
            If mem.member_sales_sum_range.ToString = "1" Then
                chkIncludeCurrentReceipt.Checked = True
            Else

                chkIncludeCurrentReceipt.Checked = False
            End If

            Dim clsMmbr As New clsMembership
            ' Shows the discounts saved for this category.
            clsMmbr.populateAutoDiscount(dgwAutoDiscount, selected_mem.membership_category_uuid, "")



        End If
    End Sub

    ''' <summary>
    ''' Saves the editor values into the selected node's record and persists it with updateMemCat.
    ''' </summary>
    Private Sub UpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateToolStripMenuItem.Click
        If expired = True Then

            Dim frmTopMsg As New frmTopMsgBox
            frmTopMsg.showMsg("Your online account may be expired", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If

        Dim tvc As TreeNode = treeMemCategory.SelectedNode
        Dim mem As clsMembership.membership_category = tvc.Tag

        ' A blank parent skips both checks; otherwise the category cannot be its own parent or be
        ' moved under one of its own subcategories.
        If cboParentCategory.SelectedValue <> "" Then
            If mem.membership_category_uuid = cboParentCategory.SelectedValue Then
                Dim frmTopMsg As New frmTopMsgBox
                frmTopMsg.showMsg("Parent category cannot be category itself", True, "Ok", True, "", False, "", False, 1300, False, True)

                Exit Sub
            End If
            Dim chMembership As New clsMembership
            ' The text returned for the chosen parent, minus the parent's own uuid, is searched
            ' for this category's uuid; a match means the move would form a loop.
            Dim memCatid As String = chMembership.getMemberCategoryRecurruuid(cboParentCategory.SelectedValue.ToString, "")

            memCatid = memCatid.Replace(cboParentCategory.SelectedValue, "")
            If memCatid.Contains(mem.membership_category_uuid) Then
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Selected parent category is a subcategory of this category", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

        End If

        ' mem is the object held in the node's Tag, so these assignments change the shared record
        ' in MemCatArr directly.
        mem.category_desc = txtMemCat.Text

        If chkEnableMemberDiscount.Checked = True Then
            mem.enable_member_discount = 1
        Else
            mem.enable_member_discount = 0
        End If

        ' Only set when checked; when unchecked, the record keeps its earlier value.
        If chkIncludeCurrentReceipt.Checked = True Then
            mem.member_today_sales_sum = 1
        End If

        ' Val turns non-numeric text into 0.
        mem.member_discount_amount = Val(txtDiscountAmount.Text)
        mem.member_discount_type = cboDiscountType.Text
        mem.member_minimun_purchase = Val(txtMinumumPurchase.Text)
        mem.status = cboMemStatus.Text
        mem.member_sales_sum_range = cboForSame.Text
        mem.limit_prepaid_limit_day = nuMaxPrepaidEachDay.Value
        mem.limit_prepaid_each_trans = nuMaxPrepaidEachTrans.Value
        mem.limit_prepaid_each_trans_type = cboMaxPrepaidEachTransType.Text

        ' A new parent moves the node, so the tree is rebuilt from fresh data. Otherwise only the
        ' node's text and colour are updated.
        Dim changedParent As Boolean = False
        If mem.upper_cat_uuid <> cboParentCategory.SelectedValue Then
            mem.upper_cat_uuid = cboParentCategory.SelectedValue
            changedParent = True
        End If

        Dim chMembership2 As New clsMembership

        Call chMembership2.updateMemCat(mem)

        If changedParent = True Then
            MemCatArr = chMembership2.populateTreeMemCatArr()

            treeMemCatPreload = chMembership2.populateTreeMemCat(True, MemCatArr)
            Call populateTreeMemCat(True)
        Else
            tvc.Text = mem.category_desc
            If mem.status = "Active" Then
                tvc.ForeColor = Color.Black
            Else
                tvc.ForeColor = Color.Gray

            End If
        End If


        MsgBox("Data updated")

    End Sub

    ''' <summary>
    ''' Creates a category from the editor values under a new GUID, then reloads the lists and
    ''' redraws the tree so the new node appears in its place.
    ''' </summary>
    Private Sub SaveAsNewMemberCategoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsNewMemberCategoryToolStripMenuItem.Click
        If expired = True Then
            MsgBox("Your online account may be expired", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd


        Dim chMembership As New clsMembership.membership_category
        chMembership.membership_category_uuid = System.Guid.NewGuid.ToString
        chMembership.companyid = WELSALIX3x.companyid
        chMembership.category_desc = txtMemCat.Text
        ' Empty numeric fields are stored as "0".
        chMembership.member_discount_amount = If(txtDiscountAmount.Text = "", "0", txtDiscountAmount.Text)
        chMembership.member_discount_type = cboDiscountType.Text
        chMembership.member_minimun_purchase = If(txtMinumumPurchase.Text = "", "0", txtMinumumPurchase.Text)
        ' Both flags are set only when checked and otherwise keep the record type's default.
        If chkIncludeCurrentReceipt.Checked = True Then
            chMembership.member_today_sales_sum = 1
        End If
        If chkEnableMemberDiscount.Checked = True Then
            chMembership.enable_member_discount = 1
        End If
        chMembership.upper_cat_uuid = cboParentCategory.SelectedValue
        chMembership.limit_prepaid_limit_day = nuMaxPrepaidEachDay.Value
        chMembership.limit_prepaid_each_trans = nuMaxPrepaidEachTrans.Value
        chMembership.limit_prepaid_each_trans_type = cboMaxPrepaidEachTransType.Text

        MsgBox("Data inserted")

        Dim chMembership2 As New clsMembership
        Call chMembership2.newMemCat(chMembership)
        MemCatArr = chMembership2.populateTreeMemCatArr()
        treeMemCatPreload = chMembership2.populateTreeMemCat(True, MemCatArr)
        Call populateTreeMemCat(True)
    End Sub

    ''' <summary>
    ''' Contact nodes keep the raw customer uuid as Name (only category names get a parent prefix),
    ''' so it can be passed straight to the edit form.
    ''' </summary>
    Private Sub editContact(sender As Object, e As EventArgs)
        Dim tvc As TreeNode = treeMemCategory.SelectedNode

        Dim w As New frmContactEdit
        w.customeruuid = tvc.Name
        w.clearTextBox()
        w.Show()
    End Sub

    ''' <summary>
    ''' Builds a new context menu on each right click, based on the node selected by NodeMouseClick.
    ''' </summary>
    Private Sub treeMemCategory_MouseClick(sender As Object, e As MouseEventArgs) Handles treeMemCategory.MouseClick
        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            Dim cms As New ContextMenuStrip

            Dim tvc As TreeNode = treeMemCategory.SelectedNode


            ' Image index 1 marks contact nodes; anything else is treated as a category.
            If tvc.ImageIndex = 1 Then
                Dim addNodeMenu As ToolStripItem = cms.Items.Add("Edit Contact")
                addNodeMenu.Tag = "Edit Contact"
                AddHandler addNodeMenu.Click, AddressOf editContact
            Else
                ' Delete_Click reads the selected node rather than this Tag.
                Dim deleteNodeMenu As ToolStripItem = cms.Items.Add("Delete Category")
                deleteNodeMenu.Tag = tvc.Name
                AddHandler deleteNodeMenu.Click, AddressOf Delete_Click
            End If

            cms.Show(treeMemCategory, New Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Makes any mouse click, including a right click, select the node so the menu and handlers act
    ''' on it.
    ''' </summary>
    Private Sub treeMemCategory_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles treeMemCategory.NodeMouseClick
        treeMemCategory.SelectedNode = e.Node
    End Sub
End Class
