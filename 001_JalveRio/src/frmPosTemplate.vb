''' <summary>
''' Maintains point-of-sale item templates: a grid of templates (name, default flag, item count),
''' and for the chosen template two item grids, one for items already linked to it and one for items
''' that are not, with the second optionally filtered by category. The form-level
''' selectedTemplateuuid ties these together: a click on a template sets it and reloads both item
''' grids, and the move buttons insert or delete pos_template_items rows for it and then reload both
''' grids. The text of btnNew ("New", "Save", "Update") acts as the form's mode switch between
''' creating and saving. Two public methods let other forms fill a combo box with templates and load
''' a template's items into the POS table.
''' </summary>
Public Class frmPosTemplate
    ''' <summary>
    ''' The template being edited. An empty string means none is chosen or a new template is being
    ''' entered, and every item-list refresh exits early in that case.
    ''' </summary>
    Dim selectedTemplateuuid As String = ""
    ''' <summary>
    ''' One-shot category filter for the "without" list. btnFilter sets it, and
    ''' populateNotTemplateItem resets it to "" after use, so the next refresh shows every category
    ''' again.
    ''' </summary>
    Dim categoryuuid As String = ""
    ''' <summary>
    ''' Rebuilds the template grid from scratch, including its columns, so repeated calls never
    ''' duplicate columns. It then re-marks the row of selectedTemplateuuid so the current choice
    ''' stays visible after a save.
    ''' </summary>
    Public Sub populatePosTemplate()
        Dim recnum As Integer
        Dim cmd1 As SqlClient.SqlCommand
        Dim result1 As SqlClient.SqlDataReader
        cmd1 = getCmd()
        cmd1.Connection.Open()
        ' The left join keeps templates with no linked items, and coalesce turns their count into
        ' 0. The inner subquery only counts links whose itemuuid exists in inventoryitem, and
        ' unlike the item lists it applies no offline filter. A null template_default becomes ''
        ' so it reads as "No" below.
        cmd1.CommandText = "select p.template_uuid, p.template_name," & _
                           "coalesce(template_default,'') as template_default , " & _
                           "coalesce(itemcount, 0) as itemcount from pos_template p " & _
                           "left join(select template_uuid,count(i.itemuuid) as " & _
                           "itemcount from inventoryitem i, pos_template_items pti" & _
                           " where  i.itemuuid = pti.itemuuid group by template_uuid) t" & _
                           " on p.template_uuid = t.template_uuid"

        result1 = cmd1.ExecuteReader

        dgwTemplate.Columns.Clear()
        dgwTemplate.Rows.Clear()
        dgwTemplate.ClearSelection()
        dgwTemplate.Columns.Add("no", "No")
        dgwTemplate.Columns("no").Width = 40
        dgwTemplate.Columns("no").ReadOnly = True
        dgwTemplate.Columns.Add("template_uuid", "template_uuid")
        dgwTemplate.Columns("template_uuid").Visible = False
        dgwTemplate.Columns.Add("template_name", "Name")
        dgwTemplate.Columns("template_name").Width = 150
        dgwTemplate.Columns("template_name").ReadOnly = True
        dgwTemplate.Columns.Add("template_default", "Default")
        dgwTemplate.Columns("template_default").Width = 50
        dgwTemplate.Columns("template_default").ReadOnly = True
        dgwTemplate.Columns.Add("itemcount", "Item Count")
        dgwTemplate.Columns("itemcount").Width = 50
        dgwTemplate.Columns("itemcount").ReadOnly = True

        recnum = 1
        While result1.Read
            Dim template_name As String = result1.Item("template_name")
            Dim template_uuid As String = result1.Item("template_uuid")
            Dim itemcount As String = result1.Item("itemcount")
            Dim defaultStrr As String
            ' Only the stored value "1" shows as "Yes". saveTemplate writes 1 or 0, and cboDefault
            ' later reads this "Yes"/"No" text back.
            If result1.Item("template_default") = "1" Then
                defaultStrr = "Yes"
            Else
                defaultStrr = "No"
            End If
            dgwTemplate.Rows.Add(recnum, template_uuid, template_name, defaultStrr, itemcount)
            If template_uuid = selectedTemplateuuid Then
                ' Rows are added in order to an emptied grid, so the row for recnum n sits at
                ' index n - 1.
                dgwTemplate.Rows(recnum - 1).Selected = True
            End If
            recnum += 1
        End While
        ' When a template is chosen, the selection on the first row is cleared so that the matched
        ' row stands out.
        If selectedTemplateuuid <> "" Then
            dgwTemplate.Rows(0).Selected = False
        End If
        result1.Close()
        cmd1.Connection.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        clear()
    End Sub

    ''' <summary>
    ''' Puts the editor back into "New" mode: the name box is read-only and blank, no template is
    ''' chosen, and both item grids lose their rows and columns. The template grid is left as it is.
    ''' </summary>
    Private Sub clear()

        txtTemplateName.Text = ""
        txtTemplateName.ReadOnly = True
        selectedTemplateuuid = ""
        dgwItemsWith.Columns.Clear()
        dgwItemsWith.Rows.Clear()
        dgwItemsWithout.Columns.Clear()
        dgwItemsWithout.Rows.Clear()
        btnNew.Text = "New"
    End Sub

    ''' <summary>
    ''' Fills the "without" grid with items not linked to the chosen template, skipping items whose
    ''' offline value is '3'. When categoryuuid is set, it keeps only that category and its direct
    ''' child categories.
    ''' </summary>
    Private Sub populateNotTemplateItem()
        If selectedTemplateuuid = "" Then
            Exit Sub
        End If
        dgwItemsWithout.Columns.Clear()
        dgwItemsWithout.Rows.Clear()
        dgwItemsWithout.Columns.Add("itemuuid", "itemuuid")
        dgwItemsWithout.Columns("itemuuid").Visible = False
        dgwItemsWithout.Columns.Add("itemcode", "Item")
        dgwItemsWithout.Columns("itemcode").Width = 200
        dgwItemsWithout.Columns.Add("category", "Category")
        dgwItemsWithout.Columns("category").Width = 100

        Dim cmd As SqlClient.SqlCommand
        Dim result As SqlClient.SqlDataReader
        cmd = getCmd()
        cmd.Connection.Open()
        Dim catArr As ArrayList
        catArr = New ArrayList
        If categoryuuid <> "" Then
            catArr.Add(categoryuuid)
        End If
        ' VB evaluates the For upper bound only once, so children added to catArr inside the loop
        ' are not visited. Only the chosen category's direct children are collected, not deeper
        ' levels.
        For i = 0 To catArr.Count - 1 Step 1
            Dim sqlCommand As String
            sqlCommand = "Select categoryuuid from itemcategory ic where " & _
                         "parent_catuuid = @parent_catuuid"
            cmd.CommandText = sqlCommand
            ' The same command is reused for each lookup, so parameters are cleared first. Each
            ' reader is closed before the next ExecuteReader on this connection.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@parent_catuuid", catArr(i))
            Dim result2 As SqlClient.SqlDataReader
            result2 = cmd.ExecuteReader
            While result2.Read
                catArr.Add(result2("categoryuuid").ToString)
            End While
            result2.Close()
        Next
        Dim catParams As ArrayList
        catParams = New ArrayList
        ' One numbered parameter is built per category. For example, A with children B and C gives
        ' catArr [A, B, C] and the condition "And ic.categoryuuid In (@cat0,@cat1,@cat2)", bound
        ' in the loop further down.
        For j = 0 To catArr.Count - 1 Step 1
            catParams.Add("@cat" & j)
        Next
        Dim cat_Str As String
        cat_Str = String.Join(",", catParams.ToArray)
        Dim SQlCreate As String = ""
        Dim cat_condition As String
        cat_condition = "And ic.categoryuuid In (" & cat_Str & ")"
        SQlCreate = "select i.itemuuid, i.itemcode, ic.category from " & _
                    "inventoryitem i, itemcategory ic where  " & _
                    "ic.categoryuuid = i.categoryuuid and i.itemuuid not " & _
                    "in (select itemuuid from pos_template_items where " & _
                    "template_uuid = @template_uuid ) " & _
                    "and (i.offline <> '3' or i.offline is null) " & _
                    If(catArr.Count <> 0, cat_condition, "") & _
                    " order by ic.category, i.itemcode ;"
        cmd.CommandText = SQlCreate
        cmd.Parameters.Clear()
        For j = 0 To catArr.Count - 1 Step 1
            cmd.Parameters.AddWithValue("@cat" & j, catArr(j))
        Next
        cmd.Parameters.AddWithValue("@template_uuid", selectedTemplateuuid)
        result = cmd.ExecuteReader
        While result.Read
            Dim arr As String() = {result("itemuuid"),
                                   result("itemcode"),
                                   result("category")}
            dgwItemsWithout.Rows.Add(arr)
        End While
        result.Close()
        cmd.Connection.Close()
        ' Consumes the filter, so later refreshes after a move or a click list all categories.
        categoryuuid = ""
    End Sub

    ''' <summary>
    ''' Fills the "with" grid with the chosen template's linked items. Offline '3' items are
    ''' excluded and rows are ordered by category, then item code, like the other list. No category
    ''' filter applies here.
    ''' </summary>
    Private Sub populateTemplateItem()
        If selectedTemplateuuid = "" Then
            Exit Sub
        End If
        dgwItemsWith.Columns.Clear()
        dgwItemsWith.Rows.Clear()
        dgwItemsWith.Columns.Add("itemuuid", "itemuuid")
        dgwItemsWith.Columns("itemuuid").Visible = False
        dgwItemsWith.Columns.Add("itemcode", "Item")
        dgwItemsWith.Columns("itemcode").Width = 200
        dgwItemsWith.Columns.Add("category", "Category")
        dgwItemsWith.Columns("category").Width = 100

        Dim cmd As SqlClient.SqlCommand
        Dim result As SqlClient.SqlDataReader
        cmd = getCmd()
        cmd.Connection.Open()
        Dim SQlCreate As String = ""
        SQlCreate = "select i.itemuuid, i.itemcode, ic.category from inventoryitem" & _
                    " i, itemcategory ic where  ic.categoryuuid = i.categoryuuid and" & _
                    " i.itemuuid in (select itemuuid from pos_template_items where" & _
                    " template_uuid = @template_uuid ) and " & _
                    "(i.offline <> '3' or i.offline is null) " & _
                    " order by ic.category, i.itemcode ;"
        cmd.CommandText = SQlCreate
        cmd.Parameters.AddWithValue("@template_uuid", selectedTemplateuuid)
        result = cmd.ExecuteReader
        While result.Read
            Dim arr As String() = {result("itemuuid"),
                                   result("itemcode"),
                                   result("category")}
            dgwItemsWith.Rows.Add(arr)
        End While
        result.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Links each selected "without" item to the current template, giving each link row a fresh
    ''' GUID, then reloads both grids so the item moves across.
    ''' </summary>
    Private Sub btnToRight_Click(sender As Object, e As EventArgs) Handles btnToRight.Click
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        ' Any selected cell is promoted to a full-row selection, so SelectedRows also covers rows
        ' where the user only clicked a single cell.
        For Each cell As DataGridViewCell In dgwItemsWithout.SelectedCells
            dgwItemsWithout.Rows(cell.RowIndex).Selected = True
        Next

        Dim template_uuid As String = selectedTemplateuuid
        Dim sqlCommand As String = ""
        For Each row As DataGridViewRow In dgwItemsWithout.SelectedRows
            Dim itemuuid As String = dgwItemsWithout("itemuuid", row.Index).Value.ToString
            Dim template_item_uuid As String = System.Guid.NewGuid.ToString
            sqlCommand = "insert into pos_template_items(template_item_uuid, itemuuid, template_uuid ) values(" _
                & "@template_item_uuid, @itemuuid, @template_uuid);"
            cmd.CommandText = sqlCommand
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@template_item_uuid", template_item_uuid)
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            cmd.Parameters.AddWithValue("@template_uuid", template_uuid)
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
        populateTemplateItem()
        populateNotTemplateItem()
    End Sub

    ''' <summary>
    ''' Removes the current template's link for each selected "with" item, using the same
    ''' cell-to-row promotion as btnToRight, then reloads both grids.
    ''' </summary>
    Private Sub btnToLeft_Click(sender As Object, e As EventArgs) Handles btnToLeft.Click
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        For Each cell As DataGridViewCell In dgwItemsWith.SelectedCells
            dgwItemsWith.Rows(cell.RowIndex).Selected = True
        Next
        Dim template_uuid As String = selectedTemplateuuid
        Dim sqlCommand As String = ""
        For Each row As DataGridViewRow In dgwItemsWith.SelectedRows
            Dim itemuuid As String = dgwItemsWith("itemuuid", row.Index).Value.ToString
            sqlCommand = "delete from pos_template_items where itemuuid = @itemuuid" _
                & " and template_uuid = @template_uuid;"
            cmd.CommandText = sqlCommand
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            cmd.Parameters.AddWithValue("@template_uuid", template_uuid)
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
        populateTemplateItem()
        populateNotTemplateItem()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If selectedTemplateuuid = "" Then
            Exit Sub
        End If
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        cmd.Parameters.AddWithValue("@template_uuid", selectedTemplateuuid)
        Dim sqlCommand As String = ""
        sqlCommand = "delete from pos_template where template_uuid = @template_uuid;"
        cmd.CommandText = sqlCommand
        cmd.ExecuteNonQuery()
        sqlCommand = "delete from pos_template_items where template_uuid = @template_uuid;"
        cmd.CommandText = sqlCommand
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        selectedTemplateuuid = ""
        populatePosTemplate()
        populateNotTemplateItem()
        populateTemplateItem()
    End Sub

    ''' <summary>
    ''' Acts on btnNew's text. "New" starts a blank, editable template; "Save" or "Update" validates
    ''' the form and saves it.
    ''' </summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        If btnNew.Text = "Save" Or btnNew.Text = "Update" Then
            If cboDefault.Text = "Yes" Then
                ' Only one template may be marked default. Saving "Yes" is refused if any other
                ' row, meaning a different uuid, already shows "Yes". For a new template the uuid
                ' is "", so any existing default blocks the save.
                For Each template As DataGridViewRow In dgwTemplate.Rows
                    If template.Cells("template_default").Value = "Yes" And
                            selectedTemplateuuid <> template.Cells("template_uuid").Value Then
                        MsgBox("You already have a default template.")
                        Exit Sub
                    End If

                Next
            End If
            saveTemplate()
            ' The template grid is refreshed after the save. saveTemplate has set
            ' selectedTemplateuuid, including for inserts, so the saved row is highlighted again.
            populatePosTemplate()
        ElseIf btnNew.Text = "New" Then
            selectedTemplateuuid = ""
            txtTemplateName.ReadOnly = False
            txtTemplateName.Text = ""
            btnNew.Text = "Save"
        End If
    End Sub

    Private Function savePosTemPlate(ByVal templateuuid As String, ByVal templateName As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim sqlCommand As String = ""
        If templateuuid = "" Then
            templateuuid = System.Guid.NewGuid.ToString
            sqlCommand = "Insert into pos_template template_uuid, template_name values (" & _
                        "@template_uuid,@template_name)"
        Else
            sqlCommand = "Update pos_template Set template_name = " & _
                        "@template_name where template_uuid = @template_uuid;"
        End If
        cmd.CommandText = sqlCommand
        cmd.Parameters.AddWithValue("@template_uuid", templateuuid)
        cmd.Parameters.AddWithValue("@template_name", templateName)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Applies the filter only when a combo entry is selected. populateLstItem leaves it at index
    ''' -1, so the button does nothing until the user picks a category.
    ''' </summary>
    Private Sub btnFilter_Click(sender As Object, e As EventArgs) Handles btnFilter.Click
        If cboCategotyList.SelectedIndex <> -1 Then
            categoryuuid = cboCategotyList.SelectedValue.ToString
            populateNotTemplateItem()
        End If
    End Sub

    ''' <summary>
    ''' Loads this company's categories into the filter combo, again skipping offline '3'. An "All
    ''' Category" entry with an empty uuid goes first, and an empty uuid means no category
    ''' restriction.
    ''' </summary>
    Private Sub populateLstItem()
        Dim dt As DataTable
        dt = New DataTable()
        Dim sqlCommand As String = ""
        sqlCommand = "select category_uuid, category_desc from category_display " & _
            "where companyid = @companyid" & _
            " and (offline != '3' or offline is null);"
        Dim da As SqlClient.SqlDataAdapter
        da = getAdp(sqlCommand)
        da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        da.Fill(dt)
        Dim row = dt.NewRow()
        row("category_desc") = "All Category"
        row("category_uuid") = ""
        dt.Rows.InsertAt(row, 0)
        cboCategotyList.DataSource = dt
        cboCategotyList.DisplayMember = "category_desc"
        cboCategotyList.ValueMember = "category_uuid"
        cboCategotyList.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' TopMost follows the admin setting. Templates load first, then the category list.
    ''' </summary>
    Private Sub frmPosTemplate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        populatePosTemplate()
        populateLstItem()
    End Sub

    ''' <summary>
    ''' Updates the chosen template, or inserts one with a new GUID when none is chosen. The default
    ''' flag is written as the literal 1 or 0 built from the cboDefault text.
    ''' </summary>
    Private Sub saveTemplate()
        Dim defaultTest As String
        Dim messageStr As String = "Template updated"
        If cboDefault.Text = "Yes" Then
            defaultTest = 1
        Else
            defaultTest = 0
        End If
        Dim defaultStr As String = defaultTest
        Dim sqlCommand As String = "Update pos_template set template_name = @template_name" &
            ", template_default = " & defaultStr & " where template_uuid = @template_uuid"
        If selectedTemplateuuid = "" Then
            ' Keeps the new GUID as the current template, so the following item moves and
            ' refreshes work on the row just inserted.
            selectedTemplateuuid = System.Guid.NewGuid.ToString
            messageStr = "New Template " & txtTemplateName.Text & " added."
            sqlCommand = "Insert Into pos_template (template_uuid, template_name,template_default) Values(" &
                "@template_uuid,@template_name," & defaultStr & ")"
        End If

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = sqlCommand
        cmd.Parameters.AddWithValue("@template_uuid", selectedTemplateuuid)
        cmd.Parameters.AddWithValue("@template_name", txtTemplateName.Text)

        Try
            cmd.ExecuteNonQuery()
            MsgBox(messageStr)
            cmd.Connection.Close()
        Catch ex As Exception
            ' Works out whether the failed statement was an insert or an update from the SQL text,
            ' for the message shown.
            MsgBox("Failure to " & If(sqlCommand.Contains("Insert"), "add new", "update") & " Template")
        End Try
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Header clicks (row -1) are ignored. A row click loads that template into the editor,
    ''' switches to "Save" mode and fills both item grids.
    ''' </summary>
    Private Sub dgwTemplate_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwTemplate.CellClick
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        selectedTemplateuuid = dgwTemplate.Item("template_uuid", e.RowIndex).Value
        txtTemplateName.Text = dgwTemplate.Item("template_name", e.RowIndex).Value
        txtTemplateName.ReadOnly = False
        cboDefault.Text = dgwTemplate.Item("template_default", e.RowIndex).Value
        btnNew.Text = "Save"
        populateNotTemplateItem()
        populateTemplateItem()
    End Sub

    Private Sub btnSelectAllWithout_Click(sender As Object, e As EventArgs) Handles btnSelectAllWithout.Click
        dgwItemsWithout.SelectAll()
    End Sub

    ''' <summary>
    ''' Cell selections are first widened to whole rows, then every row's selection is flipped. For
    ''' example, with rows 0 and 2 of 4 selected, the result is rows 1 and 3.
    ''' </summary>
    Private Sub btnInvertSelectionWithout_Click(sender As Object, e As EventArgs) Handles btnInvertSelectionWithout.Click
        For Each cell As DataGridViewCell In dgwItemsWithout.SelectedCells
            dgwItemsWithout.Rows(cell.RowIndex).Selected = True
        Next
        For i = 0 To dgwItemsWithout.RowCount - 1 Step 1
            If dgwItemsWithout.Rows(i).Selected Then
                dgwItemsWithout.Rows(i).Selected = False
            Else
                dgwItemsWithout.Rows(i).Selected = True
            End If
        Next
    End Sub

    Private Sub btnSelectAllWith_Click(sender As Object, e As EventArgs) Handles btnSelectAllWith.Click
        dgwItemsWith.SelectAll()
    End Sub

    ''' <summary>
    ''' Same invert logic as the "without" grid, applied to the "with" grid.
    ''' </summary>
    Private Sub btnInvertSelectionWith_Click(sender As Object, e As EventArgs) Handles btnInvertSelectionWith.Click
        For Each cell As DataGridViewCell In dgwItemsWith.SelectedCells
            dgwItemsWith.Rows(cell.RowIndex).Selected = True
        Next
        For i = 0 To dgwItemsWith.RowCount - 1 Step 1
            If dgwItemsWith.Rows(i).Selected Then
                dgwItemsWith.Rows(i).Selected = False
            Else
                dgwItemsWith.Rows(i).Selected = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills the given combo with every template plus a blank first entry, then preselects the
    ''' default template, or the blank entry if there is none.
    ''' </summary>
    Public Sub populateTemplateRecurr(ByRef ctrl As ComboBox)
        Dim dt As DataTable
        dt = New DataTable()
        Dim sqlCommand As String = "select template_uuid, template_name, coalesce(template_default, 0) as template_default " & _
            "from pos_template"

        Dim da As SqlClient.SqlDataAdapter
        da = getAdp(sqlCommand)
        da.Fill(dt)
        Dim row = dt.NewRow()
        row("template_name") = ""
        row("template_uuid") = ""
        dt.Rows.InsertAt(row, 0)
        Dim defaultIndex As Integer = 0
        For Each rw As DataRow In dt.Rows
            ' The blank row has a DBNull default, hence the IsDBNull check. If several rows have
            ' 1, the last one wins. The index counts the blank row too, so for (blank, T1, T2
            ' default) it is 2, which matches the combo position.
            If Not IsDBNull(rw.Item("template_default")) AndAlso
                    rw.Item("template_default") = 1 Then
                defaultIndex = dt.Rows.IndexOf(rw)
            End If
        Next
        ctrl.DataSource = dt
        ctrl.DisplayMember = "template_name"
        ctrl.ValueMember = "template_uuid"
        ctrl.SelectedIndex = defaultIndex
    End Sub


    ''' <summary>
    ''' For each item linked to the template, it calls pos_cls.addItemByMfgCode_tbl on
    ''' frmPOS25x.POStbl, passing the itemuuid with fixed empty, False and 0 arguments. This query
    ''' does not filter out offline items.
    ''' </summary>
    Public Sub loadTemplateToPos(ByVal template_uuid As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select * from pos_template_items where template_uuid = @template_uuid"
        cmd.Parameters.AddWithValue("@template_uuid", template_uuid)
        Dim result As SqlClient.SqlDataReader
        result = cmd.ExecuteReader
        While result.Read
            pos_cls.addItemByMfgCode_tbl(frmPOS25x.POStbl, "", result("itemuuid"), "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, False, 0)
        End While
        result.Close()
        cmd.Connection.Close()
    End Sub

End Class
