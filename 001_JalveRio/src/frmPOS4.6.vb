' Builds the point-of-sale touch menu: a searchable item lookup filled from a grouped SQL query, a
' row of top-level category buttons, and, after a category or type is picked, a breadcrumb bar
' plus type, subcategory and item buttons inside genPanel. Control runs from a category button's
' MouseDown through buildBreadCrumb to populate_type_panel, and breadcrumb and type buttons
' re-enter the same route. genPanel is the shared surface: each click clears it before refilling,
' and buildBreadCrumb repositions and resizes it below the crumb bar. Button Tags carry the state
' between clicks, either a category uuid or "categoryuuid~~typeuuid" for type buttons, which the
' handlers split back apart.
Imports System.Data.SqlClient
Imports System.IO
Imports ixlavel
Imports JalveRio.CommonTools

Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

#Region "Merge Code"


    ''' <summary>
    ''' Runs one grouped query for the company's sellable items at the current location and binds
    ''' the result to the passed lookup editor and its grid view, configuring both in place so the
    ''' popup filters on the combined search_string column.
    ''' </summary>
    Public Sub populateItemCombo(ByVal categoryuuid As String, ByRef glueItemName_suggest As DevExpress.XtraEditors.GridLookUpEdit, ByRef gvItemName_suggest As DevExpress.XtraGrid.Views.Grid.GridView)
        Dim varHideAllCategories As Boolean = WELSALIXAdmin3x.varHideAllCategories
        Dim dt As DataTable
        Dim dic_prepaid_item As String = Me.dic_prepaid_item
        Dim sql, sqlOnHand, sqlOnHandGroupBy As String
        Dim dic_redemption_item As String = Me.dic_redemption_item
        sqlOnHandGroupBy = ""
        sqlOnHand = ""
        ' The on-hand column and its join are added together because sqlOnHand refers to the alias
        ' ioc that only the join defines; the cache row is matched to the current location through
        ' the same @locuuid parameter.
        If WELSALIXAdmin3x.varIncItemOnHandSearch Then
            sqlOnHand &= " , coalesce(max(ioc.onhand), 0) as onhand "
            sqlOnHandGroupBy &= " Left Join inventoryitem_onhand_cache ioc On ioc.itemuuid = i.itemuuid and ioc.locuuid = @locuuid "
        End If
        Dim search_string As String = ""
        ' search_string joins each enabled field in braces into one text, for example code A100
        ' with description Cola gives "{A100}{Cola}", so a single Contains filter can match
        ' against any of the enabled fields.
        search_string = "'{' + i.itemcode + '}'"
        If WELSALIXAdmin3x.varIncItemDescSearch Then
            ' itemdesc, price and on-hand are wrapped in max() because the query groups only by
            ' itemcode and itemuuid, so every other column must be aggregated.
            search_string &= " + '{' + max(i.itemdesc) + '}' "
        End If
        If WELSALIXAdmin3x.varIncItemPriceSearch Then
            search_string &= " + '{' + convert(nvarchar(50), max(itemprice.price)) + '}' "
        End If
        If WELSALIXAdmin3x.varIncItemOnHandSearch Then
            search_string &= " + '{' + convert(nvarchar(50), coalesce(max(ioc.onhand), 0)) + '}' "
        End If

        ' Filters to the company, price rows for this location or marked allbranch, offline other
        ' than 3, min_qty of -1, 0 or null, items not Inactive, pos_sequence other than '-2', and
        ' not the prepaid or redemption items; grouping folds several price rows of one item into
        ' a single row carrying the highest price.
        sql = "Select i.itemuuid, " & search_string & " as search_string, i.itemcode as itemcode, max(i.itemdesc) as itemdesc, max(itemprice.price) as price " & sqlOnHand & "From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid " & sqlOnHandGroupBy & "" _
        & "Where i.companyid = @companyid And (itemprice.locuuid = @locuuid" & _
        " or itemprice.allbranch=1) and " & _
        " (itemprice.offline <> 3 or itemprice.offline is null) and (min_qty = -1 or min_qty = 0 or min_qty is null) and " & _
        " (i.status <> 'Inactive' or i.status is null) and i.pos_sequence !='-2' and " & _
        " (i.itemuuid <> @prepaid_item and i.itemuuid <> @redemption_item) " & _
        " group by i.itemcode,i.itemuuid order by i.itemcode"

        ' The command timeout is raised to 600 seconds for this query.
        Dim adap As SqlDataAdapter = getAdp(sql)
        adap.SelectCommand.CommandTimeout = 600
        ' Each Nothing value is replaced with an empty string so AddWithValue never receives a
        ' null parameter value.
        adap.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adap.SelectCommand.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
        adap.SelectCommand.Parameters.AddWithValue("@prepaid_item", If(dic_prepaid_item, ""))
        adap.SelectCommand.Parameters.AddWithValue("@redemption_item", If(dic_redemption_item, ""))
        dt = New DataTable
        adap.Fill(dt)

        ' The editor shows search_string but stores itemuuid as its value, and
        ' AcceptEditorTextAsNewValue keeps typed text that matches no row as the editor value.
        With glueItemName_suggest
            .Properties.DataSource = dt
            .Properties.DisplayMember = "search_string"
            .Properties.ValueMember = "itemuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True

            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            ' PopulateViewColumns creates the grid columns from dt, which the named column lookups
            ' in the next block depend on.
            .Properties.PopulateViewColumns()
            .Properties.AcceptEditorTextAsNewValue = True
        End With

        With gvItemName_suggest
            .RefreshData()
            .OptionsView.ShowAutoFilterRow = False
            .OptionsView.RowAutoHeight = True
            Dim memoEdit As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
            ' itemuuid and search_string are hidden from the grid and the customization form;
            ' search_string still drives filtering as the display member.
            With .Columns("itemuuid")
                .Visible = False
                .OptionsColumn.ShowInCustomizationForm = False
            End With
            With .Columns("search_string")
                .Visible = False
                .OptionsColumn.ShowInCustomizationForm = False
            End With
            ' Item code and description share one memo editor, and with RowAutoHeight long text
            ' wraps onto taller rows.
            With .Columns("itemcode")
                .Caption = "Item"
                .Width = 200
                .OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                .ColumnEdit = memoEdit
            End With
            With .Columns("itemdesc")
                .Caption = "Description"
                .Width = 200
                .Visible = WELSALIXAdmin3x.varIncItemDescSearch
                .OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                .ColumnEdit = memoEdit
                .OptionsColumn.ShowInCustomizationForm = WELSALIXAdmin3x.varIncItemDescSearch
            End With
            With .Columns("price")
                .Caption = "Price"
                .Width = 80
                .Visible = WELSALIXAdmin3x.varIncItemPriceSearch
                .OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                .OptionsColumn.ShowInCustomizationForm = WELSALIXAdmin3x.varIncItemPriceSearch
            End With

            ' The onhand column exists only when the query selected it, hence the same setting
            ' guards this block.
            If WELSALIXAdmin3x.varIncItemOnHandSearch Then
                With .Columns("onhand")
                    .Caption = "On Hand"
                    .Width = 80
                    .Visible = WELSALIXAdmin3x.varIncItemOnHandSearch
                    .OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                    .OptionsColumn.ShowInCustomizationForm = WELSALIXAdmin3x.varIncItemOnHandSearch
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Adds a button for each enabled top-level category from the cached sysDS table
    ''' dic_catuuid_btn; the buttons go into genPanel, while p is only suspended and resumed around
    ''' the loop.
    ''' </summary>
    Public Sub populateCategoryButton(ByRef populatingCategory As Boolean, ByRef p As FlowLayoutPanel)
        If p Is Nothing Then Exit Sub
        p.SuspendLayout()

        If WELSALIXAdmin3x.varHideAllCategories Then
            Exit Sub
        End If

        Dim c As Integer = 0
        For Each row As DataRow In sysDS.Tables("dic_catuuid_btn").Rows
            ' c counts only buttons actually created, so skipped rows do not use up the limit of
            ' 299.
            If c = 299 Then Exit For
            Dim length As Integer = 10
            Dim categoryuuid As String = row.Item("categoryuuid").ToString
            Dim category As String = row.Item("category").ToString
            Dim str As String = row.Item("colour").ToString
            Dim backColor As Color
            Dim catImage As String = row.Item("category_image").ToString
            Dim parent_uuid As String = row.Item("parent_catuuid").ToString
            Dim disable As Integer = CInt(row.Item("disable"))

            ' Rows with a parent are subcategories and are shown later by populateSubCategoryBtn;
            ' a disable value of 1 hides the category.
            If Not parent_uuid = "" Or disable = 1 Then Continue For

            ' An empty colour gives a transparent button; otherwise the stored text is resolved by
            ' Color.FromName.
            backColor = If(str = "", Color.Transparent, Color.FromName(str))

            ' btnCatProp(0) serves only as a template for the new button's width and height.
            newCategoryButton(category, categoryuuid, btnCatProp(0), genPanel, backColor, catImage)
            c += 1
        Next
        p.ResumeLayout()
    End Sub


    ''' <summary>
    ''' Creates one category button sized from the template, doubles each ampersand so WinForms
    ''' shows it instead of treating it as a mnemonic, stores the category uuid in Tag and wires
    ''' MouseDown.
    ''' </summary>
    Private Sub newCategoryButton(ByVal text As String, ByVal tag As String, ByRef btnCategory As Button, ByRef p As FlowLayoutPanel, ByVal backColor As Color, ByVal catImage As String)
        Try
            Dim b As New Button
            With b
                .Font = New Font("Microsoft Sans Serif", WELSALIXAdmin3x.varItemBtnFontSize, FontStyle.Regular)
                .BackColor = backColor
                ' The text colour is derived from the background by InvertColor so the caption
                ' stays readable on any button colour.
                .ForeColor = InvertColor(backColor)
                .Width = btnCategory.Width
                .Height = btnCategory.Height
                .Text = text.Replace("&", "&&")
                .Tag = tag
                .BringToFront()
                .Margin = New Padding(1)

                If WELSALIXAdmin3x.varButtonImage Then
                    Try
                        Dim img As Image
                        ' The image is looked up under generalImgPath\category; a missing file
                        ' leaves a text-only button, and any load error is swallowed so the button
                        ' is still added.
                        Dim i_path As String = generalImgPath & "\category\" & catImage

                        If Not i_path = "" And File.Exists(i_path) Then
                            Dim b_img As Image = Bitmap.FromFile(i_path)
                            ' The image is scaled to the button height less 20, leaving the bottom
                            ' of the button free for the caption.
                            img = resizePhoto(b_img, WELSALIXAdmin3x.varItemBtnHeight - 20)
                            .Image = img
                            .ImageAlign = ContentAlignment.TopCenter
                            .TextAlign = ContentAlignment.BottomCenter
                        End If

                    Catch ex As Exception

                    End Try
                End If

                ' MouseDown is used rather than Click so the handler can tell a right press (edit
                ' menu) from a normal press (navigate).
                AddHandler .MouseDown, AddressOf btnCategory_idx_MouseDown
            End With
            p.Controls.Add(b)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' A right press opens a one-item context menu at the cursor; any other press clears genPanel,
    ''' rebuilds the breadcrumb for the category and fills its types, subcategories and items.
    ''' </summary>
    Private Sub btnCategory_idx_MouseDown(sender As Object, e As MouseEventArgs)

        Dim b As Button = sender
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim contextMenu As New ContextMenuStrip
            Dim liEditCat As ToolStripItem = contextMenu.Items.Add("Edit Category")
            AddHandler liEditCat.Click, AddressOf liEditCat_click
            contextMenu.Show(b, New Point(e.X, e.Y))

        Else

            Dim categoryuuid As String = b.Tag
            genPanel.Controls.Clear()

            buildBreadCrumb(categoryuuid, genPanel.Parent)

            populate_type_panel(categoryuuid)
        End If
    End Sub

    ''' <summary>
    ''' CatArrCrumbList entries are paths such as "A;Drinks&gt;B;Soda", each segment "uuid;text";
    ''' the chosen path is the one whose last segment holds the requested uuid, so B yields Home,
    ''' Drinks, Soda, and an uuid with no path shows only Home.
    ''' </summary>
    Private Sub buildBreadCrumb(ByVal categoryuuid As String, ByRef panelContainer As Panel)
        Dim foundCrumb As String
        foundCrumb = ""
        For Each crumb As String In CatArrCrumbList
            Dim crumbitem() As String = crumb.Split(">".ToCharArray())
            Dim curUUID, curText As String
            For idx As Integer = 0 To crumbitem.Count - 1
                Dim item As String = crumbitem(idx)
                ' Every segment must contain a ';', since the text part is read from index 1.
                Dim iA() As String = item.Split(";".ToCharArray)
                curUUID = iA(0)
                curText = iA(1)
                ' Only the final segment is compared, so a path where the category is merely an
                ' ancestor is passed over.
                If idx = crumbitem.Count - 1 AndAlso curUUID = categoryuuid Then
                    foundCrumb = crumb
                    Exit For
                End If
            Next
            If Not foundCrumb = "" Then Exit For
        Next

        Dim p As FlowLayoutPanel
        ' An existing panel named "crumbs" is found anywhere below the container and reused after
        ' clearing, so repeated navigation does not stack breadcrumb bars.
        Dim crumbs() As Control = panelContainer.Controls.Find("crumbs", True)
        Dim fHt As Integer = 50


        If crumbs.Count > 0 Then
            p = crumbs(0)
            p.Controls.Clear()
        Else
            p = New FlowLayoutPanel
            p.Name = "crumbs"
            p.Width = genPanel.Width
            p.Height = fHt + 5
            p.Dock = DockStyle.Top
            p.BackColor = genPanel.BackColor

            panelContainer.Controls.Add(p)
        End If
        Dim btnHome As New Button
        With btnHome
            .Width = 80
            .Height = fHt
            .BackColor = Color.Azure
            .ForeColor = Color.Black
            .Text = "Home"
            .Tag = ""
            .FlatStyle = FlatStyle.Flat
            .Margin = New System.Windows.Forms.Padding(1)

        End With
        AddHandler btnHome.Click, AddressOf btnHome_Click
        p.Controls.Add(btnHome)

        If foundCrumb <> "" Then
            Dim CatArr() As String = foundCrumb.Split(">".ToCharArray)

            p.SuspendLayout()
            For Each C As String In CatArr
                Dim catInfo() As String = C.Split(";".ToCharArray)
                Dim btn As Button = New Button
                With btn
                    .Width = 80
                    .Height = fHt
                    .BackColor = Color.Azure
                    .ForeColor = Color.Black
                    .Text = catInfo(1)
                    ' Each crumb button keeps its segment's uuid in Tag so breadCrumb_click can
                    ' rebuild the menu from that level.
                    .Tag = catInfo(0)
                    .FlatStyle = FlatStyle.Flat
                    .Margin = New System.Windows.Forms.Padding(1)
                End With
                AddHandler btn.Click, AddressOf breadCrumb_click
                p.Controls.Add(btn)
            Next

        End If
        p.ResumeLayout()

        ' genPanel sits just under the crumb bar and fills the rest of the container, less 64
        ' under ThirdSplit or 32 otherwise; for example a 600 high container with a 55 high bar
        ' leaves 481 or 513.
        genPanel.Location = New Point(p.Location.X, p.Height)
        genPanel.Width = panelContainer.Width
        If panelContainer.Parent.Name = "ThirdSplit" Then
            genPanel.Height = panelContainer.Height - p.Height - 64
        Else
            genPanel.Height = panelContainer.Height - p.Height - 32
        End If

    End Sub

    ''' <summary>
    ''' Fills genPanel in a fixed order, type buttons first and only when the category has item
    ''' types, then subcategory buttons, then item buttons, which sets the order the buttons appear
    ''' in.
    ''' </summary>
    Public Sub populate_type_panel(ByVal categoryuuid As String)
        If inventory3x_cls.getItemTypeCount(categoryuuid) > 0 Then
            populateTypeBtn(categoryuuid, False, genPanel, btnItemProp(0), True)
        End If
        populateSubCategoryBtn(categoryuuid, genPanel, btnCatProp(0))
        populateItemBtn(categoryuuid, "", True, "", False, genPanel, populatingCategory, btnItemProp(0), True, 0)
    End Sub

    ''' <summary>
    ''' Repeats the navigation of a category press for the uuid in the crumb's Tag; the breadcrumb
    ''' is rebuilt before genPanel is cleared, which is harmless because buildBreadCrumb only moves
    ''' and sizes genPanel.
    ''' </summary>
    Private Sub breadCrumb_click(sender As Object, e As EventArgs)
        Dim categoryuuid As String = sender.tag

        buildBreadCrumb(categoryuuid, genPanel.Parent)
        genPanel.Controls.Clear()

        If inventory3x_cls.getItemTypeCount(categoryuuid) > 0 Then
            populateTypeBtn(categoryuuid, False, genPanel, btnItemProp(0), True)
        End If
        populateSubCategoryBtn(categoryuuid, genPanel, btnCatProp(0))
        populateItemBtn(categoryuuid, "", True, "", False, genPanel, populatingCategory, btnItemProp(0), True, 0)

    End Sub

    ''' <summary>
    ''' Lists the distinct item types of the category's items that have a price row usable at this
    ''' location now, adding one button per type; populatingType is set while running so a nested
    ''' call with the same flag returns at once.
    ''' </summary>
    Public Sub populateTypeBtn(ByVal categoryuuid As String, ByRef populatingType As Boolean, ByRef p_type As Panel, ByRef btnType As Button, Optional ByVal useButton As Boolean = True, Optional ByRef typecount As Integer = 0)
        If populatingType Then Exit Sub

        populatingType = True

        Dim comm0 As SqlCommand = getCmd()
        comm0.Connection.Open()

        ' A price row counts when today falls within effective_fr to effective_to, with missing
        ' ends treated as today, when both ends are blank, when effective_to is before 2010, or
        ' when the current time falls within a set time_from to time_to range; the current date
        ' and time are written into the text rather than passed as parameters.
        comm0.CommandText = "Select i.inventory, t.typename, max(t.item_type_colour) as item_type_colour " & _
                            "From inventoryitem i " & _
                            "Left Join itemprice On i.itemuuid = itemprice.itemuuid " & _
                            "Left Join inventorylocation L On itemprice.locuuid = L.locuuid " & _
                            "Left Join unit On unit.unituuid = itemprice.selling_unit " & _
                            "left Join itemtype t On i.inventory = t.typeuuid " & _
                            "Where i.categoryuuid = @categoryuuid " & _
                            "And i.companyid = @companyid " & _
                            "And (itemprice.locuuid = @locuuid or itemprice.allbranch=1 ) " & _
                            "and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd") & "')or ((itemprice.effective_fr = '' or itemprice.effective_fr is null)  AND (itemprice.effective_to = '' or itemprice.effective_to is null)) or DATEPART(year, itemprice.effective_to) < '2010' or (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)<= '" & Date.Now.ToString("HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) >='" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_from is not null)) " & _
                            " and i.pos_sequence !='-2' and (i.inventory !='' and not i.inventory is null) " & _
                            "and (min_qty = -1 or min_qty = 0 or min_qty is null) and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) " & _
                            "group by i.inventory, t.typename order by t.typename "

        ' The command text goes through tsql_mysql.t_my_select before the parameters are bound.
        comm0.CommandText = tsql_mysql.t_my_select(comm0.CommandText)
        comm0.Parameters.AddWithValue("@categoryuuid", If(categoryuuid, ""))
        comm0.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        comm0.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
        Dim reader1 As SqlDataReader = comm0.ExecuteReader()
        Dim i As Integer = 0
        Dim Tag As String
        Dim clr As Color
        While reader1.Read
            ' At most 199 type buttons are created.
            If i = 199 Then Exit While
            ' The Tag joins the category uuid and the type uuid with "~~" for btnType_idx_Click to
            ' split, and a type without a colour takes the template button's colour.
            Tag = categoryuuid & "~~" & reader1("inventory").ToString
            clr = If(reader1("item_type_colour").ToString = "", btnType.BackColor, Color.FromName(reader1("item_type_colour").ToString))
            newTypeButton(reader1.Item("typename").ToString, Tag, i, reader1("inventory").ToString, p_type, btnType, clr)
            i += 1
        End While
        reader1.Close()
        comm0.Connection.Close()

        populatingType = False
    End Sub

    ''' <summary>
    ''' Builds one type button sized from the template; an empty type name, as the left join to
    ''' itemtype can return, is shown as "N/A".
    ''' </summary>
    Private Sub newTypeButton(ByVal text As String, ByVal tag As String, ByVal typeidx As Integer, ByVal typeuuid As String, ByRef p_type As Panel, ByRef btnType As Button, ByVal backColor As Color)
        Try
            Dim btn As New Button
            With btn
                .Font = New Font("Microsoft Sans Serif", WELSALIXAdmin3x.varItemBtnFontSize, FontStyle.Regular)
                .BackColor = backColor
                .Width = btnType.Width
                .Height = btnType.Height

                If text = "" Then
                    .Text = "N/A"
                Else
                    .Text = text.Replace("&", "&&")
                End If

                .Tag = tag
                .ForeColor = InvertColor(backColor)
                .BringToFront()
                .Margin = New System.Windows.Forms.Padding(1)
                AddHandler .Click, AddressOf btnType_idx_Click
            End With
            p_type.Controls.Add(btn)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Splits the Tag into the category uuid, held in typename, and the type uuid, then rebuilds
    ''' the breadcrumb for that category and shows only that category's items of the chosen type
    ''' before returning focus to txtMfgCode2.
    ''' </summary>
    Private Sub btnType_idx_Click(sender As Object, e As EventArgs)
        Dim typename, typeuuid As String
        Dim tag As String = sender.tag
        Dim tagArr() As String = Split(tag, "~~")
        typename = tagArr(0)
        typeuuid = tagArr(1)
        genPanel.Controls.Clear()

        buildBreadCrumb(typename, genPanel.Parent)

        populateItemBtn(typename, typeuuid, True, "", False, genPanel, populatingCategory, btnItemProp(0), True, 0)
        txtMfgCode2.Focus()
    End Sub

#End Region

End Class
