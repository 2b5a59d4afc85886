' Backs the inventory grid form: it binds the shared "inventoryList" table to GridView1, colours
' and numbers its rows, rewrites category filters, saves column layout, and opens reports and
' stock-repair dialogs for the selected items. fillItemToGV loads the table into sysDS, and the
' tPopulateItem timer binds it to the grid once populatingStocks is False again. The
' populatingStocks flag also stops layout events raised by rebinding from being saved as the
' user's layout. getSelecteditemuuid is shared by the sales-history report and the on-hand
' repopulation: it rewrites the pos_uuid table and returns the selection as a quoted SQL list.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports ixlavel
Imports ixlavel.WelsalixOnline

Partial Public Class frmInventory3x
    Inherits System.Windows.Forms.Form

    Private queryString As String = ""
    Private selectedInventoryItemRow As Integer = 0
    ''' <summary>
    ''' True while grid data is being loaded or rebound; layout handlers skip saving then, and the
    ''' timer waits for it to clear before binding.
    ''' </summary>
    Private populatingStocks As Boolean = False
    Dim inv_t_itemcount As Integer = 0
    Public duplicateItem As Boolean = False

    Dim tax_cls As New clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)
    Public tbOnHand As New DataTable
    ''' <summary>
    ''' While True, the checkbox handlers skip writing settings, so setting the boxes from stored
    ''' values does not trigger a save.
    ''' </summary>
    Dim loadingForm As Boolean = False

    ''' <summary>
    ''' getSelecteditemuuid runs before the report is set up, so pos_uuid already holds the
    ''' selection; its quoted list is then passed to the report form. The report starts with both
    ''' dates set to now.
    ''' </summary>
    Private Sub SelectItemSalesTransactionHistoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectItemSalesTransactionHistoryToolStripMenuItem.Click
        If GridView1.SelectedRowsCount > 0 Then
            Dim itemuuid As String
            Dim selectedItemuuids As String = getSelecteditemuuid()
            frmReportOption.loadReport(frmReportOption.reportName.item_sales_transaction_history, True, Now, Now, "")
            itemuuid = GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("itemuuid").ToString
            frmReportOption.itemuuid = selectedItemuuids
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select an item", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs)

        Call layoutInv2()

    End Sub

    ''' <summary>
    ''' Saves the whole grid layout under key "5" after each width change, the same key the
    ''' column-move handler uses.
    ''' </summary>
    Private Sub GridView1_ColumnWidthChanged(sender As System.Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles GridView1.ColumnWidthChanged
        If populatingStocks Then Exit Sub

        Dim lc As New clsLayoutSetting(SettingLoc)
        lc.saveLayout(GridView1, "5")

    End Sub

    ''' <summary>
    ''' Runs only when the edit-disabled permission is not set. A null price goes straight to the
    ''' editor; the DBNull test comes first so the price comparison in the next branch never meets a
    ''' null.
    ''' </summary>
    Private Sub GridView1_DoubleClick(sender As Object, e As EventArgs) Handles GridView1.DoubleClick

        If Not WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_item) Then
            If IsDBNull(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "price")) Then
                Call editItem()
            ElseIf GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "categoryuuid") = "" And GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "usageunituuid") = "" And GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "price") = 1 Then
                Dim topMsgBox As New frmTopMsgBox

                topMsgBox.Label1.Visible = True

                ' The auto-off timer is left disabled, so the prompt waits for a button instead of
                ' closing on its own.
                topMsgBox.Timer_autooff.Interval = 1500
                topMsgBox.Timer_autooff.Enabled = False

                topMsgBox.Label1.Text = "Would tou like to set this item for Prepaid Or Redemption?"

                topMsgBox.Button1.Visible = True
                topMsgBox.Button1.Text = "Cancel"
                topMsgBox.Button1.Select()
                topMsgBox.Button2.Visible = True
                topMsgBox.Button2.Text = "Redemption"
                topMsgBox.Button3.Text = "Prepaid"
                topMsgBox.Button3.Visible = True
                topMsgBox.ShowDialog()

                ' clicked holds the pressed button's number: 2 marks the item as redemption and 3
                ' as prepaid. Cancel (1) or any other value changes nothing.
                If topMsgBox.clicked = 2 Then
                    inventory3x_cls.setRedemptionItem(CStr(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "itemuuid")))

                ElseIf topMsgBox.clicked = 3 Then
                    inventory3x_cls.setPrepaidItem(CStr(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "itemuuid")))
                End If

            Else
                Call editItem()
            End If
        End If

    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        GridControl1.ShowPrintPreview()
    End Sub


    ''' <summary>
    ''' Turns the reorder-level cell red when on-hand is at or below it. For example, on-hand 3 with
    ''' reorder 5 is red, and 5 with 5 is also red. Val reads leading digits, so text with no
    ''' leading number counts as 0. Negative handles (group and filter rows) and null values are
    ''' skipped.
    ''' </summary>
    Private Sub GridView1_RowCellStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView1.RowCellStyle
        If e.RowHandle > -1 And e.Column.Name = "reorderLevel" Then
            If IsDBNull(GridView1.GetDataRow(e.RowHandle).Item("onhand")) Or IsDBNull(e.CellValue) Then
                Exit Sub
            ElseIf Val(GridView1.GetDataRow(e.RowHandle).Item("onhand")) <= Val(e.CellValue) Then
                e.Appearance.BackColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows a 1-based row number in the indicator column: handle 0 displays "1". Negative handles
    ''' keep their default text.
    ''' </summary>
    Private Sub GridView1_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles GridView1.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = CStr(e.RowHandle + 1)
        End If
    End Sub

    Private Sub btnFilterOnhand_Click(sender As Object, e As EventArgs) Handles btnFilterOnhand.Click
        GridView1.ShowCustomFilterDialog(GridView1.Columns("onhand"))
    End Sub

    Private Sub btnFilterReorderLvl_Click(sender As Object, e As EventArgs) Handles btnFilterReorderLvl.Click
        GridView1.ShowCustomFilterDialog(GridView1.Columns("reorderlevel"))
    End Sub

    Private Sub btnFilterMaxLvl_Click(sender As Object, e As EventArgs) Handles btnFilterMaxLvl.Click
        GridView1.ShowCustomFilterDialog(GridView1.Columns("maxlevel"))
    End Sub

    Private Sub chkLoadInvAuto_CheckedChanged(sender As Object, e As EventArgs) Handles chkLoadInvAuto.CheckedChanged
        If loadingForm = False Then
            WELSALIXAdmin3x.varLoadInvAuto = chkLoadInvAuto.Checked
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds stored on-hand figures. It deletes cached rows for the selected items, or for every
    ''' item when nothing is selected, then runs the update dialog in "ONHAND" mode for the same
    ''' list.
    ''' </summary>
    Private Sub RepopulateOnHand_Click(sender As Object, e As EventArgs)
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim selRowCount As Integer = GridView1.SelectedRowsCount

        Dim frm As frmTopMsgBox = New frmTopMsgBox
        ' The count shown is the number of selected rows, or "ALL" when none are selected,
        ' matching the scope of the delete below.
        frm.Label1.Text = "Are you sure you want to repopulate " & If(selRowCount > 0, selRowCount.ToString, "ALL") & " stock onhand? You are unable to cancel this process while it is running."
        frm.Label1.Visible = True
        frm.Button1.Visible = True
        frm.Button1.Text = "No"
        frm.Button2.Visible = True
        frm.Button2.Text = "Yes"
        frm.Timer_autooff.Interval = 1500
        frm.Timer_autooff.Enabled = False
        frm.ShowDialog()
        ' Only a click on No (button 1) stops here; any other value of clicked goes ahead.
        If frm.clicked = 1 Then Exit Sub


        ' Besides building the list, this call rewrites pos_uuid to hold exactly the selected
        ' uuids.
        Dim itemuuid As String = getSelecteditemuuid()

        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()

        Dim whereClause As String = ""
        Dim updateDB As New frmUpdateDatabase(sqlce_cls, sqlceloc, sqlServerloc, "Primary Datatabase Update")
        ' With two items selected, whereClause becomes " where itemuuid in ('a','b') ". With none
        ' selected it stays empty, so the delete clears the whole cache table.
        If itemuuid <> "" Then
            whereClause = " where itemuuid in (" & itemuuid & ") "
            updateDB.itemuuidList = itemuuid
        Else
            updateDB.itemuuidList = itemuuid
        End If

        'clear the cached onhand records
        Dim updateDeleteDelivery As String = ""
        updateDeleteDelivery = "delete from inventoryitem_onhand_cache " & whereClause & ";"

        cmd.CommandText = updateDeleteDelivery
        cmd.ExecuteNonQuery()
        ' The connection is closed before the modal update dialog opens, so it is not held open
        ' while that dialog runs.
        cmd.Connection.Close()

        updateDB.updateModule = "ONHAND"
        updateDB.ShowDialog()

        ' When auto-load is off, the grid keeps showing the pre-repopulation values until it is
        ' reloaded by other means.
        If WELSALIXAdmin3x.varLoadInvAuto = True Then
            Call populateStocksStr("", "", "", "", "")
        End If
    End Sub

    ''' <summary>
    ''' Empties pos_uuid on every call, even with no selection. It then inserts each selected row's
    ''' uuid there and appends it to a comma-separated list of quoted values. For rows a and b it
    ''' returns "'a','b'"; with nothing selected it returns "" and leaves pos_uuid empty.
    ''' </summary>
    Public Function getSelecteditemuuid() As String
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        Dim execute_string As String = ""
        'clear pos_uuid table
        execute_string = "delete from pos_uuid;"
        cmd.CommandText = execute_string
        cmd.ExecuteNonQuery()


        Dim itemuuid As String = ""
        If GridView1.SelectedRowsCount > 0 Then
            For list_index As Integer = 0 To GridView1.SelectedRowsCount - 1
                If itemuuid = "" Then
                    ' Quotes are doubled because the list is pasted into SQL text by callers;
                    ' O'Neil becomes 'O''Neil'. The pos_uuid insert below uses a parameter and the
                    ' raw value instead.
                    itemuuid = "'" & GridView1.GetDataRow(GridView1.GetSelectedRows(list_index)).Item("itemuuid").ToString.Replace("'", "''") & "'"
                Else
                    itemuuid &= ",'" & GridView1.GetDataRow(GridView1.GetSelectedRows(list_index)).Item("itemuuid").ToString.Replace("'", "''") & "'"
                End If
                execute_string = "insert into pos_uuid(pos_uuid) values(@pos_uuid);"
                cmd.CommandText = execute_string
                ' The same command object is reused on every pass, so the previous row's parameter
                ' must be removed first.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@pos_uuid", GridView1.GetDataRow(GridView1.GetSelectedRows(list_index)).Item("itemuuid"))
                cmd.ExecuteNonQuery()

            Next
        End If
        cmd.Connection.Close()

        Return itemuuid
    End Function

    Private Sub chkAllPrice_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllPrice.CheckedChanged
        If loadingForm = False Then
            WELSALIXAdmin3x.varLoadInvShowAllPrice = chkAllPrice.Checked
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkShowSetOnly_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowSetOnly.CheckedChanged
        If loadingForm = False Then
            WELSALIXAdmin3x.varLoadInvShowSetOnly = chkShowSetOnly.Checked
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub GridView1_ColumnPositionChanged(sender As Object, e As EventArgs) Handles GridView1.ColumnPositionChanged
        If populatingStocks Then Exit Sub

        Dim lc As New clsLayoutSetting(SettingLoc)
        lc.saveLayout(GridView1, "5")

    End Sub

    Private Sub GridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles GridView1.KeyDown
        If e.Control = True And e.KeyCode = Keys.C Then
            Clipboard.SetText(GridView1.GetFocusedDisplayText)
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Builds a receiving report for the chosen date range. It lists the selected items (or every
    ''' row if none is selected) that appear in invreceive2 within that range.
    ''' </summary>
    Private Sub ReceiveItemReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReceiveItemReportToolStripMenuItem.Click
        Call frmDateFilter.ShowDialog()
        If frmDateFilter.submitOrCancel = False Then
            Exit Sub
        End If

        Dim selectedArrangedDate As Date = frmDateFilter.dtfrom
        Dim selectedArrangedDateTo As Date = frmDateFilter.dtto

        If GridView1.SelectedRowsCount = 0 Then
            ' With no selection, every row in the view is selected, so the report then covers the
            ' whole list and the selection stays visible afterwards.
            GridView1.SelectAll()
        End If

        Dim tmptb2 As New DataTable

        Dim uniqueItemDic As New Dictionary(Of String, Integer)

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim execute_string As String = ""
        Dim tmpdic As New Dictionary(Of String, Integer)
        ' The range covers both whole days, from 00:00:00 on the start date to 23:59:59 on the end
        ' date. Grouping returns each uuid once, which keeps tmpdic.Add from failing on a repeated
        ' key.
        execute_string = "select itemuuid from invreceive2 where datereceive >='" & selectedArrangedDate.ToString("yyyy-MM-dd") & " 00:00:00' and datereceive <='" & selectedArrangedDateTo.ToString("yyyy-MM-dd") & " 23:59:59' group by itemuuid;"
        cmd.CommandText = execute_string
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        While dr.Read
            tmpdic.Add(dr.Item("itemuuid").ToString, 1)
        End While
        dr.Close()


        cmd.Connection.Close()
        tmptb2.Columns.Add("No")
        tmptb2.Columns.Add("Item")
        tmptb2.Columns.Add("Desc")
        tmptb2.Columns.Add("Cat")
        tmptb2.Columns.Add("MfgCode")
        tmptb2.Columns.Add("itemuuid")
        tmptb2.Columns.Add("Price")

        ' The No column uses the selection position i + 1, not a running count. If three rows are
        ' selected and the second had no receipts, the report shows No 1 and 3.
        For i As Integer = 0 To GridView1.SelectedRowsCount - 1

            Dim duplicated As Boolean = False
            Dim suppuuid As String = GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("itemuuid").ToString
            If uniqueItemDic.ContainsKey(suppuuid) Then
                duplicated = True
            End If

            If Not duplicated Then
                If tmpdic.ContainsKey(suppuuid) Then
                    Dim item As String = GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("itemcode").ToString
                    Dim desc As String = GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("itemdesc").ToString
                    Dim cat As String = GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("cat").ToString
                    Dim mfgcode As String = GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("mfgcode").ToString
                    Dim price As String = GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("price").ToString

                    Dim row() As String = {(i + 1).ToString, item, desc, cat, mfgcode, suppuuid, price}
                    tmptb2.Rows.Add(row)
                End If
            End If
        Next


        ' The same report text goes to both the printer object and the preview form, and the
        ' preview control is given that object's print document before print_preview and the
        ' dialog run.
        Dim fmrp As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
        Dim dataToPrint As String = reportprinter_dll.prepareReceiveItemReport(ixlavel.clsReportPrinter.rptType_selection.item_received_report, tmptb2, selectedArrangedDate, selectedArrangedDateTo)

        fmrp.g_dataToPrint = dataToPrint
        fmrp.right_align_csv = "2,3,4"
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReportPrinterSetting
        frmReportPreview.g_dataToPrint = fmrp.g_dataToPrint
        frmReportPreview.right_align_csv = fmrp.right_align_csv
        frmReportPreview.prtPreview.Document = fmrp.printDoc
        fmrp.print_preview()
        frmReportPreview.ShowDialog()

    End Sub

    ''' <summary>
    ''' Sets every inner draw element of each column header to visible, recalculating the header
    ''' bounds after each change so the painter lays them out.
    ''' </summary>
    Private Sub GridView1_CustomDrawColumnHeader(sender As Object, e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs) Handles GridView1.CustomDrawColumnHeader
        For Each de As DevExpress.Utils.Drawing.DrawElementInfo In e.Info.InnerElements
            de.Visible = True
            e.Painter.CalcObjectBounds(e.Info)
        Next
    End Sub

    ''' <summary>
    ''' The cat column displays only the text after the last '&gt;': "Food&gt;Drinks&gt;Tea" shows
    ''' "Tea", and text without '&gt;' shows whole. The cell value itself is unchanged, so sorting
    ''' and filtering still use the full text.
    ''' </summary>
    Private Sub GridView1_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles GridView1.CustomDrawCell
        If e.RowHandle > -1 Then
            Dim fname As String = e.Column.FieldName
            Select Case fname
                Case "cat"
                    Dim txt As String = Trim(CStr(e.CellValue))
                    Dim arry_str() As String = txt.Split(">")
                    e.DisplayText = arry_str(arry_str.Length - 1)
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Turns an equals or In filter on cat into prefix LIKE filters, so a chosen category also
    ''' matches any cat value that starts with it. For example, "[cat] In ('A', 'B')" becomes "[cat]
    ''' like 'A%' or [cat] like 'B%'". The rewritten filter contains neither " = " nor " In ", so
    ''' the change events fired by ClearFilter and Add leave it alone.
    ''' </summary>
    Private Sub GridView1_ColumnFilterChanged(sender As Object, e As EventArgs) Handles GridView1.ColumnFilterChanged
        If GridView1.Columns("cat").FilterInfo.FilterString.Contains(" = ") Or GridView1.Columns("cat").FilterInfo.FilterString.Contains(" In ") Then
            Dim txt As String = ""
            If GridView1.Columns("cat").FilterInfo.FilterString.Contains(" In ") Then
                txt = GridView1.Columns("cat").FilterInfo.FilterString.Replace("[cat] In (", "").Replace(")", "").Replace("'", "")
            ElseIf GridView1.Columns("cat").FilterInfo.FilterString.Contains(" = ") Then
                ' The equals form "[cat] = 'A' Or [cat] = 'B'" turns into "A,B" here, since the
                ' first prefix is removed and each " Or " becomes a comma.
                txt = GridView1.Columns("cat").FilterInfo.FilterString.Replace("[cat] = ", "").Replace(" Or ", ",").Replace("'", "")
            End If

            Dim arry_str() As String = txt.Split(",")
            Dim gv As GridView = GridView1

            GridView1.Columns("cat").ClearFilter()
            Dim filterval As String = ""
            For i As Integer = 0 To arry_str.Count - 1
                If filterval = "" Then
                    filterval = "[cat] like '" & arry_str(i).Trim & "%'"
                Else
                    filterval &= " or [cat] like '" & arry_str(i).Trim & "%'"
                End If
            Next
            gv.ActiveFilter.Add(GridView1.Columns("cat"), New DevExpress.XtraGrid.Columns.ColumnFilterInfo(filterval))
        End If
    End Sub

    ''' <summary>
    ''' Replaces the cat filter checklist with one entry per category dictionary value. It uses the
    ''' second '|'-separated field, the same field fillItemToGV writes into cat, so checked values
    ''' match the column text.
    ''' </summary>
    Private Sub GridView1_ShowFilterPopupCheckedListBox(sender As Object, e As FilterPopupCheckedListBoxEventArgs) Handles GridView1.ShowFilterPopupCheckedListBox
        If e.Column.FieldName = "cat" Then
            e.CheckedComboBox.Items.Clear()
            For Each item As KeyValuePair(Of String, String) In pos_cls.dic_cateuuid_uuid_all
                Dim arr_str() As String = item.Value.Split("|")
                Dim catstring As String = arr_str(1)
                e.CheckedComboBox.Items.Add(New FilterItem(catstring, catstring))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Once loading has finished, it stops itself and binds sysDS "inventoryList" to the grid. It
    ''' holds populatingStocks True during the rebind and layoutInv2, so the layout events they
    ''' raise are not saved.
    ''' </summary>
    Private Sub tPopulateItem_Tick(sender As System.Object, e As System.EventArgs) Handles tPopulateItem.Tick
        If Not populatingStocks Then
            lblPopulatingItems.Visible = False
            tPopulateItem.Enabled = False
            populatingStocks = True

            GridControl1.DataSource = sysDS.Tables("inventoryList")
            GridControl1.RefreshDataSource()
            GridView1.RefreshData()

            GridView1.OptionsView.ShowAutoFilterRow = True
            layoutInv2()

            btnSearch.Enabled = True
            populatingStocks = False
        Else
            Dim curText As String = lblPopulatingItems.Text

            ' "..." is tested first because it also contains ".." and ".". The label cycles "." to
            ' "..", ".." to "...", and "..." back to ".". Text with no dot stays as it is.
            If curText.Contains("...") Then
                curText = "Populating Items."
            ElseIf curText.Contains("..") Then
                curText = "Populating Items..."
            ElseIf curText.Contains(".") Then
                curText = "Populating Items.."
            End If

            lblPopulatingItems.Text = curText
        End If

    End Sub

    ''' <summary>
    ''' Reloads "inventoryList" from itemQuery only when genDS reports that a reload is needed;
    ''' otherwise the cached table is reused. Any exception is shown in a message box rather than
    ''' passed to the caller.
    ''' </summary>
    Public Sub fillItemToGV(ByVal itemQuery As String)

        Try
            populatingStocks = True
            Dim ds As New genDS(DB)

            If ds.ifNeedReload(genDS.sysOp.populateInventory, sysDS) Then
                ds.updatedTable(sysDS, {"inventoryList"}, genDS.sysOp.populateInventory, "")
                ds.loadTableSQL(sysDS, genDS.databaseType.welsalix, itemQuery, "inventoryList", True)
            End If

            For Each dr As DataRow In sysDS.Tables("inventoryList").Rows
                ' Fills cat from the second '|' field of the category dictionary entry. Rows whose
                ' categoryuuid is not in the dictionary, or all rows when the dictionary is
                ' Nothing, keep their existing cat.
                If Not pos_cls.dic_cateuuid_uuid_all Is Nothing AndAlso pos_cls.dic_cateuuid_uuid_all.ContainsKey(dr.Item("categoryuuid")) Then
                    dr.Item("cat") = pos_cls.dic_cateuuid_uuid_all(dr.Item("categoryuuid")).Split("|")(1)
                End If
            Next

            populatingStocks = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Only the first selected row is considered, and the serial list opens only when its
    ''' serial_ctrl column reads "1".
    ''' </summary>
    Private Sub BarcodeList_Click(sender As Object, e As EventArgs)
        If GridView1.SelectedRowsCount > 0 Then
            If GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("serial_ctrl").ToString = "1" Then
                frmItemSerialList.selectedItemuuid = GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("itemuuid").ToString
                frmItemSerialList.ShowDialog()
            Else
                clsTopMostMessageBox.Show("", "Item not serial controlled.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The footer under itemcode reads as selected count over rows in the view, such as "3 of 120".
    ''' </summary>
    Private Sub GridView1_CustomDrawFooterCell(sender As Object, e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles GridView1.CustomDrawFooterCell
        If e.Column.FieldName = "itemcode" Then
            Dim selectedRowsCount As Integer = GridView1.SelectedRowsCount

            e.Info.DisplayText = selectedRowsCount.ToString() & " of " & GridView1.RowCount
        End If
    End Sub


    ''' <summary>
    ''' Forces the footer to refresh so the selected-count text above follows each change of
    ''' selection.
    ''' </summary>
    Private Sub gvContact_SelectionChanged(ByVal sender As Object, ByVal e As DevExpress.Data.SelectionChangedEventArgs) Handles GridView1.SelectionChanged

        GridView1.UpdateSummary()

    End Sub

    ''' <summary>
    ''' Dispatches context-menu clicks by the item's Tag; only "Edit Item" is acted on and any other
    ''' tag is ignored.
    ''' </summary>
    Private Sub rightclick_menu(sender As Object, e As EventArgs)
        Dim item As System.Windows.Forms.ToolStripItem = CType(sender, System.Windows.Forms.ToolStripItem)
        Select Case item.Tag
            Case "Edit Item"
                Call editItem()
        End Select
    End Sub

End Class
