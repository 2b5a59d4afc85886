''' <summary>
''' Lists the current company's vehicles in a grid and shows the point-of-sale records of a clicked
''' vehicle in a second grid. populateVehicle is the single loader: it builds the query from the
''' optional filters, binds the result, and then rebuilds the customer lookup and the column layout,
''' so load, search, reset and delete all refresh through it. Public fields hold the chosen vehicle,
''' the customer filter and whether the form was closed with Select, so other forms can set or read
''' them around showing this one. Create and edit open frmVehicleNew modally, and each report menu
''' hands a report kind and the current month's range to frmReportOption.
''' </summary>
Public Class frmVehicleList
    ''' <summary>
    ''' Set by a row click or by the edit button, and public so other forms can read it.
    ''' </summary>
    Public selectedVehicleuuid As String = ""
    Public selectedVehicleregno As String = ""
    Dim populatingContact As Boolean = False
    ''' <summary>
    ''' Customer filter applied on load and by Search; an empty value means all customers, and
    ''' clearAll resets it to empty.
    ''' </summary>
    Public selectedcustomeruuid As String = ""
    ''' <summary>
    ''' Becomes True only in btnSelect_Click just before the form closes, so it tells a close
    ''' through Select apart from any other close.
    ''' </summary>
    Public selectmode As Boolean = False
    Private Sub frmVehicleList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Filters by selectedcustomeruuid if a caller set it before showing the form; otherwise
        ' every vehicle of the company is listed.
        populateVehicle(selectedcustomeruuid)
    End Sub

    Private Sub tsBtnNewVehicle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnNewVehicle.Click
        ' The module check runs first and the expiry check second; if either fails, the dialog is
        ' not opened.
        If Not SN3x.checkModule("vehicle", False) Then Exit Sub
        If expired Then MsgBox("Your online account may be expired") : Exit Sub
        ' An empty uuid is passed here, whereas the edit paths pass the focused row's vhcuuid.
        frmVehicleNew.selectedVehicleuuid = ""
        frmVehicleNew.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each filter adds a condition only when it is given. Numeric text goes through Val, which
    ''' reads only the leading number, so "abc" gives 0 and adds no bound, and "12.5k" gives 12.5.
    ''' </summary>
    Public Sub populateVehicle(Optional ByVal customeruuid As String = "",
                               Optional ByVal mileageFrom As String = "",
                               Optional ByVal mileageTo As String = "",
                               Optional ByVal buyingPriceFrom As String = "",
                               Optional ByVal buyingPriceTo As String = "",
                               Optional ByVal sellingPriceFrom As String = "",
                               Optional ByVal sellingPriceTo As String = "",
                               Optional ByVal roadTaxFrom As Date = Nothing,
                               Optional ByVal roadTaxTo As Date = Nothing,
                               Optional ByVal roadTax As Boolean = False)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd
        cmd.Connection.Open()

        Dim sqlstr As String
        Dim searchStr As String = ""
        ' Each fragment begins with " and", so the fragments can be appended in any order after
        ' the companyid condition.
        If Not customeruuid = "" Then
            searchStr &= " and v.customeruuid = '" & customeruuid.Replace("'", "''") & "' "
        End If
        ' Val only decides whether the bound applies; the SQL gets the original text, quoted, with
        ' single quotes doubled.
        If Val(mileageFrom) > 0 Then
            searchStr &= " and v.mileage >= '" & mileageFrom.Replace("'", "''") & "' "
        End If
        If Val(mileageTo) > 0 Then
            searchStr &= " and v.mileage <= '" & mileageTo.Replace("'", "''") & "' "
        End If
        ' Prices put the Val result into the SQL unquoted, so "1500abc" becomes "v.buyingprice >=
        ' 1500"; zero or a negative value leaves that side open.
        If Not buyingPriceFrom = "" And Val(buyingPriceFrom) > 0 Then
            searchStr &= " and v.buyingprice >= " & Val(buyingPriceFrom) & " "
        End If
        If Not buyingPriceTo = "" And Val(buyingPriceTo) > 0 Then
            searchStr &= " and v.buyingprice <= " & Val(buyingPriceTo) & " "
        End If
        If Not sellingPriceFrom = "" And Val(sellingPriceFrom) > 0 Then
            searchStr &= " and v.sellingprice >= " & Val(sellingPriceFrom) & " "
        End If
        If Not sellingPriceTo = "" And Val(sellingPriceTo) > 0 Then
            searchStr &= " and v.sellingprice <= " & Val(sellingPriceTo) & " "
        End If
        ' Used only when the road-tax box is ticked. From starts at 00:00:00 and To ends at
        ' 23:59:59, so a vehicle expiring on either end day is included.
        If roadTax Then
            searchStr &= " and (v.road_tax_expiry >= '" & roadTaxFrom.ToString("yyyy-MM-dd 00:00:00") & "' and road_tax_expiry <= '" & roadTaxTo.ToString("yyyy-MM-dd 23:59:59") & "') "
        End If
        ' The left joins can repeat a vehicle once per document. Grouping by vhcuuid with max()
        ' folds these back into one row, and next_serv_date becomes the latest date over its
        ' documents. coalesce returns '' when a vehicle has no documents, remark is converted so
        ' that max can take it, and rows with offline '3' are left out.
        sqlstr = "Select v.vhcuuid, max(v.customeruuid) as customeruuid, max(v.regno) as regno, max(v.model) as model, " &
            "max(v.maker) as maker, max(v.mileage) as mileage, max(v.color) as color, max(v.vin) as vin, " &
            "max(v.engine_no) as engine_no, coalesce(max(v.chassis_no), '') as chassis_no, max(convert(nvarchar(4000), v.remark)) as remark, max(v.buyingprice) as buyingprice, " &
            "max(v.sellingprice) as sellingprice, coalesce(max(v.road_tax_expiry), '') as road_tax_expiry, " &
            "coalesce(max(d.next_serv_date), '') As next_serv_date " &
            "From vehicle v " &
            "Left  JOIN vehicle_doc d On d.vhcuuid=v.vhcuuid " &
            "Left  JOIN pos p On p.posuuid=d.refuuid " &
            "Left  JOIN invoice i On i.invoiceuuid=d.refuuid " &
            "where v.companyid = '" & Replace(WELSALIX3x.companyid, "'", "''") & "' " & searchStr &
            " and (v.offline <> '3' or v.offline is null) group by v.vhcuuid;"
        ' The text returned by t_my_select, not the original string, is what getAdp runs.
        sqlstr = ixlavel.tsql_mysql.t_my_select(sqlstr)
        Dim dt As DataTable = New DataTable
        Dim da As Object = getAdp(sqlstr)
        da.Fill(dt)
        ' The column loop below works on the columns present after this binding, which is why
        ' layout follows the data load.
        gcVehicleList.DataSource = dt.DefaultView
        gcVehicleList.RefreshDataSource()
        gvVehicleList.RefreshData()

        ' The grid is read-only, so changes are made through frmVehicleNew.
        gvVehicleList.OptionsBehavior.Editable = False

        'combo customer
        Dim sqlstrcus As String = "Select customeruuid, comname from customer where (offline!=3 or offline = null)"
        Dim dbcus As New DataTable
        Dim dacus As SqlClient.SqlDataAdapter
        dacus = getAdp(sqlstrcus)
        dacus.Fill(dbcus)
        dbcus.TableName = "customer"
        Dim ricus As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        With ricus
            .DataSource = dbcus
            .DisplayMember = "comname"
            .ValueMember = "customeruuid"
            .PopulateColumns()
            .NullText = ""
            ' PopulateColumns makes one popup column per field. All are hidden, then only comname
            ' is shown, captioned Name.
            For Each lookupcolumn As DevExpress.XtraEditors.Controls.LookUpColumnInfo In ricus.Columns
                lookupcolumn.Visible = False
                Select Case lookupcolumn.FieldName
                    Case "comname"
                        lookupcolumn.Visible = True
                        lookupcolumn.Caption = "Name"
                    Case "customeruuid"
                        lookupcolumn.Visible = False
                        lookupcolumn.Caption = "customeruuid"
                End Select
            Next
            .PopupWidth = 200
        End With
        ' Every column is hidden and taken out of the customization form, then only the listed
        ' fields are shown again. vhcuuid stays hidden but remains in each row for edit, delete
        ' and reports.
        For Each column As DevExpress.XtraGrid.Columns.GridColumn In gvVehicleList.Columns
            column.Visible = False
            column.OptionsColumn.ShowInCustomizationForm = False

            Select Case column.FieldName
                Case "customeruuid"
                    column.Visible = True
                    column.Caption = "Contact"
                    ' Fixed columns stay in view while the other columns scroll sideways.
                    gcVehicleList.RepositoryItems.Add(ricus)
                    column.ColumnEdit = ricus
                    column.Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
                Case "regno"
                    column.Visible = True
                    column.Caption = "Reg/Plate No."
                    column.Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
                Case "road_tax_expiry"
                    column.Visible = True
                    column.Caption = "Road Tax"
                Case "vin"
                    column.Visible = True
                    column.Caption = "VIN"
                Case "engine_no"
                    column.Visible = True
                    column.Caption = "Engine No"
                Case "model"
                    column.Visible = True
                    column.Caption = "Model"
                Case "maker"
                    column.Visible = True
                    column.Caption = "Maker"
                Case "mileage"
                    column.Visible = True
                    column.Caption = "Mileage"
                Case "color"
                    column.Visible = True
                    column.Caption = "Colour"
                Case "remark"
                    column.Visible = True
                    column.Caption = "Remark"
                Case "buyingprice"
                    column.Visible = True
                    column.Caption = "Buying Price"
                Case "sellingprice"
                    column.Visible = True
                    column.Caption = "Selling Price"
                Case "next_serv_date"
                    column.Visible = True
                    column.Caption = "Next Service Date"
                Case "chassis_no"
                    column.Visible = True
                    column.Caption = "Chassis No."

            End Select
        Next

    End Sub

    Private Sub tsBtnEditVehicle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnEditVehicle.Click
        If Not SN3x.checkModule("vehicle", False) Then Exit Sub
        If expired Then MsgBox("Your online account may be expired") : Exit Sub
        ' Uses the focused row; if nothing is focused the user is prompted and nothing opens.
        Dim row As DataRow = gvVehicleList.GetFocusedDataRow
        If row Is Nothing Then MsgBox("Please select a vehicle") : Exit Sub

        selectedVehicleuuid = row.Item("vhcuuid")
        If selectedVehicleuuid = "" Then MsgBox("Please select a vehicle") : Exit Sub
        frmVehicleNew.selectedVehicleuuid = selectedVehicleuuid
        frmVehicleNew.ShowDialog()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click

        clearAll()
    End Sub
    ''' <summary>
    ''' Clears the customer filter and several text boxes, then reloads by calling populateVehicle
    ''' with no arguments, so no filter applies whatever the remaining controls hold.
    ''' </summary>
    Private Sub clearAll()
        selectedcustomeruuid = ""
        txtMileageFrom.Text = ""
        txtBuyingPriceFrom.Text = ""
        txtBuyingPriceTo.Text = ""
        txtSellingPriceFrom.Text = ""
        txtSellingPriceTo.Text = ""
        populateVehicle()
    End Sub
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' The date pickers are always passed but only take effect when chkRoadTax is checked.
        populateVehicle(selectedcustomeruuid, txtMileageFrom.Text, txtMileageTo.Text, txtBuyingPriceFrom.Text, txtBuyingPriceTo.Text, txtSellingPriceFrom.Text, txtSellingPriceTo.Text, dtpReceiptFrom.Value, dtpReceiptto.Value, chkRoadTax.Checked)
    End Sub

    Private Sub tsBtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnDelete.Click
        If expired Then MsgBox("Your online account may be expired") : Exit Sub
        Dim result As MsgBoxResult = MsgBox("Are you sure to delete this vehicle?", MsgBoxStyle.YesNo, "Delete vehicle")
        If result = MsgBoxResult.Yes Then
            ' Acts on the first selected row rather than the focused one. Only a return of exactly
            ' 1 from deleteVehicle counts as success, and clearAll then reloads the full,
            ' unfiltered list.
            If gvVehicleList.GetDataRow(gvVehicleList.GetSelectedRows(0))("vhcuuid") <> "" Then
                Dim vhc As New clsVehicle
                If vhc.deleteVehicle(gvVehicleList.GetDataRow(gvVehicleList.GetSelectedRows(0))("vhcuuid")) = 1 Then
                    MsgBox("Vehicle successfully deleted")
                    clearAll()
                Else
                    MsgBox("Vehicle delete failed")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs after each bind of the POS grid because the columns come from the new table, so it
    ''' expects the table from showPos to contain every field named here.
    ''' </summary>
    Private Sub layoutPosNew()
        gcPosList.Dock = DockStyle.Fill
        With gvPosList
            .Columns("posuuid").Width = 100
            .Columns("posuuid").Visible = False
            .Columns("posuuid").OptionsColumn.ShowInCustomizationForm = False
            .Columns("branchuuid").Width = 100
            .Columns("branchuuid").Visible = False
            .Columns("branchuuid").OptionsColumn.ShowInCustomizationForm = False

            .Columns("transno").Caption = "Receipt No."
            .Columns("transno").Width = 100
            .Columns("transno").OptionsColumn.AllowMove = False
            .Columns("amount").Caption = "Amount"
            .Columns("amount").Width = 50
            .Columns("transdate").Caption = "Receipt Date"
            .Columns("transdate").Width = 120
            .Columns("custname").Caption = "Customer Name"
            .Columns("custname").Width = 100
            .Columns("custcontact").Caption = "Customer Contact"
            .Columns("custcontact").Width = 100
            .Columns("status").Caption = "Status"
            .Columns("status").Width = 100
            .Columns("installment").Width = 100
            .Columns("installment").Visible = False
            .Columns("remark").Caption = "Remark"
            .Columns("remark").Width = 100
        End With
    End Sub
    ''' <summary>
    ''' Loads the given vehicle's POS rows through clsVehicle, binds them, then applies the column
    ''' layout.
    ''' </summary>
    Private Sub showPos(ByVal vhcuuid As String)
        Dim vhc As New clsVehicle
        Dim dbPos As DataTable = vhc.showPos(vhcuuid)
        gcPosList.DataSource = dbPos.DefaultView
        gcPosList.RefreshDataSource()
        gvPosList.RefreshData()
        layoutPosNew()

    End Sub

    Private Sub VehicleListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VehicleListToolStripMenuItem.Click
        ' Every report menu passes the current month: the 1st of this month as start and the 1st
        ' of next month as end, so each run covers exactly the running month.
        frmReportOption.loadReport(frmReportOption.reportName.VehicleList, True, New Date(Now.Year, Now.Month, 1), New Date(Now.Year, Now.Month, 1).AddMonths(1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub SingleVehicleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SingleVehicleToolStripMenuItem.Click
        ' Only runs when the grid has rows. It uses the first selected row and skips the report
        ' when that row's uuid is empty.
        If gvVehicleList.RowCount > 0 Then
            Dim vhcuuid As String = gvVehicleList.GetDataRow(gvVehicleList.GetSelectedRows(0))("vhcuuid")
            If vhcuuid <> "" Then
                ' Set before loadReport so that the report call sees this vehicle.
                frmReportOption.vehicleuuid = vhcuuid
                frmReportOption.loadReport(frmReportOption.reportName.POSReportbyMaker, False, New Date(Now.Year, Now.Month, 1), New Date(Now.Year, Now.Month, 1).AddMonths(1), "")
                frmReportOption.ShowDialog()
            End If
        End If
    End Sub

    Private Sub VehicleByModelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VehicleByModelToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.POSReportbyModel, True, New Date(Now.Year, Now.Month, 1), New Date(Now.Year, Now.Month, 1).AddMonths(1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Must be set before Close so that code reading the field after the form shuts sees True.
        selectmode = True
        Me.Close()
    End Sub

    Private Sub POSReportForVehicleByMakerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles POSReportForVehicleByMakerToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.SalesByVehicleMaker, True, New Date(Now.Year, Now.Month, 1), New Date(Now.Year, Now.Month, 1).AddMonths(1), "")
        frmReportOption.ShowDialog()
    End Sub


    ''' <summary>
    ''' Opens the same editor as the edit button but without the module or expiry checks.
    ''' </summary>
    Private Sub gvVehicleList_DoubleClick(sender As Object, e As EventArgs) Handles gvVehicleList.DoubleClick
        Dim row As DataRow = gvVehicleList.GetFocusedDataRow
        If row Is Nothing Then Exit Sub
        frmVehicleNew.selectedVehicleuuid = row.Item("vhcuuid")
        frmVehicleNew.ShowDialog()
    End Sub

    Private Sub gvVehicleList_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvVehicleList.RowClick
        ' Negative handles do not point to data rows, so clicks on them are ignored.
        If e.RowHandle < 0 Then Exit Sub
        ' Keeps the plate and uuid for other code, then fills the POS grid for that vehicle.
        selectedVehicleregno = gvVehicleList.GetDataRow(e.RowHandle)("regno").ToString
        selectedVehicleuuid = gvVehicleList.GetDataRow(e.RowHandle)("vhcuuid").ToString
        showPos(selectedVehicleuuid)
    End Sub

    Private Sub tsVehicleNotServiced_Click(sender As Object, e As EventArgs) Handles tsVehicleNotServiced.Click
        frmReportOption.loadReport(frmReportOption.reportName.VehicleNotSrv, True, New Date(Now.Year, Now.Month, 1), New Date(Now.Year, Now.Month, 1).AddMonths(1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub SalesByVehicleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalesByVehicleToolStripMenuItem.Click
        frmReportOption.loadReport(frmReportOption.reportName.vehiclelistbylastsale, True, New Date(Now.Year, Now.Month, 1), New Date(Now.Year, Now.Month, 1).AddMonths(1), "")
        frmReportOption.ShowDialog()
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        ' Previews the vehicle grid as displayed, with only the visible columns and current
        ' filters.
        gvVehicleList.ShowPrintPreview()
    End Sub

    Private Sub btnJS_Click_1(sender As Object, e As EventArgs) Handles btnJS.Click
        ' The job sheet form opens modally, separate from the vehicle selection.
        frmJobSheetForm.ShowDialog()
    End Sub

    Private Sub btnJSDesign_Click(sender As Object, e As EventArgs) Handles btnJSDesign.Click
        frmJobSheetDesign.ShowDialog()
    End Sub
End Class
