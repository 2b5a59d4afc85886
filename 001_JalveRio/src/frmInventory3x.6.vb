' Menu actions and the edit and clear routines of the inventory list form. Each action reads rows
' from GridView1, copies values into fields of a shared default form instance (frmItem3x,
' frmReportOption, frmBarcodePrinter3x and others) and then shows that form. Several actions first
' stop on the expired flag or check a permission. Edit and new-item both set frmItem3x control
' states and raise itemChanged. Report actions call loadReport in two orders: the sales reports
' call it before setting itemuuid, while the stock-on-hand sorts set order and itemuuid before
' calling it.
Imports DevExpress.XtraGrid.Views.Base
Imports ixlavel
Imports ixlavel.WelsalixOnline
Partial Public Class frmInventory3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens frmItem3x modally for the focused row. It passes a map of every distinct item and
    ''' price pair in the view so the edit form gets the whole list shown in the grid. It fails
    ''' early with a message when nothing is selected.
    ''' </summary>
    Private Sub editItem()
        If GridView1.SelectedRowsCount = 0 Then
            MsgBox("Please select an item to edit.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ' Both keys come from the focused row, which may not be one of the selected rows when
        ' several rows are selected.
        Dim itemuuid As String = GridView1.GetDataRow(GridView1.FocusedRowHandle).Item("itemuuid").ToString
        Dim priceuuid As String = GridView1.GetDataRow(GridView1.FocusedRowHandle).Item("priceuuid").ToString

        ' Set before loaditem so the edit form already knows the chosen price entry when it loads.
        frmItem3x.selectedItemPriceuuid = priceuuid

        ' Key is itemuuid and priceuuid joined by "~", and the value is itemcode. Example: rows
        ' (A,P1,"X"), (A,P1,"Y") and (A,P2,"X") give two entries, "A~P1"->"X" and "A~P2"->"X". The
        ' first itemcode seen for a key is kept and later duplicates are skipped, because
        ' Dictionary.Add would throw on a repeated key.
        Dim containerdic As New Dictionary(Of String, String)
        For i As Integer = 0 To GridView1.RowCount - 1
            Dim aRow As DataRow = GridView1.GetDataRow(i)
            If Not containerdic.Keys.Contains(
                aRow.Item("itemuuid") & "~" & aRow.Item("priceuuid")) Then

                containerdic.Add(aRow.Item("itemuuid") & "~" & aRow.Item("priceuuid"), aRow.Item("itemcode"))
            End If
        Next

        ' Clears the colour choice left over from a previous use of the shared form before
        ' loaditem fills it.
        frmItem3x.cboColour.SelectedIndex = -1

        frmItem3x.loaditem(containerdic, itemuuid, priceuuid, Nothing)

        ' The name is locked while editing, and the new-item path unlocks it again because the
        ' same form instance is reused.
        frmItem3x.txtItemName.Enabled = False
        frmItem3x.txtItemName.ReadOnly = True
        ' These checks only disable the cost controls. The new-item path re-enables cbocosttype,
        ' but nothing in this file re-enables txtcost.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Cost) = True Then
            frmItem3x.txtcost.Enabled = False

        End If
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Cost_Type) = True Then
            frmItem3x.cbocosttype.Enabled = False
        End If
        ' Visibility is set in both branches because the reused form may still hold a value from
        ' an earlier call.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_View_Cost_Type) Then
            frmItem3x.cbocosttype.Visible = False
            frmItem3x.lblCostType.Visible = False
        Else
            frmItem3x.cbocosttype.Visible = True
            frmItem3x.lblCostType.Visible = True
        End If
        ' Save starts enabled when editing, while the new-item path starts it disabled.
        frmItem3x.tsBtnSave.Enabled = True
        frmItem3x.txtonHand.ReadOnly = True
        ' ShowDialog blocks, so the flags below are set only after the edit form closes, whether
        ' or not anything was saved.
        frmItem3x.ShowDialog()

        Me.itemChanged = True
        Me.duplicateItem = False
    End Sub
    ''' <summary>
    ''' Resets every search control to its empty state, clears the grid's filter, and then reloads
    ''' the stock list with all five search strings empty.
    ''' </summary>
    Private Sub clear()
        cboSchConsign.Text = "ALL"
        cboSchConsign.SelectedIndex = -1
        cboPropertySearch.Text = ""
        cboPropertySearch.SelectedIndex = -1

        lstList.SelectedIndex = -1
        txtVendorName.Text = ""

        txtGLAcc.Text = ""
        chkOptionOnly.Checked = False
        chkOptionDetail.Checked = False
        chkSlowMove.Checked = False
        ' The slow-moving threshold goes back to its default of 30 days.
        nupSlowMoveDay.Value = 30
        chkStockValue.Checked = False
        cboRecurr.SelectedIndex = -1

        txtSearchBookAuthor.Text = ""
        txtSearchBookCoAuthor.Text = ""
        txtSearckBookDesc.Text = ""
        txtSearchBookExcerpt.Text = ""
        txtSearchBookYear.Text = ""
        cboSearchBookLang.SelectedIndex = -1
        cboSearchBookPublisher.SelectedIndex = -1

        ' The filter is cleared before the reload so the new rows are not hidden by an old filter.
        GridView1.ActiveFilter.Clear()
        Me.populateStocksStr("", "", "", "", "")
    End Sub

    Private Sub ItemSerialStatusReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemSerialStatusReportToolStripMenuItem.Click
        ' The range runs from the first day of the current month to the first day of the next
        ' month. Taking month and year from Now.AddMonths(1) makes December roll to January of the
        ' following year instead of producing month 13.
        frmReportOption.loadReport(frmReportOption.reportName.itemSerialReport, True, DateSerial(Now.Year, Now.Month, 1), DateSerial(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
        frmReportOption.ShowDialog()
    End Sub
    Private Sub ItemOptionsToolsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmItemOptionTool.ShowDialog()
    End Sub

    Private Sub ItemTransactionHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemTransactionHistoryToolStripMenuItem.Click
        ' The report is opened only when the grid has rows. Start and end are both the current
        ' time.
        If Me.GridView1.RowCount > 0 Then
            frmReportOption.loadReport(frmReportOption.reportName.item_transaction_history_full, True, Now(), Now(), "")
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
        ' When the online account is flagged expired, the settings dialog is not opened.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' A user without the setting permission must pass frmPassword3x, which is told the
        ' permission to check and then read back through permission_authenticated once it closes.
        ' An exception raised inside this block is caught, and execution continues to the settings
        ' dialog.
        Try
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Setting) = False Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_Setting
                frmPassword3x.ShowDialog()
                If frmPassword3x.permission_authenticated = False Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception

        End Try
        frmInvSetting.ShowDialog()

        ' Re-reads the auto-load setting after the settings dialog closes so the checkbox matches
        ' any change made there.
        chkLoadInvAuto.Checked = WELSALIXAdmin3x.varLoadInvAuto
    End Sub

    Private Sub BarcodeSetToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarcodeSetToolStripMenuItem1.Click
        frmBarcodeSetup3x.ShowDialog()
    End Sub

    Private Sub CategoryToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CategoryToolStripMenuItem1.Click
        frmCategory3x.ShowDialog()
        Dim xx As New clsInvForm
    End Sub

    Private Sub TypesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TypesToolStripMenuItem.Click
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
        ' Show is not modal, so itemChanged is set right away rather than after the vendor list
        ' closes.
        frmVendorList.Show()
        Me.itemChanged = True
    End Sub

    ''' <summary>
    ''' Builds one string for the barcode printer. Records are separated by "|~|" and fields by "~~"
    ''' in this order: mfgcode, price, itemcode, itemdesc, nickname, tax text, pricecode. Selected
    ''' rows with an empty mfgcode are skipped. With two usable rows the result is
    ''' "M1~~...~~PC1|~|M2~~...~~PC2". With none the printer gets an empty string.
    ''' </summary>
    Private Sub PrintBarcodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintBarcodeToolStripMenuItem.Click
        Dim barcode2Print As String = ""
        Dim price_code As Integer = -1

        For i As Integer = 0 To GridView1.SelectedRowsCount - 1
            If GridView1.GetDataRow(GridView1.GetSelectedRows()(i)).Item("mfgcode").ToString <> "" Then
                Dim mfgcode As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(i)).Item("mfgcode").ToString
                Dim price As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(i)).Item("price").ToString

                Dim tax_string As String = tax_cls.getTaxChargeString(GridView1.GetDataRow(GridView1.GetSelectedRows()(i)).Item("tax_type").ToString, GridView1.GetDataRow(GridView1.GetSelectedRows()(i)).Item("tax_amount").ToString)

                ' Any tax text that does not already say "incl" is marked " excl".
                If Not tax_string.Contains("incl") Then
                    tax_string &= " excl"
                End If
                ' Comparing the string to the number 0 makes VB convert it numerically, so "0" and
                ' "0.00" both count as zero tax and the tax text is blanked.
                If GridView1.GetDataRow(GridView1.GetSelectedRows()(i)).Item("tax_amount").ToString = 0 Then
                    tax_string = ""
                End If

                ' The separator goes in only between records, so the first record has no leading
                ' "|~|".
                If barcode2Print <> "" Then
                    barcode2Print &= "|~|" & mfgcode & "~~" & price & "~~" & GridView1.GetDataRow(GridView1.GetSelectedRows()(i)).Item("itemcode").ToString & "~~" & GridView1.GetDataRow(GridView1.GetSelectedRows()(i)).Item("itemdesc").ToString & "~~" & GridView1.GetDataRow(GridView1.GetSelectedRows()(i)).Item("nickname").ToString & "~~" & tax_string & "~~" & GridView1.GetDataRow(GridView1.GetSelectedRows()(i)).Item("pricecode").ToString
                Else
                    barcode2Print = mfgcode & "~~" & price & "~~" & GridView1.GetDataRow(GridView1.GetSelectedRows()(i)).Item("itemcode").ToString & "~~" & GridView1.GetDataRow(GridView1.GetSelectedRows()(i)).Item("itemdesc").ToString & "~~" & GridView1.GetDataRow(GridView1.GetSelectedRows()(i)).Item("nickname").ToString & "~~" & tax_string & "~~" & GridView1.GetDataRow(GridView1.GetSelectedRows()(i)).Item("pricecode").ToString
                End If
            End If

        Next
        frmBarcodePrinter3x.barcode2Print = barcode2Print
        frmBarcodePrinter3x.ShowDialog()

    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Works on the first selected row only and passes its uuid and itemcode to the set tool.
    ''' </summary>
    Private Sub ItemsInThisSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GridView1.SelectedRowsCount > 0 Then
            frmItemSetTool.selectedItemuuid = GridView1.GetDataRow(GridView1.GetSelectedRows()(0)).Item("itemuuid").ToString
            frmItemSetTool.itemName = GridView1.GetDataRow(GridView1.GetSelectedRows()(0)).Item("itemcode").ToString

            frmItemSetTool.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Writes straight to the database for the first selected row, setting status to 'Active' and
    ''' offline to '2'. The itemuuid is bound as a parameter, and the connection from getCmd is
    ''' opened and closed inside this method.
    ''' </summary>
    Private Sub ActivateItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GridView1.SelectedRowsCount > 0 Then
            Dim itemuuid As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(0)).Item("itemuuid").ToString
            Dim altercmd As SqlClient.SqlCommand = getCmd()
            altercmd.Connection.Open()
            altercmd.CommandText = "update inventoryitem set status = 'Active', offline = '2' where itemuuid = @itemuuid;"
            altercmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            altercmd.ExecuteNonQuery()

            altercmd.Connection.Close()
        End If
    End Sub

    Private Sub ExportCSVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportCSVToolStripMenuItem.Click
        ' Places the export form at this form's X position and a fixed Y of 200.
        frmItemPrinter3x.Location = New Point(Me.Location.X, 200)
        frmItemPrinter3x.ShowDialog()

    End Sub
    Private Sub Transactions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GridView1.SelectedRowsCount > 0 Then
            Dim itemuuid As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(0)).Item("itemuuid")
            ' An empty uuid leaves the adjustment list unopened.
            If itemuuid <> "" Then
                frmAdjustmentList3x.sel_itemuuid = itemuuid
                frmAdjustmentList3x.ShowDialog()

            End If
        End If
    End Sub

    Private Sub ImportItemsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportItemsToolStripMenuItem.Click
        ' Importing is blocked while the account is flagged expired.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        frmImportItem.ShowDialog()
    End Sub

    ''' <summary>
    ''' Prepares the shared frmItem3x for a new item. It unlocks the name and cost type, clears the
    ''' cost, mfgcode and properties, sets on-hand to "0", and takes the tax defaults from the admin
    ''' settings.
    ''' </summary>
    Private Sub NewItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewItemToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Me.itemChanged = True
        frmItem3x.clearTextBox()
        frmItem3x.txtItemName.Enabled = True
        frmItem3x.txtItemName.ReadOnly = False
        frmItem3x.cbocosttype.Enabled = True
        frmItem3x.txtcost.Text = ""
        frmItem3x.txtMfgCode.Text = ""
        frmItem3x.txtonHand.Text = "0"
        frmItem3x.cboProp.Enabled = True
        frmItem3x.removeAllProp()
        ' Save starts disabled for a new item, unlike the edit path.
        frmItem3x.tsBtnSave.Enabled = False
        frmItem3x.txtonHand.ReadOnly = False

        frmItem3x.cboTaxType.SelectedValue = WELSALIXAdmin3x.varTaxType
        frmItem3x.txtTaxAmount.Text = WELSALIXAdmin3x.varTaxAmount.ToString
        frmItem3x.chkTaxEnabled.Checked = WELSALIXAdmin3x.varTaxEnabled
        frmItem3x.cboColour.SelectedIndex = -1

        ' The form is shown non-modally before loaditem runs with empty identifiers. Because Show
        ' returns at once, the reload below runs before the user saves anything.
        frmItem3x.Show()
        frmItem3x.loaditem(Nothing, "", "", Nothing)
        ' The stock list is reloaded only when automatic loading is enabled.
        If WELSALIXAdmin3x.varLoadInvAuto = True Then
            populateStocksStr("", "", "", "", "")
        End If
    End Sub
    Private Sub BarcodeSetToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarcodeSetToolStripMenuItem2.Click
        frmBarcodeSetup3x.ShowDialog()

    End Sub

    Private Sub ItemOptionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmItemOptionTool.ShowDialog()
    End Sub

    Private Sub Batch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If GridView1.SelectedRowsCount > 0 Then
            Dim itemuuid As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(0)).Item("itemuuid").ToString

            ' Reads the full item for the first selected row's item and price pair, then gives its
            ' uuid, name and cost type to the batch form.
            Dim item As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, GridView1.GetDataRow(GridView1.GetSelectedRows()(0)).Item("priceuuid").ToString, False)
            frmBatches.itemuuid = item.itemuuid
            frmBatches.itemcode = item.name
            frmBatches.costtype = item.costtype
            frmBatches.ShowDialog()
        End If
    End Sub

    Private Sub SelectedItemSalesReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectedItemSalesReportToolStripMenuItem.Click
        ' The report filter comes from getSelecteditemuuid, which is used for the whole selection,
        ' and is set after loadReport. The item sales report below filters on the first selected
        ' row's uuid instead.
        If GridView1.SelectedRowsCount > 0 Then
            frmReportOption.loadReport(frmReportOption.reportName.itemSalesRep, True, DateSerial(Now.Year, Now.Month, 1), DateSerial(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")
            Dim itemname As String = getSelecteditemuuid()
            Dim itemuuid As String = GridView1.GetDataRow(GridView1.GetSelectedRows()(0)).Item("itemuuid").ToString

            frmReportOption.itemuuid = itemname
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select an item", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    Private Sub ItemSalesReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemSalesReportToolStripMenuItem.Click
        If GridView1.SelectedRowsCount > 0 Then
            frmReportOption.loadReport(frmReportOption.reportName.itemSales, True, DateSerial(Now.Year, Now.Month, 1), DateSerial(Now.AddMonths(1).Year, Now.AddMonths(1).Month, 1), "")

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

    ''' <summary>
    ''' With nothing selected, every row in the view is selected, so the report covers the whole
    ''' list. The else branch is reached only when the grid has no rows.
    ''' </summary>
    Private Sub ProfitAndCostOfOnHandItemsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProfitAndCostOfOnHandItemsToolStripMenuItem.Click
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If
        If GridView1.SelectedRowsCount > 0 Then
            frmReportOption.loadReport(frmReportOption.reportName.profit_cost_of_stock_balance, True, Now(), Now(), "")
            Dim itemname As String = getSelecteditemuuid()
            frmReportOption.itemuuid = itemname
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    ''' <summary>
    ''' The four sort actions differ only in the ORDER BY clause. Each sets the order and item
    ''' filter before calling loadReport with False, and each selects all rows when none are
    ''' selected.
    ''' </summary>
    Private Sub SortByReorderLevelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortByReorderLevelToolStripMenuItem.Click
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If
        If GridView1.SelectedRowsCount > 0 Then
            Dim itemname As String = getSelecteditemuuid()
            frmReportOption.order = "order by reorder_level, itemcode"
            frmReportOption.itemuuid = itemname
            frmReportOption.loadReport(frmReportOption.reportName.stockOnhandSummary, False, Now(), Now(), "")
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    Private Sub SortByToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortByToolStripMenuItem.Click
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If
        If GridView1.SelectedRowsCount > 0 Then
            Dim itemname As String = getSelecteditemuuid()
            ' Sorts by apprReorder and then itemcode.
            frmReportOption.order = "order by apprReorder, itemcode"
            frmReportOption.itemuuid = itemname
            frmReportOption.loadReport(frmReportOption.reportName.stockOnhandSummary, False, Now(), Now(), "")
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If

    End Sub

    Private Sub SortByMaximumLevelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortByMaximumLevelToolStripMenuItem.Click
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If
        If GridView1.SelectedRowsCount > 0 Then
            Dim itemname As String = getSelecteditemuuid()
            ' Sorts by max_level and then itemcode.
            frmReportOption.order = "order by max_level, itemcode"
            frmReportOption.itemuuid = itemname
            frmReportOption.loadReport(frmReportOption.reportName.stockOnhandSummary, False, Now(), Now(), "")
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    Private Sub SortByApproachingmaximumLevelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortByApproachingmaximumLevelToolStripMenuItem.Click
        If GridView1.SelectedRowsCount = 0 Then
            GridView1.SelectAll()
        End If
        If GridView1.SelectedRowsCount > 0 Then
            Dim itemname As String = getSelecteditemuuid()
            ' Sorts by apprMax and then itemcode.
            frmReportOption.order = "order by apprMax, itemcode"
            frmReportOption.itemuuid = itemname
            frmReportOption.loadReport(frmReportOption.reportName.stockOnhandSummary, False, Now(), Now(), "")
            frmReportOption.ShowDialog()
        Else
            clsTopMostMessageBox.Show("", "Please select at least 1 item", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    Private Sub ItemPriceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemPriceToolStripMenuItem.Click
        frmItemPrice.ShowDialog()
    End Sub
End Class
