' Lists inventory items in a DevExpress grid and launches stock, sales-history and receive
' reports, plus a stock-on-hand rebuild, for the rows the user selects. fillItemToGV refills the
' shared sysDS "inventoryList" table and sets category names. The tPopulateItem timer then binds
' that table to the grid once no load is running, applies the layout and closes the splash screen.
' The populatingStocks flag is shared across these steps: it holds the timer back and stops layout
' events from saving column changes made during binding. getSelecteditemuuid is the common way to
' collect the selection: it returns a quoted SQL list and also rewrites the pos_uuid table.
Imports System.Runtime.InteropServices
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraSplashScreen
Imports System.Text.RegularExpressions
Partial Public Class frmInventory4x
    Inherits System.Windows.Forms.Form

    Dim queryString As String = ""
    Dim selectedInventoryItemRow As Integer = 0
    ''' <summary>
    ''' True while the inventory table is being filled or bound to the grid; the timer and the
    ''' layout-saving handlers check it before acting.
    ''' </summary>
    Dim populatingStocks As Boolean = False
    Dim inv_t_itemcount As Integer = 0
    Public duplicateItem As Boolean = False
    Private tax_cls As New ixlavel.clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)
    Public tbOnHand As New DataTable
    ''' <summary>
    ''' When True, chkLoadInvAuto_CheckedChanged returns without saving settings.
    ''' </summary>
    Dim loadingForm As Boolean = False

    ''' <summary>
    ''' If nothing is selected, every row is selected first, so the report then covers all rows
    ''' currently in the view. getSelecteditemuuid is called before the report options are set; it
    ''' also rewrites the pos_uuid table as a side effect.
    ''' </summary>
    Private Sub SortByToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SortByToolStripMenuItem.Click
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If
        If GridView1.SelectedRowsCount > 0 Then
            Dim selecteditemuuid = getSelecteditemuuid()
            ' The order text is passed as raw SQL. The three sort handlers differ only in this
            ' clause (apprReorder, max_level, apprMax), and each breaks ties by itemcode.
            frmReportOption.order = "order by apprReorder, itemcode"
            frmReportOption.itemuuid = selecteditemuuid
            frmReportOption.loadReport(frmReportOption.reportName.stockOnhandSummary, False, Now, Now, "")
            frmReportOption.ShowDialog()
        Else
            ' Reached only when the grid has no rows at all, since SelectAll has already run.
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as SortByToolStripMenuItem_Click, ordered by maximum level.
    ''' </summary>
    Private Sub SortByMaximumLevelToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SortByMaximumLevelToolStripMenuItem.Click
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If
        If GridView1.SelectedRowsCount > 0 Then
            Dim selecteditemuuid = getSelecteditemuuid()
            frmReportOption.order = "order by max_level, itemcode"
            frmReportOption.itemuuid = selecteditemuuid
            frmReportOption.loadReport(frmReportOption.reportName.stockOnhandSummary, False, Now, Now, "")
            frmReportOption.ShowDialog()
        Else
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Same flow again, ordered by apprMax.
    ''' </summary>
    Private Sub SortByApproachingmaximumLevelToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SortByApproachingmaximumLevelToolStripMenuItem.Click
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If
        If GridView1.SelectedRowsCount > 0 Then
            Dim selecteditemuuid = getSelecteditemuuid()
            frmReportOption.order = "order by apprMax, itemcode"
            frmReportOption.itemuuid = selecteditemuuid
            frmReportOption.loadReport(frmReportOption.reportName.stockOnhandSummary, False, Now, Now, "")
            frmReportOption.ShowDialog()
        Else
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub ItemPriceToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ItemPriceToolStripMenuItem.Click
        frmItemPrice.ShowDialog()
    End Sub

    ''' <summary>
    ''' Unlike the sort reports, this handler does not select all rows; at least one row must
    ''' already be selected. The quoted list of every selected itemuuid is handed to the report form
    ''' before the dialog opens.
    ''' </summary>
    Private Sub SelectItemSalesTransactionHistoryToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SelectItemSalesTransactionHistoryToolStripMenuItem.Click
        If GridView1.SelectedRowsCount > 0 Then
            Dim selectedID As String
            Dim selecteditemuuid = getSelecteditemuuid()
            frmReportOption.loadReport(frmReportOption.reportName.item_sales_transaction_history, True, Now, Now, "")
            selectedID = GridView1.GetDataRow(GridView1.GetSelectedRows()(0))("itemuuid").ToString
            frmReportOption.itemuuid = selecteditemuuid
            frmReportOption.ShowDialog() 'print this next
        Else
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Please select an item", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub SimpleButton1_Click(sender As System.Object, e As System.EventArgs)
        layoutInv2()
    End Sub

    ''' <summary>
    ''' Saves the grid layout under key "5" when the user resizes a column. It is skipped while
    ''' populatingStocks is set, so widths changed during binding are not stored.
    ''' </summary>
    Private Sub GridView1_ColumnWidthChanged(sender As System.Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles GridView1.ColumnWidthChanged
        If populatingStocks Then
            Exit Sub
        End If
        Dim layoutsetting As New clsLayoutSetting(SettingLoc)
        layoutsetting.saveLayout(Me.GridView1, CStr(5))
    End Sub


    ''' <summary>
    ''' Does nothing when the edit-disable permission is granted. A row with a null price opens the
    ''' editor directly. A row with an empty category, an empty usage unit and a price of exactly 1
    ''' is instead offered marking as Redemption or Prepaid. Every other row opens the editor.
    ''' </summary>
    Private Sub GridView1_DoubleClick(sender As Object, e As System.EventArgs) Handles GridView1.DoubleClick
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_item) = False Then

            If IsDBNull(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "price")) = True Then
                editItem()
            ElseIf GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "categoryuuid") = "" And GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "usageunituuid") = "" And GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "price") = 1 Then

                ' clicked reports which button closed the dialog: 1 is Cancel, 2 is Redemption, 3
                ' is Prepaid. The auto-off timer is disabled, so the dialog waits for a choice.
                Dim msg As New frmTopMsgBox
                msg.Label1.Visible = True
                msg.Timer_autooff.Interval = 1500
                msg.Timer_autooff.Enabled = False
                msg.Label1.Text = "Would tou like to set this item for Prepaid Or Redemption?"
                msg.Button1.Visible = True
                msg.Button1.Text = "Cancel"
                msg.Button1.Select()

                msg.Button2.Visible = True
                msg.Button2.Text = "Redemption"
                msg.Button3.Text = "Prepaid"
                msg.Button3.Visible = True
                msg.ShowDialog()

                ' Only 2 and 3 change anything; Cancel leaves the item untouched.
                If msg.clicked = 2 Then
                    inventory3x_cls.setRedemptionItem(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "itemuuid"))
                ElseIf msg.clicked = 3 Then
                    inventory3x_cls.setPrepaidItem(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "itemuuid"))
                End If

            Else
                editItem()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Colors the reorderLevel cell red when stock on hand is at or below it. For example, onhand 5
    ''' with reorderLevel 5 turns red, while onhand 6 does not. Val reads leading numeric text, so
    ''' non-numeric text compares as 0.
    ''' </summary>
    Private Sub GridView1_RowCellStyle(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView1.RowCellStyle
        If e.RowHandle > -1 And e.Column.Name = "reorderLevel" Then
            ' A null in either value leaves the cell with its default color.
            If IsDBNull(Me.GridView1.GetDataRow(e.RowHandle)("onhand")) Or IsDBNull(e.CellValue) Then
                Exit Sub
            Else
                If Val(Me.GridView1.GetDataRow(e.RowHandle)("onhand")) <= Val(e.CellValue) Then
                    e.Appearance.BackColor = Color.Red
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows a 1-based row number in the indicator, so handle 0 displays "1". Negative handles,
    ''' such as group or new-item rows, keep their default text.
    ''' </summary>
    Private Sub GridView1_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles GridView1.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1)
        End If
    End Sub

    Private Sub chkLoadInvAuto_CheckedChanged(sender As System.Object, e As System.EventArgs)
        If loadingForm Then
            Exit Sub
        End If
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then deletes the cached on-hand rows for the selected items, or for
    ''' all items when none are selected. It then runs frmUpdateDatabase in ONHAND mode to rebuild
    ''' the cache and reloads the grid if auto-load is on.
    ''' </summary>
    Private Sub RepopulateOnHand_Click(sender As System.Object, e As System.EventArgs)
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim selected = GridView1.SelectedRowsCount
        Dim msg As New frmTopMsgBox
        ' The prompt shows the selected count, or "ALL" when the selection is empty.
        msg.Label1.Text = "Are you sure you want to repopulate " & If(selected > 0, selected.ToString, "ALL") & " stock onhand? You are unable to cancel this process while it is running."
        msg.Label1.Visible = True
        msg.Button1.Visible = True
        msg.Button1.Text = "No"
        msg.Button2.Visible = True
        msg.Button2.Text = "Yes"
        msg.Timer_autooff.Interval = 1500
        msg.Timer_autooff.Enabled = False
        msg.ShowDialog()

        ' Only an explicit No (1) cancels; any other clicked value continues with the rebuild.
        If msg.clicked = 1 Then Exit Sub

        ' An empty selection returns "", so no where clause is added and the delete clears the
        ' whole cache table. Two selected items a and b give " where itemuuid in ('a','b') ".
        Dim selecteditemuuid = getSelecteditemuuid()
        Dim pos_cmd As SqlClient.SqlCommand = getCmd()
        pos_cmd.Connection.Open()

        Dim whereitemuuid = ""
        Dim frmUpdateDatabase As New frmUpdateDatabase(sqlce_cls, sqlceloc, sqlServerloc, "Primary Datatabase Update")

        If selecteditemuuid <> "" Then
            whereitemuuid = " where itemuuid in (" & selecteditemuuid & ") "
            frmUpdateDatabase.itemuuidList = selecteditemuuid
        Else
            frmUpdateDatabase.itemuuidList = selecteditemuuid
        End If

        Dim str As String = ""

        'reset select item onhand
        'delete inventoryitem_onhand_cache
        str = ""
        str = "delete from inventoryitem_onhand_cache " & whereitemuuid & ";"
        pos_cmd.CommandText = str
        pos_cmd.ExecuteNonQuery()
        ' The connection is closed before the long-running update dialog opens.
        pos_cmd.Connection.Close()
        frmUpdateDatabase.updateModule = "ONHAND"

        frmUpdateDatabase.ShowDialog()

        ' The grid is refreshed with the rebuilt figures only when automatic loading is enabled.
        If WELSALIXAdmin3x.varLoadInvAuto Then
            populateStocksStr("", "", "", "", "")
        End If
    End Sub
    ''' <summary>
    ''' Builds a comma-separated list of single-quoted itemuuids for use inside SQL IN (...),
    ''' doubling embedded quotes. Rows A1 and B'2 give 'A1','B''2'. The same ids are stored one per
    ''' row in pos_uuid, in selection order. With no selection it returns "" and leaves pos_uuid
    ''' empty.
    ''' </summary>
    Public Function getSelecteditemuuid() As String
        Dim retstr As String
        Dim pos_cmd As SqlClient.SqlCommand = getCmd()
        pos_cmd.Connection.Open()
        Dim str As String = ""

        str = ""
        ' pos_uuid is cleared on every call, even when nothing is selected, so it never keeps ids
        ' from an earlier selection.
        str = "delete from pos_uuid;"
        pos_cmd.CommandText = str
        pos_cmd.ExecuteNonQuery()

        retstr = ""
        If GridView1.SelectedRowsCount > 0 Then
            For i As Integer = 0 To GridView1.SelectedRowsCount - 1
                If retstr = "" Then
                    retstr = "'" & GridView1.GetDataRow(GridView1.GetSelectedRows()(i))("itemuuid").ToString.Replace("'", "''") & "'"
                Else
                    retstr = retstr & ",'" & GridView1.GetDataRow(GridView1.GetSelectedRows()(i))("itemuuid").ToString.Replace("'", "''") & "'"
                End If

                str = "insert into pos_uuid(pos_uuid) values(@pos_uuid);"
                pos_cmd.CommandText = str
                ' The command object is reused for every insert, so the previous parameter is
                ' removed before the new one is added.
                pos_cmd.Parameters.Clear()
                pos_cmd.Parameters.AddWithValue("@pos_uuid", GridView1.GetDataRow(GridView1.GetSelectedRows()(i))("itemuuid").ToString)
                pos_cmd.ExecuteNonQuery()
            Next

        End If
        pos_cmd.Connection.Close()

        Return retstr
    End Function

    ''' <summary>
    ''' Column moves are saved under the same layout key as width changes, with the same guard
    ''' during loading.
    ''' </summary>
    Private Sub GridView1_ColumnPositionChanged(sender As System.Object, e As System.EventArgs) Handles GridView1.ColumnPositionChanged
        If populatingStocks Then
            Exit Sub
        End If
        Dim layoutsetting As New clsLayoutSetting(SettingLoc)
        layoutsetting.saveLayout(Me.GridView1, CStr(5))
    End Sub

    Private Sub GridView1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles GridView1.KeyDown

        ' Copies only the focused cell's display text. Marking the key as handled stops the grid's
        ' own copy behavior.
        If e.Control And e.KeyCode = Keys.C Then
            Clipboard.SetText(GridView1.GetFocusedDisplayText)
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Prompts for a date range, then reports the selected rows (or all rows when none are
    ''' selected) whose item was received in that range according to invreceive2.
    ''' </summary>
    Private Sub ReceiveItemReportToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ReceiveItemReportToolStripMenuItem.Click
        frmDateFilter.ShowDialog()
        If Not frmDateFilter.submitOrCancel Then
            Exit Sub
        End If
        Dim dtfrom As Date = frmDateFilter.dtfrom
        Dim dtto As Date = frmDateFilter.dtto


        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If

        Dim data_cmd As SqlClient.SqlCommand = getCmd()
        data_cmd.Connection.Open()
        Dim str As String = ""
        Dim data_rd As SqlClient.SqlDataReader
        Dim dtDetails As New DataTable

        Dim itemuuidDic As New Dictionary(Of String, Integer)
        Dim tkDic As New Dictionary(Of String, Integer)
        Dim tkExist As Boolean

        str = ""
        ' The range runs from 00:00:00 on the start day to 23:59:59 on the end day, so equal dates
        ' cover that whole day. GROUP BY returns each itemuuid once, so tkDic.Add never receives a
        ' duplicate key.
        str = "select itemuuid from invreceive2 where datereceive >='" & dtfrom.ToString("yyyy-MM-dd") & " 00:00:00" & "' and datereceive <='" & dtto.ToString("yyyy-MM-dd") & " 23:59:59" & "' group by itemuuid;"
        data_cmd.CommandText = str
        data_rd = data_cmd.ExecuteReader

        While data_rd.Read
            tkDic.Add(data_rd("itemuuid").ToString, 1)
        End While


        data_rd.Close()
        data_cmd.Connection.Close()


        dtDetails.Columns.Add("No")
        dtDetails.Columns.Add("Item")
        dtDetails.Columns.Add("Desc")
        dtDetails.Columns.Add("Cat")
        dtDetails.Columns.Add("MfgCode")
        dtDetails.Columns.Add("itemuuid")
        dtDetails.Columns.Add("Price")

        ' The No column takes i + 1, the row's position within the selection. Numbers can
        ' therefore skip, for example 1 and 3, when a selected item had no receipts.
        For i As Integer = 0 To GridView1.SelectedRowsCount - 1
            tkExist = False
            Dim selectedID As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(i))("itemuuid").ToString
            If itemuuidDic.ContainsKey(selectedID) Then
                tkExist = True
            End If

            If Not tkExist Then
                If tkDic.ContainsKey(selectedID) Then
                    Dim itemcode As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(i))("itemcode").ToString
                    Dim itemdesc As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(i))("itemdesc").ToString
                    Dim cat As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(i))("cat").ToString
                    Dim mfgcode As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(i))("mfgcode").ToString
                    Dim price As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(i))("price").ToString
                    Dim field() = {(i + 1).ToString, itemcode, itemdesc, cat, mfgcode, selectedID, price}

                    dtDetails.Rows.Add(field)
                End If
            End If
        Next

        ' The report string is built from dtDetails and the date range. Columns 2, 3 and 4 are
        ' right-aligned in both the printer object and the preview form.
        Dim reportPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)
        Dim ReportString = reportprinter_dll.prepareReceiveItemReport(ixlavel.clsReportPrinter.rptType_selection.receiveItemReport, dtDetails, dtfrom, dtto)

        reportPrinter.g_dataToPrint = ReportString
        reportPrinter.right_align_csv = "2,3,4"
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReportPrinterSetting
        frmReportPreview.g_dataToPrint = reportPrinter.g_dataToPrint
        frmReportPreview.right_align_csv = reportPrinter.right_align_csv

        frmReportPreview.prtPreview.Document = reportPrinter.printDoc
        reportPrinter.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    Private Sub GridView1_CustomDrawColumnHeader(sender As Object, e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs) Handles GridView1.CustomDrawColumnHeader
        ' Forces every inner header element, such as sort or filter glyphs, to be visible, and
        ' recalculates the header bounds after each change.
        For Each el As DevExpress.Utils.Drawing.DrawElementInfo In e.Info.InnerElements
            el.Visible = True
            e.Painter.CalcObjectBounds(e.Info)
        Next
    End Sub
    Private Sub GridView1_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GridView1.CustomDrawCell
        If e.RowHandle > -1 Then
            Select Case e.Column.FieldName
                Case "cat"
                    ' Category values are ">"-separated paths, and only the last segment is
                    ' displayed. For example, "Drinks > Hot > Tea" shows "Tea".
                    Dim mString() As String = e.CellValue.Split(">")
                    e.DisplayText = mString(mString.Length - 1).Trim
            End Select
        End If
    End Sub

    Private Sub GridView1_ColumnFilterChanged(sender As Object, e As EventArgs) Handles GridView1.ColumnFilterChanged
        ' Turns an equality or In filter on cat into prefix LIKE matches, so choosing a category
        ' also matches paths that start with it. "[cat] In ('A', 'B')" becomes "[cat] like 'A%' or
        ' [cat] like 'B%'". The rewritten filter contains neither " = " nor " In ", so the change
        ' it causes is not rewritten again.
        If GridView1.Columns("cat").FilterInfo.FilterString.Contains(" = ") Or GridView1.Columns("cat").FilterInfo.FilterString.Contains(" In ") Then
            Dim catstr As String = ""

            If GridView1.Columns("cat").FilterInfo.FilterString.Contains(" In ") Then
                catstr = GridView1.Columns("cat").FilterInfo.FilterString.Replace("[cat] In (", "").Replace(")", "").Replace("'", "")
            ElseIf GridView1.Columns("cat").FilterInfo.FilterString.Contains(" = ") Then
                ' The equality form can hold several terms, as in "[cat] = 'A' Or [cat] = 'B'".
                ' These reduce to "A,B" after the field prefix, the " Or " joins and the quotes
                ' are stripped.
                catstr = GridView1.Columns("cat").FilterInfo.FilterString.Replace("[cat] = ", "").Replace(" Or ", ",").Replace("'", "")
            End If
            Dim catstrs() As String = catstr.Split(",")

            Dim theView As ColumnView = Me.GridView1

            GridView1.Columns("cat").ClearFilter()
            Dim filterstring As String = ""

            For i As Integer = 0 To catstrs.Count - 1
                If filterstring = "" Then
                    filterstring = "[cat] like '" & catstrs(i).Trim & "%'"
                Else
                    filterstring &= " or [cat] like '" & catstrs(i).Trim & "%'"
                End If
            Next
            theView.ActiveFilter.Add(GridView1.Columns("cat"), New DevExpress.XtraGrid.Columns.ColumnFilterInfo(filterstring))
        End If

    End Sub

    ''' <summary>
    ''' Replaces the cat filter choices with category names from pos_cls.dic_cateuuid_uuid_all. Each
    ''' value is "|"-separated, and its second field is used as both the shown text and the filter
    ''' value.
    ''' </summary>
    Private Sub GridView1_ShowFilterPopupCheckedListBox(sender As Object, e As DevExpress.XtraGrid.Views.Grid.FilterPopupCheckedListBoxEventArgs) Handles GridView1.ShowFilterPopupCheckedListBox
        If e.Column.FieldName = "cat" Then
            e.CheckedComboBox.Items.Clear()
            Dim strary() As String

            For Each itm As KeyValuePair(Of String, String) In pos_cls.dic_cateuuid_uuid_all
                strary = itm.Value.Split("|")
                e.CheckedComboBox.Items.Add(New DevExpress.XtraGrid.Views.Grid.FilterItem(strary(1), strary(1)))
            Next
        End If

    End Sub


    ''' <summary>
    ''' While a load is running, the timer only updates the splash text. Otherwise it stops itself,
    ''' binds inventoryList to the grid, shows the auto-filter row, applies the layout, enables
    ''' search and closes the splash screen. populatingStocks stays set across these steps, so the
    ''' layout-saving handlers ignore column changes made by layoutInv2.
    ''' </summary>
    Private Sub tPopulateItem_Tick(sender As System.Object, e As System.EventArgs) Handles tPopulateItem.Tick
        If populatingStocks Then
            SplashScreenManager.Default.SetWaitFormDescription("Populating Items...")
        Else
            tPopulateItem.Enabled = False
            populatingStocks = True

            GridControl1.DataSource = sysDS.Tables("inventoryList")
            GridControl1.RefreshDataSource()
            GridView1.RefreshData()

            GridView1.OptionsView.ShowAutoFilterRow = True


            layoutInv2()

            btnSearch.Enabled = True

            populatingStocks = False

            SplashScreenManager.CloseForm(False)


        End If
    End Sub

    ''' <summary>
    ''' Refills inventoryList from selectQuery only when genDS reports that a reload is needed, and
    ''' otherwise keeps the cached rows. In both cases each row's cat is then overwritten with the
    ''' category name. Any exception is shown in a message box.
    ''' </summary>
    Public Sub fillItemToGV(selectQuery As String)
        Try
            populatingStocks = True

            Dim genDS As New genDS(DB)
            If genDS.ifNeedReload(genDS.sysOp.populateInventory, sysDS) Then
                genDS.updatedTable(sysDS, {"inventoryList"}, genDS.sysOp.populateInventory, "")
                genDS.loadTableSQL(sysDS, genDS.databaseType.welsalix, selectQuery, "inventoryList", True)
            End If
            For Each row As DataRow In sysDS.Tables("inventoryList").Rows

                If Not pos_cls.dic_cateuuid_uuid_all Is Nothing Then
                    If pos_cls.dic_cateuuid_uuid_all.ContainsKey(row("categoryuuid")) Then
                        ' The dictionary value is "|"-separated, and its second field is the name.
                        ' For example, "x|Drinks" sets cat to "Drinks".
                        row("cat") = pos_cls.dic_cateuuid_uuid_all(row("categoryuuid")).Split("|")(1)
                    End If
                End If
            Next

            populatingStocks = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the serial list only for the first selected row, and only when its serial_ctrl is "1".
    ''' With no selection, nothing happens.
    ''' </summary>
    Private Sub BarcodeList_Click(sender As Object, e As EventArgs)
        If GridView1.SelectedRowsCount > 0 Then
            If GridView1.GetDataRow(GridView1.GetSelectedRows()(0))("serial_ctrl").ToString = "1" Then
                frmItemSerialList.selectedItemuuid = GridView1.GetDataRow(GridView1.GetSelectedRows()(0))("itemuuid").ToString
                frmItemSerialList.ShowDialog()
            Else
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Item not serial controlled.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If


    End Sub

    Private Sub GridView1_CustomDrawFooterCell(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles GridView1.CustomDrawFooterCell
        ' The itemcode footer shows "selected of total", for example "3 of 120". The total is
        ' GridView1.RowCount, the rows currently in the view after filtering.
        If e.Column.FieldName = "itemcode" Then
            Dim count As Integer = GridView1.SelectedRowsCount
            e.Info.DisplayText = count.ToString + " of " + CStr(GridView1.RowCount)
        End If
    End Sub
End Class
