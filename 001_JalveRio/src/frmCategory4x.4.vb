' Builds the category tree in treeCategory from the preloaded category list, the
' inventoryitem_list_sorted table, the ingredient table and the item-set tables, then writes each
' category's depth back to the itemcategory table. populateTreeCat walks treeCatPreload in order
' and uses the count of "|+|" markers in each entry to decide where its node hangs. Under each
' category it groups items by inventory, lists items without one under an Items node, and gives
' every item its ingredients as a sub-group. After the categories it adds a Sets branch, filled by
' the recursive populateSetNodes, and then the items whose category is empty, at root level.
' treeCatPreload, CatArr, sysDS, dtIngre, itemSetDT and itemSetItemDT must all be loaded before
' the tree is built.
Imports Utility
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns

Partial Public Class frmCategory4x
    Inherits System.Windows.Forms.Form

#Region "Category"

    ''' <summary>
    ''' Rebuilds the whole tree from scratch, so any existing nodes, expansion state and selection
    ''' are lost. Each entry of treeCatPreload is read as markers plus "uuid;name". curNode tracks
    ''' the parent that the next deeper entry is placed under, which is why the entries must arrive
    ''' in depth-first order.
    ''' </summary>
    Private Sub populateTreeCat(ByVal includeItems As Boolean)
        ' Layout is suspended for the many node inserts and resumed only at the end, after the
        ' database level update. An exception in between leaves layout suspended.
        treeCategory.SuspendLayout()
        treeCategory.Nodes.Clear()
        treeCategory.ImageList = imgCat
        Dim rs() As DataRow
        Dim curNode As New TreeNode
        For v As Integer = 0 To treeCatPreload.Count - 1
            Dim tmpstr As String = CStr(treeCatPreload(v))
            ' Only the piece count is used, as the depth: "name" gives 1 piece (top level), and
            ' "|+||+|name" gives 3 pieces (third level).
            Dim slvl() As String = Split(tmpstr, "|+|")
            ' The markers are removed before splitting on ";", so sa(0) is the category uuid and
            ' sa(1) its display name. An entry without ";" would fail on sa(1).
            tmpstr = tmpstr.Replace("|+|", "")
            Dim tmpNode As New TreeNode
            Dim sa() As String = tmpstr.Split(";")
            tmpNode.Name = sa(0)
            tmpNode.Text = sa(1)
            tmpNode.ImageIndex = 0
            tmpNode.SelectedImageIndex = 0

            ' The Tag holds a nodeclass that wraps the matching clsCategory. If no category in
            ' CatArr matches, the Tag stays Nothing, and every child below that copies it also
            ' gets Nothing.
            For Each c As clsCategory In CatArr
                If c.categoryuuid = sa(0) Then
                    Dim nx As New nodeclass
                    nx.category_class = c
                    tmpNode.Tag = nx
                    Exit For
                End If
            Next
            ' Disabled categories stay in the tree but are drawn in gray.
            For Each c As clsCategory In CatArr
                If c.categoryuuid = tmpNode.Name Then
                    If c.disable Then
                        tmpNode.ForeColor = Color.Gray
                    End If
                    Exit For
                End If
            Next
            ' The category uuid is pasted straight into the filter text, so a quote in it would
            ' break the Select expression.
            rs = sysDS.Tables("inventoryitem_list_sorted").Select("categoryuuid='" & tmpNode.Name & "'")
            Dim invArr As ArrayList
            ' When the category has no item rows, it gets neither inventory groups nor an Items
            ' node. It still goes into the tree as an empty category node.
            If rs.GetLength(0) > 0 Then
                invArr = New ArrayList
                For Each r As DataRow In rs
                    If r.Item("inventory").ToString = "" Then Continue For
                    Dim uid As String = r.Item("inventory").ToString
                    Dim tp As String = r.Item("typename").ToString
                    Dim found As Boolean = False
                    ' invArr collects one "uid;typename" entry per distinct inventory, in
                    ' first-seen order, using a linear scan. For example, rows with inventory A,
                    ' B, A give ["A;tA", "B;tB"], and the typename of the first A row is kept.
                    For Each itm As String In invArr
                        Dim tmpU() As String = Split(itm, ";")
                        Dim u As String = tmpU(0)
                        If u = uid Then
                            found = True
                        End If
                    Next
                    If Not found Then
                        invArr.Add(uid & ";" & tp)
                    End If
                Next
                If Not invArr Is Nothing Then
                    For Each itm As String In invArr
                        Dim uid As String = Split(itm, ";")(0)
                        Dim tp As String = Split(itm, ";")(1)
                        ' cx holds the rows of this category and inventory. Its length is the
                        ' count shown in the group label, for example "Drinks (4)".
                        Dim cx() As DataRow = sysDS.Tables("inventoryitem_list_sorted").Select("categoryuuid='" & tmpNode.Name & "' and inventory='" & uid & "'")
                        Dim invNode As New TreeNode
                        ' The group name joins the category uuid and the inventory uuid, so the
                        ' same inventory under two categories gets distinct node names.
                        invNode.Name = tmpNode.Name & uid
                        invNode.Text = tp & " (" & cx.GetLength(0).ToString & ")"
                        invNode.ImageIndex = 3
                        invNode.SelectedImageIndex = 3
                        ' Inventory groups and their item nodes share the category's Tag object,
                        ' so a handler reading Tag from any of them gets the same category.
                        invNode.Tag = tmpNode.Tag
                        tmpNode.Nodes.Add(invNode)
                        For Each r As DataRow In cx
                            If (r.Item("categoryuuid") = tmpNode.Name) Then
                                Dim itmNd As New TreeNode
                                itmNd.Name = r.Item("itemuuid")
                                itmNd.Text = r.Item("itemcode")
                                ' An item is drawn struck through when any one of three conditions
                                ' holds: offline equals 3, pos_sequence equals -2, or status is
                                ' "Inactive".
                                If (r.Item("offline") = 3 Or r.Item("pos_sequence") = -2 Or r.Item("status") = "Inactive") Then
                                    itmNd.NodeFont = New Font("Arial", 10, FontStyle.Strikeout)
                                End If
                                itmNd.ImageIndex = 1
                                itmNd.SelectedImageIndex = 1
                                itmNd.Tag = tmpNode.Tag
                                invNode.Nodes.Add(itmNd)
                                ' Ingredients are looked up by item uuid in dtIngre. The group
                                ' node is added only when there is at least one row, and its label
                                ' shows the row count.
                                Dim r2() As DataRow = dtIngre.Select("itemuuid='" & r.Item("itemuuid") & "'")
                                If r2.GetLength(0) > 0 Then
                                    Dim ing As New TreeNode
                                    ing.Name = "ingredient_group"
                                    ing.Text = "Ingredients (" & r2.GetLength(0).ToString & ")"
                                    ing.ImageIndex = 7
                                    ing.SelectedImageIndex = 7
                                    itmNd.Nodes.Add(ing)

                                    For Each ri In r2
                                        Dim ingItm As New TreeNode
                                        ingItm.Name = ri("ingredtluuid")
                                        ingItm.Text = ri("ingrename") & " " & ri("usage") & " " & ri("unitname")
                                        ingItm.ImageIndex = 8
                                        ingItm.SelectedImageIndex = 8
                                        ing.Nodes.Add(ingItm)
                                    Next
                                End If
                            End If

                        Next
                    Next
                End If
                Dim itemNode As TreeNode
                ' Rows whose inventory is empty or null match neither inventory group above, so
                ' they are gathered here. Both conditions are needed, because the Select filter
                ' treats '' and null as different values.
                Dim r1() As DataRow = sysDS.Tables("inventoryitem_list_sorted").Select("categoryuuid='" & tmpNode.Name & "' and (inventory='' or inventory is null)")
                If r1.GetLength(0) > 0 Then
                    itemNode = New TreeNode
                    ' The "_items" suffix keeps this group's name distinct from the category node
                    ' and from the inventory groups.
                    itemNode.Name = tmpNode.Name & "_items"
                    itemNode.Text = "Items" & " (" & r1.GetLength(0).ToString & ")"
                    itemNode.ImageIndex = 2
                    itemNode.SelectedImageIndex = 2
                    ' Only the group node gets the category's Tag here; the item nodes added below
                    ' it are left without one.
                    itemNode.Tag = tmpNode.Tag
                    tmpNode.Nodes.Add(itemNode)
                    For Each r As DataRow In r1
                        If (r.Item("categoryuuid") = tmpNode.Name) Then
                            Dim itmNd As New TreeNode
                            itmNd.Name = r.Item("itemuuid")
                            itmNd.Text = r.Item("itemcode")
                            If (r.Item("offline") = 3 Or r.Item("pos_sequence") = -2 Or r.Item("status") = "Inactive") Then
                                itmNd.NodeFont = New Font("Arial", 10, FontStyle.Strikeout)
                            End If
                            itmNd.ImageIndex = 1
                            itmNd.SelectedImageIndex = 1
                            itemNode.Nodes.Add(itmNd)
                            Dim r2() As DataRow = dtIngre.Select("itemuuid='" & r.Item("itemuuid") & "'")
                            If r2.GetLength(0) > 0 Then
                                Dim ing As New TreeNode
                                ing.Name = "ingredient_group"
                                ing.Text = "Ingredients (" & r2.GetLength(0).ToString & ")"
                                ing.ImageIndex = 7
                                ing.SelectedImageIndex = 7
                                itmNd.Nodes.Add(ing)

                                For Each ri In r2
                                    Dim ingItm As New TreeNode
                                    ingItm.Name = ri("ingredtluuid")
                                    ingItm.Text = ri("ingrename") & " " & ri("usage") & " " & ri("unitname")
                                    ingItm.ImageIndex = 8
                                    ingItm.SelectedImageIndex = 8
                                    ing.Nodes.Add(ingItm)
                                Next
                            End If
                        End If
                    Next
                End If
            End If
            ' A one-piece entry goes to the root, and any deeper entry goes under curNode.
            ' Insert(0) puts each new node first, so siblings appear in reverse of their preload
            ' order.
            If (slvl.Count = 1) Then
                treeCategory.Nodes.Insert(0, tmpNode)
            Else
                curNode.Nodes.Insert(0, tmpNode)
            End If
            ' Looks ahead one entry to set curNode for it; the last entry needs no lookahead.
            If (v < treeCatPreload.Count - 1) Then
                Dim nxtStr As String = CStr(treeCatPreload(v + 1))
                Dim nxtlvl() As String = Split(nxtStr, "|+|")
                ' Going deeper makes this node the parent. This handles only a step of one level,
                ' so each entry may be at most one level below the entry before it.
                If (nxtlvl.Count > slvl.Count) Then
                    curNode = tmpNode
                ElseIf (nxtlvl.Count < slvl.Count) Then
                    ' Climbs up once per level dropped. For example, from a level-3 entry to a
                    ' level-1 entry the loop runs for 0 to 1 and climbs twice, leaving curNode at
                    ' Nothing; a level-1 entry never uses it.
                    Dim tmps As Integer = 0
                    Dim tmpi As Integer
                    For tmpi = tmps To slvl.Count - (nxtlvl.Count) - 1
                        curNode = curNode.Parent
                    Next
                End If
            End If

        Next

        ' The Sets branch is appended after all category nodes and is built only when item sets
        ' exist. Its Tag is Nothing.
        If itemSetDT.Rows.Count > 0 Then
            Dim nodeItmSets As New TreeNode
            nodeItmSets.Name = "sets"
            nodeItmSets.Text = "Sets (" & itemSetDT.Rows.Count & ")"
            nodeItmSets.ImageIndex = 5
            nodeItmSets.SelectedImageIndex = 5
            nodeItmSets.Tag = Nothing
            treeCategory.Nodes.Add(nodeItmSets)
            ' An empty parent uuid makes populateSetNodes start from the sets that have no parent.
            populateSetNodes("", nodeItmSets)
        End If

        ' Items with an empty category are placed at root level, after the categories and Sets,
        ' using the same inventory grouping as inside a category.
        Dim rs1() As DataRow = sysDS.Tables("inventoryitem_list_sorted").Select("categoryuuid=''")
        ' A single nodeclass with no category assigned is shared as the Tag of all these
        ' root-level nodes. Handlers can use it to tell uncategorised nodes apart from category
        ' nodes.
        Dim nde As New nodeclass
        If rs1.GetLength(0) > 0 Then
            Dim invArr As New ArrayList
            For Each r As DataRow In rs1
                If r.Item("inventory").ToString = "" Then Continue For
                Dim uid As String = r.Item("inventory").ToString
                Dim tp As String = r.Item("typename").ToString
                Dim found As Boolean = False
                For Each itm As String In invArr
                    Dim tmpU() As String = Split(itm, ";")
                    Dim u As String = tmpU(0)
                    If u = uid Then
                        found = True
                    End If
                Next
                If Not found Then
                    invArr.Add(uid & ";" & tp)
                End If
            Next
            If Not invArr Is Nothing Then
                For Each itm As String In invArr
                    Dim uid As String = Split(itm, ";")(0)
                    Dim tp As String = Split(itm, ";")(1)
                    Dim cx() As DataRow = sysDS.Tables("inventoryitem_list_sorted").Select("categoryuuid='' and inventory='" & uid & "'")
                    Dim invNode As New TreeNode
                    ' With no category uuid to prefix it, the group name is the bare inventory
                    ' uuid.
                    invNode.Name = uid
                    invNode.Text = tp & " (" & cx.GetLength(0).ToString & ")"
                    invNode.ImageIndex = 3
                    invNode.SelectedImageIndex = 3
                    invNode.Tag = nde
                    treeCategory.Nodes.Add(invNode)
                    For Each r As DataRow In cx
                        If (r.Item("categoryuuid") = "") Then
                            Dim itmNd As New TreeNode
                            itmNd.Name = r.Item("itemuuid")
                            itmNd.Text = r.Item("itemcode")
                            If (r.Item("offline") = 3 Or r.Item("pos_sequence") = -2 Or r.Item("status") = "Inactive") Then
                                itmNd.NodeFont = New Font("Arial", 10, FontStyle.Strikeout)
                            End If
                            itmNd.ImageIndex = 1
                            itmNd.SelectedImageIndex = 1
                            itmNd.Tag = nde
                            invNode.Nodes.Add(itmNd)
                            Dim r2() As DataRow = dtIngre.Select("itemuuid='" & r.Item("itemuuid") & "'")
                            If r2.GetLength(0) > 0 Then
                                Dim ing As New TreeNode
                                ing.Name = "ingredient_group"
                                ing.Text = "Ingredients (" & r2.GetLength(0).ToString & ")"
                                ing.ImageIndex = 7
                                ing.SelectedImageIndex = 7
                                itmNd.Nodes.Add(ing)

                                For Each ri In r2
                                    Dim ingItm As New TreeNode
                                    ingItm.Name = ri("ingredtluuid")
                                    ingItm.Text = ri("ingrename") & " " & ri("usage") & " " & ri("unitname")
                                    ingItm.ImageIndex = 8
                                    ingItm.SelectedImageIndex = 8
                                    ing.Nodes.Add(ingItm)
                                Next
                            End If
                        End If

                    Next
                Next
            End If

            ' Uncategorised items without an inventory are listed under one root "Items" node
            ' named "_items".
            Dim rNoInv As DataRow() = sysDS.Tables("inventoryitem_list_sorted").Select("categoryuuid='' and (inventory='' or inventory is null)")
            If rNoInv.GetLength(0) > 0 Then
                Dim itmRoot As New TreeNode
                itmRoot.Name = "_items"
                itmRoot.Text = "Items" & " (" & rNoInv.GetLength(0).ToString & ")"
                itmRoot.ImageIndex = 2
                itmRoot.SelectedImageIndex = 2
                itmRoot.Tag = nde
                treeCategory.Nodes.Add(itmRoot)
                For Each r As DataRow In rNoInv
                    If (r.Item("categoryuuid") = "") Then
                        Dim itmNd As New TreeNode
                        itmNd.Name = r.Item("itemuuid")
                        itmNd.Text = r.Item("itemcode")
                        If (r.Item("offline") = 3 Or r.Item("pos_sequence") = -2 Or r.Item("status") = "Inactive") Then
                            itmNd.NodeFont = New Font("Arial", 10, FontStyle.Strikeout)
                        End If
                        itmNd.ImageIndex = 1
                        itmNd.SelectedImageIndex = 1
                        ' Both branches append, because Insert(0) on an empty collection has the
                        ' same effect as Add.
                        If itmRoot.Nodes.Count > 0 Then
                            itmRoot.Nodes.Add(itmNd)
                        Else
                            itmRoot.Nodes.Insert(0, itmNd)
                        End If
                        Dim r3() As DataRow = dtIngre.Select("itemuuid='" & r.Item("itemuuid") & "'")
                        If r3.GetLength(0) > 0 Then
                            Dim ing As New TreeNode
                            ing.Name = "ingredient_group"
                            ing.Text = "Ingredients (" & r3.GetLength(0).ToString & ")"
                            ing.ImageIndex = 7
                            ing.SelectedImageIndex = 7
                            itmNd.Nodes.Add(ing)

                            For Each ri In r3
                                Dim ingItm As New TreeNode
                                ingItm.Name = ri("ingredtluuid")
                                ingItm.Text = ri("ingrename") & " " & ri("usage") & " " & ri("unitname")
                                ingItm.ImageIndex = 8
                                ingItm.SelectedImageIndex = 8
                                ing.Nodes.Add(ingItm)
                            Next
                        End If
                    End If

                Next
            End If
        End If

        '--UPDATE INVALID LVL
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        ' Each category's level in the database is overwritten with the depth taken from its
        ' preload entry. This runs on every tree rebuild, with one UPDATE per category over one
        ' open connection.
        cmd2.Connection.Open()
        For z As Integer = 0 To treeCatPreload.Count - 1
            Dim brstr As String = CStr(treeCatPreload(z))
            Dim lvl() As String = Split(brstr, "|+|")
            brstr = brstr.Replace("|+|", "")
            Dim brNode As New TreeNode
            Dim uuid As String = brstr.Split(";")(0)
            Dim desc As String = brstr.Split(";")(1)

            ' The level is the piece count of the "|+|" split, so a top-level category is stored
            ' as level 1.
            Dim dt As Integer = lvl.Count
            cmd2.CommandText = "Update itemcategory set level=@level where categoryuuid=@categoryuuid"
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@level", dt.ToString)
            cmd2.Parameters.AddWithValue("@categoryuuid", uuid)
            ' Uuids that have no itemcategory row update nothing and raise no error. An exception
            ' here skips the Close below and leaves the connection open.
            cmd2.ExecuteNonQuery()
        Next
        cmd2.Connection.Close()
        treeCategory.ResumeLayout()
    End Sub

