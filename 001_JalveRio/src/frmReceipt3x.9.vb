' Drives the receipt list screen. Selecting a row in gvReceipt passes its posuuid to showDetail,
' binds its payment history and shows any saved webcam or CCTV snapshots, while gvReceiptDtl's
' custom drawing fills derived columns (options, served-by staff, goods exchange, serials) from
' tables fetched per receipt. Filtering, sorting, grouping and in-grid typing first stop a running
' total thread through abort_cal_ttl_t and then rerun the totals through start_cal_ttl_t. Equality
' filters on the insertby and openby columns are rewritten as prefix "like" filters fed by a user
' list read from the admin table. Menu handlers print, copy a receipt to dummy, and open a second
' instance of the form set up as an archive view.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Media
Imports MySql.Data.MySqlClient
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraSplashScreen
Imports ixlavel.clsTax
Imports System.Security.AccessControl
Imports System.Web.HttpUtility

Partial Public Class frmReceipt3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs for every cell drawn in the detail grid and replaces the display text of four columns,
    ''' matched by caption, with comma-joined values from tables fetched for the receipt. Hidden
    ''' columns, negative row handles and an empty receipt selection are skipped. Each visible cell
    ''' draw fetches its table again, so a grid of N lines makes N fetches per repaint of that
    ''' column.
    ''' </summary>
    Private Sub gvReceiptDtl_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvReceiptDtl.CustomDrawCell
        Dim View As GridView = CType(sender, GridView)
        If e.RowHandle >= 0 And gvReceipt.SelectedRowsCount > 0 Then
            ' The key is the posuuid of the first selected receipt, not the focused one, so with
            ' several receipts selected only the first governs the detail text.
            Dim dtl_uuid = CType(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0)).Item("posuuid"), String)
            Dim posdetailuuid As String = CStr(View.GetRowCellValue(e.RowHandle, View.Columns("posdetailuuid")))
            Select Case e.Column.Caption
                Case "Option"
                    If e.Column.Visible = True Then
                        dt_doc_option.Clear()
                        dt_doc_option = pos_cls.cache_doc_option(dtl_uuid, False)
                        Dim i As Integer
                        Dim itemname = ""
                        For i = 0 To dt_doc_option.Rows.Count - 1
                            ' Option rows belong to this line when docuuid equals its
                            ' posdetailuuid; matches are comma-joined in table order, e.g.
                            ' "Large,No ice", and a line with no match shows an empty cell.
                            If dt_doc_option.Rows(i).Item("docuuid") = posdetailuuid Then
                                If itemname = "" Then
                                    itemname = dt_doc_option.Rows(i).Item("options").ToString
                                Else
                                    itemname = itemname & "," & dt_doc_option.Rows(i).Item("options").ToString
                                End If
                            End If
                        Next
                        e.DisplayText = itemname
                    End If
                Case "Serv By"
                    If e.Column.Visible = True Then
                        dt_doc_service_by.Clear()
                        dt_doc_service_by = pos_cls.cache_doc_service_by(dtl_uuid, False)
                        Dim i As Integer
                        Dim itemname = ""
                        Dim admin_uuid As String = ""
                        Dim adminuuid As String = CStr(View.GetRowCellValue(e.RowHandle, View.Columns("adminuuid")))

                        For i = 0 To dt_doc_service_by.Rows.Count - 1
                            If dt_doc_service_by.Rows(i).Item("posdtluuid") = posdetailuuid Then
                                ' The first match is detected by admin_uuid still being empty.
                                ' Usercodes and admin uuids are built as parallel comma lists, but
                                ' only the usercode list reaches the cell.
                                If admin_uuid = "" Then
                                    itemname = dt_doc_service_by.Rows(i).Item("usercode").ToString
                                    admin_uuid = dt_doc_service_by.Rows(i).Item("adminuuid").ToString

                                Else
                                    itemname = itemname.ToString & "," & dt_doc_service_by.Rows(i).Item("usercode").ToString
                                    admin_uuid = admin_uuid.ToString & "," & dt_doc_service_by.Rows(i).Item("adminuuid").ToString
                                End If
                            End If
                        Next
                        e.DisplayText = itemname
                    End If
                Case "Goods Exchange"
                    If e.Column.Visible = True Then
                        dt_doc_goods_exchange.Clear()
                        dt_doc_goods_exchange = pos_cls.cache_doc_goods_exchange(dtl_uuid)
                        Dim i As Integer
                        Dim itemname = ""

                        For i = 0 To dt_doc_goods_exchange.Rows.Count - 1
                            If dt_doc_goods_exchange.Rows(i).Item("posdetailuuid") = posdetailuuid Then
                                If itemname = "" Then
                                    ' Each exchange shows as itemcode, " -" and the amount to two
                                    ' decimals, e.g. code "A1" with amount "12.5" gives "A1
                                    ' -12.50". Val turns non-numeric text into 0.00.
                                    itemname = dt_doc_goods_exchange.Rows(i).Item("itemcode").ToString & " -" & (Val(dt_doc_goods_exchange.Rows(i).Item("amount").ToString)).ToString("0.00")

                                Else
                                    itemname = itemname & "," & dt_doc_goods_exchange.Rows(i).Item("itemcode").ToString & " -" & (Val(dt_doc_goods_exchange.Rows(i).Item("amount").ToString)).ToString("0.00")
                                End If
                            End If
                        Next
                        e.DisplayText = itemname
                    End If
                Case "Serial"
                    If e.Column.Visible = True Then
                        dt_inventory_barcode.Clear()
                        dt_inventory_barcode = pos_cls.cache_inventory_barcode(dtl_uuid, Nothing)
                        Dim i As Integer
                        ' The sign of the line price chooses how barcode rows are matched below.
                        Dim price = CDbl(View.GetRowCellValue(e.RowHandle, View.Columns("price")))
                        Dim serialuuid = ""
                        Dim serial = ""
                        Dim itemuuid As String = CStr(View.GetRowCellValue(e.RowHandle, View.Columns("itemuuid")))
                        ' With a negative price, rows match on the receipt uuid (not the line
                        ' uuid), the same item and voucher = 1, so every such voucher row for that
                        ' item on the receipt is listed on this line.
                        If price < 0 Then
                            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                                If dt_inventory_barcode.Rows(i).Item("dtluuid") = dtl_uuid And dt_inventory_barcode.Rows(i).Item("itemuuid") = itemuuid And dt_inventory_barcode.Rows(i).Item("voucher") = 1 Then
                                    If serial = "" Then
                                        serial = dt_inventory_barcode.Rows(i).Item("serial").ToString
                                    Else
                                        serial = serial & "," & dt_inventory_barcode.Rows(i).Item("serial").ToString
                                    End If
                                    If serialuuid = "" Then
                                        serialuuid = dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                                    Else
                                        ' Serials are joined with commas for display, while their
                                        ' uuids are joined with "|~|" and handed to the online
                                        ' lookups below.
                                        serialuuid = serialuuid & "|~|" & dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                                    End If
                                End If
                            Next
                        Else
                            ' With a zero or positive price, rows match on this line's own
                            ' posdetailuuid and the same item, with no voucher check.
                            For i = 0 To dt_inventory_barcode.Rows.Count - 1
                                If dt_inventory_barcode.Rows(i).Item("dtluuid") = posdetailuuid And dt_inventory_barcode.Rows(i).Item("itemuuid") = itemuuid Then
                                    If serial = "" Then
                                        serial = dt_inventory_barcode.Rows(i).Item("serial").ToString
                                    Else
                                        serial = serial & "," & dt_inventory_barcode.Rows(i).Item("serial").ToString
                                    End If
                                    If serialuuid = "" Then
                                        serialuuid = dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                                    Else
                                        serialuuid = serialuuid & "|~|" & dt_inventory_barcode.Rows(i).Item("serialuuid").ToString
                                    End If
                                End If
                            Next
                        End If


                        ' The online lookup is a fallback: it runs only when no local serial
                        ' matched, the perm_Voucher_online permission is granted and the internet
                        ' flag is True. Negative prices use the voucher lookup, others the
                        ' inventory lookup.
                        If serial = "" Then
                            If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet = True Then
                                If price < 0 Then
                                    serial = voucher3x_cls.getVoucherSerialOnline(dtl_uuid, itemuuid, serialuuid)
                                Else
                                    serial = inventory3x_cls.getSerialOnline(posdetailuuid.ToString, serialuuid)
                                End If

                            End If
                        End If
                        ' If neither the local tables nor the online lookup give a serial, the
                        ' cell is left blank.
                        e.DisplayText = serial
                    End If
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Turns a checked-list or equality filter on insertby or openby into an OR of prefix "like"
    ''' filters on that one column. The checks run in the order insertby In, insertby =, openby In,
    ''' openby =, and only the first hit is rewritten. Both user columns are then cleared, so a
    ''' filter on the other column is dropped. Totals are recalculated after any filter change.
    ''' </summary>
    Private Sub gvReceipt_ColumnFilterChanged(sender As Object, e As EventArgs) Handles gvReceipt.ColumnFilterChanged
        If gvReceipt.Columns("insertby").FilterInfo.FilterString.Contains(" = ") Or gvReceipt.Columns("insertby").FilterInfo.FilterString.Contains(" In ") Or gvReceipt.Columns("openby").FilterInfo.FilterString.Contains(" = ") Or gvReceipt.Columns("openby").FilterInfo.FilterString.Contains(" In ") Then
            Dim itemAry As String()
            Dim filterValue As String = ""
            Dim fieldselect As String = ""
            If gvReceipt.Columns("insertby").FilterInfo.FilterString.Contains(" In ") Then
                ' Example: "[insertby] In ('A', 'B')" loses its prefix, the closing parenthesis
                ' and the quotes, leaving "A, B", which the split and Trim below turn into A and
                ' B.
                filterValue = gvReceipt.Columns("insertby").FilterInfo.FilterString.Replace("[insertby] In (", "").Replace(")", "").Replace("'", "")
                fieldselect = "insertby"
            ElseIf gvReceipt.Columns("insertby").FilterInfo.FilterString.Contains(" = ") Then
                ' An equality filter over several values reads "[insertby] = 'A' Or [insertby] =
                ' 'B'". Every prefix is removed, " Or " becomes a comma and the quotes go, leaving
                ' "A,B".
                filterValue = gvReceipt.Columns("insertby").FilterInfo.FilterString.Replace("[insertby] = ", "").Replace(" Or ", ",").Replace("'", "")
                fieldselect = "insertby"
            ElseIf gvReceipt.Columns("openby").FilterInfo.FilterString.Contains(" In ") Then
                filterValue = gvReceipt.Columns("openby").FilterInfo.FilterString.Replace("[openby] In (", "").Replace(")", "").Replace("'", "")
                fieldselect = "openby"
            ElseIf gvReceipt.Columns("openby").FilterInfo.FilterString.Contains(" = ") Then
                filterValue = gvReceipt.Columns("openby").FilterInfo.FilterString.Replace("[openby] = ", "").Replace(" Or ", ",").Replace("'", "")
                fieldselect = "openby"
            End If
            itemAry = filterValue.Split(","c)

            Dim col As ColumnView = CType(gvReceipt, ColumnView)
            gvReceipt.Columns("insertby").ClearFilter()
            gvReceipt.Columns("openby").ClearFilter()
            Dim filterVal As String = ""
            Dim i As Integer

            For i = 0 To itemAry.Count - 1
                If filterVal = "" Then
                    ' Example: values A and B give "[insertby] like 'A%' or [insertby] like 'B%'",
                    ' which keeps rows whose value starts with either.
                    filterVal = "[" & fieldselect & "] like '" & itemAry(i).Trim & "%'"
                Else
                    filterVal = filterVal & " or [" & fieldselect & "] like '" & itemAry(i).Trim & "%'"
                End If
            Next
            ' The rewritten string contains neither " = " nor " In " unless a value does. If
            ' adding it raises this event again, only the totals step runs.
            col.ActiveFilter.Add(gvReceipt.Columns(fieldselect), New ColumnFilterInfo(filterVal))
        End If
        start_cal_ttl_t()
    End Sub
    ''' <summary>
    ''' Acts only when the total thread exists and is in the Running state. It then aborts the
    ''' thread, hides the calculating label, disables tCalcuTotal and clears calculateTotal. A
    ''' thread in any other state is left as it is.
    ''' </summary>
    Private Sub abort_cal_ttl_t()
        If IsNothing(cal_ttl_dtl_t) = True Then Exit Sub
        If cal_ttl_dtl_t.ThreadState = System.Threading.ThreadState.Running Then
            cal_ttl_dtl_t.Abort()
            lblCalculatingTotal.Visible = False
            tCalcuTotal.Enabled = False
            calculateTotal = False
        End If
    End Sub
    ''' <summary>
    ''' Does nothing when the auto-calculate setting is off or the user has the permission to hide
    ''' totals. Otherwise it runs calcuTtl directly on the calling thread, between showing and
    ''' closing a wait form.
    ''' </summary>
    Private Sub start_cal_ttl_t()

        If WELSALIXAdmin3x.varAutoCalcRptTtl = False Or WELSALIX3x.getPermission(WELSALIX3x.perm_hide_totals_in_receipt_list) Then
            Exit Sub
        End If
        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
        SplashScreenManager.Default.SetWaitFormDescription("Calculating Total...")
        calcuTtl()
        SplashScreenManager.CloseForm(False)
    End Sub
    ''' <summary>
    ''' Sorting, grouping and in-grid typing share one pattern: stop any running total thread when
    ''' the operation starts, then recalculate when it ends, so the totals are computed on the
    ''' grid's final row order.
    ''' </summary>
    Private Sub gvReceipt_startSorting(sender As Object, e As EventArgs) Handles gvReceipt.StartSorting
        abort_cal_ttl_t()
    End Sub

    Private Sub gvReceipt_endSorting(sender As Object, e As EventArgs) Handles gvReceipt.EndSorting
        start_cal_ttl_t()
    End Sub

    ''' <summary>
    ''' A double-click prints through the 80mm menu item when that setting is on, otherwise through
    ''' A4. The 80mm setting wins if both are set, and nothing happens if neither is.
    ''' </summary>
    Private Sub gvReceipt_DoubleClick(sender As Object, e As EventArgs) Handles gvReceipt.DoubleClick
        If WELSALIXAdmin3x.varReceipt80mm Then
            MmPrintToolStripMenuItem.PerformClick()
        ElseIf WELSALIXAdmin3x.varReceiptA4 Then
            A4PrintToolStripMenuItem.PerformClick()

        End If
    End Sub

    Private Sub gvReceipt_StartGrouping(sender As Object, e As EventArgs) Handles gvReceipt.StartGrouping
        abort_cal_ttl_t()
    End Sub

    Private Sub gvReceipt_EndGrouping(sender As Object, e As EventArgs) Handles gvReceipt.EndGrouping
        start_cal_ttl_t()
    End Sub

    ''' <summary>
    ''' Spreads an extra discount over items in proportion to their price, rewriting each unitPrice
    ''' in the caller's array. Example: price 20, extraDisc 10 and amount 100 give 20 - 200/100 =
    ''' 18. The loop runs from 0 to itemcount inclusive, so the array needs itemcount + 1 entries.
    ''' </summary>
    Public Function getItemPriceAfterXtraDisc(ByRef itemdtls() As itemdetail, extraDisc As Double, amount As Double, itemcount As Double) As Double
        Dim i As Double
        For i = 0 To itemcount
            Dim itemPrice = itemdtls(CInt(i)).unitPrice
            itemdtls(CInt(i)).unitPrice = itemPrice - (itemPrice * extraDisc) / amount

            ' A zero-priced item is forced back to 0. When amount is also 0, 0*extraDisc/0 is NaN
            ' in Double arithmetic, and this keeps it out of unitPrice.
            If itemPrice = 0 Then
                itemdtls(CInt(i)).unitPrice = 0
            End If

        Next
    End Function

    Private Sub gcReceipt_EditorKeyPress(sender As Object, e As KeyPressEventArgs) Handles gcReceipt.EditorKeyPress
        abort_cal_ttl_t()
    End Sub

    ''' <summary>
    ''' Writes False to varAutoCalcRptTtl whatever the checkbox state, then saves the settings
    ''' through saveSetting_Adhoc.
    ''' </summary>
    Private Sub chkAutoCalcTtl_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoCalcTtl.CheckedChanged
        WELSALIXAdmin3x.varAutoCalcRptTtl = False
        If WELSALIXAdmin3x.varAutoCalcRptTtl = False Then
        Else
            start_cal_ttl_t()
        End If

        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)


    End Sub
    ''' <summary>
    ''' Ctrl+C copies the focused cell's display text, meaning the formatted value shown in the
    ''' grid. Handled stops the key from going on to other handlers.
    ''' </summary>
    Private Sub gvReceipt_KeyDown(sender As Object, e As KeyEventArgs) Handles gvReceipt.KeyDown
        If e.Control And e.KeyCode = Keys.C Then
            Clipboard.SetText(gvReceipt.GetFocusedDisplayText)
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Data rows get 1-based numbers in the indicator, e.g. handle 0 shows "1". Negative handles,
    ''' such as group rows, keep the default drawing.
    ''' </summary>
    Private Sub gvReceiptDtl_CustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs) Handles gvReceiptDtl.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub
    Private Sub gvReceiptDtl_KeyDown(sender As Object, e As KeyEventArgs) Handles gvReceiptDtl.KeyDown
        If e.Control And e.KeyCode = Keys.C Then
            Clipboard.SetText(gvReceiptDtl.GetFocusedDisplayText)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Needs at least one selected receipt, since it reads the first selected row's posuuid. When
    ''' expired is set, only a warning is shown.
    ''' </summary>
    Private Sub CopyDummyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyDummyToolStripMenuItem.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
        Else
            runningReceipt3x.copyReceiptToDummy(CStr(gvReceipt.GetRowCellValue(gvReceipt.GetSelectedRows()(0), "posuuid")))

            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Receipt successfully copied to dummy", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Replaces the default filter list for the two user columns with every row of the admin table.
    ''' Each entry shows the username but filters on admin_id, so the values that
    ''' ColumnFilterChanged rewrites into prefix filters are admin ids. A connection is opened on
    ''' each popup and closed after reading.
    ''' </summary>
    Private Sub gvReceipt_ShowFilterPopupCheckedListBox(sender As Object, e As FilterPopupCheckedListBoxEventArgs) Handles gvReceipt.ShowFilterPopupCheckedListBox
        If e.Column.FieldName = "insertby" Or e.Column.FieldName = "openby" Then
            e.CheckedComboBox.Items.Clear()
            Dim sqlCmdUser As SqlClient.SqlCommand
            Dim sqlRd As SqlClient.SqlDataReader
            sqlCmdUser = getCmd()
            sqlCmdUser.Connection.Open()
            Dim sqlStr As String = ""
            sqlStr = ""
            sqlStr = "select admin_id, username from admin;"
            sqlCmdUser.CommandText = sqlStr
            sqlRd = sqlCmdUser.ExecuteReader()
            While sqlRd.Read
                e.CheckedComboBox.Items.Add(New FilterItem(sqlRd.Item("username").ToString, sqlRd.Item("admin_id").ToString))
            End While

            sqlRd.Close()
            sqlCmdUser.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' The date column footer shows the selected count against gvReceipt.RowCount, e.g. "3 of 120".
    ''' </summary>
    Private Sub gvReceipt_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles gvReceipt.CustomDrawFooterCell
        If e.Column.FieldName = "date" Then
            Dim selectedRow As Integer = gvReceipt.SelectedRowsCount
            e.Info.DisplayText = selectedRow.ToString & " of " & gvReceipt.RowCount
        End If
    End Sub


    ''' <summary>
    ''' Loads everything tied to the first selected receipt. populatingReceipt stays True for the
    ''' whole load so other handlers can tell a load is in progress. The summary is updated even
    ''' when nothing is selected.
    ''' </summary>
    Private Sub gvReceipt_SelectionChanged(sender As Object, e As DevExpress.Data.SelectionChangedEventArgs) Handles gvReceipt.SelectionChanged
        If gvReceipt.SelectedRowsCount > 0 Then
            populatingReceipt = True
            Dim dt_uuid As String = CStr(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0)).Item("posuuid"))
            showDetail(dt_uuid)
            Dim receipt3x As New clsReceipt

            ' Only the receipt uuid is passed; the other arguments are empty or minimum values.
            ' The DataSet is bound through its "payHistDT" table.
            Dim ds As DataSet = receipt3x.PaymentHist(dt_uuid, Nothing, "", DateTime.MinValue, DateTime.MinValue, 0, "")

            gcPayHist.DataSource = ds
            gcPayHist.DataMember = "payHistDT"

            ' Columns whose caption is "hide" are hidden and removed from the customization form,
            ' so users cannot bring them back.
            For Each tbl As DataTable In ds.Tables
                For Each matchingColumn As DataColumn In tbl.Columns
                    If matchingColumn.Caption = "hide" Then
                        gvPayHist.Columns(matchingColumn.ColumnName).Visible = False
                        gvPayHist.Columns(matchingColumn.ColumnName).OptionsColumn.ShowInCustomizationForm = False
                    End If

                Next
            Next
            gcPayHist.RefreshDataSource()

            ' Tendered and Paid get no summary, while Amount and pax are summed in the footer.
            gvPayHist.Columns("Tendered").SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.None
            gvPayHist.Columns("Paid").SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.None

            gvPayHist.Columns("Amount").SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum

            Dim tender As Double = CDbl(gvPayHist.Columns("Tendered").SummaryItem.SummaryValue)
            Dim paid As Double = CDbl(gvPayHist.Columns("Paid").SummaryItem.SummaryValue)
            Dim amt As Double = CDbl(gvPayHist.Columns("Amount").SummaryItem.SummaryValue)

            gvPayHist.Columns("pax").SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            Dim pax As Double = CDbl(gvPayHist.Columns("pax").SummaryItem.SummaryValue)

            ' Clears the four webcam boxes, then scans the receipt's dated folder under
            ' receipt_snapshot and fills them in turn with the first four files whose path
            ' contains the transno, in the order GetFiles returns them. Contains matches
            ' substrings, so transno 12 also matches a file named for 123.
            If WELSALIXAdmin3x.varWebcamSnapEnabled Then
                webcam1.ImageLocation = Nothing
                webcam2.ImageLocation = Nothing
                webcam3.ImageLocation = Nothing
                webcam4.ImageLocation = Nothing

                Dim c As Integer = 1
                Dim date_created As DateTime = CDate(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0)).Item("date"))
                Dim receiptSnap As String = SettingLoc & "receipt_snapshot\" & date_created.ToString("yyyy-MM-dd")
                If System.IO.Directory.Exists(receiptSnap) Then

                    Dim strFiles As New List(Of String)
                    strFiles.AddRange(System.IO.Directory.GetFiles(receiptSnap))
                    For i As Integer = 0 To strFiles.Count - 1
                        If strFiles(i).Contains(CStr(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0)).Item("transno"))) And c = 1 Then
                            webcam1.ImageLocation = strFiles(i)
                            c += 1
                        ElseIf strFiles(i).Contains(CStr(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0)).Item("transno"))) And c = 2 Then
                            webcam2.ImageLocation = strFiles(i)
                            c += 1
                        ElseIf strFiles(i).Contains(CStr(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0)).Item("transno"))) And c = 3 Then
                            webcam3.ImageLocation = strFiles(i)
                            c += 1
                        ElseIf strFiles(i).Contains(CStr(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0)).Item("transno"))) And c = 4 Then
                            webcam4.ImageLocation = strFiles(i)
                            c += 1
                            Exit For
                        End If
                    Next
                End If
            End If

            ' The CCTV boxes use the focused row rather than the first selected row, and fixed
            ' names of the form transno_camN.jpg. Each box is cleared first so an image from the
            ' previous receipt does not stay when the file is missing.
            If WELSALIXAdmin3x.varCCTVEnable Then

                Dim dateCreated As DateTime = CDate(gvReceipt.GetFocusedDataRow.Item("date"))
                Dim transno As String = CStr(gvReceipt.GetFocusedDataRow.Item("transno"))

                Dim receiptSnap As String = SettingLoc & "\receipt_snapshot\" & dateCreated.ToString("yyyy-MM-dd")
                picCCTV1.ImageLocation = Nothing
                If System.IO.Directory.Exists(receiptSnap) Then
                    Dim strPath As String = receiptSnap & "\" & transno & "_cam1.jpg"
                    If System.IO.File.Exists(strPath) Then
                        picCCTV1.ImageLocation = strPath
                    End If

                End If

                picCCTV2.ImageLocation = Nothing
                If System.IO.Directory.Exists(receiptSnap) Then
                    Dim strPath As String = receiptSnap & "\" & transno & "_cam2.jpg"
                    If System.IO.File.Exists(strPath) Then
                        picCCTV2.ImageLocation = strPath
                    End If

                End If

                picCCTV3.ImageLocation = Nothing
                If System.IO.Directory.Exists(receiptSnap) Then
                    Dim strPath As String = receiptSnap & "\" & transno & "_cam3.jpg"
                    If System.IO.File.Exists(strPath) Then
                        picCCTV3.ImageLocation = strPath
                    End If

                End If

                picCCTV4.ImageLocation = Nothing
                If System.IO.Directory.Exists(receiptSnap) Then
                    Dim strPath As String = receiptSnap & "\" & transno & "_cam4.jpg"
                    If System.IO.File.Exists(strPath) Then
                        picCCTV4.ImageLocation = strPath
                    End If

                End If

            End If


            populatingReceipt = False
        End If
        gvReceipt.UpdateSummary()
    End Sub



    ''' <summary>
    ''' Hides the payment-history uuid column in each detail view as it is expanded, and removes it
    ''' from that view's customization form.
    ''' </summary>
    Private Sub gvPayHist_MasterRowExpanded(sender As Object, e As CustomMasterRowEventArgs) Handles gvPayHist.MasterRowExpanded
        Dim View As GridView = CType(gvPayHist.GetDetailView(e.RowHandle, e.RelationIndex), DevExpress.XtraGrid.Views.Grid.GridView)
        View.Columns("pos_payment_hist_uuid").Visible = False
        View.Columns("pos_payment_hist_uuid").OptionsColumn.ShowInCustomizationForm = False
    End Sub

    ''' <summary>
    ''' Opens a separate instance as an archive view. archiveForm and the hidden menu are set before
    ''' Show, so the Load handler already sees them. The filter controls are hidden after Show, the
    ''' search button and voided checkbox are moved into the space left, and TabPage3 and TabPage4
    ''' are removed.
    ''' </summary>
    Private Sub ArchivedReceiptsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ArchivedReceiptsToolStripMenuItem.Click
        Dim archiveReceiptForm As New frmReceipt3x

        archiveReceiptForm.Text = "Archived Receipts"
        archiveReceiptForm.archiveForm = True
        archiveReceiptForm.MenuStrip1.Visible = False


        archiveReceiptForm.Show()
        archiveReceiptForm.Label23.Visible = False
        archiveReceiptForm.lueServiceBy.Visible = False
        archiveReceiptForm.Label17.Visible = False
        archiveReceiptForm.cboSchConsign.Visible = False
        archiveReceiptForm.Label24.Visible = False
        archiveReceiptForm.cboPaymentType2.Visible = False
        archiveReceiptForm.Label16.Visible = False
        archiveReceiptForm.txtAttach.Visible = False
        archiveReceiptForm.btnReset.Visible = False
        archiveReceiptForm.chkAutoCalcTtl.Visible = False
        archiveReceiptForm.chkunpaid.Visible = False
        archiveReceiptForm.chkpaid.Visible = False
        archiveReceiptForm.chkCompleted.Visible = False
        archiveReceiptForm.chkNotCompleted.Visible = False
        archiveReceiptForm.chkdeposit.Visible = False
        archiveReceiptForm.btnSearch.Location = New Point(815, 5)
        archiveReceiptForm.chkVoided.Location = New Point(548, 9)

        archiveReceiptForm.TabControl1.TabPages.RemoveByKey("TabPage4")
        archiveReceiptForm.TabControl1.TabPages.RemoveByKey("TabPage3")

    End Sub
End Class
