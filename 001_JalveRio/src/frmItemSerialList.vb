' A Windows Forms screen for browsing and maintaining the serial-number records of one inventory
' item at a time, with edit, activate, deactivate, export, history and barcode-print actions.
' Loading binds the item and batch combos and then calls populateSerialList, which queries serials
' joined to their sale, invoice, batch, vendor and location rows and binds them to a DevExpress
' grid. Clicking a row copies its key values into form fields (Serialuuid, balanceuuid,
' OnlineSerialCtrl) and the edit controls, and those fields drive the update, activate and
' deactivate handlers. Every successful action ends by calling populateSerialList again, which
' clears that selection state and disables the action buttons until another row is clicked.
Imports ixlavel
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient

Public Class frmItemSerialList
    ''' <summary>
    ''' Item whose serials are listed; set by the caller before the form loads and replaced when the
    ''' item combo changes. An unset or empty value means no item filter in the list and no activate
    ''' or deactivate.
    ''' </summary>
    Public selectedItemuuid As String
    ''' <summary>
    ''' Key of the clicked serial row; set in gridView1_RowClick and reset to an empty string by
    ''' populateSerialList, so the update, activate and deactivate handlers act only after a fresh
    ''' row click.
    ''' </summary>
    Dim Serialuuid As String
    ''' <summary>
    ''' Batch key of the clicked serial row, used to read the batch cost and to adjust the batch
    ''' balance.
    ''' </summary>
    Dim balanceuuid As String = ""
    ''' <summary>
    ''' Text of the serial_ctrl_online column of the clicked row; btnActivate_Click compares it with
    ''' False under VB's string-to-Boolean conversion to choose between local activation and the
    ''' online message.
    ''' </summary>
    Dim OnlineSerialCtrl As String
    ''' <summary>
    ''' Set while the item combo is being bound so cboSerialCtrlItem_SelectedIndexChanged ignores
    ''' the change events that binding and preselecting raise.
    ''' </summary>
    Dim populating As Boolean = False

    ''' <summary>
    ''' The order matters: the item combo is bound first under the populating guard, the batch combo
    ''' depends on selectedItemuuid, and populateSerialList reads cboBatches.SelectedValue, so the
    ''' batches must be bound before the list is filled.
    ''' </summary>
    Private Sub frmSerialList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Takes its top-most behaviour from the admin setting so the form stays above or behind
        ' other windows in the same way as the rest of the application.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        populateSerialCtrlItem()
        populateBatchesCbo()
        populateSerialList()
    End Sub
    ''' <summary>
    ''' Fills the item combo with active serial-controlled items, excluding rows whose offline value
    ''' is 3, and preselects selectedItemuuid.
    ''' </summary>
    Private Sub populateSerialCtrlItem()
        populating = True
        Dim dt As New DataTable
        Dim sql As String = ""
        sql = "select itemuuid, itemcode from inventoryitem where (offline <> '3' or offline is null) and status = 'Active' and serial_ctrl = '1';"
        Dim adp As SqlDataAdapter
        adp = getAdp(sql)
        adp.Fill(dt)

        Dim dtCbo As New DataTable
        dtCbo.Columns.Add("itemuuid", GetType(String))
        dtCbo.Columns.Add("itemcode", GetType(String))
        ' A blank first row lets the user pick no item; Merge then appends the query rows after it
        ' by matching the itemuuid and itemcode column names.
        dtCbo.Rows.Add("", "")
        dtCbo.Merge(dt)
        cboSerialCtrlItem.DataSource = dtCbo
        cboSerialCtrlItem.DisplayMember = "itemcode"
        cboSerialCtrlItem.ValueMember = "itemuuid"
        ' Setting SelectedValue raises SelectedIndexChanged, which is why populating is still True
        ' here.
        cboSerialCtrlItem.SelectedValue = selectedItemuuid
        cboSerialCtrlItem.AutoCompleteSource = AutoCompleteSource.ListItems
        populating = False
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the database using the batch, status, serial and item filters on the
    ''' form, renumbers the rows, applies the column layout and resets the edit panel.
    ''' </summary>
    Public Sub populateSerialList()
        'SERIAL_ID	SERIALUUID	ITEMUUID	SERIAL	REMARK	DTLUUID	MFGCODE	IMEI	STATUS	MFG_EXPIRYDATE	EXPIRYDATE	ACTIVEDATE	UPDATED_DATE	OFFLINE	COMPANYID
        Dim dt As DataTable
        Dim filter As String = ""
        Dim params As New List(Of SqlParameter)

        ' With no batch chosen SelectedValue is Nothing, which VB treats as equal to an empty
        ' string, so no batch condition is added.
        If cboBatches.SelectedValue <> "" Then
            filter += " and a.balanceuuid = @filter_balanceuuid "
            params.Add(New SqlParameter("@filter_balanceuuid", CObj(CStr(cboBatches.SelectedValue))))
        End If
        If cboStatus.Text <> "" Then
            filter += " and a.status = @filter_status "
            params.Add(New SqlParameter("@filter_status", CObj(cboStatus.Text)))
        End If
        ' The second serial box turns the match into a range; with only the first box filled it
        ' becomes a substring match.
        If txtSerialFilter.Text <> "" Then
            If txtSerialFilter2.Text <> "" Then
                ' BETWEEN is inclusive and compares text, so the range "A100" to "A200" includes
                ' "A150" and also "A1999", because text is ordered character by character.
                filter += " and a.serial between @filter_serial and @filter_serial2 "
                params.Add(New SqlParameter("@filter_serial", CObj(txtSerialFilter.Text)))
                params.Add(New SqlParameter("@filter_serial2", CObj(txtSerialFilter2.Text)))
            Else
                ' The wildcards are concatenated in SQL around the parameter, so a filter of "123"
                ' matches "X1234" while the user text never becomes part of the statement.
                filter += " and a.serial like '%' + @filter_serial + '%' "
                params.Add(New SqlParameter("@filter_serial", CObj(txtSerialFilter.Text)))
            End If
        End If
        ' An unset selectedItemuuid is Nothing, which also compares equal to an empty string, so
        ' the list then covers every item of the company.
        If selectedItemuuid <> "" Then
            filter += " and b.itemuuid = @filter_itemuuid "
            params.Add(New SqlParameter("@filter_itemuuid", CObj(selectedItemuuid)))
        End If

        ' The literal 0 reserves the first column for the row number filled below, and the empty
        ' void_status column is filled in layoutItemSerialList. The sale (posdetail, pos,
        ' customer) and invoice tables are both joined through a.dtluuid, while vendor and
        ' location come through the batch row. The coalesce calls turn missing matches into empty
        ' strings or 0 so the grid shows blanks rather than nulls.
        Dim sql As String = "Select 0, b.itemuuid, a.serial_id, a.serialuuid, b.itemcode, a.serial, b.itemdesc, a.mfgcode, " _
                            & "a.imei, a.status, coalesce(status_2, '') as status_2, a.remark, a.mfg_expirydate, a.expirydate, a.activedate, b.serial_ctrl_online, coalesce(p.transno, '') as transno," _
                            & " coalesce(inv.invoiceno, '') as invoiceno, coalesce(c.comname, '') as comname," _
                            & "coalesce(p.void, 0) as void, '' as void_status, coalesce(v.vendorcode, '') as vendorcode, " _
                            & "insertion_date, p.transdate, a.balanceuuid, il.locname " _
                            & "From inventory_barcode a " _
                            & "Left Join inventoryitem b On b.itemuuid = a.itemuuid " _
                            & "left join posdetail pd on pd.posdetailuuid = a.dtluuid " _
                            & "left join pos p on p.posuuid = pd.posuuid " _
                            & "left join inventoryitem_balance ib on ib.balanceuuid = a.balanceuuid " _
                            & "left join vendor v on v.vendor_uuid = ib.vendoruuid " _
                            & "LEFT JOIN customer c on c.customeruuid = p.customeruuid " _
                            & "left join inventorylocation il on il.locuuid = ib.locuuid " _
                            & "left join invoicedetail invdtl on invdtl.invdtluuid = a.dtluuid and (invdtl.offline != '3' or invdtl.offline is null) " _
                            & "left join invoice inv on inv.invoiceuuid = invdtl.invoiceuuid " _
                            & "Where a.companyid=@companyid and (a.offline !=3 or a.offline is null) " & filter

        Dim adp As SqlDataAdapter
        adp = getAdp(sql)
        ' The company id is always a condition; the optional filter parameters collected above are
        ' appended after it.
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        adp.SelectCommand.Parameters.AddRange(params.ToArray())
        dt = New DataTable
        ' A failed query shows its message and the code carries on with the empty table.
        Try
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Overwrites the literal 0 column with a 1-based sequence, so three rows get 1, 2 and 3.
        Dim i As Integer = 1
        For i = 0 To dt.Rows.Count - 1
            dt.Rows(i)(0) = i + 1
        Next

        ' Binding the DefaultView lets the grid sort and filter without changing the table, and
        ' the auto-filter row gives per-column text filters on top of the SQL filters.
        GridControl1.DataSource = dt.DefaultView
        GridControl1.RefreshDataSource()
        GridView1.RefreshData()
        GridView1.OptionsView.ShowAutoFilterRow = True
        layoutItemSerialList()

        ' Clears the selection state and edit fields because the rebound grid has no clicked row;
        ' the three action buttons stay disabled until gridView1_RowClick enables them.
        Serialuuid = "" : balanceuuid = ""
        txtSerial.Text = ""
        txtRemark.Text = ""
        txtIMEI.Text = ""
        dtpSerialMfgExpiry.Value = DateTime.Today
        dtpSerialCustomExpiry.Value = DateTime.Today
        dtpActiveDate.Value = DateTime.Today
        btnUpdate.Enabled = False
        btnDeactivate.Enabled = False
        btnActivate.Enabled = False
    End Sub

    ''' <summary>
    ''' Applies captions, widths, visibility and filter behaviour to each column by the names
    ''' returned from the SQL in populateSerialList, so renaming a selected column requires changing
    ''' it here too. It then fills void_status from void.
    ''' </summary>
    Private Sub layoutItemSerialList()
        GridControl1.Dock = DockStyle.Fill
        ' The whole view is read-only; editing happens only through the text boxes and date
        ' pickers fed by a row click.
        GridView1.Columns.View.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.MouseUp
        GridView1.Columns.View.OptionsBehavior.Editable = False

        ' The literal first column has no SQL alias, so it is reached by index rather than by
        ' name; it is hidden, so the row indicator drawn in GridView1_CustomDrawRowIndicator
        ' serves as the visible numbering.
        GridView1.Columns(0).Caption = "No"
        GridView1.Columns(0).Name = "no"
        GridView1.Columns(0).Width = 30
        GridView1.Columns(0).OptionsColumn.ReadOnly = True
        GridView1.Columns(0).Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        GridView1.Columns(0).OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GridView1.Columns(0).OptionsColumn.AllowMove = False
        GridView1.Columns(0).Visible = False
        GridView1.Columns(0).OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns.Item("itemuuid").Caption = "Itemuuid"
        GridView1.Columns.Item("itemuuid").Name = "itemuuid"
        GridView1.Columns.Item("itemuuid").Visible = False
        GridView1.Columns.Item("itemuuid").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns.Item("serial_id").Caption = "serial_id"
        GridView1.Columns.Item("serial_id").Name = "serial_id"
        GridView1.Columns.Item("serial_id").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("serial_id").Visible = False
        GridView1.Columns.Item("serial_id").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns.Item("serialuuid").Caption = "serialuuid"
        GridView1.Columns.Item("serialuuid").Name = "serialuuid"
        GridView1.Columns.Item("serialuuid").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("serialuuid").Visible = False
        GridView1.Columns.Item("serialuuid").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns.Item("itemcode").Caption = "Item Code"
        GridView1.Columns.Item("itemcode").Name = "itemcode"
        GridView1.Columns.Item("itemcode").Width = 150
        GridView1.Columns.Item("itemcode").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("itemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        ' The Count summary places a footer cell under Item Code; GridView1_CustomDrawFooterCell
        ' replaces its text with a selected-of-total count.
        GridView1.Columns.Item("itemcode").Summary.Clear()
        GridView1.Columns.Item("itemcode").Summary.Add(DevExpress.Data.SummaryItemType.Count, "no", "{0:n}")

        GridView1.Columns.Item("serial").Caption = "Serial"
        GridView1.Columns.Item("serial").Name = "serial"
        GridView1.Columns.Item("serial").Width = 100
        GridView1.Columns.Item("serial").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("serial").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("itemdesc").Caption = "Item Description"
        GridView1.Columns.Item("itemdesc").Name = "discount"
        GridView1.Columns.Item("itemdesc").Width = 150
        GridView1.Columns.Item("itemdesc").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("itemdesc").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("mfgcode").Caption = "mfgcode"
        GridView1.Columns.Item("mfgcode").Name = "mfgcode"
        GridView1.Columns.Item("mfgcode").Visible = False
        GridView1.Columns.Item("mfgcode").Width = 100
        GridView1.Columns.Item("mfgcode").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("mfgcode").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns.Item("imei").Caption = "IMEI"
        GridView1.Columns.Item("imei").Name = "imei"
        GridView1.Columns.Item("imei").Width = 80
        GridView1.Columns.Item("imei").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("imei").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("status").Caption = "Status"
        GridView1.Columns.Item("status").Name = "status"
        GridView1.Columns.Item("status").Width = 80
        GridView1.Columns.Item("status").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("status").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("status_2").Caption = "Status 2"
        GridView1.Columns.Item("status_2").Name = "status_2"
        GridView1.Columns.Item("status_2").Width = 80
        GridView1.Columns.Item("status_2").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("status_2").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("remark").Caption = "Remark"
        GridView1.Columns.Item("remark").Name = "remark"
        GridView1.Columns.Item("remark").Visible = True
        GridView1.Columns.Item("remark").Width = 150
        GridView1.Columns.Item("remark").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("remark").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("mfg_expirydate").Caption = "Mfg Expiry Date"
        GridView1.Columns.Item("mfg_expirydate").Name = "mfg_expirydate"
        GridView1.Columns.Item("mfg_expirydate").Visible = True
        GridView1.Columns.Item("mfg_expirydate").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("mfg_expirydate").Width = 80
        GridView1.Columns.Item("mfg_expirydate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("expirydate").Caption = "Custom Expiry Date"
        GridView1.Columns.Item("expirydate").Name = "mfg_expirydate"
        GridView1.Columns.Item("expirydate").Visible = True
        GridView1.Columns.Item("expirydate").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("expirydate").Width = 80
        GridView1.Columns.Item("expirydate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("activedate").Caption = "Active Date"
        GridView1.Columns.Item("activedate").Name = "activedate"
        GridView1.Columns.Item("activedate").Width = 80
        GridView1.Columns.Item("activedate").Visible = True
        GridView1.Columns.Item("activedate").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("activedate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("serial_ctrl_online").Caption = "serial_ctrl_online"
        GridView1.Columns.Item("serial_ctrl_online").Name = "serial_ctrl_online"
        GridView1.Columns.Item("serial_ctrl_online").Width = 30
        GridView1.Columns.Item("serial_ctrl_online").Visible = False
        GridView1.Columns.Item("serial_ctrl_online").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("serial_ctrl_online").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns.Item("transno").Caption = "Receipt No."
        GridView1.Columns.Item("transno").Name = "transno"
        GridView1.Columns.Item("transno").Visible = True
        GridView1.Columns.Item("transno").Width = 80
        GridView1.Columns.Item("transno").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("transno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("invoiceno").Caption = "Invoice No."
        GridView1.Columns.Item("invoiceno").Name = "invoiceno"
        GridView1.Columns.Item("invoiceno").Visible = True
        GridView1.Columns.Item("invoiceno").Width = 80
        GridView1.Columns.Item("invoiceno").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("invoiceno").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("comname").Caption = "Customer"
        GridView1.Columns.Item("comname").Name = "cust"
        GridView1.Columns.Item("comname").Width = 60
        GridView1.Columns.Item("comname").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' The numeric void flag stays hidden and is only read by the loop at the end of this
        ' method; void_status is the visible text version.
        GridView1.Columns.Item("void").Caption = "Void"
        GridView1.Columns.Item("void").Name = "void"
        GridView1.Columns.Item("void").Visible = False
        GridView1.Columns.Item("void").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("void").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns.Item("void_status").Caption = "Void"
        GridView1.Columns.Item("void_status").Name = "void"
        GridView1.Columns.Item("void_status").Width = 50
        GridView1.Columns.Item("void_status").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("void_status").OptionsColumn.ShowInCustomizationForm = False
        GridView1.Columns.Item("void_status").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("vendorcode").Caption = "Vendor"
        GridView1.Columns.Item("vendorcode").Name = "vendorcode"
        GridView1.Columns.Item("vendorcode").Width = 50
        GridView1.Columns.Item("vendorcode").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("vendorcode").OptionsColumn.ShowInCustomizationForm = False
        GridView1.Columns.Item("vendorcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("insertion_date").Caption = "In Date"
        GridView1.Columns.Item("insertion_date").Name = "insertion_date"
        GridView1.Columns.Item("insertion_date").Width = 120
        GridView1.Columns.Item("insertion_date").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("insertion_date").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("transdate").Caption = "Out Date"
        GridView1.Columns.Item("transdate").Name = "transdate"
        GridView1.Columns.Item("transdate").Visible = True
        GridView1.Columns.Item("transdate").Width = 120
        GridView1.Columns.Item("transdate").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("transdate").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        GridView1.Columns.Item("balanceuuid").Caption = "balanceuuid"
        GridView1.Columns.Item("balanceuuid").Name = "balanceuuid"
        GridView1.Columns.Item("balanceuuid").Visible = False
        GridView1.Columns.Item("balanceuuid").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("balanceuuid").OptionsColumn.ShowInCustomizationForm = False

        GridView1.Columns.Item("locname").Caption = "Location"
        GridView1.Columns.Item("locname").Name = "Location"
        GridView1.Columns.Item("locname").Visible = True
        GridView1.Columns.Item("locname").Width = 120
        GridView1.Columns.Item("locname").OptionsColumn.ReadOnly = True
        GridView1.Columns.Item("locname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' The loop walks the visible row handles and writes into the bound rows, so a row whose
        ' void value is 1 shows "Void" and every other row shows a single space.
        Dim i As Integer = 1
        For i = 0 To GridView1.RowCount - 1
            If GridView1.GetDataRow(i).Item("void").ToString = "1" Then
                GridView1.GetDataRow(i).Item("void_status") = "Void"
            Else
                GridView1.GetDataRow(i).Item("void_status") = " "
            End If
        Next

    End Sub

    ''' <summary>
    ''' Closes the form without saving anything pending in the edit fields.
    ''' </summary>
    Private Sub tsBtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the edit fields back to the clicked serial row. It does nothing when no row has been
    ''' clicked since the last refresh.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If Serialuuid <> "" Then
            Dim serial As String
            Dim Remark As String
            Dim imei As String
            Dim mfgexpirydate As String
            Dim customexpirydate As String
            Dim activedate As String

            serial = Trim(txtSerial.Text)
            Remark = Trim(txtRemark.Text)
            imei = Trim(txtIMEI.Text)
            ' Dates go to the database as yyyy-MM-dd strings, so any time part of the pickers is
            ' dropped.
            mfgexpirydate = dtpSerialMfgExpiry.Value.ToString("yyyy-MM-dd")
            customexpirydate = dtpSerialCustomExpiry.Value.ToString("yyyy-MM-dd")
            activedate = dtpActiveDate.Value.ToString("yyyy-MM-dd")

            Dim c As SqlCommand = getCmd()
            c.Connection.Open()
            ' The update is limited to the current company and the clicked serial key, stamps
            ' updated_date with the server clock and sets offline to 2.
            c.CommandText = "UPDATE inventory_barcode set serial=@serial, remark=@remark, IMEI=@imei, mfg_expirydate=@mfg_expirydate, expirydate =@expirydate, activedate=@activedate, updated_date=getdate() , offline=2  Where companyid = @companyid and serialuuid = @serialuuid"
            c.Parameters.AddWithValue("@serial", serial)
            c.Parameters.AddWithValue("@remark", Remark)
            c.Parameters.AddWithValue("@imei", imei)
            c.Parameters.AddWithValue("@mfg_expirydate", mfgexpirydate)
            c.Parameters.AddWithValue("@expirydate", customexpirydate)
            c.Parameters.AddWithValue("@activedate", activedate)
            c.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            c.Parameters.AddWithValue("@serialuuid", Serialuuid)
            c.ExecuteNonQuery()
            c.Connection.Close()
            MsgBox("Record updated.")
            ' Refreshing also clears Serialuuid, so a second update needs another row click.
            populateSerialList()
        End If
    End Sub

    ''' <summary>
    ''' Removes one unit for the clicked serial through inventory3x_cls.deductItemQty after a
    ''' confirmation. It needs both a clicked serial and a selected item; otherwise the empty Then
    ''' branch leaves it doing nothing.
    ''' </summary>
    Private Sub btnDeactivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeactivate.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If GridView1.RowCount > 0 Then
            If Serialuuid = "" Or selectedItemuuid = "" Then
            Else
                If MsgBox("Confirm to deactivating this record?", vbYesNo, txtSerial.Text) = vbNo Then
                    Exit Sub
                End If
                Dim dt As DataTable
                Dim initialqty As Double

                Dim sql As String
                ' Reads the batch cost and initial quantity so a per-unit cost can be passed to
                ' deductItemQty.
                sql = "select initialqty, itemcost from inventoryitem_balance where balanceuuid = @balanceuuid;"
                Dim adp As SqlDataAdapter
                adp = getAdp(sql)
                adp.SelectCommand.Parameters.AddWithValue("@balanceuuid", balanceuuid)
                dt = New DataTable
                adp.Fill(dt)
                initialqty = 0
                If dt.Rows.Count > 0 Then
                    ' Despite its name, initialqty holds itemcost divided by initialqty rounded to
                    ' two places; a cost of 100 over 3 units gives 33.33. With no batch row it
                    ' stays 0.
                    initialqty = Math.Round(CDbl(dt(0)("itemcost") / dt(0)("initialqty")), 2)
                End If

                ' The array declared with upper bound 1 has two elements, and only the first
                ' carries the serial key.
                Dim serialArr(1) As String
                serialArr(0) = Serialuuid
                Dim i As Integer
                Dim zn As String = ""
                ' Passes the selected item key in both item positions, a quantity of -1, the
                ' serial array, and a description built from the remark plus the current admin's
                ' user code, run through qualifySQL.
                i = inventory3x_cls.deductItemQty(selectedItemuuid, selectedItemuuid, -1, serialArr, qualifySQL(Trim(txtRemark.Text) & "-serial deactivated by " & WELSALIX3x.getAdminUserCodeFromAdminID(WELSALIX3x.currentAdminID)), zn, initialqty, "", "", "")

                Dim onlineleft As Boolean
                onlineleft = CBool(OnlineSerialCtrl)

                WelsalixOnline.clsTopMostMessageBox.Show("", "Serial deactivated", MessageBoxButtons.OK, MessageBoxIcon.Information)
                populateSerialList()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the Item Code footer text with the selected row count against the visible row
    ''' count, for example "2 of 15".
    ''' </summary>
    Private Sub GridView1_CustomDrawFooterCell(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles GridView1.CustomDrawFooterCell
        If e.Column.FieldName = "itemcode" Then
            '' You can use e.Column.FieldName = "YourColName" to filter different columns
            Dim row As Integer = Me.GridView1.SelectedRowsCount

            e.Info.DisplayText = row.ToString & " of " & GridView1.RowCount
        End If
    End Sub

    ''' <summary>
    ''' Shows a 1-based number in the row indicator; negative handles, such as the auto-filter row,
    ''' keep their default indicator.
    ''' </summary>
    Private Sub GridView1_CustomDrawRowIndicator(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles GridView1.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+C copies only the focused cell's display text, and marking the key as handled stops the
    ''' grid's own copy handling.
    ''' </summary>
    Private Sub GridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridView1.KeyDown
        If e.Control = True And e.KeyCode = Keys.C Then
            Clipboard.SetText(GridView1.GetFocusedDisplayText())
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the first selected row into the edit fields and key variables and enables the action
    ''' buttons that fit its status.
    ''' </summary>
    Private Sub gridView1_RowClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles GridView1.RowClick
        If e.RowHandle > -1 Then
            If GridView1.SelectedRowsCount < 1 Then Exit Sub
            Serialuuid = GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("serialuuid").ToString
            balanceuuid = GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("balanceuuid").ToString
            txtSerial.Text = GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("serial").ToString
            txtRemark.Text = GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("remark").ToString
            txtIMEI.Text = GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("imei").ToString

            ' Stored for btnActivate_Click, which decides between local activation and the online
            ' message from this value.
            OnlineSerialCtrl = GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("serial_ctrl_online").ToString

            dtpSerialMfgExpiry.Value = CDate(GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("mfg_expirydate").ToString)
            dtpSerialCustomExpiry.Value = CDate(GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("expirydate").ToString)
            dtpActiveDate.Value = CDate(GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("activedate").ToString)
            btnUpdate.Enabled = True
            ' The status text must be exactly "deactive" or "active"; any other value, including
            ' different casing, disables both activate and deactivate while still allowing update.
            If GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("status").ToString = "deactive" Then
                btnActivate.Enabled = True
                btnDeactivate.Enabled = False
            ElseIf GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("status").ToString = "active" Then
                btnActivate.Enabled = False
                btnDeactivate.Enabled = True
            Else
                btnActivate.Enabled = False
                btnDeactivate.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reruns the query with the current filter controls.
    ''' </summary>
    Private Sub btnFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilter.Click
        populateSerialList()
    End Sub

    ''' <summary>
    ''' Fills the batch combo with the receive dates of the selected item's batches, newest first,
    ''' excluding rows whose offline value is 3.
    ''' </summary>
    Private Sub populateBatchesCbo()
        Dim dt As New DataTable
        Dim sql As String = ""
        ' CONVERT style 20 renders datereceive as yyyy-mm-dd hh:mi:ss text for display; the
        ' statement is passed through tsql_mysql.t_my_select before it is run.
        sql = "Select i.balanceuuid, CONVERT(nvarchar(50), i.datereceive, 20) As datereceive From inventoryitem_balance i Where i.itemuuid = @itemuuid and (i.offline is null or i.offline <> 3) order by i.datereceive desc"
        sql = tsql_mysql.t_my_select(sql)
        Dim adp As SqlDataAdapter
        adp = getAdp(sql)
        ' The If operator turns an unset selectedItemuuid into an empty string, so the parameter
        ' is never given Nothing.
        adp.SelectCommand.Parameters.AddWithValue("@itemuuid", If(selectedItemuuid, ""))
        adp.Fill(dt)

        Dim dtCbo As New DataTable
        dtCbo.Columns.Add("balanceuuid", GetType(String))
        dtCbo.Columns.Add("datereceive", GetType(String))
        ' A blank first row lets the user clear the batch filter, and SelectedIndex -1 starts with
        ' no batch chosen.
        dtCbo.Rows.Add("", "")
        dtCbo.Merge(dt)
        cboBatches.DataSource = dtCbo
        cboBatches.DisplayMember = "datereceive"
        cboBatches.ValueMember = "balanceuuid"
        cboBatches.SelectedIndex = -1
        cboBatches.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Builds report text from the grid rows through clsReportPrinter3x and shows it in the preview
    ''' form with the report printer setting; the preview document is prepared before the dialog
    ''' opens.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim g_dataToPrint As String
        Dim rp As New clsReportPrinter3x(WELSALIXAdmin3x.varJobSheetPrinterSetting)
        g_dataToPrint = rp.prepareItemSerialListReport(clsReportPrinter3x.rptType_selection.Item_serial_printer, GridView1)
        rp.g_dataToPrint = g_dataToPrint

        frmReportPreview.g_dataToPrint = g_dataToPrint
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReportPrinterSetting
        frmReportPreview.g_dataToPrint = rp.g_dataToPrint
        frmReportPreview.right_align_csv = rp.right_align_csv
        frmReportPreview.prtPreview.Document = rp.printDoc
        rp.print_preview()
        frmReportPreview.ShowDialog()
    End Sub

    ''' <summary>
    ''' Restores a deactivated serial locally: it increments the batch balance, marks the serial
    ''' active, records a +1 inventory transaction and updates the on-hand cache. It is refused when
    ''' the item is under online serial control or when the serial sits on a pending stock issue.
    ''' </summary>
    Private Sub btnActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If GridView1.RowCount > 0 Then
            If Serialuuid = "" Or selectedItemuuid = "" Then
            Else
                If OnlineSerialCtrl = False Then
                    Dim checkCount As Integer

                    ' One command object and connection are reused for every statement below, and
                    ' Parameters.Clear before each statement keeps earlier parameters from
                    ' carrying over.
                    Dim c As SqlCommand = getCmd()
                    c.Connection.Open()
                    Dim sqlstring As String = ""
                    ' Counts pending stock-issue lines that hold this serial; any count above zero
                    ' blocks activation with the error message.
                    sqlstring = "select count(serialuuid) from stockissuedtl_matrix sm left join stockissuedtl sid on sid.issuedtluuid = sm.issuedtluuid left join stockissue si on si.issueuuid = sid.issueuuid where serialuuid = @serialuuid and si.status = 'Pending' and (sm.offline != '3' or sm.offline is null);"
                    c.CommandText = sqlstring
                    c.Parameters.Clear()
                    c.Parameters.AddWithValue("@serialuuid", Serialuuid)
                    checkCount = 0
                    ' If the count query throws, checkCount stays 0 and activation goes ahead.
                    Try
                        checkCount = CInt(c.ExecuteScalar)
                    Catch ex As Exception
                    End Try


                    If checkCount = 0 Then
                        Dim dt As DataTable
                        Dim initialqty As Double

                        Dim sql As String
                        sql = "select initialqty, itemcost from inventoryitem_balance where balanceuuid = @balanceuuid;"
                        Dim adp As SqlDataAdapter
                        adp = getAdp(sql)
                        adp.SelectCommand.Parameters.AddWithValue("@balanceuuid", balanceuuid)
                        dt = New DataTable
                        adp.Fill(dt)
                        initialqty = 0
                        If dt.Rows.Count > 0 Then
                            ' Same per-unit cost as in deactivation but without rounding here; the
                            ' "0.00" format on the price parameter gives the same two-decimal
                            ' text, for example 33.33 for 100 over 3.
                            initialqty = CDbl(dt(0)("itemcost") / dt(0)("initialqty"))

                        End If

                        ' The balance is raised by exactly one because a single serial is
                        ' activated.
                        sqlstring = "update inventoryitem_balance set balance = balance + 1, offline = '2' where balanceuuid = @balanceuuid;"
                        c.CommandText = sqlstring
                        c.Parameters.Clear()
                        c.Parameters.AddWithValue("@balanceuuid", balanceuuid)
                        c.ExecuteNonQuery()

                        ' Clearing dtluuid detaches the serial from its sale or invoice line, so
                        ' after the refresh its receipt number, invoice number and customer show
                        ' blank.
                        sqlstring = "update inventory_barcode set offline = '2', status='active', dtluuid='' where companyid = @companyid and serialuuid = @serialuuid"
                        c.CommandText = sqlstring
                        c.Parameters.Clear()
                        c.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                        c.Parameters.AddWithValue("@serialuuid", Serialuuid)
                        c.ExecuteNonQuery()

                        ' A new GUID per activation gives each inventory transaction its own key.
                        Dim transactionuuid As String = Guid.NewGuid.ToString
                        sqlstring = "insert into inventoryitem_transaction(transactionuuid, locuuid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, refuuid1, itemid, balanceuuid, offline) " _
                                & "values(@transactionuuid, @locuuid, @itemuuid, '1', " _
                                & "@transactiondate, @companyid, @itemprice, @description, " _
                                & "'', '', '0', @balanceuuid, " _
                                & "'1');"
                        c.CommandText = sqlstring
                        c.Parameters.Clear()
                        c.Parameters.AddWithValue("@transactionuuid", transactionuuid)
                        c.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)
                        c.Parameters.AddWithValue("@itemuuid", selectedItemuuid)
                        ' The transaction date is the local machine time as text, while
                        ' updated_date elsewhere uses the server clock.
                        c.Parameters.AddWithValue("@transactiondate", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                        c.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                        c.Parameters.AddWithValue("@itemprice", initialqty.ToString("0.00"))
                        ' The description combines the remark with the current admin's user code,
                        ' so the transaction history shows who activated the serial.
                        c.Parameters.AddWithValue("@description", Trim(txtRemark.Text) & "-activated by " & WELSALIX3x.getAdminUserCodeFromAdminID(WELSALIX3x.currentAdminID))
                        c.Parameters.AddWithValue("@balanceuuid", balanceuuid)
                        c.ExecuteNonQuery()

                        c.Connection.Close()

                        ' VB sizes this array by upper bound, so it has two elements and only the
                        ' first is filled. The +1 goes to the session location WELSALIX3x.locuuid,
                        ' not to the batch's location.
                        Dim onHandArr(1) As onHandCacheList
                        onHandArr(0).itemuuid = selectedItemuuid
                        onHandArr(0).qty = 1
                        onHandArr(0).location = WELSALIX3x.locuuid
                        ' Called after the connection is closed, so the cache update is not part
                        ' of the same database work.
                        invItem_dll.updateOnHandCache(onHandArr)

                        WelsalixOnline.clsTopMostMessageBox.Show("", "Serial activated", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        populateSerialList()
                    Else
                        WelsalixOnline.clsTopMostMessageBox.Show("", "Error activating serial, serial issued to other location", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    WelsalixOnline.clsTopMostMessageBox.Show("", "Item serial control is online, please activate online", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the history dialog for the first selected row by passing its serial key and serial
    ''' text through the dialog's fields.
    ''' </summary>
    Private Sub btnViewSerialHist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewSerialHist.Click
        If GridView1.RowCount > 0 Then
            frmItemSerialHist.serialuuid = GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("serialuuid").ToString
            frmItemSerialHist.serial = GridView1.GetDataRow(GridView1.GetSelectedRows(0)).Item("serial").ToString

            frmItemSerialHist.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Ignored while the combo is being bound; otherwise the new item drives both the batch list
    ''' and the serial list, and the batches are reloaded first because populateSerialList reads the
    ''' batch combo.
    ''' </summary>
    Private Sub cboSerialCtrlItem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSerialCtrlItem.SelectedIndexChanged
        If populating = False Then
            selectedItemuuid = cboSerialCtrlItem.SelectedValue
            populateBatchesCbo()
            populateSerialList()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the left panel at 193 pixels after every resize; a size too small to hold that
    ''' distance raises an exception, which is ignored.
    ''' </summary>
    Private Sub frmItemSerialList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            SplitContainer1.SplitterDistance = 193
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Joins the selected rows that have a serial into one string for the barcode printer dialog,
    ''' with "|~|" between records and tilde-separated fields inside each one.
    ''' </summary>
    Private Sub PrintBarcodeToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintBarcodeToolStripMenuItem.Click
        Dim myStr As String = ""
        Dim i As Integer = -1
        Dim tax As clsTax
        tax = New clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)
        ' Rows with an empty serial are skipped, and the first kept row starts the string without
        ' a separator.
        For i = 0 To GridView1.SelectedRowsCount - 1
            If GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("serial").ToString = "" Then
            Else
                If myStr <> "" Then
                    ' Two rows S1/IC1/D1 and S2/IC2/D2 give
                    ' "S1~~~~IC1~~D1~~~~~~|~|S2~~~~IC2~~D2~~~~~~".
                    myStr = myStr & "|~|" & GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("serial").ToString & "~~~~" & GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("itemcode").ToString & "~~" & GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("itemdesc").ToString & "~~~~~~"
                Else
                    myStr = GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("serial").ToString & "~~~~" & GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("itemcode").ToString & "~~" & GridView1.GetDataRow(GridView1.GetSelectedRows(i)).Item("itemdesc").ToString & "~~~~~~"
                End If
            End If
        Next

        ' The barcode dialog receives its data through this shared field before it is shown.
        frmBarcodePrinter3x.barcode2Print = myStr
        frmBarcodePrinter3x.ShowDialog()
    End Sub
End Class
