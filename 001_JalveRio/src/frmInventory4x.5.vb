' Menu handlers and helpers for the inventory grid form. Most handlers read the selected or
' focused rows of GridView1, copy item identifiers, a sort order or report choices onto another
' form, and then show that form, usually as a modal dialog. Report handlers call
' frmReportOption.loadReport and set its itemuuid. Several of them select every row when nothing
' is selected, so getSelecteditemuuid always has rows to read. A database helper decides whether
' an item has been transacted from its offline flag and its point-of-sale detail rows. Handlers
' that open the item editor set the shared itemChanged and duplicateItem flags, and the expired
' flag blocks several actions.
Imports ixlavel
Imports ixlavel.WelsalixOnline

Partial Public Class frmInventory4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True as soon as the item's offline value is anything other than 1. Only when offline
    ''' is 1 does it also count posdetail rows, and any count above zero makes it True. For example,
    ''' offline 1 with no posdetail rows gives False, while offline 2 gives True without running the
    ''' second query.
    ''' </summary>
    Private Function isItemTransacted(ByVal itemuuid As String) As Boolean

        Dim transacted As Boolean = False
        Dim sValue As String
        Dim value As Integer
        Dim cmd As SqlClient.SqlCommand
        ' The command comes from getCmd, and this method opens and closes its connection itself.
        cmd = getCmd()
        cmd.Connection.Open()

        sValue = ""

        'this process is to check if the item is newly created but haven't commene transacting
        sValue = "select offline from inventoryitem where itemuuid = @itemuuid;"
        cmd.CommandText = sValue
        ' The parameter is added once and stays on the same command object, so the later posdetail
        ' query reuses it without adding it again.
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        value = Val(cmd.ExecuteScalar)

        ' Only the exact value 1 marks an item as newly created and untraded. Every other number,
        ' including 0, is treated as transacted.
        If value <> 1 Then
            transacted = True
        End If

        If transacted = False Then
            sValue = "select count(itemuuid) from posdetail where itemuuid = @itemuuid;"
            cmd.CommandText = sValue

            Dim _val As Integer = 0
            ' If the count query throws, _val stays 0 and the item is reported as not transacted.
            Try
                _val = cmd.ExecuteScalar
            Catch ex As Exception

            End Try


            If _val > 0 Then
                transacted = True
            End If
        End If

        cmd.Connection.Close()

        isItemTransacted = transacted
    End Function
    Private Sub ItemBatchExpirationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemBatchExpirationToolStripMenuItem.Click
        ' An empty grid makes this report handler do nothing. Both report dates are Now, as in the
        ' other Now, Now handlers.
        If GridView1.RowCount > 0 Then
            frmReportOption.loadReport(frmReportOption.reportName.item_batch_expiration, True, Now, Now, "")
            frmReportOption.ShowDialog()
        End If
    End Sub

    Private Sub CostOfGoodsSoldToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CostOfGoodsSoldToolStripMenuItem.Click
        If GridView1.RowCount > 0 Then
            frmReportOption.loadReport(frmReportOption.reportName.cost_of_goods_sold, True, Now, Now, "")
            frmReportOption.ShowDialog()
        End If
    End Sub

    Private Sub PurchaseItemHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PurchaseItemHistoryToolStripMenuItem.Click
        If GridView1.RowCount > 0 Then
            frmReportOption.loadReport(frmReportOption.reportName.item_purchase_history, True, Now, Now, "")
            frmReportOption.ShowDialog()
        End If
    End Sub

    Private Sub OpeningAndClosingStockBalanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpeningAndClosingStockBalanceToolStripMenuItem.Click
        ' With no selection, every row is selected first, so the report covers the whole grid. The
        ' message below appears only when the grid has no rows at all.
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If

        If GridView1.SelectedRowsCount > 0 Then
            Dim itemuuid As String = getSelecteditemuuid()
            frmReportOption.itemuuid = itemuuid
            frmReportOption.loadReport(frmReportOption.reportName.stock_balance, True, Now, Now, "")
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    ''' <summary>
    ''' Uses the focused row, not the selection list, to choose the item and price to edit. It
    ''' configures frmItem4x for editing (name locked, cost controls set by permissions, save
    ''' enabled, on-hand read-only) and then shows it modally.
    ''' </summary>
    Private Sub editItem()
        If GridView1.SelectedRowsCount = 0 Then
            MsgBox("Please select an item to edit.")
            Exit Sub
        End If

        Dim seleteditemuuid As String
        Dim selectedpriceuuid As String
        seleteditemuuid = GridView1.GetDataRow(GridView1.FocusedRowHandle).Item("itemuuid").ToString
        selectedpriceuuid = GridView1.GetDataRow(GridView1.FocusedRowHandle).Item("priceuuid").ToString

        frmItem4x.selectedItemuuid = seleteditemuuid
        frmItem4x.selectedItemPriceuuid = selectedpriceuuid
        ' The colour choice is cleared before the dialog opens, so any selection left from a
        ' previously opened item does not carry over.
        frmItem4x.cboColour.SelectedIndex = -1

        frmItem4x.txtItemName.Enabled = False
        frmItem4x.txtItemName.ReadOnly = True

        ' These two permission checks only ever disable controls. The new-item handler is what
        ' sets cbocosttype back to enabled.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Cost) Then
            frmItem4x.txtcost.Enabled = False
        Else

        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Cost_Type) Then
            frmItem4x.cbocosttype.Enabled = False
        Else
        End If

        ' Visibility is set in both branches, so each opening overwrites whatever state the
        ' previous one left.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_View_Cost_Type) Then
            frmItem4x.cbocosttype.Visible = False
            frmItem4x.lblCostType.Visible = False
        Else
            frmItem4x.cbocosttype.Visible = True
            frmItem4x.lblCostType.Visible = True
        End If

        frmItem4x.tsBtnSave.Enabled = True

        frmItem4x.txtonHand.ReadOnly = True

        frmItem4x.ShowDialog()

        ' These run after the modal dialog closes, whether or not anything was saved.
        itemChanged = True
        duplicateItem = False
    End Sub
    ''' <summary>
    ''' Resets every toolbar filter editor and check box, clears the grid's active filter, then
    ''' reloads the stock list with all five filter strings empty.
    ''' </summary>
    Private Sub clear()
        Me.barProp.EditValue = Nothing
        Me.barMfgExp.EditValue = Nothing
        Me.barCustomExp.EditValue = Nothing
        Me.find_item_options.EditValue = ""
        Me.barVendor.EditValue = Nothing
        Me.barCategory.EditValue = Nothing
        Me.BarEditItem4.EditValue = Nothing
        Me.barChkOptionOnly.Checked = False
        Me.barChkOptionDetail.Checked = False
        Me.barSlowMoving.EditValue = Nothing
        Me.barChkStockValue.Checked = False

        Me.barRecurr.EditValue = Nothing

        Me.barBookAuthor.EditValue = Nothing
        Me.barBookCoAuthor.EditValue = Nothing
        Me.barBookDesc.EditValue = Nothing
        Me.barBookExcerpt.EditValue = Nothing
        Me.barBookLang.EditValue = Nothing
        Me.barBookPublisher.EditValue = Nothing

        GridView1.ActiveFilter.Clear()
        populateStocksStr("", "", "", "", "")
    End Sub

    Private Sub ItemSerialStatusReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemSerialStatusReportToolStripMenuItem.Click
        ' The range runs from the first of the current month to the first of the next month. The
        ' year is taken from the shifted date, so in month 12 the end becomes month 1 of the
        ' following year.
        frmReportOption.loadReport(frmReportOption.reportName.imei, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub
    Private Sub ItemOptionsToolsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmItemOptionTool.ShowDialog()
    End Sub

    Private Sub ItemTransactionHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemTransactionHistoryToolStripMenuItem.Click
        If GridView1.RowCount > 0 Then
            frmReportOption.loadReport(frmReportOption.reportName.item_transaction_history_full, True, Now, Now, "")
            frmReportOption.ShowDialog()
        End If
    End Sub

    Private Sub MFGCodeGenaratorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub AffiliateToolToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AffiliateToolToolStripMenuItem.Click
        frmAffiliateTool.ShowDialog()
    End Sub

    Private Sub SetItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SettingToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingToolStripMenuItem2.Click
        ' When expired is set, the settings dialog is never reached.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Try
            ' Without the setting permission, the password dialog is asked to verify that specific
            ' permission, and the handler exits unless it reports success. An exception thrown
            ' during this check is caught, and the settings dialog still opens.
            If Not WELSALIX3x.getPermission(WELSALIX3x.perm_Setting) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_Setting
                frmPassword3x.ShowDialog()
                If Not frmPassword3x.permission_authenticated Then Exit Sub
            End If
        Catch ex As Exception

        End Try

        frmInvSetting.ShowDialog()

    End Sub

    Private Sub BarcodeSetToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarcodeSetToolStripMenuItem1.Click
        frmBarcodeSetup3x.ShowDialog()
    End Sub

    Private Sub CategoryToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CategoryToolStripMenuItem1.Click
        frmCategory4x.ShowDialog()
        Dim f As New clsInvForm
    End Sub

    Private Sub TypesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmItemType3x.ShowDialog()
    End Sub

    Private Sub UnitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnitToolStripMenuItem.Click
        frmItemUnit3x.ShowDialog()
    End Sub

    Private Sub TaxToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaxToolStripMenuItem.Click
        frmTaxTools.ShowDialog()
    End Sub

    Private Sub MFGCodeGeneratorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MFGCodeGeneratorToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmMFGCodeSettings.ShowDialog()
    End Sub

    Private Sub VendorToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VendorToolStripMenuItem1.Click
        ' The vendor list is shown modelessly, so itemChanged is set immediately rather than after
        ' the list closes.
        frmVendorList.Show()
        itemChanged = True
    End Sub

    ''' <summary>
    ''' Builds a single string for the barcode printer from each selected row that has a non-empty
    ''' mfgcode. Within a record, the 12 fields are joined by "~~" in this order: mfgcode, price,
    ''' itemcode, itemdesc, nickname, tax, pricecode, cat, typename, workmanship, weight_kg,
    ''' quantity. Records are joined by "|~|", so two qualifying rows give "A~~…~~1|~|B~~…~~3".
    ''' </summary>
    Private Sub PrintBarcodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintBarcodeToolStripMenuItem.Click
        Dim sText As String = ""
        Dim row As Integer = -1
        Dim i As Integer
        For i = 0 To Me.GridView1.SelectedRowsCount - 1
            If Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("mfgcode").ToString <> "" Then

                Dim mfgcode As String
                Dim price As String
                Dim itemcode As String
                Dim workmanship As String
                Dim tax As String

                mfgcode = Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("mfgcode").ToString
                price = Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("price").ToString

                ' The tax text gets " excl" appended unless it already contains "incl". It is then
                ' blanked entirely when tax_amount compares equal to 0, so a value such as "0.00"
                ' prints no tax.
                tax = tax_cls.getTaxChargeString(Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("tax_type").ToString, Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("tax_amount").ToString)
                If Not tax.Contains("incl") Then
                    tax = tax & " excl"
                End If

                If Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("tax_amount").ToString = 0 Then
                    tax = ""
                End If

                ' The separator goes in only before the second and later records, so the result
                ' neither starts nor ends with "|~|".
                If sText <> "" Then sText = sText & "|~|"

                ' The label quantity defaults to 1. The on-hand option takes precedence over the
                ' last-received option, and when neither is set the value stays 1.
                Dim onhand As Integer = 1

                'oreder of precendence
                'inserting auto onhand qty
                'inserting auto last recv qty

                If WELSALIXAdmin3x.varAutoInsertOnHandQty Then
                    onhand = Val(Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("onhand").ToString)
                ElseIf WELSALIXAdmin3x.varAutoInsertLastRecvQty Then
                    Dim itemuuid As String = Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("itemuuid").ToString
                    ' Fetches the quantity from the most recent receipt by datereceive, with any
                    ' apostrophes in the uuid doubled. The text is passed through
                    ' tsql_mysql.t_my_select before it runs.
                    Dim sSQL As String = "select top(1) itemqty from invreceive2 where itemuuid = '" & itemuuid.Replace("'", "''") & "' order by datereceive desc"
                    sSQL = tsql_mysql.t_my_select(sSQL)
                    Dim adpInvRecv2 As System.Data.SqlClient.SqlDataAdapter = getAdp(sSQL)
                    Dim dtInvRecv2 As New DataTable
                    adpInvRecv2.Fill(dtInvRecv2)

                    ' An item with no receipts keeps the default quantity of 1.
                    If dtInvRecv2.Rows.Count > 0 Then
                        onhand = dtInvRecv2(0).Item("itemqty")
                    End If
                End If


                sText = sText & mfgcode & "~~" & price & "~~" & Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("itemcode").ToString & "~~" & Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("itemdesc").ToString & "~~" & Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("nickname").ToString & "~~" & tax & "~~" & Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("pricecode").ToString & "~~" & Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("cat").ToString & "~~" & Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("typename").ToString & "~~" & Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("workmanship").ToString & "~~" & Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(i)).Item("weight_kg").ToString & "~~" & onhand.ToString
            End If
        Next
        ' The string is assigned before ShowDialog so the printer form can read it. If no selected
        ' row has an mfgcode, it stays empty.
        frmBarcodePrinter3x.barcode2Print = sText
        frmBarcodePrinter3x.ShowDialog()
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ItemsInThisSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only the first selected row is used, even when several rows are selected.
        If GridView1.SelectedRowsCount > 0 Then
            Dim selecteditemuuid As String
            selecteditemuuid = GridView1.GetDataRow(GridView1.GetSelectedRows()(0)).Item("itemuuid").ToString
            frmItemSetTool.selectedItemuuid = selecteditemuuid
            frmItemSetTool.itemName = GridView1.GetDataRow(GridView1.GetSelectedRows()(0)).Item("itemcode").ToString
            frmItemSetTool.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Sets the first selected item to Active with offline 2. Because isItemTransacted treats any
    ''' offline value other than 1 as transacted, an item activated here counts as transacted
    ''' afterwards.
    ''' </summary>
    Private Sub ActivateItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GridView1.SelectedRowsCount > 0 Then
            Dim selecteditemuuid As String
            selecteditemuuid = GridView1.GetDataRow(GridView1.GetSelectedRows()(0)).Item("itemuuid").ToString


            Dim cmd As SqlClient.SqlCommand
            cmd = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update inventoryitem set status = 'Active', offline = '2' where itemuuid = @itemuuid;"
            cmd.Parameters.AddWithValue("@itemuuid", selecteditemuuid)
            cmd.ExecuteNonQuery()

            cmd.Connection.Close()
        End If
    End Sub
    Private Sub ExportCSVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportCSVToolStripMenuItem.Click
        ' The export form is placed at this form's horizontal position and a fixed vertical offset
        ' of 200 before it opens.
        frmItemPrinter3x.Location = New Point(Me.Location.X, 200)
        frmItemPrinter3x.ShowDialog()
    End Sub
    Private Sub Transactions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GridView1.SelectedRowsCount > 0 Then
            Dim itemuuid As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(0)).Item("itemuuid")
            ' An empty uuid ends the handler without opening the adjustment list.
            If itemuuid = "" Then
                Exit Sub
            End If

            frmAdjustmentList3x.sel_itemuuid = itemuuid
            frmAdjustmentList3x.ShowDialog()
        End If
    End Sub
    Private Sub ImportItemsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportItemsToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmImportItem.ShowDialog()
    End Sub
    ''' <summary>
    ''' Resets frmItem4x to a blank item: fields cleared, name and cost type editable, on-hand set
    ''' to "0", properties removed and tax defaults copied from the admin settings. It then shows
    ''' the form modelessly and calls loaditem with empty arguments.
    ''' </summary>
    Private Sub NewItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewItemToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        itemChanged = True
        frmItem4x.clearTextBox()
        frmItem4x.txtItemName.Enabled = True
        frmItem4x.txtItemName.ReadOnly = False
        frmItem4x.cbocosttype.Enabled = True
        frmItem4x.txtcost.Text = ""
        frmItem4x.txtMfgCode.Text = ""
        frmItem4x.txtonHand.Text = "0"
        frmItem4x.cboProp.Enabled = True
        frmItem4x.removeAllProp()

        ' Save starts disabled for a new item, whereas editItem enables it.
        frmItem4x.tsBtnSave.Enabled = False

        frmItem4x.txtonHand.ReadOnly = False

        frmItem4x.cboTaxType.SelectedValue = WELSALIXAdmin3x.varTaxType
        frmItem4x.txtTaxAmount.Text = WELSALIXAdmin3x.varTaxAmount.ToString
        frmItem4x.chkTaxEnabled.Checked = WELSALIXAdmin3x.varTaxEnabled
        frmItem4x.cboColour.SelectedIndex = -1

        ' This later assignment overrides the earlier ReadOnly = False, so the on-hand box ends up
        ' read-only.
        frmItem4x.txtonHand.ReadOnly = True

        frmItem4x.Show()


        ' loaditem runs after Show, so the form is already visible when it loads the blank item.
        frmItem4x.loaditem("", "", Nothing)
    End Sub
    Private Sub BarcodeSetToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarcodeSetToolStripMenuItem2.Click
        frmBarcodeSetup3x.ShowDialog()
    End Sub
    Private Sub ItemOptionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmItemOptionTool.ShowDialog()
    End Sub
    Private Sub Batch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The item is looked up by its uuid and the row's priceuuid, and the batch form receives
        ' the returned uuid, name and cost type rather than the raw grid values.
        If Me.GridView1.SelectedRowsCount > 0 Then
            Dim selecteditemuuid As String
            selecteditemuuid = Me.GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(0)).Item("itemuuid").ToString
            Dim pricecode As String = GridView1.GetDataRow(Me.GridView1.GetSelectedRows()(0)).Item("priceuuid").ToString
            Dim item As clsInventory3x.item

            item = inventory3x_cls.getItemViaUUID(selecteditemuuid, pricecode, False)

            frmBatches.itemuuid = item.itemuuid
            frmBatches.itemcode = item.name
            frmBatches.costtype = item.costtype

            frmBatches.ShowDialog()

        End If
    End Sub
    Private Sub SelectedItemSalesReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectedItemSalesReportToolStripMenuItem.Click
        ' Here itemuuid is assigned after loadReport, whereas the reorder-level handler assigns it
        ' before. Keep each handler's order when changing either one.
        If GridView1.SelectedRowsCount > 0 Then
            frmReportOption.loadReport(frmReportOption.reportName.item_sales_report, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
            Dim itemuuid As String = getSelecteditemuuid()

            Dim item_name As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(0)).Item("itemuuid").ToString

            frmReportOption.itemuuid = itemuuid
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select an item", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the selected-item report, this passes only the first selected row's uuid rather than
    ''' the getSelecteditemuuid result.
    ''' </summary>
    Private Sub ItemSalesReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemSalesReportToolStripMenuItem.Click
        If GridView1.SelectedRowsCount > 0 Then
            frmReportOption.loadReport(frmReportOption.reportName.all_item_sales_report, True, New Date(Now.Year, Now.Month, 1), New Date(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
            Dim itemuuid As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(0)).Item("itemuuid").ToString

            frmReportOption.itemuuid = itemuuid
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select an item", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub


    Private Sub ItemPropertiesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemPropertiesToolStripMenuItem.Click
        frmItemProperties.ShowDialog()
    End Sub

    Private Sub ProfitAndCostOfOnHandItemsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProfitAndCostOfOnHandItemsToolStripMenuItem.Click
        ' Same select-all fallback as the stock balance report, so the message appears only when
        ' the grid is empty.
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If

        If GridView1.SelectedRowsCount > 0 Then


            frmReportOption.loadReport(frmReportOption.reportName.profit_cost_of_stock_balance, True, Now, Now, "")
            Dim itemuuid As String = getSelecteditemuuid()
            frmReportOption.itemuuid = itemuuid

            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    Private Sub SortByReorderLevelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortByReorderLevelToolStripMenuItem.Click
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If

        If GridView1.SelectedRowsCount > 0 Then
            Dim itemuuid As String = getSelecteditemuuid()

            ' The order clause is passed to the report form verbatim. It, and itemuuid, are set
            ' before loadReport, which here is called with False rather than True.
            frmReportOption.order = "order by reorder_level, itemcode"
            frmReportOption.itemuuid = itemuuid
            frmReportOption.loadReport(frmReportOption.reportName.stockOnhandSummary, False, Now, Now, "")
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

End Class
