' Lists inventory items with their control flags, cost and commission settings in a DevExpress
' grid, and applies one chosen property value to every selected item. populateItems runs one
' grouped query, binds the result and sets up the columns. Its field names must match what the
' drawing, style and update handlers look up. btnUpdate_Click maps the chosen property to a column
' and table, adds the linked columns each choice forces, then updates each selected item and
' reloads the grid. The custom draw and style handlers turn 1/0 flags into Yes/No and grey out
' disabled flags; the footer shows the selected count over the row count.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Data
Imports System.Data.SqlClient
Public Class frmItemProperties
    Private Sub frmItemOptionTool_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The window's always-on-top setting comes from a shared admin setting before the grid is
        ' filled.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        populateItems()
    End Sub

    Private Sub populateItems()
        Dim str As String = ""
        ' Grouping by itemuuid with max() collapses the left-joined itemprice and itemcategory
        ' rows into one row per item. Coalesce gives missing values a default of 0 or ''. Cost
        ' depends on costType: with 'Average Cost' it shows average_cost, and with any other type
        ' it shows cost. For example, 'Fix Cost' with cost 5 and average_cost 4.2 shows 5. Rows
        ' whose offline flag is '3' are excluded, and so are the two configured redemption and
        ' prepaid items.
        str = "select i.itemuuid, max(i.itemcode) as itemcode, coalesce(max(ic.category), '') as category, " & _
            "coalesce(max(mfg_expiry_ctrl), 0) as mfg_expiry_ctrl, coalesce(max(custom_expiry_ctrl), 0) as custom_expiry_ctrl, coalesce(max(pricechangeable), 0) as pricechangeable, " & _
            "coalesce(max(i.batch), '') as batch, coalesce(max(serial_ctrl), '') as serial_ctrl, " & _
            "coalesce(max(serial_ctrl_online), '') as serial_ctrl_online, " & _
            "case when max(ip.costtype) = 'Average Cost' then coalesce(max(ip.average_cost),0) else coalesce(max(ip.cost),0) end as cost, " & _
            "coalesce(max(ip.costType), '') as costType, coalesce(max(ip.sales_agent_comm_entitle) , '') as sales_agent_comm_entitle, " & _
            "coalesce(max(i.max_commission), 0) as max_commission, coalesce(max(i.pos_sequence), 0) as pos_sequence, coalesce(max(i.physicalcheck), 0) as physicalcheck " & _
            "from inventoryitem i left join itemprice ip on ip.itemuuid = i.itemuuid left join itemcategory ic on ic.categoryuuid = i.categoryuuid where " & _
            "(i.offline <> '3' or i.offline is null) and (ip.offline <> '3' or ip.offline is null) and i.itemuuid <>  @redemptionItem  and " & _
            "i.itemuuid <>  @prepaidItem group by i.itemuuid order by itemcode"

        ' Clearing the data source and columns lets the grid rebuild its columns from the new
        ' table on each reload, so the column setup below always runs on fresh columns.
        gcItem.DataSource = Nothing
        gvItem.Columns.Clear()

        Dim adp As SqlDataAdapter = getAdp(str)
        ' Concatenating with "" turns a missing config value into an empty string, so the
        ' parameter is never Nothing.
        adp.SelectCommand.Parameters.AddWithValue("@redemptionItem", WELSALIX3x.getConfigPara("REDEMPTION_ITEM") & "")
        adp.SelectCommand.Parameters.AddWithValue("@prepaidItem", WELSALIX3x.getConfigPara("PREPAID_ITEM") & "")
        Dim dt As New DataTable
        adp.Fill(dt)

        gcItem.DataSource = dt.DefaultView
        gcItem.RefreshDataSource()
        gvItem.RefreshData()

        ' Every Columns("...") lookup below relies on a matching alias in the query above.
        ' Renaming an alias without changing the lookup leaves the lookup with no column to
        ' configure.
        gvItem.Columns("itemuuid").Visible = False
        gvItem.Columns("itemuuid").OptionsColumn.ShowInCustomizationForm = False

        gvItem.Columns("itemcode").Width = 180
        gvItem.Columns("itemcode").Caption = "Item"
        gvItem.Columns("itemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvItem.Columns("itemcode").Fixed = FixedStyle.Left
        gvItem.Columns("itemcode").OptionsColumn.AllowMove = False
        gvItem.Columns("itemcode").Summary.Clear()
        ' This Count summary creates the footer cell, but gvItem_CustomDrawFooterCell replaces its
        ' text with "selected of total".
        gvItem.Columns("itemcode").Summary.Add(SummaryItemType.Count, "no", "{0:n}")


        gvItem.Columns("category").Width = 100
        gvItem.Columns("category").Caption = "Category"
        gvItem.Columns("category").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvItem.Columns("mfg_expiry_ctrl").Width = 100
        gvItem.Columns("mfg_expiry_ctrl").Caption = "Mfg Expiry Ctrl"
        gvItem.Columns("mfg_expiry_ctrl").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvItem.Columns("custom_expiry_ctrl").Width = 100
        gvItem.Columns("custom_expiry_ctrl").Caption = "Custom Expiry Ctrl"
        gvItem.Columns("custom_expiry_ctrl").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvItem.Columns("pricechangeable").Width = 100
        gvItem.Columns("pricechangeable").Caption = "Price Changeable"
        gvItem.Columns("pricechangeable").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvItem.Columns("batch").Width = 100
        gvItem.Columns("batch").Caption = "Batch"
        gvItem.Columns("batch").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvItem.Columns("serial_ctrl").Width = 100
        gvItem.Columns("serial_ctrl").Caption = "Serial Ctrl"
        gvItem.Columns("serial_ctrl").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvItem.Columns("serial_ctrl_online").Width = 100
        gvItem.Columns("serial_ctrl_online").Caption = "Serial Ctrl Online"
        gvItem.Columns("serial_ctrl_online").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvItem.Columns("costType").Width = 100
        gvItem.Columns("costType").Caption = "Cost type"
        gvItem.Columns("costType").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvItem.Columns("cost").Width = 100
        gvItem.Columns("cost").Caption = "Cost"
        gvItem.Columns("cost").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvItem.Columns("sales_agent_comm_entitle").Width = 100
        gvItem.Columns("sales_agent_comm_entitle").Caption = "Provide Commission"
        gvItem.Columns("sales_agent_comm_entitle").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvItem.Columns("max_commission").Width = 100
        gvItem.Columns("max_commission").Caption = "Max Commission"
        gvItem.Columns("max_commission").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvItem.Columns("pos_sequence").Width = 100
        gvItem.Columns("pos_sequence").Caption = "Sequence(-1 top, -2 hide)"
        gvItem.Columns("pos_sequence").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvItem.Columns("physicalcheck").Width = 100
        gvItem.Columns("physicalcheck").Caption = "Physical Check"
        gvItem.Columns("physicalcheck").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        ' The expired flag is checked before anything else, so nothing is written while it is set.
        If expired Then
            MsgBox("Your online account may be expired")
            Return
        End If

        If gvItem.SelectedRowsCount = 0 Then
            Exit Sub
        End If

        ' Max Commission and Sequence take free text from txtOption. Every other property needs a
        ' value picked in cboOption. A missing value ends the click without a message.
        If (cboItemProp.Text = "Max Commission" Or cboItemProp.Text = "Sequence") And txtOption.Text = "" Then
            Exit Sub
        End If
        If cboItemProp.Text <> "" And cboItemProp.Text <> "Max Commission" And cboItemProp.Text <> "Sequence" And cboOption.Text = "" Then
            Exit Sub
        End If

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim Updateprop As String = ""
        Dim newValue As String = ""
        Dim db As String = ""
        Dim appendStr As String = ""
        ' Each branch picks the column and the table that holds it. appendStr carries the linked
        ' columns the chosen value also forces, and it is spliced into the same UPDATE statement.
        If cboItemProp.Text = "Mfg Expiry Ctrl" Then
            Updateprop = "mfg_expiry_ctrl"
            db = "inventoryitem"
        ElseIf cboItemProp.Text = "Custom Expiry Ctrl" Then
            Updateprop = "custom_expiry_ctrl"
            db = "inventoryitem"
        ElseIf cboItemProp.Text = "Price Changeable" Then
            Updateprop = "pricechangeable"
            db = "itemprice"
        ElseIf cboItemProp.Text = "Batch" Then
            Updateprop = "batch"
            db = "inventoryitem"
            ' For Batch, Auto Fifo or Manual Select also sets physicalcheck to '1'. Any other
            ' batch value, such as Ignore, sets it to '0'.
            If cboOption.Text = "Auto Fifo" Or cboOption.Text = "Manual Select" Then
                appendStr = ",physicalcheck = '1' "
            Else
                appendStr = ",physicalcheck = '0' "
            End If
        ElseIf cboItemProp.Text = "Serial Control" Then
            Updateprop = "serial_ctrl"
            db = "inventoryitem"
            '====item with serial control will have Batch "Ignore"=========
            If cboOption.Text = "Yes" Then
                Dim msgResult As Integer
                msgResult = MessageBox.Show("Batch will become Ignore, if item with serial control. " & vbCrLf & "Are you sure to proceed?", "Reminder", MessageBoxButtons.YesNo)
                ' Answering No ends the whole update before any SQL runs, for every selected item.
                If msgResult = vbNo Then
                    Return
                End If
                appendStr = ", batch = 'Ignore'"
            End If
        ElseIf cboItemProp.Text = "Serial Control Online" Then
            Updateprop = "serial_ctrl_online"
            db = "inventoryitem"
            '====item with serial control online will have Batch "Ignore" and Serial Control "Yes"=========
            If cboOption.Text = "Yes" Then
                Dim msgResult As Integer
                msgResult = MessageBox.Show("Serial control will become Yes and batch will become Ignore, if item with serial control online. " & vbCrLf & "Are you sure to proceed?", "Reminder", MessageBoxButtons.YesNo)
                If msgResult = vbNo Then
                    Return
                End If
                appendStr = ", serial_ctrl = '1' , batch = 'Ignore'"
            Else
                Dim msgResult As Integer
                msgResult = MessageBox.Show("Serial control will become No, if item without serial control online. " & vbCrLf & "Are you sure to proceed?", "Reminder", MessageBoxButtons.YesNo)
                If msgResult = vbNo Then
                    Return
                End If
                appendStr = ", serial_ctrl = '0'"
            End If
        ElseIf cboItemProp.Text = "Cost Type" Then
            Updateprop = "costType"
            db = "itemprice"
        ElseIf cboItemProp.Text = "Provide Commission" Then
            Updateprop = "sales_agent_comm_entitle"
            db = "itemprice"
        ElseIf cboItemProp.Text = "Max Commission" Then
            Updateprop = "max_commission"
            db = "inventoryitem"
        ElseIf cboItemProp.Text = "Sequence" Then
            Updateprop = "pos_sequence"
            db = "inventoryitem"
        ElseIf cboItemProp.Text = "Physical Check" Then
            Updateprop = "physicalcheck"
            db = "inventoryitem"
            ' Yes sets batch to Auto Fifo. No resets batch to Ignore and clears both serial flags,
            ' and it asks for no confirmation.
            If cboOption.Text = "Yes" Then
                Dim msgResult As Integer
                msgResult = MessageBox.Show("Batch will become Auto Fifo. " & vbCrLf & "Are you sure to proceed?", "Reminder", MessageBoxButtons.YesNo)
                If msgResult = vbNo Then
                    Return
                End If
                appendStr = ", batch = 'Auto Fifo'"
            Else
                appendStr = ", batch = 'Ignore', serial_ctrl = '0', serial_ctrl_online = '0' "
            End If
        End If

        ' Val reads the leading number of the text, so "12abc" becomes "12" and "abc" becomes "0".
        ' Yes/No are stored as "1"/"0". Other options, such as "Average Cost" or "Auto Fifo", are
        ' stored as their display text.
        If cboItemProp.Text = "Max Commission" Or cboItemProp.Text = "Sequence" Then
            newValue = Val(txtOption.Text).ToString
        ElseIf cboOption.Text = "Yes" Then
            newValue = "1"
        ElseIf cboOption.Text = "No" Then
            newValue = "0"
        Else
            newValue = cboOption.Text
        End If


        Dim confirmResult As MsgBoxResult
        confirmResult = MsgBox("Please confirm if you want to update item now, system will backup your data, please restore from backup should any problems occur.", MsgBoxStyle.YesNo)

        If confirmResult = MsgBoxResult.Yes Then

            ' The backup dialog runs modally and finishes before the first UPDATE is issued.
            frmBackingUp.ShowDialog()

            Dim str As String = ""
            Dim i As Int32
            Dim itemuuid As String
            ' GetSelectedRows(i) gives the row handle of the i-th selected row. GetDataRow maps
            ' that handle back to the bound DataRow to read its itemuuid.
            For i = 0 To gvItem.SelectedRowsCount - 1 Step 1
                itemuuid = gvItem.GetDataRow(gvItem.GetSelectedRows(i)).Item("itemuuid")
                ' Each statement stamps dateupdate with the local time, writes the new value plus
                ' any linked columns and sets offline to '2'. Rows whose offline is 3 are left
                ' untouched. Table and column names are joined into the SQL text; only the value
                ' and itemuuid are parameters.
                str = "update " & db & " set dateupdate='" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "'," & Updateprop & " = @newValue" & appendStr & ", offline = '2' where itemuuid = @itemuuid and (offline is null or offline <> 3);"
                cmd.CommandText = str
                ' Parameters are cleared and re-added on each pass because the same command object
                ' is reused for every item.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@newValue", newValue)
                cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                cmd.ExecuteNonQuery()


                ' A change to an itemprice column also flags the item's inventoryitem row with
                ' offline '2'. This second statement reuses the @itemuuid parameter added above,
                ' so it must run before the next Clear.
                If db = "itemprice" Then
                    str = "update inventoryitem set offline = '2' where itemuuid = @itemuuid and (offline is null or offline <> 3);"
                    cmd.CommandText = str
                    cmd.ExecuteNonQuery()
                End If

            Next

            cmd.Connection.Close()

            ' Reloading re-queries the database so the grid shows the values just written.
            populateItems()

        End If

    End Sub
    ''' <summary>
    ''' Inverts the selection of each row handle from 0 to RowCount-1, which are the rows the view
    ''' currently lists.
    ''' </summary>
    Private Sub btnInvertSelectionWithout_Click(sender As Object, e As EventArgs) Handles btnInvertSelectionWithout.Click
        'do invert without 
        Dim i As Int32
        For i = 0 To gvItem.RowCount - 1 Step 1
            gvItem.InvertRowSelection(i)
        Next
    End Sub

    ''' <summary>
    ''' The option list is rebuilt whenever the property text changes. Batch and Cost Type get their
    ''' own values and every other property gets Yes/No. For Max Commission and Sequence that list
    ''' goes unused, because cboItemProp_SelectedIndexChanged disables cboOption.
    ''' </summary>
    Private Sub cboItemProp_TextChanged(sender As Object, e As EventArgs) Handles cboItemProp.TextChanged
        cboOption.Items.Clear()
        If cboItemProp.Text = "Batch" Then
            cboOption.Items.Add("Auto Fifo")
            cboOption.Items.Add("Manual Select")
            cboOption.Items.Add("Ignore")
        ElseIf cboItemProp.Text = "Cost Type" Then
            cboOption.Items.Add("Fix Cost")
            cboOption.Items.Add("Average Cost")
            cboOption.Items.Add("Percent Cost")
            cboOption.Items.Add("Fix Profit")
        Else
            cboOption.Items.Add("Yes")
            cboOption.Items.Add("No")
        End If
    End Sub

    Private Sub btnReCalcuCost_Click(sender As Object, e As EventArgs) Handles btnReCalcuCost.Click
        ' Nothing happens unless at least one row is selected.
        If gvItem.SelectedRowsCount <= 0 Then Exit Sub

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim msgresult As MsgBoxResult
        msgresult = MsgBox("Please confirm if you want to recalculate item cost, system will backup your data, please restore from backup should any problems occur.", MsgBoxStyle.YesNo)

        If msgresult = MsgBoxResult.Yes Then

            frmBackingUp.ShowDialog()

            Dim i As Int32
            Dim itemuuid As String
            For i = 0 To gvItem.SelectedRowsCount - 1 Step 1
                itemuuid = gvItem.GetDataRow(gvItem.GetSelectedRows(i)).Item("itemuuid")
                ' The cost for each selected item is recalculated one item at a time by
                ' frmBatches.recalculateCost. The grid is not reloaded here, so the Cost column
                ' shows the old values until the next populateItems.
                frmBatches.recalculateCost(itemuuid)
            Next

        End If
    End Sub

    Private Sub btnFillGrid_Click(sender As Object, e As EventArgs)
        populateItems()
    End Sub


    Private Sub gvItem_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles gvItem.CustomDrawCell
        ' Negative row handles belong to rows that are not data rows, so only real data cells are
        ' relabelled.
        If e.RowHandle > -1 Then
            Select e.Column.FieldName
                Case "mfg_expiry_ctrl"
                    ' A cell showing "1" reads Yes and anything else reads No. This includes the
                    ' '' default that serial_ctrl, serial_ctrl_online and sales_agent_comm_entitle
                    ' get when null.
                    If e.CellValue.ToString = "1" Then
                        e.DisplayText = "Yes"
                    Else
                        e.DisplayText = "No"
                    End If
                Case "custom_expiry_ctrl"
                    If e.CellValue.ToString = "1" Then
                        e.DisplayText = "Yes"
                    Else
                        e.DisplayText = "No"
                    End If
                Case "pricechangeable"
                    If e.CellValue.ToString = "1" Then
                        e.DisplayText = "Yes"
                    Else
                        e.DisplayText = "No"
                    End If
                Case "serial_ctrl"
                    If e.CellValue.ToString = "1" Then
                        e.DisplayText = "Yes"
                    Else
                        e.DisplayText = "No"
                    End If
                Case "serial_ctrl_online"
                    If e.CellValue.ToString = "1" Then
                        e.DisplayText = "Yes"
                    Else
                        e.DisplayText = "No"
                    End If
                Case "sales_agent_comm_entitle"
                    If e.CellValue.ToString = "1" Then
                        e.DisplayText = "Yes"
                    Else
                        e.DisplayText = "No"
                    End If
            End Select

        End If
    End Sub
    Private Sub gvItem_CustomDrawColumnHeader(ByVal sender As Object, ByVal e As ColumnHeaderCustomDrawEventArgs) Handles gvItem.CustomDrawColumnHeader
        Dim ind As DrawElementInfo
        ' Every inner element of each column header is made visible, and the header bounds are
        ' recalculated after each one so the painter lays them out.
        For Each ind In e.Info.InnerElements
            ind.Visible = True
            e.Painter.CalcObjectBounds(e.Info)
        Next
    End Sub
    Private Sub gvItem_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles gvItem.CustomDrawFooterCell
        ' Only the itemcode footer cell is redrawn, as selected count over row count. For example,
        ' 3 of 120 rows selected shows "3 of 120".
        If e.Column.FieldName = "itemcode" Then
            Dim cnt As Integer
            cnt = gvItem.SelectedRowsCount
            e.Info.DisplayText = cnt.ToString & " of " & gvItem.RowCount
        End If
    End Sub
    Private Sub gvItem_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvItem.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            ' Row handles start at 0, so the indicator numbers rows from 1.
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    Private Sub gvItem_RowCellStyle(sender As Object, e As RowCellStyleEventArgs) Handles gvItem.RowCellStyle
        ' Only a value of exactly "0" turns the cell grey. A '' default shows as No in
        ' gvItem_CustomDrawCell but keeps its normal background.
        If e.RowHandle > -1 Then
            Select e.Column.FieldName
                Case "mfg_expiry_ctrl"
                    If e.CellValue.ToString = "0" Then
                        e.Appearance.BackColor = Color.Gray
                    End If
                Case "custom_expiry_ctrl"
                    If e.CellValue.ToString = "0" Then
                        e.Appearance.BackColor = Color.Gray
                    End If
                Case "pricechangeable"
                    If e.CellValue.ToString = "0" Then
                        e.Appearance.BackColor = Color.Gray
                    End If
                Case "serial_ctrl"
                    If e.CellValue.ToString = "0" Then
                        e.Appearance.BackColor = Color.Gray
                    End If
                Case "serial_ctrl_online"
                    If e.CellValue.ToString = "0" Then
                        e.Appearance.BackColor = Color.Gray
                    End If
                Case "sales_agent_comm_entitle"
                    If e.CellValue.ToString = "0" Then
                        e.Appearance.BackColor = Color.Gray
                    End If
            End Select

        End If
    End Sub

    Private Sub gvItem_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvItem.SelectionChanged
        ' Recomputing the summary on each selection change makes the footer redraw with the new
        ' selected count.
        gvItem.UpdateSummary()
    End Sub

    Private Sub cboItemProp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboItemProp.SelectedIndexChanged
        ' Max Commission and Sequence take typed numbers, so the text box is enabled and the
        ' option list is disabled. Every other property uses the list.
        If cboItemProp.Text = "Max Commission" Or cboItemProp.Text = "Sequence" Then
            cboOption.Enabled = False
            txtOption.Enabled = True
        Else
            cboOption.Enabled = True
            txtOption.Enabled = False
        End If

    End Sub

    Private Sub gvItem_ShowFilterPopupCheckedListBox(sender As Object, e As FilterPopupCheckedListBoxEventArgs) Handles gvItem.ShowFilterPopupCheckedListBox
    End Sub
End Class
