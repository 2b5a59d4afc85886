' Lets the user pick one of the current company's invoices from a grid that has a row-number
' column and a filter row; invoices whose offline flag is '3' are left out. On load, a fresh table
' named "invoice" is put into the shared dataset in place of any earlier one, then filled, and the
' grid binds to that table's default view. Clicking a row copies its uuid and number into the
' public fields. Both buttons only close the form, leaving the fields as the last valid click set
' them.
Imports DevExpress.Images
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Columns

Public Class frmSearchInvoice
    ''' <summary>
    ''' Stays empty until a row with a non-negative handle is clicked.
    ''' </summary>
    Public selectedinvoiceuuid As String = ""
    Public selectedinvoiceNo As String = ""
    Dim invoiceDT As New DataTable
    Private Sub frmSearchInvoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        invoiceDT = New DataTable("invoice")
        ' When a table named "invoice" is already present, the new table is not added here;
        ' populateInvoice swaps it in instead.
        If Not Welsalix3xDataSet.Tables.Contains("invoice") Then
            Welsalix3xDataSet.Tables.Add(invoiceDT)
        End If
        populateInvoice()
    End Sub

    Private Sub populateInvoice()
        gcInvoice.DataSource = Nothing
        gvInvoice.Columns.Clear()

        ' Replacing the table by name makes the grid bind to the table this form fills, not to one
        ' left in the dataset by an earlier load.
        If Welsalix3xDataSet.Tables.Contains("invoice") Then
            Welsalix3xDataSet.Tables.Remove("invoice")
            Welsalix3xDataSet.Tables.Add(invoiceDT)
        End If

        Dim SQLstring As String = ""
        ' The empty "no" column only holds a place for the numbers drawn in CustomDrawCell, and
        ' coalesce shows invoices without a customer with a blank name.
        SQLstring = "Select '' as no, i.invoiceuuid, i.invoiceno, i.invoicedate, coalesce(c.comname, '') as comname From invoice i left join customer c on c.customeruuid = i.customeruuid where i.companyid=@companyid and (i.offline != '3' or i.offline is null) order by invoicedate;"
        Dim InvoiceAdp As SqlClient.SqlDataAdapter = getAdp(SQLstring)
        InvoiceAdp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        ' Clearing first keeps a repeated fill from adding the same rows twice.
        invoiceDT.Clear()
        InvoiceAdp.Fill(invoiceDT)

        gcInvoice.DataSource = Welsalix3xDataSet.Tables("invoice").DefaultView
        gcInvoice.RefreshDataSource()
        gvInvoice.RefreshData()

        gvInvoice.OptionsView.ShowAutoFilterRow = True

        layoutInvoice()
    End Sub

    Private Sub layoutInvoice()
        ' These lookups use the SQL aliases of the columns the grid built from the bound table, so
        ' renaming an alias in the query breaks them.
        gvInvoice.Columns("no").Width = 40
        gvInvoice.Columns("no").Caption = "No."
        gvInvoice.Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvInvoice.Columns("invoiceuuid").Visible = False
        gvInvoice.Columns("invoiceuuid").OptionsColumn.ShowInCustomizationForm = False

        gvInvoice.Columns("invoiceno").Width = 100
        gvInvoice.Columns("invoiceno").Caption = "Invoice No."
        gvInvoice.Columns("invoiceno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvInvoice.Columns("invoicedate").Width = 200
        gvInvoice.Columns("invoicedate").Caption = "Invoice Date"
        gvInvoice.Columns("invoicedate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvInvoice.Columns("comname").Width = 100
        gvInvoice.Columns("comname").Caption = "Customer"
        gvInvoice.Columns("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub


    Private Sub gvInvoice_Click(sender As Object, e As EventArgs) Handles gvInvoice.Click

        ' A negative handle, such as the filter row, is skipped, so GetDataRow is only asked for a
        ' data row.
        If gvInvoice.SelectedRowsCount > 0 AndAlso gvInvoice.GetSelectedRows()(0) >= 0 Then
            selectedinvoiceuuid = gvInvoice.GetDataRow(gvInvoice.GetSelectedRows()(0))("invoiceuuid").ToString
            selectedinvoiceNo = gvInvoice.GetDataRow(gvInvoice.GetSelectedRows()(0))("invoiceno").ToString
        End If

    End Sub
    Private Sub gvInvoice_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvInvoice.CustomDrawCell
        'by default displayText of the autoincrement column will be nothing/empty/blank, so to start it at 1 and do an increment with 1
        'for all other rows thereafter.. just do this:
        If e.RowHandle >= 0 Then
            If e.Column.FieldName = "no" Then
                ' The number shown is the row handle plus one, so handle 0 shows 1 and handle 4
                ' shows 5.
                e.DisplayText = (e.RowHandle + 1).ToString()
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        Me.Close()
    End Sub
End Class
