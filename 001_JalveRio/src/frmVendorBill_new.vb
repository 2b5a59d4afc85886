' Edits one vendor bill: header fields on the form and detail lines in the "vendorbill_dtl" table
' of dsvend, which the item grid is bound to. Load restores the saved window size, resets the
' header and builds the vendor and PO lookups. It then calls layout to create an empty detail
' table, Open to replace it with a saved bill, and copyFromPO to append purchase-order lines, in
' that order. Lines come from the vendor's item lookup or a PO, and cell edits recompute amount,
' tax and total. Saving writes the bill header, then rewrites the bill's ledger entries as one
' credit on the vendor's account plus one debit per line.
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports ixlavel


Public Class frmVendorBill_new
    ''' <summary>
    ''' Empty means a new bill. A caller sets it before showing the form to open an existing bill,
    ''' save replaces it with the uuid returned by saveVendorBill, print checks it, and closing the
    ''' form clears it.
    ''' </summary>
    Public currentVendorBilluuid As String = ""
    Public currentVendorBillDetailuuid As String = ""
    ''' <summary>
    ''' Set by a caller to prefill the form from a purchase order. copyFromPO reads both this and
    ''' currentvendoruuid, then clears them.
    ''' </summary>
    Public currentPOuuid As String = ""
    Public currentvendoruuid As String

    Dim invoice_cls As New clsInvoice
    ''' <summary>
    ''' Used by save to look up the vendor's payable account and to delete and rewrite the bill's
    ''' ledger entries.
    ''' </summary>
    Dim bk As New BookKeeping(db_conn, WELSALIX3x)
    Dim vendorBill_cls As New clsVendorBill(db_conn, WELSALIX3x)

    ''' <summary>
    ''' Holds the "Vendor Bill Single" data set. Its "vendorbill_dtl" table holds the grid lines and
    ''' is what save and the line buttons read; layout creates it and Open replaces it.
    ''' </summary>
    Dim dsvend As DataSet

    ''' <summary>
    ''' Each check exits early, so nothing is written unless a vendor is chosen, an invoice number
    ''' is entered and every taxed line has a tax GL account.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If expired = True Then
            MessageBox.Show("Your online account may be expired")
            Exit Sub
        End If
        If leVendor.EditValue Is Nothing Then
            MessageBox.Show("Please select a vendor", "Vendor Bill")
            Exit Sub
        End If
        If leVendor.EditValue.ToString = "" Then
            MessageBox.Show("Please select a vendor", "Vendor Bill")
            Exit Sub
        End If
        If txtInvoiceNo.Text = "" Then
            MessageBox.Show("Please insert invoice no.", "Vendor Bill")
            Exit Sub
        End If
        ':Check tax:
        For i As Integer = 0 To dsvend.Tables("vendorbill_dtl").Rows.Count - 1
            Dim row As DataRow = dsvend.Tables("vendorbill_dtl").Rows(i)
            If Val(row("gltaxvalue").ToString) <> 0 And row("taxgl").ToString = "" Then
                MessageBox.Show("Please select tax GL", "Vendor Bill")
                Exit Sub
            End If
        Next
        ':Gather Total Amount:
        Dim totalamount As Double = 0
        For i As Integer = 0 To dsvend.Tables("vendorbill_dtl").Rows.Count - 1
            Dim row As DataRow = dsvend.Tables("vendorbill_dtl").Rows(i)
            totalamount = totalamount + Val(row("total"))
        Next
        ':save vendor bill:
        Dim vBill As New vendorbill
        vBill.vendoruuid = leVendor.EditValue.ToString
        vBill.billuuid = currentVendorBilluuid
        vBill.branchuuid = WELSALIX3x.currentBranchUUID
        vBill.pino = txtVendorBillNo.Text
        If lePO.EditValue Is Nothing Then
            vBill.pouuid = ""
        Else
            vBill.pouuid = lePO.EditValue.ToString
        End If

        vBill.invoiceno = txtInvoiceNo.Text
        vBill.invoicedate = dtpInvDate.Value
        vBill.duedate = dtpDueDate.Value
        vBill.description = txtDesc.Text
        vBill.hidden_remark = ""
        vBill.totalamount = totalamount

        ' The vendor's own GL account, looked up by vendor uuid, is the account the header entry
        ' credits.
        vBill.glaccuuid = bk.getGLAccuuid_via_vendoruuid(leVendor.EditValue.ToString)

        vBill.insertby = WELSALIX3x.currentAdminID
        vBill.refno2 = txtRefNo2.Text

        ':Save Bill + GL + GL Tax:
        Dim gl() As BookKeeping.GL
        Dim g As New BookKeeping.GL

        ' Sized to one element per detail row, in the same order the loop below fills them.
        ReDim gl(0 To dsvend.Tables("vendorbill_dtl").Rows.Count - 1)

        ' saveVendorBill returns the bill uuid, which is kept in currentVendorBilluuid so a second
        ' save or a print works on the same bill instead of creating another.
        vBill.billuuid = vendorBill_cls.saveVendorBill(vBill, True)
        currentVendorBilluuid = vBill.billuuid

        g.refuuid = vBill.billuuid
        g.refno = txtInvoiceNo.Text
        g.refno2 = txtRefNo2.Text
        g.refdate = dtpInvDate.Value
        ' The credit amount is parsed with Val from the text of tsttlAmount, so text that does not
        ' start with a number gives 0.
        g.cr = Val(tsttlAmount.Text)
        g.glaccuuid = vBill.glaccuuid
        g.description = txtDesc.Text
        g.journaltype = "PJ"
        g.vendoruuid = leVendor.EditValue.ToString
        ' Formatting to yyyy-MM-dd and parsing back drops the time of day. The audit stamps below
        ' use Now.Date, so they also record midnight.
        g.datedue = CDate(dtpDueDate.Value.ToString("yyyy-MM-dd"))

        g.insertby = WELSALIX3x.currentAdminID
        g.inserton = CDate(Now.Date.ToString("yyyy-MM-dd HH:mm:ss"))
        g.updateby = WELSALIX3x.currentAdminID
        g.updateon = CDate(Now.Date.ToString("yyyy-MM-dd HH:mm:ss"))

        ' Ledger entries are written only when the header save returned a uuid to reference.
        If vBill.billuuid <> "" Then
            Dim gltaxaccuuids As String = ""

            ' Each grid row becomes a debit for its full total, with cr 0, posted to the row's
            ' item account. Tax details travel on the same entry.
            For i As Integer = 0 To dsvend.Tables("vendorbill_dtl").Rows.Count - 1
                Dim row As DataRow = dsvend.Tables("vendorbill_dtl").Rows(i)

                gl(i).itemuuid = row("itemuuid")
                gl(i).qty = row("qty")
                gl(i).uprice = row("uprice")
                gl(i).description = row("itemdesc")

                gl(i).refuuid = vBill.billuuid
                gl(i).refno = txtInvoiceNo.Text
                gl(i).refno2 = txtRefNo2.Text
                gl(i).refdate = CDate(dtpInvDate.Value.ToString("yyyy-MM-dd"))
                gl(i).dr = row("total")
                gl(i).cr = 0
                gl(i).qty = row("qty")
                gl(i).glaccuuid = row("glaccuuid")
                gl(i).description = row("itemdesc")
                gl(i).journaltype = "PJ"
                gl(i).vendoruuid = leVendor.EditValue.ToString
                gl(i).datedue = CDate(dtpDueDate.Value.ToString("yyyy-MM-dd"))

                gl(i).insertby = WELSALIX3x.currentAdminID
                gl(i).inserton = CDate(Now.Date.ToString("yyyy-MM-dd HH:mm:ss"))
                gl(i).updateby = WELSALIX3x.currentAdminID
                gl(i).updateon = CDate(Now.Date.ToString("yyyy-MM-dd HH:mm:ss"))

                'gltax
                gl(i).gltaxaccuuid = row("taxgl").ToString
                gl(i).crTax = row("gltaxvalue")
                gl(i).gltaxcodeuuid = row("taxcode").ToString
                gl(i).gltaxamount = row("gltaxamount")
                gl(i).gltaxvalue = row("gltaxvalue")
                gl(i).gltaxtype = row("gltaxtype").ToString

            Next
            ' Deleting the bill's existing entries first makes a re-save replace the ledger rows
            ' rather than add a second set.
            bk.bookKeeping_deleteGL_via_refuuid(vBill.billuuid)
            bk.bookKeeping_newVendorInvoice_AP(g, gl, 0)
            MessageBox.Show("Vendor bill saved", "Vendor Invoice")
        End If

    End Sub


    Public Function getVendorBill_detail(billuuid As String, vbill As vendorbill) As BookKeeping.GL()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' If(x, "") turns a Nothing uuid into an empty string so the parameter always has a value.
        cmd.Parameters.AddWithValue("@billuuid", If(billuuid, ""))
        cmd.Parameters.AddWithValue("@glaccuuid", If(vbill.glaccuuid, ""))
        cmd.CommandText = "select count(*) as dtlcount from generalledger gl " &
                            "left join generalledger_taxdtl glt on glt.glrefuuid = gl.gluuid " &
                            "where gl.refuuid = @billuuid " &
                            "and gl.glaccuuid != @glaccuuid " &
                            "and glt.gltaxglaccuuid != gl.glaccuuid " &
                            "and (gl.offline != '3' or gl.offline is null);"
        Dim dtlCount As Integer = cmd.ExecuteScalar
        cmd.CommandText = "select gl.glaccuuid, gl.dr, gl.description, glt.gltaxglaccuuid, glt.gltaxcodeuuid, " &
                            "glt.gltaxtype, glt.gltaxamount, glt.gltaxvalue from generalledger gl " &
                            "left join generalledger_taxdtl glt on glt.glrefuuid = gl.gluuid " &
                            "where gl.refuuid = @billuuid " &
                            "and gl.glaccuuid != @glaccuuid " &
                            "and glt.gltaxglaccuuid != gl.glaccuuid " &
                            "and (gl.offline != '3' or gl.offline is null);"
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim gl(0 To dtlCount) As BookKeeping.GL
        Dim i As Integer = 0

        While dr.Read
            gl(i).dr = dr("dr").ToString
            gl(i).cr = 0
            gl(i).glaccuuid = dr("glaccuuid").ToString
            gl(i).description = dr("description").ToString
            gl(i).gltaxaccuuid = dr("gltaxglaccuuid").ToString
            gl(i).gltaxcodeuuid = dr("gltaxcodeuuid").ToString
            gl(i).gltaxamount = dr("gltaxamount").ToString
            gl(i).gltaxvalue = dr("gltaxvalue").ToString
            gl(i).gltaxtype = dr("gltaxtype").ToString
            i += 1
        End While
        cmd.Connection.Close()
        getVendorBill_detail = gl
    End Function
    ''' <summary>
    ''' Saves the window state, size and both splitter distances under this form's name. It updates
    ''' the existing frm_setting row or inserts one if none exists, and then clears
    ''' currentVendorBilluuid so the next open starts a new bill.
    ''' </summary>
    Private Sub frmVendorBill_new_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim id As String
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd()
        cmd.Connection.Open()
        id = "frmVendorBill_new"
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & id & "'"
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        If dr.Read Then
            Dim ws As Integer = dr.Item("windows_state")
            ' The reader must be closed before the same command runs another statement on this
            ' connection, because SqlClient allows only one open reader per connection unless
            ' multiple result sets are enabled.
            dr.Close()
            cmd.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "',spliter1='" & Me.SplitContainer1.SplitterDistance.ToString & "', " &
                                            "spliter2='" & Me.SplitContainer2.SplitterDistance.ToString & "', " &
                                            "frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & id & "'"
            cmd.ExecuteNonQuery()
        Else
            dr.Close()
            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1, spliter2) values ('" & id & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "','" & Me.SplitContainer1.SplitterDistance.ToString & "', '" & Me.SplitContainer2.SplitterDistance.ToString & "')"
            cmd.ExecuteNonQuery()

        End If
        cmd.Connection.Close()
        currentVendorBilluuid = ""
    End Sub

    ''' <summary>
    ''' The order matters: reset and the lookups come before layout, and layout must run before Open
    ''' because Open replaces the empty dsvend that layout builds. copyFromPO then appends to
    ''' whichever detail table is current.
    ''' </summary>
    Private Sub frmVendorBill_new_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim id As String
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd()
        cmd.Connection.Open()
        id = "frmVendorBill_new"
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & id & "'"
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        ' Only window state, width and height are applied here. The splitter values saved on close
        ' are read but not used.
        If dr.Read Then
            Dim ws As Integer = dr.Item("windows_state")
            Me.WindowState = ws
            Me.Width = dr.Item("frm_width")
            Me.Height = dr.Item("frm_height")
        End If
        dr.Close()
        cmd.Connection.Close()
        reset()
        ' Fills the cboTaxCode combo through the invoice class.
        invoice_cls.populateTaxType(cboTaxCode)


        ' For an existing bill, the header is loaded here, including the PO link. Open below loads
        ' the header again without the PO, plus the lines.
        If currentVendorBilluuid <> "" Then
            Dim ipqa As vendorbill
            Dim vend_cls As New clsVendor(WELSALIX3x, db_conn)

            Dim vendor As clsVendor.vendor
            ipqa = vendorBill_cls.getVendorBill(currentVendorBilluuid)
            vendor = vend_cls.getVendor(ipqa.vendoruuid)
            txtVendorBillNo.Text = ipqa.pino
            leVendor.EditValue = vendor.vendoruuid
            txtDesc.Text = ipqa.description
            txtInvoiceNo.Text = ipqa.invoiceno
            dtpInvDate.Value = ipqa.invoicedate
            dtpDueDate.Value = ipqa.duedate
            txtRefNo2.Text = ipqa.refno2
            lblNextPossiblePI.Visible = False
            lePO.EditValue = ipqa.pouuid


        End If


        Dim crDB As New clsReportDB
        Dim vtDS As DataTable

        ' Appends one extra row with all fields empty to the vendor list before binding it.
        vtDS = crDB.getReportDataSource("Vendor List", "", "", Nothing, "")
        vtDS.Rows.Add(vtDS.NewRow)

        ' Shows vendorcode and stores vendor_uuid. The Contains filter matches typed text anywhere
        ' in the value, and typed text can be accepted as a new value.
        With leVendor
            .Properties.DataSource = Nothing
            .Properties.DataSource = vtDS
            .Properties.DisplayMember = "vendorcode"
            .Properties.ValueMember = "vendor_uuid"
            .Properties.PopupFilterMode = PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With

        Me.GridView1.RefreshData()
        Me.GridView1.OptionsView.ShowAutoFilterRow = True
        Me.GridView1.OptionsView.RowAutoHeight = True
        ' Every column is hidden first and then only the listed fields are shown, so new columns
        ' in the data source stay hidden.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In leVendor.Properties.View.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "vendorcode"
                    col.Visible = True
                    col.Caption = "Vendor Code"
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "paycomname"
                    col.Visible = True
                    col.Caption = "Company"
                Case "phone_no"
                    col.Visible = True
                    col.Caption = "Phone"
                Case "mobile_no"
                    col.Visible = True
                    col.Caption = "Mobile"
                Case "email"
                    col.Visible = True
                    col.Caption = "Email"
            End Select
        Next


        Dim pODS As DataTable

        ' Built the same way as the vendor lookup: it shows the PO number, stores pouuid and
        ' appends one empty row.
        pODS = crDB.getReportDataSource("PO List", "", "", Nothing, "")
        pODS.Rows.Add(pODS.NewRow)

        With lePO
            .Properties.DataSource = Nothing
            .Properties.DataSource = pODS
            .Properties.DisplayMember = "pono"
            .Properties.ValueMember = "pouuid"
            .Properties.PopupFilterMode = PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With

        Me.gvPO.RefreshData()
        Me.gvPO.OptionsView.ShowAutoFilterRow = True
        Me.gvPO.OptionsView.RowAutoHeight = True
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In lePO.Properties.View.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "pono"
                    col.Visible = True
                    col.Caption = "PO"
            End Select
        Next


        ' layout leaves an empty bound table; Open returns at once when currentVendorBilluuid is
        ' empty.
        layout()
        Me.Open(currentVendorBilluuid)

        ' Runs only when a caller asked for a PO copy; copyFromPO clears the request afterwards.
        If currentPOuuid <> "" Then
            copyFromPO(currentPOuuid)
        End If
    End Sub

    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click


    End Sub


    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        ' Removes all detail lines but keeps the header fields.
        dsvend.Tables("vendorbill_dtl").Rows.Clear()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' Clears the header and the detail lines.
        reset()
        dsvend.Tables("vendorbill_dtl").Rows.Clear()
    End Sub
    ''' <summary>
    ''' Puts the header back to a new bill. The bill number shows the placeholder
    ''' &lt;&lt;New&gt;&gt;, which save passes as pino, and the label shows the number
    ''' getNewPINumber(False) returns as a hint.
    ''' </summary>
    Private Sub reset()

        leVendor.EditValue = Nothing
        lePO.EditValue = Nothing
        txtDesc.Text = ""
        txtInvoiceNo.Text = ""

        dtpInvDate.Value = Now
        dtpDueDate.Value = Now

        txtRefNo2.Text = ""
        txtVendorBillNo.Text = "<<New>>"
        lblNextPossiblePI.Visible = True
        lblNextPossiblePI.Text = "Next Possible No: " & vendorBill_cls.getNewPINumber(False)
    End Sub


    Private Sub frmVendorBill_new_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
    End Sub

    Private Sub calcLine()
    End Sub

    Private Sub txtAmount_TextChanged(sender As Object, e As EventArgs)
        calcLine()
    End Sub

    Private Sub txtItemDtlTax_TextChanged(sender As Object, e As EventArgs) Handles txtItemDtlTax.TextChanged
        calcLine()

    End Sub

    Private Sub cboTaxType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTaxType.SelectedIndexChanged
        calcLine()
    End Sub

    Private Sub cboTaxValueType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTaxValueType.SelectedIndexChanged
        calcLine()

    End Sub


    ''' <summary>
    ''' Runs whenever the vendor changes, including when Open or copyFromPO set it in code. It
    ''' recomputes the due date and reloads the item lookup with only this vendor's products.
    ''' </summary>
    Private Sub leVendor_EditValueChanged(sender As Object, e As EventArgs) Handles leVendor.EditValueChanged
        If leVendor.EditValue Is Nothing = False Then
            Dim selectedVendor As String
            selectedVendor = leVendor.EditValue.ToString

            Dim invdate As DateTime = dtpInvDate.Value
            ' GetSelectedDataRow gives Nothing when the value matches no row, and the due date is
            ' then left unchanged.
            Dim drv As DataRowView = leVendor.GetSelectedDataRow()
            If Not drv Is Nothing Then
                ' Due date is the invoice date plus the vendor's disday. For example, 30 days from
                ' an invoice dated the 1st gives the 31st, with the time dropped.
                invdate = invdate.Date.AddDays(Val(drv("disday").ToString))
                dtpDueDate.Value = invdate
            End If


            Dim itemDS As DataTable
            Dim crDB As New clsReportDB
            ' Single quotes in the uuid are doubled because the value is spliced into the filter
            ' text.
            itemDS = crDB.getReportDataSource("Vendor Product List", " and vi.vendoruuid='" & selectedVendor.Replace("'", "''") & "'", "", Nothing, "")
            itemDS.Rows.Add(itemDS.NewRow)

            With leItem
                .Properties.DataSource = Nothing
                .Properties.DataSource = itemDS
                .Properties.DisplayMember = "itemcode"
                .Properties.ValueMember = "itemuuid"
                .Properties.PopupFilterMode = PopupFilterMode.Contains
                .Properties.PopupFormSize = New Size(500, 300)
                .Properties.ImmediatePopup = True
                .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                .Properties.PopulateViewColumns()
                .Properties.NullText = ""
                .Properties.AcceptEditorTextAsNewValue = True
                .Properties.View.OptionsView.ShowAutoFilterRow = True

            End With

            Me.GridLookUpEdit1View.RefreshData()
            Me.GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
            Me.GridLookUpEdit1View.OptionsView.RowAutoHeight = True

            ' As with the other lookups, all columns are hidden and then only code, description
            ' and price are shown.
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In leItem.Properties.View.Columns
                col.Visible = False
                Select Case col.FieldName
                    Case "itemcode"

                        col.Visible = True
                        col.Caption = "Item Code"
                        col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                    Case "itemdesc"

                        col.Visible = True
                        col.Caption = "Desc"
                    Case "price"
                        col.Visible = True
                        col.Caption = "Price"
                End Select
            Next

        End If
    End Sub

    ''' <summary>
    ''' Builds an empty detail table and sets up the grid. It requests "Vendor Bill Single" with an
    ''' empty billuuid to get the table structure, clears any rows, binds the grid, and gives the
    ''' tax GL, tax code and tax type columns their own editors. The tax GL and tax code lists are
    ''' loaded into the shared sysDS data set under "AccountCode" and "TaxCodeList".
    ''' </summary>
    Private Sub layout()
        Dim crdb As New clsReportDB
        ' Filtering on an empty billuuid returns the table layout without a real bill's lines.
        dsvend = crdb.getReportDataSource("Vendor Bill Single", " and v.billuuid=''", "", Nothing, "")
        dsvend.Tables("vendorbill_dtl").Rows.Clear()
        gcVendorItem.DataSource = dsvend
        gcVendorItem.DataMember = "vendorbill_dtl"

        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvVendorItem.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "Glacc"
                    col.Visible = True
                    col.Caption = "Item Account"
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "itemcode"
                    col.Visible = True
                    col.Caption = "Item Code"
                Case "itemdesc"
                    col.Visible = True
                    col.Caption = "Item Desc"
                Case "qty"
                    col.Visible = True
                    col.Caption = "Qty"
                Case "uprice"
                    col.Visible = True
                    col.Caption = "Unit Price"
                Case "dr"
                    col.Visible = True
                    col.Caption = "Amount"
                    ' The footer shows the sum of the amount column formatted with two decimals.
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "dr", "{0:n2}")
                Case "taxgl"
                    col.Visible = True
                    col.Caption = "Tax GL"

                    Dim gg As New genDS(DB)
                    Dim sql As String
                    sql = crdb.getDataTableSQL("Account Code Simple", "", "")
                    ' The tax GL cell stores glaccuuid and shows the GLacc code; its popup shows
                    ' only the code and the description.
                    gg.loadTableSQL(sysDS, genDS.databaseType.welsalix, sql, "AccountCode", False)


                    Dim itemcodeEdit As New DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEdit
                    Dim itemcodeEditView As New DevExpress.XtraGrid.Views.Grid.GridView
                    itemcodeEdit.View = itemcodeEditView
                    With itemcodeEdit
                        .DataSource = sysDS.Tables("AccountCode")
                        .DisplayMember = "GLacc"
                        .ValueMember = "glaccuuid"
                        .Name = "acccode"

                        .PopupFilterMode = PopupFilterMode.Contains
                        .ImmediatePopup = True
                        .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                        .PopulateViewColumns()
                        .NullText = ""
                        itemcodeEditView.RefreshData()

                        itemcodeEditView.OptionsView.ShowAutoFilterRow = True
                        itemcodeEditView.OptionsView.RowAutoHeight = True

                        For Each col2 As DevExpress.XtraGrid.Columns.GridColumn In itemcodeEditView.Columns
                            col2.Visible = False
                            Select Case col2.FieldName
                                Case "GLacc"
                                    col2.Visible = True
                                    col2.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                                Case "accdesc"
                                    col2.Visible = True
                            End Select
                        Next

                        .NullText = ""
                    End With
                    col.ColumnEdit = itemcodeEdit
                Case "taxcode"
                    col.Visible = True
                    col.Caption = "Tax Code"

                    Dim gg2 As New genDS(DB)
                    Dim sql2 As String
                    sql2 = crdb.getDataTableSQL("Tax Code List", "", "")
                    gg2.loadTableSQL(sysDS, genDS.databaseType.welsalix, sql2, "TaxCodeList", False)

                    ' The tax code cell stores taxcodeuuid and shows taxcode, with only that one
                    ' column visible in the dropdown.
                    Dim taxcodeEdit As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                    With taxcodeEdit
                        .DataSource = sysDS.Tables("TaxCodeList")
                        .DisplayMember = "taxcode"
                        .ValueMember = "taxcodeuuid"
                        .Name = "taxcode"
                        .PopulateColumns()

                        For Each col3 As DevExpress.XtraEditors.Controls.LookUpColumnInfo In .Columns
                            col3.Visible = False
                            Select Case col3.FieldName
                                Case "taxcode"
                                    col3.Visible = True
                            End Select
                        Next

                        .NullText = ""
                    End With
                    col.ColumnEdit = taxcodeEdit
                Case "gltaxtype"
                    col.Visible = True
                    col.Caption = "Tax Type"

                    ' These four strings must match exactly the branches in
                    ' gvVendorItem_CellValueChanged. DisableTextEditor allows only choosing from
                    ' the list, so no other text can be typed.
                    Dim itemTypeEdit As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
                    itemTypeEdit.Items.Add("Amount")
                    itemTypeEdit.Items.Add("Percentage")
                    itemTypeEdit.Items.Add("Inclusive Amount")
                    itemTypeEdit.Items.Add("Inclusive Percentage")
                    With itemTypeEdit
                        .Name = "taxtype"
                        .NullText = ""
                        .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                    End With
                    col.ColumnEdit = itemTypeEdit

                Case "gltaxvalue"
                    col.Visible = True
                    col.Caption = "Taxed"
                Case "incl_excl"
                    col.Visible = True
                    col.Caption = "incl_excl"
                Case "gltaxamount"
                    col.Visible = True
                    col.Caption = "Tax Value"
                Case "total"
                    col.Visible = True
                    col.Caption = "Total"
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Does nothing for an empty uuid. Otherwise it loads the bill's data set, binds the grid
    ''' straight to its detail table, and fills the header fields except the PO link.
    ''' </summary>
    Private Sub Open(vbilluuid As String)
        If vbilluuid = "" Then Exit Sub
        Dim crdb As New clsReportDB
        ' Quotes in the uuid are doubled before it is spliced into the filter.
        dsvend = crdb.getReportDataSource("Vendor Bill Single", " and v.billuuid='" & vbilluuid.Replace("'", "''") & "'", "", Nothing, "")
        gcVendorItem.DataSource = dsvend.Tables("vendorbill_dtl")
        Dim vend_cls As New clsVendor(WELSALIX3x, db_conn)

        Dim ipqa As vendorbill
        Dim vendor As clsVendor.vendor
        ipqa = vendorBill_cls.getVendorBill(vbilluuid)
        vendor = vend_cls.getVendor(ipqa.vendoruuid)
        txtVendorBillNo.Text = ipqa.pino
        leVendor.EditValue = vendor.vendoruuid
        txtDesc.Text = ipqa.description
        txtInvoiceNo.Text = ipqa.invoiceno
        dtpInvDate.Value = ipqa.invoicedate
        dtpDueDate.Value = ipqa.duedate
        txtRefNo2.Text = ipqa.refno2
        lblNextPossiblePI.Visible = False

    End Sub

    ''' <summary>
    ''' Recomputes a line after any cell edit. Amount is uprice times qty, and tax depends on the
    ''' type. With uprice 10, qty 3 and rate 6: an empty type or Percentage gives tax 1.8 and total
    ''' 31.8; Inclusive Percentage gives tax 30 - 30/1.06 ≈ 1.70 and total 30. For Amount with 2,
    ''' tax is 2 and total is 30 + 2×3 = 36; for Inclusive Amount, tax is 2 and total 30. Any other
    ''' type text changes only the amount.
    ''' </summary>
    Private Sub gvVendorItem_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvVendorItem.CellValueChanged
        Dim row As DataRow = Me.gvVendorItem.GetDataRow(e.RowHandle)

        row("dr") = Val(row("uprice").ToString) * Val(row("qty"))

        If IsDBNull(row("gltaxtype")) Then
            row("gltaxvalue") = Val(row("uprice").ToString) * Val(row("qty")) * Val(row("gltaxamount").ToString) / 100
            row("total") = Val(row("uprice").ToString) * Val(row("qty")) + Val(row("uprice").ToString) * Val(row("qty")) * Val(row("gltaxamount").ToString) / 100
        Else
            If row("gltaxtype") = "Amount" Then
                row("gltaxvalue") = Val(row("gltaxamount").ToString)
                row("total") = Val(row("uprice").ToString) * Val(row("qty")) + Val(row("gltaxamount").ToString) * Val(row("qty"))
            ElseIf row("gltaxtype") = "Percentage" Then
                row("gltaxvalue") = Val(row("uprice").ToString) * Val(row("qty")) * Val(row("gltaxamount").ToString) / 100
                row("total") = Val(row("uprice").ToString) * Val(row("qty")) + Val(row("uprice").ToString) * Val(row("qty")) * Val(row("gltaxamount").ToString) / 100
            ElseIf row("gltaxtype") = "Inclusive Amount" Then
                row("gltaxvalue") = Val(row("gltaxamount").ToString)
                row("total") = Val(row("uprice").ToString) * Val(row("qty"))
            ElseIf row("gltaxtype") = "Inclusive Percentage" Then
                row("gltaxvalue") = Val(row("uprice").ToString) * Val(row("qty")) - Val(row("uprice").ToString) * Val(row("qty")) / (1 + Val(row("gltaxamount").ToString) / 100)
                row("total") = Val(row("uprice").ToString) * Val(row("qty"))
            End If
        End If

    End Sub


    ''' <summary>
    ''' Row indicators show 1-based row numbers. Negative handles, such as the new-item row, keep
    ''' their default text.
    ''' </summary>
    Private Sub gvVendorItem_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvVendorItem.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = CStr(e.RowHandle + 1)
        End If
    End Sub

    ''' <summary>
    ''' Adds the selected vendor item as a line with qty 1 and does nothing if no item is selected.
    ''' The Glacc and glaccuuid columns both get the item's purchase account. Tax is always taken as
    ''' a percentage of the price whatever the item's tax type: price 100 at 6 gives tax 6 and total
    ''' 106.
    ''' </summary>
    Private Sub btnInsertPurchase_Click(sender As Object, e As EventArgs) Handles btnInsertPurchase.Click
        Dim row As DataRow = dsvend.Tables("vendorbill_dtl").NewRow
        Dim drv As DataRowView
        drv = leItem.GetSelectedDataRow()
        If drv Is Nothing Then Exit Sub
        row("Glacc") = drv("purchasegl")
        row("itemuuid") = drv("itemuuid")
        row("itemcode") = drv("itemcode")
        row("itemdesc") = drv("itemdesc")
        row("qty") = 1
        row("uprice") = drv("price")
        row("dr") = drv("price")
        row("glaccuuid") = drv("purchasegl")
        row("taxgl") = drv("taxgl")
        row("taxcode") = drv("taxcode")
        row("gltaxtype") = drv("taxtype")
        row("gltaxamount") = Val(drv("taxpercentage").ToString)
        row("gltaxvalue") = Val(drv("price").ToString) * Val(drv("taxpercentage").ToString) / 100
        row("total") = Val(drv("price").ToString) + Val(drv("price").ToString) * Val(drv("taxpercentage").ToString) / 100
        dsvend.Tables("vendorbill_dtl").Rows.Add(row)
    End Sub


    ''' <summary>
    ''' Keeps the due date tied to the invoice date plus the selected vendor's disday, as in the
    ''' vendor change handler.
    ''' </summary>
    Private Sub dtpInvDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpInvDate.ValueChanged


        Dim invdate As DateTime = dtpInvDate.Value
        Dim drv As DataRowView = leVendor.GetSelectedDataRow()
        If Not drv Is Nothing Then
            invdate = invdate.Date.AddDays(Val(drv("disday").ToString))
            dtpDueDate.Value = invdate
        End If

    End Sub

    Private Sub chkEdit_CheckedChanged(sender As Object, e As EventArgs) Handles chkEdit.CheckedChanged
        ' The detail grid is editable only while chkEdit is checked.
        gvVendorItem.OptionsBehavior.Editable = chkEdit.Checked
    End Sub

    ''' <summary>
    ''' Saves first by clicking Save. If validation stops the save, a bill already saved still
    ''' prints its stored version, and a new bill prints nothing because its uuid stays empty. The
    ''' report layout file is loaded from SettingLoc's xreports folder and filtered to this bill.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        btnSave.PerformClick()
        If currentVendorBilluuid <> "" Then
            Dim crdb As New clsReportDB

            Dim xrpt As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\vendorBillSingle.repx", True)
            crdb.setReportDataSource(xrpt, " and v.billuuid='" & currentVendorBilluuid.Replace("'", "''") & "' ", "", Nothing, "")
            Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(xrpt)
            printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
        End If

    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        ' A negative focused handle means no data row is focused, so nothing is removed.
        If gvVendorItem.FocusedRowHandle > -1 Then
            Dim focusedRow As DataRow = gvVendorItem.GetDataRow(gvVendorItem.FocusedRowHandle)
            If focusedRow IsNot Nothing Then
                dsvend.Tables("vendorbill_dtl").Rows.Remove(focusedRow)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Prefills a new bill from a PO. Setting the vendor first triggers leVendor_EditValueChanged,
    ''' which sets the due date and loads that vendor's items. The PO's detail lines, excluding
    ''' those marked offline '3', are joined to the item for its purchase account and to the unit,
    ''' and then appended to the grid.
    ''' </summary>
    Private Sub copyFromPO(pouuid As String)
        leVendor.EditValue = currentvendoruuid

        Dim SQL As String = ""

        SQL = "select podtl.itemuuid, coalesce(itemcode, '') as itemcode, podtl.itemdesc, " &
                "podtl.itemqty, podtl.unituuid, coalesce(unitname, '') as unitname, " &
                "podtl.itemprice, podtl.tax_code, podtl.tax_amount, podtl.tax_value, " &
                "podtl.tax_type, podtl.tax_gluuid, i.serial_ctrl, podtl.tax_adjust, " &
                "coalesce(i.purchasegl, '') as purchasegl from invpodetail podtl " &
                "left join inventoryitem i on i.itemuuid = podtl.itemuuid " &
                "left join unit u on u.unituuid = podtl.unituuid " &
                "where podtl.pouuid = '" & pouuid.Replace("'", "''") & "' " &
                "and (podtl.offline != '3' or podtl.offline is null);"

        Dim adp As SqlClient.SqlDataAdapter = getAdp(SQL)
        Dim dt As New DataTable

        adp.Fill(dt)

        For Each item In dt.Rows
            Dim row As DataRow = dsvend.Tables("vendorbill_dtl").NewRow
            row("Glacc") = item.Item("purchasegl")
            row("itemuuid") = item.Item("itemuuid")
            row("itemcode") = item.Item("itemcode")
            row("itemdesc") = item.Item("itemdesc")
            row("qty") = item.Item("itemqty")
            row("uprice") = item.Item("itemprice")
            ' Amount is price times quantity, while the tax value is taken as stored on the PO
            ' line rather than recomputed.
            row("dr") = Val(item.Item("itemprice").ToString) * Val(item.Item("itemqty").ToString)
            row("glaccuuid") = item.Item("purchasegl")
            row("taxgl") = item.Item("tax_gluuid")

            row("taxcode") = item.Item("tax_code")

            row("gltaxtype") = item.Item("tax_type")
            row("gltaxamount") = Val(item.Item("tax_amount").ToString)
            row("gltaxvalue") = Val(item.Item("tax_value").ToString)
            ' Tax is added to the total unless the type contains "inclusive" in any letter case.
            ' For example, price 50, qty 2 and tax value 6 give 106 for a Percentage line but 100
            ' for "Inclusive Percentage".
            row("total") = Val(item.Item("itemprice").ToString) * Val(item.Item("itemqty").ToString) + If(item.Item("tax_type").ToString.ToLower.Contains("inclusive"), 0, Val(item.Item("tax_value").ToString))

            dsvend.Tables("vendorbill_dtl").Rows.Add(row)
        Next

        lePO.EditValue = currentPOuuid

        ' Clearing both pending values means a later load of this form does not copy the same PO
        ' again.
        currentPOuuid = ""
        currentvendoruuid = ""

    End Sub

End Class
