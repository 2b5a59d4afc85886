' Backs the item form's price and ingredient tabs. Clicking a row in gvPrice copies that price row
' into the clsItemPriceProperties object shown in propPrice and re-applies the saved property grid
' layout. Moving or resizing gvPrice columns saves the grid layout unless populatingPrices is set.
' On the ingredient page, populateIngre fills the master ingredient list and populateIngreDtl
' fills the ingredients of selectedItemuuid. excludeIngre then removes from the master list every
' ingredient already in the detail list. includeIngre copies selected master rows into the detail
' list, and deleting a detail row runs a database delete straight away.
Imports System.Runtime.Serialization.Formatters.Binary
Imports JalveRio.CustomComparers
Imports JalveRio.Extensions
Imports ixlavel
Imports MultiColumnComboBoxDemo
Imports xwKeyboard.Keyboard
Imports DevExpress.XtraScheduler
Imports CommonTools
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Localization
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraLayout
Imports MySql.Data.MySqlClient
Imports Winsoft
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Parameters
Imports DevExpress.Data.Filtering
Imports JalveRio.BMOCloud
Imports JalveRio.NewForm2
Imports DevExpress.XtraBars
Imports System.Deployment.Application

Partial Public Class frmItem4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when a new price row was loaded into propPrice. It returns False when
    ''' nothing is selected, when the first selected handle is negative, or when the selected
    ''' priceuuid equals selectedItemPriceuuidClicked, so clicking the same row again keeps any
    ''' edits made in propPrice.
    ''' </summary>
    Private Function populateItemPrice() As Boolean
        If gvPrice.SelectedRowsCount <= 0 Then Return False
        If gvPrice.GetSelectedRows()(0) < 0 Then Return False
        Dim verow As DataRow = gvPrice.GetDataRow(gvPrice.GetSelectedRows()(0))
        If verow("priceuuid") <> selectedItemPriceuuidClicked Then
            Dim obj As clsItemPriceProperties = CType(propPrice.SelectedObject, clsItemPriceProperties)
            selectedItemPriceuuid = verow("priceuuid")
            selectedItemPriceuuidClicked = verow("priceuuid")
            selectedItemUnitPrice = verow("unit_price")
            obj.memberCat = verow("membership_category_uuid").ToString
            obj.discType = "Amount"
            If verow("discounttype").ToString = "Percentage" Then obj.discType = "Percentage"
            obj.disc = Val(verow("discount").ToString)
            ' If either date cannot be converted, for example a DBNull field, the exception is
            ' swallowed and the object keeps its earlier values. If only effective_to fails, the
            ' start date is already updated and the end date is not.
            Try
                obj.promoStartDatetime = CDate(verow("effective_fr"))
                obj.promoEndDatetime = CDate(verow("effective_to"))
            Catch ex As Exception

            End Try

            ' Val turns a blank or non-numeric min_qty into 0, so the minimum quantity is always
            ' numeric.
            obj.minQty = If(Val(verow("min_qty")) = 0, 0, Val(verow("min_qty")))
            obj.allowQtyToChange = verow("qty_change")
            ' Codes 1, 2 and 3 become the three labels, and any other value, blank included,
            ' becomes "Both". This is the same mapping gvPrice_CustomDrawCell uses for display.
            If verow("qty_change") = "1" Then
                obj.allowQtyToChange = "Increase Only"
            ElseIf verow("qty_change") = "2" Then
                obj.allowQtyToChange = "Decrease Only"
            ElseIf verow("qty_change") = "3" Then
                obj.allowQtyToChange = "None"
            Else
                obj.allowQtyToChange = "Both"
            End If

            Try
                obj.promoStartTime = CDate(verow("time_from"))
                obj.promoEndTime = CDate(verow("time_to"))
            Catch ex As Exception
                ' Fallback when the stored times cannot be converted: both ends are set to today
                ' with hour and minute zero, giving an empty range until the user edits it.
                obj.promoStartTime = Date.Now.ToString("dd MMM yyyy 00:00")
                obj.promoEndTime = Date.Now.ToString("dd MMM yyyy 00:00")
            End Try
            ' A blank promo_time_type defaults to "Time Range". This value later decides whether
            ' the time range rows are enabled.
            If verow("promo_time_type") = "" Then
                obj.promoTimeType = "Time Range"
            Else
                obj.promoTimeType = verow("promo_time_type")
            End If


            obj.MemberFixPrice = verow("membership_fixprice")

            ' The enable flag is compared with 1, so any other stored value leaves
            ' fix_and_force_display_price False.
            If verow("membership_fixprice_enable") = 1 Then
                obj.fix_and_force_display_price = True
            Else
                obj.fix_and_force_display_price = False
            End If

            obj.availableToAllMemberCategory = False
            If Val(verow("allcategory")) = 1 Then obj.availableToAllMemberCategory = True

            obj.availableToAllBranches = False
            If Val(verow("allbranch")) = 1 Then obj.availableToAllBranches = True
            obj.unit = verow("selling_unit")


            obj.qtyFr = verow("qty")
            obj.qtyTo = verow("qtyto")
            obj.priceTitle = verow("price_title")
            obj.totalPrice = verow("price")
            obj.unitPrice = verow("unit_price")
            ' The offer button is enabled only for a single-quantity tier. For example, qty 5 with
            ' qtyto 5 enables it, while 1 to 10 disables it.
            If obj.qtyFr = obj.qtyTo Then
                btnOfferItem.Enabled = True
            Else
                btnOfferItem.Enabled = False
            End If
            ' effective_weekdays holds day digits, with 1 for Monday through 7 for Sunday. Each
            ' day is a Contains test, so "135" sets Monday, Wednesday and Friday, whatever the
            ' order or separators.
            Dim s As String = verow("effective_weekdays")
            obj.promoMonday = s.Contains("1")
            obj.promoTuesday = s.Contains("2")
            obj.promoWednesday = s.Contains("3")
            obj.promoThursday = s.Contains("4")
            obj.promoFriday = s.Contains("5")
            obj.promoSaturday = s.Contains("6")
            obj.promoSunday = s.Contains("7")
            obj.paymentType = Val(verow("payment_type_id"))
            obj.initiateAction = verow("initiate_actuuid")
            obj.expiryAction = verow("expired_actuuid")
            obj.membershipCutOffDay = verow("recurday")
            obj.membershipCutOffMonth = verow("recurmonth")
            obj.priceCode = verow("pricecode")
            ' Any nonzero value makes the price changeable. A blank or non-numeric field gives Val
            ' 0, so the price is not changeable.
            obj.price_changeable = Not (Val(verow("pricechangeable").ToString) = 0)
            ' itemPrice.layout runs first, and then the saved layout is restored from
            ' layout_stream3. The top visible row is captured and put back around the restore so
            ' the grid does not jump.
            itemPrice.layout(propPrice)
            Dim top As Integer = propPrice.TopVisibleRowIndex
            propPrice.RestoreLayoutFromStream(layout_stream3)
            ' Rewinds the shared stream so the next restore reads it from the start again.
            layout_stream3.Seek(0, IO.SeekOrigin.Begin)
            propPrice.TopVisibleRowIndex = top
            ' The time range rows are toggled after the layout restore so the restored layout does
            ' not override their enabled state.
            If obj.promoTimeType = "Time Range" Then
                obj.timeRange_enable(True, propPrice)
            Else
                obj.timeRange_enable(False, propPrice)
            End If
            ' Runs only after every field, including MemberFixPrice and
            ' fix_and_force_display_price, has been assigned from the row.
            obj.chkMemberFixPriceCheckChange()
            Return True
        End If
        Return False
    End Function

    Private Sub gvPrice_ColumnPositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvPrice.ColumnPositionChanged
        ' populatingPrices suppresses saving while the grid is being filled in code, so only user
        ' column moves are stored.
        If populatingPrices Then Exit Sub
        Dim lss As New clsLayoutSetting(SettingLoc)
        lss.saveLayout(gvPrice, 9)
    End Sub

    Private Sub gvPrice_ColumnWidthChanged(
     ByVal sender As Object,
     ByVal e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvPrice.ColumnWidthChanged
        ' Uses the same guard and the same layout key as the position handler, so width and order
        ' changes are saved into one layout.
        If populatingPrices Then Exit Sub
        Dim lss As New clsLayoutSetting(SettingLoc)
        lss.saveLayout(gvPrice, 9)
    End Sub

    ''' <summary>
    ''' Changes only the displayed text. The underlying codes stay in the DataTable, so filters and
    ''' edits still work on the raw values. Negative row handles, such as group rows and the
    ''' new-item row, are skipped.
    ''' </summary>
    Private Sub gvPrice_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvPrice.CustomDrawCell
        If e.RowHandle > -1 Then
            Select Case e.Column.FieldName
                Case "qty_change"
                    If e.CellValue = "1" Then
                        e.DisplayText = "Increase Only"
                    ElseIf e.CellValue = "2" Then
                        e.DisplayText = "Decrease Only"
                    ElseIf e.CellValue = "3" Then
                        e.DisplayText = "None"
                    Else
                        e.DisplayText = "Both"
                    End If
                Case "payment_type_id"
                    ' Val then CInt turns the cell into an integer key, so "2" and 2 find the same
                    ' entry. Codes not in the dictionary show their raw value.
                    If pos_cls.dic_recur_payment_type.ContainsKey(CInt(Val(e.CellValue))) Then
                        e.DisplayText = pos_cls.dic_recur_payment_type(CInt(Val(e.CellValue)))
                    End If
                Case "initiate_actuuid"
                    ' The action columns are looked up by the raw cell value. Unknown or empty ids
                    ' keep their stored text.
                    If pos_cls.dic_recur_action.ContainsKey(e.CellValue) Then
                        e.DisplayText = pos_cls.dic_recur_action(e.CellValue)
                    End If
                Case "expired_actuuid"
                    If pos_cls.dic_recur_action.ContainsKey(e.CellValue) Then
                        e.DisplayText = pos_cls.dic_recur_action(e.CellValue)
                    End If
            End Select
        End If
    End Sub

    Private Sub gvPrice_RowClick(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvPrice.RowClick
        ' propPrice is made visible before loading, so the property grid appears even when the
        ' click selects the row already loaded.
        propPrice.Visible = True
        populateItemPrice()
    End Sub

    Private Sub gvPrice_ShowFilterPopupCheckedListBox(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.FilterPopupCheckedListBoxEventArgs) Handles gvPrice.ShowFilterPopupCheckedListBox

    End Sub

    ''' <summary>
    ''' Reacts only to a change of promoTimeType, enabling or disabling the time range rows exactly
    ''' as populateItemPrice does when a row is loaded.
    ''' </summary>
    Private Sub propPrice_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraVerticalGrid.Events.CellValueChangedEventArgs) Handles propPrice.CellValueChanged
        Dim rowed As BaseRow = e.Row
        Dim itemPrice As New clsItemPriceProperties()
        itemPrice = sender.SelectedObject
        Select Case rowed.Name
            Case "rowpromoTimeType"
                If itemPrice.promoTimeType = "Time Range" Then
                    itemPrice.timeRange_enable(True, propPrice)
                Else
                    itemPrice.timeRange_enable(False, propPrice)
                End If
        End Select
    End Sub


    ''' <summary>
    ''' excludeIngre reads both grids' DataSources, so it must run after both populate calls.
    ''' </summary>
    Private Sub loadpageingre()
        populateIngre()
        populateIngreDtl()
        excludeIngre()
    End Sub
    Private Sub populateIngre()
        Dim unitdt As DataTable
        Dim repLookUpEdit As RepositoryItemLookUpEdit
        Dim data As New DataTable
        ' Loads the company's ingredients, skipping rows whose offline flag is '3' while keeping
        ' rows where it is null. Single quotes in the company id are doubled before being placed
        ' in the string.
        Dim sql As String = "SELECT ingreuuid, ingrename, [usage], unituuid, unitname, remark FROM ingre where" _
                             & " (offline <> '3' or offline is null)" _
                             & " and companyid='" & Replace(WELSALIX3x.companyid, "'", "''") & "';"

        sql = tsql_mysql.t_my_select(sql)
        Dim sql3 As String
        Dim adp As SqlDataAdapter = getAdp(sql)
        Dim adp2 As SqlDataAdapter

        adp.Fill(data)
        data.TableName = "ingre"
        Me.gcIngre.DataSource = data
        gcIngre.RefreshDataSource()
        gvIngre.RefreshData()

        gcIngre.UseEmbeddedNavigator = False
        With gvIngre
            ' The master list is read-only. Ingredients move to the item only through
            ' includeIngre.
            .OptionsBehavior.Editable = False
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True

            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Ingredients List"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False

        End With

        sql3 = "select unituuid, unitname" _
           & " from unit where" _
           & " (offline <> '3' or offline is null)"

        adp2 = getAdp(sql3)
        unitdt = New DataTable
        adp2.Fill(unitdt)
        repLookUpEdit = New RepositoryItemLookUpEdit With {.DataSource = unitdt, .DisplayMember = "unitname", .ValueMember = "unituuid"}
        repLookUpEdit.NullText = ""
        repLookUpEdit.PopulateColumns()
        ' PopulateColumns creates a dropdown column for every field. All of them are hidden except
        ' unitname, so the dropdown shows names while the cell stores unituuid.
        For Each lookUpColumnInfo As LookUpColumnInfo In repLookUpEdit.Columns

            'Now that we have populated all Column we create or find a Way to Hide them All
            lookUpColumnInfo.Visible = False
            'And select the only column we want Visible
            Select Case lookUpColumnInfo.FieldName
                Case "unitname"
                    lookUpColumnInfo.Visible = True
                    lookUpColumnInfo.Caption = "Unit"
            End Select
        Next

        Dim repmeme As New RepositoryItemMemoEdit
        repmeme.AutoHeight = True
        ' Every column starts hidden and out of the customization form. Only the four fields below
        ' are shown, so ingreuuid and unitname stay hidden.
        For Each col As GridColumn In Me.gvIngre.Columns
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
                    gcIngre.RepositoryItems.Add(repLookUpEdit)
                    col.ColumnEdit = repLookUpEdit
                Case "remark"
                    col.Visible = True
                    col.Caption = "Remark"
                    gcIngre.RepositoryItems.Add(repmeme)
                    col.ColumnEdit = repmeme
            End Select
        Next
    End Sub
    Private Sub populateIngreDtl()
        Dim unitdt As DataTable
        Dim ingredt As DataTable

        Dim repLookUpEditunit As RepositoryItemLookUpEdit
        Dim replookupingre As RepositoryItemLookUpEdit
        Dim data As New DataTable
        ' Restricts the rows to selectedItemuuid, which must already hold the current item before
        ' this runs.
        Dim sql As String = "SELECT ingredtluuid, itemuuid, ingreuuid, [usage], unituuid, unitname, remark FROM ingredtl where" _
                             & " itemuuid='" & Replace(selectedItemuuid, "'", "''") & "' and" _
                             & " (offline <> '3' or offline is null)" _
                             & " and companyid='" & Replace(WELSALIX3x.companyid, "'", "''") & "';"

        sql = tsql_mysql.t_my_select(sql)
        Dim sql3 As String

        Dim adp As SqlDataAdapter = getAdp(sql)
        Dim adp2 As SqlDataAdapter
        Dim adp3 As SqlDataAdapter

        adp.Fill(data)
        data.TableName = "ingredtl"
        Me.gcIngreDtl.DataSource = data
        gcIngreDtl.RefreshDataSource()
        gvIngreDtl.RefreshData()
        gcIngreDtl.UseEmbeddedNavigator = False
        With gvIngreDtl
            .OptionsBehavior.Editable = True


            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Ingredients Of This Item"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' Removing before adding keeps repeated page loads from attaching RowDeleting twice,
            ' which would run the delete twice for one row.
            RemoveHandler .RowDeleting, AddressOf RowDeleting
            AddHandler .RowDeleting, AddressOf RowDeleting
        End With

        sql3 = "select unituuid, unitname" _
           & " from unit where" _
           & " (offline <> '3' or offline is null)"

        adp2 = getAdp(sql3)
        unitdt = New DataTable
        adp2.Fill(unitdt)
        repLookUpEditunit = New RepositoryItemLookUpEdit With {.DataSource = unitdt, .DisplayMember = "unitname", .ValueMember = "unituuid"}
        repLookUpEditunit.NullText = ""
        repLookUpEditunit.PopulateColumns()
        For Each lookUpColumnInfo As LookUpColumnInfo In repLookUpEditunit.Columns

            lookUpColumnInfo.Visible = False
            Select Case lookUpColumnInfo.FieldName
                Case "unitname"
                    lookUpColumnInfo.Visible = True
                    lookUpColumnInfo.Caption = "Unit"
            End Select
        Next
        ' The ingredient lookup covers all ingredients that are not offline, including those
        ' excluded from the master grid, so names in the detail grid still resolve.
        sql3 = "SELECT ingreuuid, ingrename from ingre where" _
           & " (offline <> '3' or offline is null)"
        adp3 = getAdp(sql3)
        ingredt = New DataTable
        adp3.Fill(ingredt)
        replookupingre = New RepositoryItemLookUpEdit With {.DataSource = ingredt, .DisplayMember = "ingrename", .ValueMember = "ingreuuid"}
        replookupingre.NullText = ""
        replookupingre.PopulateColumns()
        For Each lookUpColumnInfo As LookUpColumnInfo In replookupingre.Columns

            lookUpColumnInfo.Visible = False
            Select Case lookUpColumnInfo.FieldName
                Case "ingrename"
                    lookUpColumnInfo.Visible = True
                    lookUpColumnInfo.Caption = "Ingredient"
            End Select
        Next
        Dim repmeme As New RepositoryItemMemoEdit
        repmeme.AutoHeight = True
        For Each col As GridColumn In Me.gvIngreDtl.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "ingreuuid"
                    col.Visible = True
                    col.Caption = "Ingredient Name"
                    gcIngre.RepositoryItems.Add(replookupingre)
                    col.ColumnEdit = replookupingre
                Case "usage"
                    col.Visible = True
                    col.Caption = "Usage"
                Case "unituuid"
                    col.Visible = True
                    col.Caption = "Unit"
                    gcIngre.RepositoryItems.Add(repLookUpEditunit)
                    col.ColumnEdit = repLookUpEditunit
                Case "remark"
                    col.Visible = True
                    col.Caption = "Remark"
                    gcIngre.RepositoryItems.Add(repmeme)
                    col.ColumnEdit = repmeme
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Fires before the grid removes the row. The delete is built from the row's ingredtluuid and
    ''' runs against the database at once, not on a later save. An empty SQL string skips the
    ''' command, and the connection is opened and closed around this one statement.
    ''' </summary>
    Sub RowDeleting(ByVal Sender As Object, ByVal e As DevExpress.Data.RowDeletingEventArgs)
        Dim drv As DataRowView = e.Row
        Dim sql As String
        sql = GenerateSQL.BuildDeleteSQL(drv.Row, "ingredtluuid", -1)
        Dim cmd As SqlCommand = getCmd()
        If sql <> "" Then
            cmd.CommandText = sql
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If

    End Sub

    Private Sub btnIncludeIngre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIncludeIngre.Click
        includeIngre()
    End Sub

    ''' <summary>
    ''' Each selected master row becomes a new detail row carrying only ingreuuid, usage and
    ''' unituuid. Remark, itemuuid and ingredtluuid are not set here. excludeIngre runs after the
    ''' loop, so removing master rows cannot shift the handles being read.
    ''' </summary>
    Private Sub includeIngre()
        Dim incdt As DataTable = gcIngre.DataSource
        Dim i As Integer
        Dim dt As DataTable
        Dim row As DataRow
        Dim toinrow As DataRow
        For Each i In gvIngre.GetSelectedRows
            row = gvIngre.GetDataRow(i)
            dt = gcIngreDtl.DataSource
            toinrow = dt.NewRow
            toinrow("ingreuuid") = row("ingreuuid")
            toinrow("usage") = row("usage")
            toinrow("unituuid") = row("unituuid")
            dt.Rows.Add(toinrow)
        Next
        excludeIngre()
    End Sub

    ''' <summary>
    ''' For each detail row that is not deleted, the first master row with the same ingreuuid is
    ''' removed. For example, detail A with master A, B, C leaves master B, C. Deleted rows are
    ''' skipped because their fields cannot be read.
    ''' </summary>
    Private Sub excludeIngre()
        Dim exdt As DataTable = gcIngreDtl.DataSource
        Dim incdt As DataTable
        For Each row As DataRow In exdt.Rows
            If row.RowState <> DataRowState.Deleted Then
                incdt = gcIngre.DataSource
                For i As Integer = 0 To incdt.Rows.Count - 1
                    Dim row_2 As DataRow = incdt.Rows(i)
                    ' A null ingreuuid on either side ends the scan for this detail row, so master
                    ' rows after a null entry are not checked for it.
                    If (IsDBNull(row("ingreuuid"))) Or IsDBNull(row_2("ingreuuid")) Then Exit For
                    If row("ingreuuid") = row_2("ingreuuid") Then
                        ' RemoveAt drops the row from the table rather than marking it deleted,
                        ' and Exit For stops the index loop right after, before the shifted
                        ' indexes are read.
                        incdt.Rows.RemoveAt(i)
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub

End Class