#End Region

    ''' <summary>
    ''' Recursively adds the child sets of parentuuid under nd, or at the root when nd is Nothing.
    ''' Under each set node it adds that set's items and then its own child sets. The recursion ends
    ''' only if the set parent links contain no cycle.
    ''' </summary>
    Private Sub populateSetNodes(parentuuid As String, ByRef nd As TreeNode)
        Dim strfilter As String = "parentuuid='" & parentuuid & "'"
        ' For the root call the filter becomes "parentuuid='' or parentuuid is null", so sets with
        ' either an empty or a null parent count as top level.
        If parentuuid = "" Then
            strfilter = strfilter & parentuuid & " or parentuuid is null "
        End If
        Dim r1() As DataRow = itemSetDT.Select(strfilter)
        For Each sr1 As DataRow In r1
            ' sr2 counts only the direct child sets, not the items; the count is shown in the
            ' label only when it is non-zero.
            Dim sr2() As DataRow = itemSetDT.Select("parentuuid='" & sr1("itemsetuuid") & "'")
            Dim nd1 As New TreeNode
            nd1.Name = sr1("itemsetuuid")
            If sr2.Count > 0 Then
                nd1.Text = sr1("setname") & " (" & sr2.Count & ")"
            Else
                nd1.Text = sr1("setname")
            End If
            nd1.ImageIndex = 5
            nd1.SelectedImageIndex = 5
            ' A set node's Tag is its parent uuid, which may be DBNull for a top-level set. A set
            ' item's Tag is its own set's uuid.
            nd1.Tag = sr1("parentuuid")
            If nd Is Nothing Then
                treeCategory.Nodes.Add(nd1)
            Else
                nd.Nodes.Add(nd1)
            End If
            ' Items are linked to the set by itemsetuuid. Each item node is named by isetuuid and
            ' shows the itemcode.
            Dim filter2 As String = "itemsetuuid='" & sr1("itemsetuuid") & "'"
            For Each sr3 As DataRow In itemSetItemDT.Select(filter2)
                Dim itemnd As New TreeNode
                itemnd.Name = sr3("isetuuid")
                itemnd.Text = sr3("itemcode")
                itemnd.ImageIndex = 6
                itemnd.SelectedImageIndex = 6
                itemnd.Tag = sr3("itemsetuuid")
                nd1.Nodes.Add(itemnd)
            Next

            ' Recurses with this set's uuid. The item nodes are added first, so child set nodes
            ' follow them under the same parent.
            populateSetNodes(nd1.Name, nd1)
        Next
    End Sub

End Class
