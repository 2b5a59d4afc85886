' Builds and edits one invoice on the form: it binds the invoice header to a property grid and the
' invoice lines to a DevExpress grid, and imports member consignment lines as new invoice lines.
' It also formats the line grid, resets header controls for a new entry and routes the menu
' actions (new, delete, void, update, print, print settings). The grid's DataSource, a DataSet
' with a table named "invoice", is shared state: openInvoice or newInvoice must bind it before
' lines are imported or recalculated. The order is fixed: set selected_invoice, bind the grid,
' call layoutInvDtl, then run calcInvDtl on each row.
Imports ixlavel.WelsalixOnline
Partial Public Class frmAccNewInvoice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns each live detail row of one consignment, taken in orderno order, into an invoice line.
    ''' Each row's priceuuid is checked against the item lookup; the row is passed with that price
    ''' row to populateItem and appended through itemToInvoiceDtl, and options, serials and line
    ''' totals follow. Rows that fail a check are reported and skipped, so the remaining rows are
    ''' still imported.
    ''' </summary>
    Private Sub populateMemberConsignmentDtltoInvDtl(ByVal quoteuuid As String)
        Dim comm As SqlClient.SqlCommand = getCmd()
        Dim sqlstring As String
        Dim rdr As SqlClient.SqlDataReader
        comm.Connection.Open()
        sqlstring = ""
        sqlstring = "select member_consignmentuuid, member_consignmentno, mcd.itemdesc, mcd.remark, mcd.itemuuid, mcd.priceuuid," & _
                    " mcd.unituuid, mcd.locuuid, mcd.quantity, mcd.price, member_consignmentdate, mcd.balanceuuid," & _
                    " member_consignmentdtluuid, mcd.itemcost, mcd.itemcode, subtotal from member_consignmentdtl mcd " & _
                    "left join inventoryitem i on i.itemuuid = mcd.itemuuid left join unit u on u.unituuid = mcd.unituuid where mcd.member_consignmentuuid = @quoteuuid" & _
                    " and (mcd.offline != '3' or mcd.offline is null)" & _
                    " order by orderno asc;"
        comm.CommandText = sqlstring
        ' A Nothing argument is replaced with an empty string, so the parameter always carries a
        ' value.
        comm.Parameters.AddWithValue("@quoteuuid", If(quoteuuid, ""))
        rdr = comm.ExecuteReader
        While rdr.Read
            ' The lookup key is the price uuid. Nothing back means the price row isn't in the
            ' lookup's current data source.
            Dim drvp As System.Data.DataRowView = glueItemName_suggest.Properties.GetRowByKeyValue(rdr.Item("priceuuid").ToString)
            If drvp Is Nothing Then
                clsTopMostMessageBox.Show("", "Price for " & rdr.Item("itemcode").ToString & " not found or removed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Continue While
            ElseIf drvp.Item("salesgl").ToString = "" Then
                clsTopMostMessageBox.Show("", "Sales GL not found for item " & drvp.Item("itemcode") & ", please create GL first, cancelling.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Continue While
            Else
                Dim itemuuid As String = drvp("itemuuid")
                ' Carries the consignment row's own price, quantity, cost, remark and unit to
                ' populateItem, next to the price lookup row drvp.
                Dim mcValue As memberConsignmentValue = New memberConsignmentValue
                mcValue.itemcode = rdr.Item("itemcode")
                mcValue.itemdesc = rdr.Item("itemdesc")
                mcValue.itemprice = rdr.Item("price")
                mcValue.itemqty = rdr.Item("quantity")
                mcValue.itemuuid = rdr.Item("itemuuid")
                mcValue.priceuuid = rdr.Item("priceuuid")
                mcValue.remark = rdr.Item("remark")
                mcValue.unituuid = rdr.Item("unituuid")
                mcValue.itemcost = rdr.Item("itemcost")
                ' The query's unqualified subtotal column fills up_net, not a subtotal field.
                mcValue.up_net = rdr.Item("subtotal")
                Dim it As clsInventory3x.item = populateItem(drvp, Nothing, mcValue)
                ' The returned invdtluuid is the only link between the new line and its options,
                ' serials and grid row below.
                Dim invdtluuid As String = itemToInvoiceDtl(it)
                showOption(it, invdtluuid)
                showSerial(it, invdtluuid)

                ' Assumes the grid is already bound to a DataSet. openInvoice and newInvoice both
                ' do this before any import.
                Dim ds As DataSet = gcinvDtl.DataSource
                Dim dt As DataTable = ds.Tables("invoice")
                ' Select returns an array, so zero or several matches are handled the same way.
                ' Each match gets its computed columns refreshed.
                Dim dr() As DataRow = dt.Select("invdtluuid = '" & invdtluuid & "'")
                For Each drw As DataRow In dr
                    calcInvDtl(drw)
                Next
            End If
        End While
        rdr.Close()
        comm.Connection.Close()
    End Sub
    
    ''' <summary>
    ''' Resets the selections and header controls for a fresh invoice. The invoice box shows the
    ''' "&lt;&lt;New&gt;&gt;" placeholder, and the label shows the number getnewInvoiceNo(False)
    ''' proposes.
    ''' </summary>
    Private Sub clearInv()
        selected_invoice = Nothing
        selected_invdtl = Nothing
        selected_invdtl = Nothing
        selected_item = Nothing

        Dim nextPossibleCode As String = invoice_cls.getnewInvoiceNo(False)
        lblNextPossibleINV.Visible = True
        lblNextPossibleINV.Text = nextPossibleCode
        ' This overwrites the number newInvoice writes into the same box, so the proposed number
        ' stays visible only in lblNextPossibleINV.
        txtInvoiceNo.Text = "<<New>>"
        chkCustomInvNo.Checked = False
        txtCustomer.Text = ""
        txtCustomer.Tag = ""
        txtMfgCode.Text = ""
        cboCurrency.SelectedIndex = -1
        dtpInvoiceDate.Value = Date.Now
        txttotal.Text = "0"
        txtInvoiceNett.Text = "0"
        txtInvoiceNettLocal.Text = "0"
        btnCustAddress.Tag = ""
        txtAddLine1.Text = ""
        txtAddLine2.Text = ""
        txtAddLine3.Text = ""
        ' Later assignments win: txtMfgCode ends as "0", and the three total boxes end empty
        ' rather than "0".
        txtMfgCode.Text = "0"
        txttotal.Text = ""
        txtInvoiceNett.Text = ""
        txtInvoiceNettLocal.Text = ""
        chkRoundingEnabled.Checked = False
        txtRounding.Text = ""
        ' The rate returns to 1 while no currency is selected.
        txtRate.Text = "1"
        chkCreateDO.Visible = True

    End Sub

    Private Sub btnCustAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustAddress.Click
        ' The customer uuid is kept in txtCustomer.Tag. An empty or unset Tag means no customer
        ' has been chosen yet.
        If txtCustomer.Tag = "" Then
            clsTopMostMessageBox.Show("", "Please select a customer first.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        frmSearchCustAddress.customeruuid = txtCustomer.Tag
        ' The current alternate address uuid is passed in, and the dialog's choice is read back
        ' after it closes. Cancelling therefore returns whatever the dialog holds at that point.
        frmSearchCustAddress.selectedAltAddressuuid = btnCustAddress.Tag
        frmSearchCustAddress.ShowDialog()
        btnCustAddress.Tag = frmSearchCustAddress.selectedAltAddressuuid
        txtAddLine1.Text = frmSearchCustAddress.addressLine1
        txtAddLine2.Text = frmSearchCustAddress.addressLine2
        txtAddLine3.Text = frmSearchCustAddress.addressLine3
    End Sub

    Private Sub tsBtnOR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnOR.Click
        frmAccOfficialReceipt.ShowDialog()
    End Sub

    Private Sub tsBtnCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnCustomer.Click
        frmContactList.ShowDialog()
    End Sub

    ''' <summary>
    ''' Loads an existing invoice by uuid, then fills the property grid, header controls and line
    ''' grid. Every line is recalculated last, so the shown totals come from the loaded rows.
    ''' </summary>
    Public Sub openInvoice(ByVal invuuid As String)
        selected_invoice = invoice_cls.getInvoice(invuuid)


        pgInvoice.SelectedObject = selected_invoice
        selected_invoice.layout(pgInvoice)
        lblNextPossibleINV.Visible = False

        For Each ri In pgInvoice.RepositoryItems
            If ri.name = "custtermuuid" Then
                Dim rp = CType(ri, DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
                ' Detaching before attaching keeps one handler per repository item when an invoice
                ' is opened more than once. RemoveHandler on a handler that isn't attached does
                ' nothing.
                RemoveHandler rp.EditValueChanged, AddressOf changeduedate
                AddHandler rp.EditValueChanged, AddressOf changeduedate
            End If
            If ri.name = "vhcuuid" Then
                Dim rp = CType(ri, DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEdit)
                RemoveHandler rp.EditValueChanged, AddressOf selectcontact_via_vehicle
                AddHandler rp.EditValueChanged, AddressOf selectcontact_via_vehicle
            End If
        Next

        invoice_cls.populateCurrency(cboCurrency)

        txtInvoiceNo.Text = selected_invoice.invoiceno
        dtpInvoiceDate.Value = selected_invoice.invoicedate
        txtCustomer.Text = selected_invoice.comname
        txtCustomer.Tag = selected_invoice.customeruuid
        cboCurrency.SelectedValue = selected_invoice.currencyuuid
        txtRate.Text = selected_invoice.currency_rate
        txtAddLine1.Text = selected_invoice.shipToAddLine1
        txtAddLine2.Text = selected_invoice.shipToAddLine2
        txtAddLine3.Text = selected_invoice.shipToAddLine3
        ' Only the stored value "1" enables rounding. Any other value, including empty, leaves it
        ' unchecked.
        chkRoundingEnabled.Checked = False
        If selected_invoice.rounding_enable = "1" Then
            chkRoundingEnabled.Checked = True
        End If

        Dim reportDB As New clsReportDB
        ' Filters the "Invoice Detail List" report query to this invoice's uuid. The table it
        ' produces must be named "invoice" for DataMember and the import routine to find it.
        Dim ds As DataSet = reportDB.getReportDataSource("Invoice Detail List", " and i.invoiceuuid = '" & selected_invoice.invoiceuuid & "' ", selected_invoice.invoiceuuid, Nothing, "")
        gcinvDtl.DataSource = ds
        gcinvDtl.DataMember = "invoice"

        ' Layout runs after binding because it walks the bound columns and reads discounttype,
        ' tax_type and tax_code by name.
        Call layoutInvDtl()


        ' Visits rows by view row handle (0 to RowCount - 1) and recalculates each underlying
        ' DataRow.
        For i = 0 To gvinvDtl.RowCount - 1
            Dim dr As DataRow = gvinvDtl.GetDataRow(i)
            Call calcInvDtl(dr)
        Next

    End Sub

    ''' <summary>
    ''' Starts a blank invoice with default terms, due date today and status ISSUED. If
    ''' selectedQuoteuuid was set, the quote is linked to it.
    ''' </summary>
    Public Sub newInvoice()
        If expired = True Then
            clsTopMostMessageBox.Show("", "Your online account may be expired.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        selected_invoice = New clsInvoice.invoice
        selected_invoice.termcon = invoice_cls.getTermsConds()
        ' NewToolStripMenuItem clears selectedQuoteuuid first, so only other callers link a quote.
        If selectedQuoteuuid <> "" Then
            selected_invoice.quoteuuid = selectedQuoteuuid
        End If
        selected_invoice.duedate = Date.Now
        selected_invoice.status = "ISSUED"
        pgInvoice.SelectedObject = selected_invoice
        selected_invoice.layout(pgInvoice)


        For Each ri In pgInvoice.RepositoryItems
            If ri.name = "custtermuuid" Then
                Dim rp = CType(ri, DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
                RemoveHandler rp.EditValueChanged, AddressOf changeduedate
                AddHandler rp.EditValueChanged, AddressOf changeduedate
            End If
            If ri.name = "vhcuuid" Then

                Dim rp = CType(ri, DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEdit)
                RemoveHandler rp.EditValueChanged, AddressOf selectcontact_via_vehicle
                AddHandler rp.EditValueChanged, AddressOf selectcontact_via_vehicle

                ' Adds a Close button to the vehicle lookup. Clicking it calls the repository
                ' item's ResetText.
                Dim btnContactID As New DevExpress.XtraEditors.Controls.EditorButton
                btnContactID.Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Close
                btnContactID.Width = 25
                rp.Buttons.Add(btnContactID)

                AddHandler btnContactID.Click, AddressOf rp.ResetText
            End If
        Next
        If selected_invoice.invoiceuuid = "" Then
            Dim nextPossibleCode As String = invoice_cls.getnewInvoiceNo(False)
            txtInvoiceNo.Text = nextPossibleCode
        End If
        'report
        Dim reportDB As New clsReportDB
        ' Binds the grid with the same query as openInvoice, filtered on the new invoice's uuid.
        ' The grid gets the detail column set that layoutInvDtl needs.
        Dim ds As DataSet = reportDB.getReportDataSource("Invoice Detail List", " and i.invoiceuuid = '" & selected_invoice.invoiceuuid & "' ", selected_invoice.invoiceuuid, Nothing, "")
        gcinvDtl.DataSource = ds
        gcinvDtl.DataMember = "invoice"

        Call layoutInvDtl()

        ' The uuid is forced empty, so the next check is always true and clearInv always runs.
        selected_invoice.invoiceuuid = ""
        If selected_invoice.invoiceuuid = "" Then
            clearInv()
        End If
    End Sub
    ''' <summary>
    ''' Sets caption, order, visibility and footer sums for the invoice line grid. It also attaches
    ''' the discount-type, tax-type and tax-code editors, then applies the saved user layout.
    ''' filling is set for the whole run and cleared at the end.
    ''' </summary>
    Private Sub layoutInvDtl()
        filling = True
        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = gvinvDtl
        ' Every column starts hidden and out of the column chooser. Only the fields named below
        ' are brought back, so any other column in the data source stays hidden.
        For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gv.Columns
            gc.Visible = False
            gc.OptionsColumn.ShowInCustomizationForm = False
            Select Case gc.FieldName
                Case "itemcode"
                    gc.Caption = "Item"
                    gc.Visible = True
                    gc.VisibleIndex = 0
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "GLacc"
                    gc.Caption = "Sales GL"
                    gc.Visible = True
                    gc.VisibleIndex = 1
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "itemdesc"
                    gc.Caption = "Description"
                    gc.Visible = True
                    gc.VisibleIndex = 2
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "quantity"
                    gc.Caption = "Qty"
                    gc.Visible = True
                    gc.VisibleIndex = 3
                    ' Summaries are cleared before adding, so repeated layouts don't stack
                    ' duplicate footer sums.
                    gc.Summary.Clear()
                    gc.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "quantity", "{0:n2}")
                    gc.OptionsColumn.ShowInCustomizationForm = True

                Case "unitname"
                    gc.Caption = "Unitname"
                    gc.Visible = True
                    gc.VisibleIndex = 4
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "price"
                    gc.Caption = "Price"
                    gc.Visible = True
                    gc.VisibleIndex = 5
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "subtotal"
                    gc.Caption = "sub Total"
                    gc.Visible = True
                    gc.VisibleIndex = 6
                    gc.OptionsColumn.ShowInCustomizationForm = True
                    gc.Summary.Clear()
                    gc.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "subtotal", "{0:n2}")
                Case "discount"
                    gc.Caption = "Discount"
                    gc.Visible = True
                    gc.VisibleIndex = 7
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "discounttype"
                    gc.Caption = "Disc Type"
                    gc.Visible = True
                    gc.VisibleIndex = 8
                    gc.OptionsColumn.ShowInCustomizationForm = True
                ' up_net, tax_amount and tax_type get a position and a chooser entry but no
                ' explicit Visible = True.
                Case "up_net"
                    gc.Caption = "Unit Price Nett"
                    gc.VisibleIndex = 9
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "tax_amount"
                    gc.Caption = "Tax"
                    gc.VisibleIndex = 10
                    gc.OptionsColumn.ShowInCustomizationForm = True

                Case "tax_type"
                    gc.Caption = "Tax Type"
                    gc.VisibleIndex = 11
                    gc.OptionsColumn.ShowInCustomizationForm = True

                Case "tax_value"
                    gc.Caption = "Taxed"
                    gc.Visible = True
                    gc.VisibleIndex = 12
                    gc.OptionsColumn.ShowInCustomizationForm = True
                    gc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    gc.DisplayFormat.FormatString = "n2"
                    gc.Summary.Clear()
                    gc.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "tax_value", "{0:n2}")

                Case "remark"
                    gc.Caption = "Remark"
                    gc.Visible = True
                    gc.VisibleIndex = 13
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "tax_code"
                    gc.Caption = "Tax Code"
                    gc.Visible = True
                    gc.VisibleIndex = 14
                    gc.OptionsColumn.ShowInCustomizationForm = True
                Case "total"
                    gc.Caption = "Total"
                    gc.Visible = True
                    gc.VisibleIndex = 15
                    gc.OptionsColumn.ShowInCustomizationForm = True
                    gc.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    gc.DisplayFormat.FormatString = "n2"
                    gc.Summary.Clear()
                    gc.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "total", "{0:n2}")

            End Select
        Next


        ' Discount type offers only "Amount" and "Percentage". Any other stored value has no entry
        ' in the list.
        Dim rcb As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        rcb.Items.Add("Amount")
        rcb.Items.Add("Percentage")
        rcb.Name = "discounttype"
        rcb.NullText = ""
        gvinvDtl.Columns("discounttype").ColumnEdit = rcb
        'Tax type
        Dim rcbTax As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        rcbTax.Items.Add("Amount")
        rcbTax.Items.Add("Percentage")
        rcbTax.Items.Add("Inclusive Percentage")
        rcbTax.Name = "discounttype"
        rcbTax.NullText = ""
        gvinvDtl.Columns("tax_type").ColumnEdit = rcbTax

        Dim rdb As New clsReportDB
        Dim gds As New genDS(modGlobals.DB)

        ' Reloads the tax code list into the shared modGlobals.sysDS under "TaxCodeList" on every
        ' layout.
        Dim sql = rdb.getDataTableSQL("Tax Code List", "", "")
        gds.loadTableSQL(modGlobals.sysDS, genDS.databaseType.welsalix, sql, "TaxCodeList", False)
        Dim luetax As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        luetax.DataSource = modGlobals.sysDS.Tables("TaxCodeList")
        luetax.DisplayMember = "taxcode"
        luetax.ValueMember = "taxcodeuuid"
        luetax.Name = "taxcode"
        ' PopulateColumns makes one dropdown column per field. The loop then hides all of them
        ' except taxcode, while taxcodeuuid is what gets stored.
        luetax.PopulateColumns()
        For Each lui As DevExpress.XtraEditors.Controls.LookUpColumnInfo In luetax.Columns
            lui.Visible = False
            Select Case lui.FieldName
                Case "taxcode"
                    lui.Visible = True
            End Select
        Next

        luetax.NullText = ""
        gvinvDtl.Columns("tax_code").ColumnEdit = luetax


        ' The saved grid layout loads after the coded defaults, so a user's stored captions, order
        ' and visibility override them.
        Dim layoutsetting As New clsLayoutSetting(SettingLoc)
        layoutsetting.loadSetting(gvinvDtl, clsLayoutSetting.GridName.InvoiceNew)
        ' With this permission, no column can be shown or hidden by the user, whatever the saved
        ' layout allows.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) Then
            For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvinvDtl.Columns
                gc.OptionsColumn.AllowShowHide = False
            Next
        End If
        filling = False

    End Sub

    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        selectedQuoteuuid = ""
        newInvoice()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, deletes the current selected_invoice and closes the form. Answering
    ''' No leaves everything unchanged.
    ''' </summary>
    Private Sub DelteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelteToolStripMenuItem.Click
        If expired = True Then
            clsTopMostMessageBox.Show("", "Your online account may be expired.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim res As MsgBoxResult = MsgBox("Are you sure to delete the selected invoice?", MsgBoxStyle.YesNo)
        If res = MsgBoxResult.Yes Then
            invoice_cls.deleteInvoice(selected_invoice)
            Me.Close()
        End If
    End Sub

    Private Sub txtExtraDiscount_TextChanged(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Applies the same expiry check as the other actions, then hands the work to the Save toolbar
    ''' button's click handler.
    ''' </summary>
    Private Sub UpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateToolStripMenuItem.Click
        If expired = True Then
            clsTopMostMessageBox.Show("", "Your online account may be expired.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        tsBtnSave.PerformClick()
    End Sub

    ''' <summary>
    ''' Same confirm-then-close flow as delete, but voids the invoice.
    ''' </summary>
    Private Sub VoidToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VoidToolStripMenuItem.Click
        If expired = True Then
            clsTopMostMessageBox.Show("", "Your online account may be expired.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim res As MsgBoxResult = MsgBox("Are you sure to void the selected invoice?", MsgBoxStyle.YesNo)
        If res = MsgBoxResult.Yes Then
            invoice_cls.voidInvoice(selected_invoice)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Uses selectedInvoiceuuid, not selected_invoice. An empty value stops before any report is
    ''' built. There is no expiry check here.
    ''' </summary>
    Private Sub PrintInvoiceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintInvoiceToolStripMenuItem.Click
        If selectedInvoiceuuid = "" Then
            clsTopMostMessageBox.Show("", "Nothing to print.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim rptDB As New clsReportDB
        ' The default template lives under SettingLoc\xreports. A non-empty custom layout path
        ' replaces it.
        Dim xrepx As String = SettingLoc & "xreports\InvoiceSingle.repx"
        If WELSALIXAdmin3x.varInvoiceCustomLayout <> "" Then
            xrepx = WELSALIXAdmin3x.varInvoiceCustomLayout
        End If
        Dim xrep As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(xrepx, True)
        ' Filters the report's data to the single invoice uuid before the preview opens.
        rptDB.setReportDataSource(xrep, " and i.invoiceuuid ='" & selectedInvoiceuuid & "' ", "", Nothing, "")

        Dim rpt As New DevExpress.XtraReports.UI.ReportPrintTool(xrep)
        rpt.ShowPreview()
    End Sub

    Private Sub PrintingSettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintingSettingToolStripMenuItem.Click
        If expired = True Then
            clsTopMostMessageBox.Show("", "Your online account may be expired.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Selects the printing tab before the modal dialog opens, so the dialog starts on that
        ' tab.
        frmAccInvoiceSetting.TabControl1.SelectedTab = frmAccInvoiceSetting.tbInvoicePrinting
        frmAccInvoiceSetting.ShowDialog()
    End Sub

End Class
