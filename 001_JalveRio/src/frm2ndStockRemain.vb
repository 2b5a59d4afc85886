''' <summary>
''' Shows on-hand stock for a configured, comma-separated list of items in a grid. On load, a named
''' DataTable is registered in the shared dataset. populateStockRemaining then fills it from a query
''' with one parameter per item id, limited to the current company and location. The grid binds to
''' that table's default view, and layout is reapplied after each fill and on every resize. Custom
''' drawing writes row numbers into the blank "no" column.
''' </summary>
Public Class frm2ndStockRemain
    Dim stockRemainingDT As New DataTable
    Private Sub frm2ndStockRemain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' The fresh table is only added when the dataset has no table of that name yet.
        stockRemainingDT = New DataTable("stockRemaining")
        If Not Welsalix3xDataSet.Tables.Contains("stockRemaining") Then
            Welsalix3xDataSet.Tables.Add(stockRemainingDT)
        End If
        populateStockRemaining()
    End Sub
    Public Sub populateStockRemaining()
        gcStock.DataSource = Nothing
        gvStock.Columns.Clear()
        ' Whatever table holds the name is swapped for this form's instance, so the binding at the
        ' end goes to the table being filled here.
        If Welsalix3xDataSet.Tables.Contains("stockRemaining") Then
            Welsalix3xDataSet.Tables.Remove("stockRemaining")
            Welsalix3xDataSet.Tables.Add(stockRemainingDT)
        End If

        Dim itemListStr As String = WELSALIXAdmin3x.varDualScreenStockItemList
        ' Split keeps empty entries, so an empty list still yields one element and one "@item0"
        ' parameter with an empty value.
        Dim ary() As String = itemListStr.Split(","c)
        Dim itemUUIDstr As String = ""
        Dim itemNo As Integer = 0
        ' Builds one placeholder per element, e.g. "a,b,c" gives "@item0,@item1,@item2". The index
        ' loop below binds the same names in the same order.
        For Each row As String In ary
            If itemUUIDstr = "" Then
                itemUUIDstr = "@item" & itemNo
            Else
                itemUUIDstr = itemUUIDstr & ",@item" & itemNo
            End If
            itemNo += 1
        Next
        Dim sqlstr As String = ""
        ' Filtering on ioc.locuuid in WHERE drops items with no cache row for this location. "no"
        ' is selected empty and numbered at draw time.
        sqlstr = "Select '' as no, i.itemuuid, itemcode, ioc.onhand From inventoryitem i left join inventoryitem_onhand_cache ioc on ioc.itemuuid = i.itemuuid where i.companyid=@companyid and (i.offline != '3' or i.offline is null) and i.itemuuid in (" & itemUUIDstr & ") and ioc.locuuid = @locuuid order by i.itemcode;"
        Dim itemAdp As SqlClient.SqlDataAdapter = getAdp(sqlstr)
        For itemIndex As Integer = 0 To ary.Length - 1
            itemAdp.SelectCommand.Parameters.AddWithValue("@item" & itemIndex, ary(itemIndex))
        Next
        itemAdp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        itemAdp.SelectCommand.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)
        ' Clearing first keeps repeated calls from appending duplicate rows.
        stockRemainingDT.Clear()
        itemAdp.Fill(stockRemainingDT)

        gcStock.DataSource = Welsalix3xDataSet.Tables("stockRemaining").DefaultView
        gcStock.RefreshDataSource()
        gvStock.RefreshData()
        gvStock.OptionsView.ShowAutoFilterRow = True

        layoutStockRemaining()
    End Sub
    Private Sub layoutStockRemaining()
        ' Columns only exist to configure once rows are present. The item column takes the width
        ' left over, e.g. a 600-wide grid gives 450.
        If gvStock.RowCount > 0 Then
            gvStock.Columns("no").Width = 40
            gvStock.Columns("no").Caption = "No."
            gvStock.Columns("no").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            gvStock.Columns("itemuuid").Visible = False
            gvStock.Columns("itemuuid").OptionsColumn.ShowInCustomizationForm = False

            gvStock.Columns("itemcode").Width = gcStock.Width - 150
            gvStock.Columns("itemcode").Caption = "Item"
            gvStock.Columns("itemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            gvStock.Columns("onhand").Width = 50
            gvStock.Columns("onhand").Caption = "Quantity"
            gvStock.Columns("onhand").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            gvStock.Appearance.Row.Font = New Font("Arial", WELSALIXAdmin3x.varDualScreenStockFontSize, FontStyle.Regular)
            gvStock.OptionsView.ShowAutoFilterRow = False
        End If
    End Sub

    Private Sub frm2ndStockRemain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        layoutStockRemaining()
    End Sub

    Private Sub gvStock_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvStock.CustomDrawCell
        ' Negative handles, such as the auto-filter row, are skipped. The zero-based handle
        ' becomes a one-based number.
        If e.RowHandle >= 0 Then
            If e.Column.FieldName = "no" Then
                Dim rowno As Integer = e.RowHandle + 1
                e.DisplayText = rowno.ToString
            End If
        End If
    End Sub

End Class
