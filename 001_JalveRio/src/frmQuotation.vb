' Lists the current company's quotations in a master grid, filtered by an optional date range and
' quotation-number text, and shows the clicked quotation's lines in a preview grid with tax,
' rounding and total in status labels. Both grids read DataTables named "quotation" and
' "quotationdetail" held in Welsalix3xDataSet; Load creates them and populateQuotation puts the
' form's own table back into the dataset before each refill. A row click stores the quotation's
' uuid in selectedQuotationuuid, which the print and layout-designer menu items read later. The
' open, new and create-invoice actions run module, expiry and permission checks before opening
' their dialogs. Window state, size and splitter positions are read from frm_setting at load and
' written back on close.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient
Imports ixlavel.WelsalixOnline
Public Class frmQuotation
    ''' <summary>
    ''' Set only by a row click in the list and not cleared by populateQuotation, so after a search
    ''' it still holds the last clicked quotation; an empty value means nothing has been clicked
    ''' yet.
    ''' </summary>
    Public selectedQuotationuuid As String = ""
    ''' <summary>
    ''' Replaced in Load by a table named "quotation", which is the name populateQuotation uses to
    ''' find it in the dataset.
    ''' </summary>
    Private quotationDT As New DataTable
    Private quotationDetailDT As New DataTable

    Private Sub btnOpen_Click(sender As System.Object, e As System.EventArgs) Handles btnOpen.Click
        If Not SN3x.checkModule("quotation", False) Then
            Exit Sub
        End If

        ' When the edit restriction applies, the password dialog is shown first and its
        ' permission_authenticated result decides the check below.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_quotation) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_edit_quotation
            frmPassword3x.ShowDialog()
        End If
        If frmPassword3x.permission_authenticated = False And (WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_quotation)) Then
            MsgBox("You do not have permission to edit quotation.", MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If

        If gvQuotationList.SelectedRowsCount > 0 Then
            ' GetSelectedRows returns row handles; only the first is used, and GetDataRow maps it
            ' to the underlying row to read the hidden quoteuuid column.
            frmQuotationNew.selectedQuotationuuid = gvQuotationList.GetDataRow(gvQuotationList.GetSelectedRows().GetValue(0))("quoteuuid").ToString
            frmQuotationNew.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Creates a quotation: module, expiry and add-permission checks run in that order, and the
    ''' list is repopulated after the dialog closes so the new quotation shows.
    ''' </summary>
    Private Sub NewVendorBillToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewVendorBillToolStripMenuItem.Click
        If Not SN3x.checkModule("quotation", False) Then Exit Sub
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_quotation) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_add_quotation
            frmPassword3x.ShowDialog()
        End If
        If frmPassword3x.permission_authenticated = False And (WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_quotation)) Then
            MsgBox("You do not have permission to issue new quotation.", MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If

        ' frmQuotationNew is used through its shared default instance, so clearing the uuid keeps
        ' a value left by an earlier Open from carrying over into a new quotation.
        frmQuotationNew.selectedQuotationuuid = ""
        frmQuotationNew.ShowDialog()
        populateQuotation()
    End Sub

    ''' <summary>
    ''' Hides every column, removes it from the customization form and sets a Contains auto-filter,
    ''' then shows and captions only the seven fields named below, so quoteuuid and backcolor stay
    ''' hidden. populateQuotation clears the columns before rebinding, so this must be reapplied
    ''' after every bind.
    ''' </summary>
    Private Sub layoutQuotation()
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvQuotationList.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            Select Case col.FieldName
                Case "quoteno"
                    col.Width = 200
                    col.Visible = True
                    col.Caption = "Quotation"
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "quotedate"
                    col.Width = 120
                    col.Visible = True
                    col.Caption = "Date"
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "comname"
                    col.Width = 200
                    col.Visible = True
                    col.Caption = "Customer"
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "statusname"
                    col.Width = 200
                    col.Visible = True
                    col.Caption = "Status"
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "invoice_no"
                    col.Width = 200
                    col.Visible = True
                    col.Caption = "Invoice"
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "expiry_date"
                    col.Width = 120
                    col.Visible = True
                    col.Caption = "Expiry"
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "regno"
                    col.Width = 100
                    col.Visible = True
                    col.Caption = "Vehicle"
                    col.OptionsColumn.ShowInCustomizationForm = True
            End Select
        Next
    End Sub

    Private Sub populateQuotation()
        gcQuotationList.DataSource = Nothing
        gvQuotationList.Columns.Clear()
        ' The dataset's "quotation" table is removed and quotationDT added back, so
        ' Tables("quotation") below is the same object that Fill writes into.
        If Welsalix3xDataSet.Tables.Contains("quotation") Then
            Welsalix3xDataSet.Tables.Remove("quotation")
            Welsalix3xDataSet.Tables.Add(quotationDT)
        End If

        gcQuotationDtlPreview.DataSource = Nothing
        gvQuotationDtlPreview.Columns.Clear()
        If Welsalix3xDataSet.Tables.Contains("quotationdetail") Then
            Welsalix3xDataSet.Tables.Remove("quotationdetail")
            Welsalix3xDataSet.Tables.Add(quotationDetailDT)
        End If

        Dim qry As String
        Dim sqlStr As String = ""
        ' The range runs from the start of the From day to the end of the To day; choosing one day
        ' in both pickers covers that day's 00:00:00 to 23:59:59.
        If chkDate.Checked Then
            sqlStr &= " and q.quotedate >= '" & dtpFrom.Value.ToString("yyyy-MM-dd") & " 00:00:00' and q.quotedate <= '" & dtpTo.Value.ToString("yyyy-MM-dd") & " 23:59:59' "
        End If
        ' The typed text goes through qualifySQLLike before it is placed in the LIKE pattern.
        If txtQuotationNo.Text <> "" Then
            sqlStr &= " and q.quoteno like '" & qualifySQLLike(txtQuotationNo.Text) & "' "
        End If
        qry = ""
        ' Left joins keep quotations with no customer, status or vehicle, and coalesce turns those
        ' gaps into empty strings; backcolor feeds the status cell colouring in CustomDrawCell.
        ' Rows with offline set to '3' are excluded, and the newest date and number come first. A
        ' quotation linked by several vehicle_doc rows appears once per row.
        qry = "Select q.quoteuuid, q.quoteno, q.quotedate, coalesce(c.comname, '') as comname, coalesce(statusname, '') as statusname, coalesce(backcolor, '') as backcolor, coalesce(q.invoice_no, '') as invoice_no, q.expiry_date, coalesce(v.regno, '') as regno " & _
            "From quotation q " & _
            "left join customer c on c.customeruuid = q.customeruuid " & _
            "left join quotationstatus qs on qs.statusuuid = q.statusuuid " & _
            "left join vehicle_doc vd on vd.refuuid = q.quoteuuid " & _
            "left join vehicle v on v.vhcuuid = vd.vhcuuid " & _
            "where q.companyid=" & WELSALIX3x.companyid & " and (q.offline != '3' or q.offline is null) " & sqlStr & " order by quotedate desc, quoteno desc;"
        Dim sqlAdp As SqlDataAdapter = getAdp(qry)
        ' Fill adds rows to a table without a primary key, so the table is emptied first to stop
        ' results from earlier searches piling up.
        quotationDT.Clear()
        sqlAdp.Fill(quotationDT)
        gcQuotationList.DataSource = Welsalix3xDataSet.Tables("quotation").DefaultView
        gcQuotationList.RefreshDataSource()
        gvQuotationList.RefreshData()
        gvQuotationList.OptionsView.ShowAutoFilterRow = True

        layoutQuotation()
    End Sub

    ''' <summary>
    ''' Shows a 1-based row number in the indicator; negative handles, such as the auto-filter
    ''' row's, keep their default text.
    ''' </summary>
    Private Sub gvQuotationList_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As RowIndicatorCustomDrawEventArgs) Handles gvQuotationList.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1)
        End If
    End Sub

    ''' <summary>
    ''' Uses the grid's current selection rather than the clicked cell's handle, then loads that
    ''' quotation's lines into the preview.
    ''' </summary>
    Private Sub gvQuotationList_RowCellClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles gvQuotationList.RowCellClick
        If gvQuotationList.SelectedRowsCount > 0 Then
            selectedQuotationuuid = gvQuotationList.GetDataRow(gvQuotationList.GetSelectedRows().GetValue(0))("quoteuuid").ToString
            populateQuotationDetail(selectedQuotationuuid)
        End If
    End Sub

    ''' <summary>
    ''' The quotation uuid is passed as a parameter; lines come back in orderno order and offline
    ''' '3' lines are left out. Any error during fill, layout or totals is shown as a message
    ''' instead of being raised.
    ''' </summary>
    Private Sub populateQuotationDetail(ByVal quoteuuid As String)
        Dim sqlStr As String = ""
        sqlStr = "select  qd.quotedetailuuid, qd.itemuuid, coalesce(i.itemcode, '') as itemcode, qd.itemdesc, qd.remark, qd.itemqty, qd.unituuid, coalesce(u.unitname, '') as unitname, qd.itemprice, qd.discount, qd.discounttype, qd.up_net, qd.priceuuid, qd.tax_amount, qd.tax_type, qd.tax_value " & _
                "from quotationdetail qd " & _
                "left join inventoryitem i on i.itemuuid = qd.itemuuid " & _
                "left join unit u on u.unituuid = qd.unituuid " & _
                "where qd.quoteuuid = @quoteuuid and (qd.offline != '3' or qd.offline is null) order by orderno asc;"

        Dim sqlAdp As SqlDataAdapter = getAdp(sqlStr)
        sqlAdp.SelectCommand.Parameters.AddWithValue("@quoteuuid", quoteuuid)
        quotationDetailDT.Clear()
        Try
            sqlAdp.Fill(quotationDetailDT)
            ' Binds to the table itself, not its DefaultView as the list grid does.
            gcQuotationDtlPreview.DataSource = Welsalix3xDataSet.Tables("quotationdetail")
            gcQuotationDtlPreview.RefreshDataSource()
            gvQuotationDtlPreview.RefreshData()
            gvQuotationDtlPreview.OptionsView.ShowAutoFilterRow = True

            ' Layout and totals must follow the bind, because both work on the grid's columns and
            ' cells.
            layoutQuotationDetailGV()

            calcuTtl()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Addresses each column by field name, so every name here must also be in the detail query's
    ''' select list. Ids and itemdesc are hidden; the discount and tax type columns are both
    ''' captioned "Type".
    ''' </summary>
    Private Sub layoutQuotationDetailGV()
        gvQuotationDtlPreview.Columns("quotedetailuuid").Visible = False
        gvQuotationDtlPreview.Columns("quotedetailuuid").OptionsColumn.ShowInCustomizationForm = False


        gvQuotationDtlPreview.Columns("itemuuid").Visible = False
        gvQuotationDtlPreview.Columns("itemuuid").OptionsColumn.ShowInCustomizationForm = False

        gvQuotationDtlPreview.Columns("itemcode").Width = 150
        gvQuotationDtlPreview.Columns("itemcode").Caption = "Item"
        gvQuotationDtlPreview.Columns("itemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtlPreview.Columns("itemdesc").Visible = False
        gvQuotationDtlPreview.Columns("itemdesc").OptionsColumn.ShowInCustomizationForm = False

        gvQuotationDtlPreview.Columns("remark").Width = 200
        gvQuotationDtlPreview.Columns("remark").Caption = "Remark"
        gvQuotationDtlPreview.Columns("remark").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtlPreview.Columns("itemqty").Width = 50
        gvQuotationDtlPreview.Columns("itemqty").Caption = "Qty"
        gvQuotationDtlPreview.Columns("itemqty").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtlPreview.Columns("unituuid").Visible = False
        gvQuotationDtlPreview.Columns("unituuid").OptionsColumn.ShowInCustomizationForm = False

        gvQuotationDtlPreview.Columns("unitname").Width = 80
        gvQuotationDtlPreview.Columns("unitname").Caption = "Unit"
        gvQuotationDtlPreview.Columns("unitname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtlPreview.Columns("itemprice").Width = 50
        gvQuotationDtlPreview.Columns("itemprice").Caption = "Price"
        gvQuotationDtlPreview.Columns("itemprice").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtlPreview.Columns("discount").Width = 50
        gvQuotationDtlPreview.Columns("discount").Caption = "Disc"
        gvQuotationDtlPreview.Columns("discount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtlPreview.Columns("discounttype").Width = 80
        gvQuotationDtlPreview.Columns("discounttype").Caption = "Type"
        gvQuotationDtlPreview.Columns("discounttype").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtlPreview.Columns("up_net").Width = 50
        gvQuotationDtlPreview.Columns("up_net").Caption = "Sub"
        gvQuotationDtlPreview.Columns("up_net").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtlPreview.Columns("priceuuid").Visible = False
        gvQuotationDtlPreview.Columns("priceuuid").OptionsColumn.ShowInCustomizationForm = False

        gvQuotationDtlPreview.Columns("tax_amount").Width = 50
        gvQuotationDtlPreview.Columns("tax_amount").Caption = "Tax"
        gvQuotationDtlPreview.Columns("tax_amount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtlPreview.Columns("tax_type").Width = 80
        gvQuotationDtlPreview.Columns("tax_type").Caption = "Type"
        gvQuotationDtlPreview.Columns("tax_type").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtlPreview.Columns("tax_value").Width = 50
        gvQuotationDtlPreview.Columns("tax_value").Caption = "Value"
        gvQuotationDtlPreview.Columns("tax_value").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached with AddHandler; while no editor has
    ''' focus it closes the active editor so its value is posted to the row.
    ''' </summary>
    Private Sub repositoryLookupChanged(sender As Object, e As EventArgs)
        If Not gvQuotationDtlPreview.IsEditorFocused Then
            gvQuotationDtlPreview.CloseEditor()
        End If
    End Sub

    ''' <summary>
    ''' Sums over the visible preview rows. Tax is added to the subtotal only when tax_type does not
    ''' contain "Incl", but is always counted in the tax label. Example: a row with up_net 100 and
    ''' tax_value 6 of a non-inclusive type adds 106 to the subtotal and 6 to tax; a row with up_net
    ''' 50 and tax_value 2.83 of an inclusive type adds 50 and 2.83.
    ''' </summary>
    Private Sub calcuTtl()
        Dim ssubAmt As Double = 0
        Dim ttaxAmt As Double = 0
        Dim itemRndNtAmt As Double = 0
        Dim itemRndAmt As Double = 0
        Dim itemTaxAmt As Double = 0

        For i As Integer = 0 To gvQuotationDtlPreview.RowCount - 1
            ' A row whose cells throw while being read is skipped as a whole, and the totals come
            ' from the remaining rows.
            Try
                itemTaxAmt = 0
                ' A null tax_type gives an empty string here, so its tax is treated as not
                ' included. Val reads only the leading number of the display text and stops at the
                ' first character it cannot parse.
                If Not gvQuotationDtlPreview.GetRowCellValue(i, "tax_type").ToString.Contains("Incl") Then
                    itemTaxAmt = Val(gvQuotationDtlPreview.GetRowCellDisplayText(i, "tax_value"))
                End If
                ttaxAmt = ttaxAmt + Val(gvQuotationDtlPreview.GetRowCellDisplayText(i, "tax_value"))
                ssubAmt = ssubAmt + Val(gvQuotationDtlPreview.GetRowCellValue(i, "up_net")) + itemTaxAmt
            Catch ex As Exception

            End Try

        Next

        ' roundup is applied with step 0.05; the rounding label shows its result minus the raw
        ' subtotal, and the total label shows the result.
        itemRndNtAmt = roundup(ssubAmt, 0.05)
        itemRndAmt = itemRndNtAmt - ssubAmt

        tsslTax.Text = ttaxAmt.ToString("0.00")
        tsslRounding.Text = itemRndAmt.ToString("0.00")
        tsslTotalAmt.Text = itemRndNtAmt.ToString("0.00")
    End Sub

    ''' <summary>
    ''' Opens the quotation settings after the module and expiry checks only; no password dialog is
    ''' involved.
    ''' </summary>
    Private Sub SettingToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SettingToolStripMenuItem.Click
        If Not SN3x.checkModule("quotation", False) Then
            Exit Sub
        End If

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        frmQuotationSetting.ShowDialog()
    End Sub

    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        populateQuotation()
    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        clear()
    End Sub

    ''' <summary>
    ''' Clears the number text and sets both pickers to now, then searches again; chkDate keeps its
    ''' state, so if it is ticked the reset shows only today's quotations.
    ''' </summary>
    Private Sub clear()
        txtQuotationNo.Text = ""
        dtpFrom.Value = Date.Now
        dtpTo.Value = Date.Now

        populateQuotation()
    End Sub

    Private Sub dgwStockIssueList_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    ''' <summary>
    ''' Saves the window layout to this form's frm_setting row, updating it if one exists and
    ''' inserting it otherwise.
    ''' </summary>
    Private Sub frmQuotation_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim sqlCmd As SqlCommand
        sqlCmd = DB.getlzcmd()
        sqlCmd.Connection.Open()
        Dim frmName As String = "frmQuotation"
        sqlCmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frmName & "'"
        Dim reader As SqlDataReader = sqlCmd.ExecuteReader()
        If reader.Read() Then
            Dim stateValue As Integer
            stateValue = reader.Item("windows_state")
            ' The reader is closed before ExecuteNonQuery, since by default a connection cannot
            ' run a command while a reader on it is open.
            reader.Close()
            ' WindowState is written as its integer value, which Load reads back into an Integer.
            sqlCmd.CommandText = "update frm_setting set windows_state='" & WindowState & "',spliter1='" & SplitContainer1.SplitterDistance.ToString & "',spliter2='" & SplitContainer2.SplitterDistance.ToString & "', frm_width='" & Width & "', frm_height ='" & Height & "' where frm_name='" & frmName & "'"
            sqlCmd.ExecuteNonQuery()
        Else
            reader.Close()
            sqlCmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1, spliter2) values ('" & frmName & "','" & WindowState & "','" & Width & "','" & Height & "','" & SplitContainer1.SplitterDistance.ToString & "','" & SplitContainer2.SplitterDistance.ToString & "')"
            sqlCmd.ExecuteNonQuery()
        End If
        sqlCmd.Connection.Close()
    End Sub

    Private Sub frmQuotation_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Restores the saved state and size; only spliter2 is applied, and only when it is
        ' positive.
        TopMost = WELSALIXAdmin3x.varTopMost

        Dim sqlCmd As SqlCommand
        sqlCmd = DB.getlzcmd()
        sqlCmd.Connection.Open()
        Dim frmName As String = "frmQuotation"
        sqlCmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frmName & "'"
        Dim reader As SqlDataReader = sqlCmd.ExecuteReader()
        If reader.Read() Then
            Dim stateValue As Integer
            stateValue = reader.Item("windows_state")
            ' Assigning the Integer to WindowState relies on an implicit conversion to the enum.
            WindowState = stateValue
            Width = reader.Item("frm_width")
            Height = reader.Item("frm_height")
            If Val(reader.Item("spliter2").ToString) > 0 Then
                ' Setting SplitterDistance throws when the value falls outside the container's
                ' allowed range, so a failure just keeps the default position.
                Try
                    SplitContainer2.SplitterDistance = Val(reader.Item("spliter2"))
                Catch ex As Exception

                End Try
            End If
        End If
        reader.Close()
        sqlCmd.Connection.Close()

        ' Named tables are added only when the dataset has none by that name, for example from an
        ' earlier opening of this form; in that case populateQuotation swaps the old table for
        ' this one.
        quotationDT = New DataTable("quotation")
        If Not Welsalix3xDataSet.Tables.Contains("quotation") Then
            Welsalix3xDataSet.Tables.Add(quotationDT)
        End If

        quotationDetailDT = New DataTable("quotationdetail")
        If Not Welsalix3xDataSet.Tables.Contains("quotationdetail") Then
            Welsalix3xDataSet.Tables.Add(quotationDetailDT)
        End If
        populateQuotation()
    End Sub

    ''' <summary>
    ''' Handles the list grid's cell drawing; the status cell is painted with the colour named by
    ''' the hidden backcolor field, and the query's coalesce makes that field empty rather than null
    ''' for quotations without a status.
    ''' </summary>
    Private Sub gvItemType_CustomDrawCell(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvQuotationList.CustomDrawCell
        If e.RowHandle >= 0 Then
            If e.Column.FieldName = "no" Then
                e.DisplayText = (e.RowHandle + 1).ToString
            ElseIf e.Column.FieldName = "statusname" Then
                If gvQuotationList.GetDataRow(e.RowHandle)("backcolor") <> "" Then
                    e.Appearance.BackColor = Drawing.Color.FromName(gvQuotationList.GetDataRow(e.RowHandle)("backcolor"))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the invoice form for the selected quotation after the expiry and add-invoice
    ''' permission checks; unlike the other actions it has no module check.
    ''' </summary>
    Private Sub btnCreateInv_Click(sender As System.Object, e As System.EventArgs) Handles btnCreateInv.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_invoice) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_add_invoice
            frmPassword3x.ShowDialog()
        End If
        If frmPassword3x.permission_authenticated = False And (WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_invoice)) Then
            MsgBox("You do not have permission to issue new invoice.", MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If


        If gvQuotationList.SelectedRowsCount > 0 Then
            Dim invoice_no As String
            Dim invoice_uuid As String
            'if invoice already copied from quo before. then invoice_no is not empty.
            Dim rdr As SqlDataReader
            Dim sqlCmd As SqlCommand = getCmd()
            sqlCmd.Connection.Open()
            Dim sqlComm As String = ""
            ' The invoice fields are read again from the database rather than from the grid, so a
            ' conversion made after the list was loaded is still caught; if no row comes back,
            ' both stay empty.
            sqlComm = "select coalesce(invoice_no, '') as invoice_no, coalesce(invoice_uuid, '') as invoice_uuid from quotation where quoteuuid = @quoteuuid;"
            sqlCmd.CommandText = sqlComm
            sqlCmd.Parameters.AddWithValue("@quoteuuid", gvQuotationList.GetDataRow(gvQuotationList.GetSelectedRows().GetValue(0))("quoteuuid").ToString)
            rdr = sqlCmd.ExecuteReader
            invoice_no = ""
            invoice_uuid = ""
            While rdr.Read
                invoice_no = rdr.Item("invoice_no").ToString
                invoice_uuid = rdr.Item("invoice_uuid").ToString
            End While
            rdr.Close()
            sqlCmd.Connection.Close()

            ' Only a quotation with both invoice fields empty is passed on, with its uuid and
            ' number set on the invoice form's default instance before it opens.
            If invoice_no = "" And invoice_uuid = "" Then
                frmAccNewInvoice.selectedQuoteuuid = gvQuotationList.GetDataRow(gvQuotationList.GetSelectedRows().GetValue(0))("quoteuuid").ToString
                frmAccNewInvoice.selectedQuoteno = gvQuotationList.GetDataRow(gvQuotationList.GetSelectedRows().GetValue(0))("quoteno").ToString
                frmAccNewInvoice.ShowDialog()
            Else
                clsTopMostMessageBox.Show("", "Quotation have already been copied to invoice before.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints the last clicked quotation, not necessarily the row selected now, loading the
    ''' single-quotation layout from the xreports folder under SettingLoc.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        If selectedQuotationuuid = "" Then
            clsTopMostMessageBox.Show("", "Nothing to print.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim clsRptDB As New clsReportDB
        Dim rpt As DevExpress.XtraReports.UI.XtraReport = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc + "xreports\quotationSingle.repx", True)
        ' The filter clause passed here limits the report's data to the one quotation uuid.
        clsRptDB.setReportDataSource(rpt, " and q.quoteuuid ='" & selectedQuotationuuid & "' ", "", Nothing, "")

        Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)
        printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
    End Sub

    ''' <summary>
    ''' Opens the report designer without blocking, on the same layout file and with the same
    ''' one-quotation filter used for printing.
    ''' </summary>
    Private Sub LayoutSharedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LayoutSharedToolStripMenuItem.Click
        If selectedQuotationuuid <> "" Then
            frmReportDesigner.autoLoadReport = SettingLoc + "xreports\quotationSingle.repx"
            frmReportDesigner.autoConnDetails = " and q.quoteuuid = '" & selectedQuotationuuid & "'"
            frmReportDesigner.Show()
        Else
            clsTopMostMessageBox.Show("", "Please save/select quotation first.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub



End Class
