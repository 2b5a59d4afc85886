' Lists the current company's item types in one grid, lets the user add, rename, recolour or
' delete them, and reprices the items of a selected type from a base price. Clicking a type row
' fills the edit fields, puts the shared button into Update mode and loads that type's items and
' prices into a second grid. The caption of btnNew serves as the mode state ("New", "Save",
' "Update"), and selectedTypeuuid carries the clicked type into update, delete and repricing. New
' prices are weight in grams times the base price plus workmanship, computed both when the New
' Price column is drawn and when itemprice rows are written.
Imports ixlavel
Imports ixlavel.WelsalixOnline
Imports System.Data.SqlClient
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns

Public Class frmItemType3x
    ''' <summary>
    ''' Empty means no type is selected; btnDelete_Click exits on it and clear() resets it.
    ''' </summary>
    Dim selectedTypeuuid As String = ""
    ''' <summary>
    ''' Filled in place on each reload and registered in the shared dataset under "itemtype", which
    ''' is the table the type grid binds to.
    ''' </summary>
    Dim itemTypeDT As New DataTable
    ''' <summary>
    ''' True only while populateItems is running.
    ''' </summary>
    Dim populatingItems As Boolean = False

    Private Sub frmItemType_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' A new table is made on each load, but it is only added here if the dataset has no
        ' "itemtype" table yet; populateItemType swaps it in otherwise.
        itemTypeDT = New DataTable("itemtype")
        If Not Welsalix3xDataSet.Tables.Contains("itemtype") Then
            Welsalix3xDataSet.Tables.Add(itemTypeDT)
        End If

        populateItemType()
        populateColorCbo(cboColour)

        btnNew.Text = "New"
    End Sub

    Private Sub populateItemType()
        gcItemType.DataSource = Nothing
        gvItemType.Columns.Clear()

        ' Replaces whatever table is registered as "itemtype" with this form's itemTypeDT, so the
        ' binding below shows the rows filled here.
        If Welsalix3xDataSet.Tables.Contains("itemtype") Then
            Welsalix3xDataSet.Tables.Remove("itemtype")
            Welsalix3xDataSet.Tables.Add(itemTypeDT)
        End If


        Dim strSQL As String = ""
        ' Rows whose offline flag is '3' are hidden; rows with a null flag are kept.
        strSQL = "Select typeuuid, typename, item_type_colour From itemtype where companyid=@companyid and (offline != '3' or offline is null) order by typename;"

        Dim da As SqlDataAdapter = getAdp(strSQL)
        da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        ' Without Clear, Fill would add the query's rows to those already loaded, duplicating
        ' every type on each reload.
        itemTypeDT.Clear()
        da.Fill(itemTypeDT)

        ' After the swap above, this DefaultView belongs to itemTypeDT.
        gcItemType.DataSource = Welsalix3xDataSet.Tables("itemtype").DefaultView
        gcItemType.RefreshDataSource()
        gvItemType.RefreshData()
        gvItemType.OptionsView.ShowAutoFilterRow = True

        ' Must follow the binding: the columns were cleared above and only exist again, by field
        ' name, once the grid regenerates them from the data source.
        layoutItemType()
        ' Every reload also drops the edit state and selection.
        clear()
    End Sub

    Private Sub layoutItemType()
        ' Hidden but kept in the row, because gvItemType_Click reads it to set selectedTypeuuid.
        gvItemType.Columns("typeuuid").Visible = False
        gvItemType.Columns("typeuuid").OptionsColumn.ShowInCustomizationForm = False

        gvItemType.Columns("typename").Width = 100
        gvItemType.Columns("typename").Caption = "Type"
        gvItemType.Columns("typename").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

        gvItemType.Columns("item_type_colour").Width = 100
        gvItemType.Columns("item_type_colour").Caption = "Colour"
        gvItemType.Columns("item_type_colour").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

    End Sub

    ''' <summary>
    ''' The button caption chooses the action: "New" unlocks the name field and becomes "Save";
    ''' "Save" inserts; "Update" rewrites the type held in selectedTypeuuid. Both writes end with a
    ''' reload.
    ''' </summary>
    Private Sub btnNew_Click(sender As System.Object, e As System.EventArgs) Handles btnNew.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If btnNew.Text = "Save" Then
            inventory3x_cls.insertItemType(txtTypeName.Text, cboColour.Text)
            MsgBox("New item type saved")
            btnNew.Text = "New"
            txtTypeName.ReadOnly = True
            txtTypeName.Text = ""
            cboColour.Text = ""

            populateItemType()
        ElseIf btnNew.Text = "Update" Then
            inventory3x_cls.updateItemType(txtTypeName.Text, selectedTypeuuid, cboColour.Text)
            MsgBox("Item type updated")
            btnNew.Text = "New"
            txtTypeName.ReadOnly = True
            txtTypeName.Text = ""
            cboColour.Text = ""

            populateItemType()
        ElseIf btnNew.Text = "New" Then
            txtTypeName.ReadOnly = False
            txtTypeName.Text = ""
            cboColour.Text = ""
            btnNew.Text = "Save"
        End If
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        clear()
    End Sub

    Private Sub clear()
        txtTypeName.Text = ""
        txtTypeName.ReadOnly = True
        cboColour.Text = ""
        selectedTypeuuid = ""
        btnNew.Text = "New"
    End Sub

    ''' <summary>
    ''' Draws each colour name in black, then a swatch 110 px to its right filled with
    ''' Color.FromName of that name; a name the framework does not know gives a colour with all ARGB
    ''' components zero.
    ''' </summary>
    Private Sub cboColour_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cboColour.DrawItem
        Dim g As Graphics = e.Graphics
        Dim r As Rectangle = e.Bounds
        ' An index of -1 is passed when there is no item to draw, so nothing is painted then.
        If e.Index >= 0 Then
            Dim c As ComboBox = DirectCast(sender, ComboBox)
            Dim s As String = c.Items(e.Index).ToString()
            Dim font As New Font("Arial", 9, FontStyle.Regular)
            Dim cColor As Color = Color.FromName(s)

            Dim b As New SolidBrush(cColor)
            g.DrawString(s, font, Brushes.Black, r.X, r.Top)
            g.FillRectangle(b, r.X + 110, r.Y + 5, r.Width - 10, r.Height - 10)
        End If
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If selectedTypeuuid = "" Then Exit Sub

        Dim msgResult As MsgBoxResult = MsgBox("Please confirm if you want to delete the selected type.", MsgBoxStyle.YesNo)
        If msgResult = MsgBoxResult.Yes Then
            ' Only types that isTypeTransacted clears are deleted; the rest get the error message
            ' below.
            If Not isTypeTransacted(selectedTypeuuid) Then
                Dim cmd As SqlCommand = getCmd()
                Dim str As String

                cmd.Connection.Open()

                str = ""
                str = "delete from itemtype where typeuuid = @typeuuid;"
                cmd.CommandText = str
                cmd.Parameters.AddWithValue("@typeuuid", selectedTypeuuid)
                cmd.ExecuteNonQuery()

                cmd.Connection.Close()

                ' populateItemType already calls clear(), so the later clear() leaves the same
                ' state.
                populateItemType()
                clsTopMostMessageBox.Show("", "Item type deleted successfully.", MessageBoxButtons.OK, MessageBoxIcon.Information)

                clear()
            Else
                clsTopMostMessageBox.Show("", "Item type transacted/synced cannot be deleted.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the type's offline value is 1 and no inventoryitem references it. A
    ''' null offline is coalesced to 0, so it counts as transacted; offline 1 with three items gives
    ''' count 3 and also returns True.
    ''' </summary>
    Private Function isTypeTransacted(typeuuid As String) As Boolean
        isTypeTransacted = False

        Dim cmd As SqlCommand = getCmd()
        Dim str As String
        Dim offlineVal As Integer

        cmd.Connection.Open()

        str = ""
        str = "select Coalesce(offline,0) as offline from itemtype where typeuuid = @typeuuid;"
        cmd.CommandText = str
        cmd.Parameters.AddWithValue("@typeuuid", typeuuid)
        offlineVal = CInt(Val(cmd.ExecuteScalar))

        If offlineVal <> 1 Then
            isTypeTransacted = True
        End If

        If Not isTypeTransacted Then
            ' The @typeuuid parameter added for the first query is still on cmd and is reused
            ' here.
            str = "select count(inventory) from inventoryitem where inventory = @typeuuid;"
            cmd.CommandText = str
            Dim cnt As Integer = 0
            ' If the count query throws, cnt stays 0 and the type is treated as unreferenced.
            Try
                cnt = cmd.ExecuteScalar
            Catch ex As Exception

            End Try

            If cnt > 0 Then
                isTypeTransacted = True
            End If
        End If


        cmd.Connection.Close()
    End Function

    Private Sub gvItemType_Click(sender As Object, e As System.EventArgs) Handles gvItemType.Click
        ' Only the first selected row is used; a negative handle, which is not a data row, is
        ' skipped.
        If gvItemType.SelectedRowsCount > 0 AndAlso gvItemType.GetSelectedRows()(0) >= 0 Then
            selectedTypeuuid = gvItemType.GetDataRow(gvItemType.GetSelectedRows()(0))("typeuuid").ToString
            txtTypeName.Text = gvItemType.GetDataRow(gvItemType.GetSelectedRows()(0))("typename").ToString
            cboColour.Text = gvItemType.GetDataRow(gvItemType.GetSelectedRows()(0))("item_type_colour").ToString
            btnNew.Text = "Update"
            txtTypeName.ReadOnly = False
            btnDelete.Enabled = True

            ' Resetting the base price means the freshly loaded items first show New Price equal
            ' to their workmanship.
            txtBasePrice.Text = 0

            populateItems(selectedTypeuuid)
        End If
    End Sub

    Private Sub populateItems(typeuuid As String)
        populatingItems = True

        Dim dt As DataTable
        Dim strSQL As String = ""

        ' The left join keeps items that have no price row; they get an empty priceuuid, price 0
        ' and no database update in btnConfirm_Click. Weight is turned from kg to grams, e.g.
        ' 0.0125 kg becomes 12.5 g; new_price is a 0.00 placeholder that the grid's draw handler
        ' overwrites on screen.
        strSQL = "select i.itemuuid, coalesce(p.priceuuid, '') as priceuuid, i.itemcode, coalesce(p.price_title, '') as price_title, coalesce(p.price, 0) as price, " & _
            "coalesce(i.weight_kg, 0) * 1000 as weight_g, coalesce(i.workmanship, 0) as workmanship, 0.00 as new_price " & _
            "from inventoryitem i left join itemprice p on p.itemuuid = i.itemuuid where i.companyid = @companyid and (p.offline != '3' or p.offline is null) and i.inventory = @typeuuid;"

        Dim da As SqlDataAdapter = getAdp(strSQL)
        da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        da.SelectCommand.Parameters.AddWithValue("@typeuuid", typeuuid)

        ' A new table on each call, so items of the previously selected type do not linger.
        dt = New DataTable
        da.Fill(dt)

        gcItems.DataSource = dt.DefaultView

        gcItems.RefreshDataSource()
        gvItems.RefreshData()
        gvItems.OptionsView.ShowAutoFilterRow = True

        layoutItems()

        populatingItems = False
    End Sub

    Private Sub layoutItems()
        ' Every column starts hidden, and only the listed fields are shown; itemuuid and priceuuid
        ' stay in the rows for btnConfirm_Click.
        For Each col As GridColumn In gvItems.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            col.OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains


            Select Case col.FieldName
                Case "itemcode"
                    col.Visible = True
                    col.Caption = "Item"
                Case "price_title"
                    col.Visible = True
                    col.Caption = "Price Title"
                Case "price"
                    col.Visible = True
                    col.Caption = "Current Title"
                Case "weight_g"
                    col.Visible = True
                    col.Caption = "Weight(g)"
                Case "workmanship"
                    col.Visible = True
                    col.Caption = "Workmanship"
                Case "new_price"
                    col.Visible = True
                    col.Caption = "New Price"
            End Select
        Next

        gvItems.BestFitColumns(True)
    End Sub

    Private Sub gvItemType_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvItemType.CustomDrawCell
        If e.RowHandle >= 0 Then
            ' Cells of a column named "no" show the 1-based row number; colour cells are painted
            ' in the colour their text names, and empty text leaves the default background.
            If e.Column.FieldName = "no" Then
                e.DisplayText = (e.RowHandle + 1).ToString
            ElseIf e.Column.FieldName = "item_type_colour" Then
                If e.CellValue <> "" Then
                    e.Appearance.BackColor = Color.FromName(e.CellValue)
                End If
            End If
        End If
    End Sub

    Private Sub gvItemType_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvItemType.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            ' Row headers show 1-based row numbers.
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    Private Sub gvItems_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvItems.CustomDrawCell
        If e.RowHandle >= 0 Then
            Dim view As GridView = sender
            Select Case e.Column.FieldName
                Case "new_price"
                    If Not IsDBNull(e.CellValue) Then
                        ' Computed from the displayed cell text and the current base price, e.g.
                        ' 12.5 g × 80 + 50 workmanship = 1050.00. Val yields 0 for non-numeric
                        ' text, so an invalid base price shows workmanship alone.
                        Dim nPrice As Double = Val(view.GetRowCellDisplayText(e.RowHandle, view.Columns("weight_g"))) * Val(txtBasePrice.Text) + Val(view.GetRowCellDisplayText(e.RowHandle, view.Columns("workmanship")))
                        e.DisplayText = nPrice.ToString("0.00")
                    End If
            End Select
        End If
    End Sub

    Private Sub gvItems_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvItems.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    Private Sub btnConfirm_Click(sender As System.Object, e As System.EventArgs) Handles btnConfirm.Click
        Dim confirm As New frmTopMsgBox
        confirm.Label1.Text = "Confirm update price?"
        confirm.Label1.Visible = True
        confirm.Button1.Visible = True
        confirm.Button1.Text = "No"
        confirm.Button2.Visible = True
        confirm.Button2.Text = "Yes"
        confirm.Button2.Select()
        confirm.Timer_autooff.Interval = 1500
        confirm.Timer_autooff.Enabled = False
        confirm.ShowDialog()

        ' clicked = 1 is the "No" button, so nothing is changed.
        If confirm.clicked = 1 Then Exit Sub
        If gvItems.RowCount <= 0 Then Exit Sub

        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)

        Dim cmd As SqlCommand = getCmd()
        Dim dRow As DataRow
        Dim str As String
        Dim nPrice As Double
        Dim iCode As String
        Dim pUUID As String                 'priceuuid
        Dim iUUID As String                 'itemuuid

        cmd.Connection.Open()

        ' RowCount counts the rows the view currently shows, so an active auto-filter limits which
        ' items are repriced.
        For row = 0 To gvItems.RowCount - 1
            dRow = gvItems.GetDataRow(row)

            pUUID = dRow("priceuuid").ToString
            iUUID = dRow("itemuuid").ToString
            ' Items without a price row are skipped.
            If pUUID <> "" Then
                ' The same formula as the New Price column, but from the row's raw values rather
                ' than display text.
                nPrice = Val(dRow("weight_g").ToString) * Val(txtBasePrice.Text) + Val(dRow("workmanship").ToString)
                ' Formatting to "0.00" and converting back rounds to two decimals, e.g. 1050.456
                ' becomes 1050.46.
                Dim np As Double = nPrice.ToString("0.00")
                iCode = dRow("itemcode").ToString

                SplashScreenManager.Default.SetWaitFormDescription("Updating item " & iCode & "...")

                str = ""
                str = "update itemprice set price = @price, offline = '2' where priceuuid = @priceuuid;"
                cmd.CommandText = str
                ' cmd is reused for every statement and row, so earlier parameters must be removed
                ' before new ones with the same names are added.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@price", CStr(np))
                cmd.Parameters.AddWithValue("@priceuuid", pUUID)
                cmd.ExecuteNonQuery()

                ' Both the price row and its item are given offline '2'.
                str = "update inventoryitem set offline = '2' where itemuuid = @itemuuid;"
                cmd.CommandText = str
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@itemuuid", iUUID)
                cmd.ExecuteNonQuery()
            End If
        Next

        cmd.Connection.Close()

        ' The alert records the type name and the base price text used for this run.
        alert_dll.insertAlert("", "", "", "Price of items of type " & txtTypeName.Text & " updated using base price of " & txtBasePrice.Text & ".", clsAlert3x.alertType.Item_Price_Update, WELSALIX3x.currentAdminUUID, "", 1, False)

        SplashScreenManager.CloseForm(False)

        txtBasePrice.Text = 0

        ' Reloading shows the written prices in the price column, and New Price again equals
        ' workmanship, because the base price was reset to 0.
        populateItems(selectedTypeuuid)
    End Sub

    Private Sub btnPreview_Click(sender As System.Object, e As System.EventArgs) Handles btnPreview.Click
        ' Redrawing makes New Price reflect the current base price without writing anything.
        gvItems.RefreshData()
    End Sub

End Class
