' Edits one sales quotation in a form: a header with customer, address, dates, status and vehicle
' data, plus an editable grid of line items. On load the form restores its saved size from
' frm_setting, fills the combo boxes and then either loads an existing quotation (when
' selectedQuotationuuid is set) or resets to a blank new one. Grid edits feed into calcuTax and
' calcuTtl, which recompute per-line net, per-line tax and the tax, rounding and total labels.
' Save copies the controls and grid rows into the quotation record and a detail array, hands them
' to quotation_cls.saveQuotation and reloads the saved record. Print runs the same save first and
' then previews a report filtered on the saved uuid.
Imports ixlavel
Imports ixlavel.clsLzDBO
Imports System.Data.SqlClient
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Public Class frmQuotationNew
    ''' <summary>
    ''' Built once per form instance from WELSALIX3x and db_conn, and used for the branch, status
    ''' and header combos, the next-number preview, loading and saving.
    ''' </summary>
    Dim quotation_cls As New clsQuotation(WELSALIX3x, db_conn)
    ''' <summary>
    ''' The record currently being edited. reset(True) sets it to Nothing, and populateQuotaion
    ''' replaces it with the record fetched from the database. btnSave writes every header field
    ''' into it before saving.
    ''' </summary>
    Dim quotation As ixlavel.quotation
    Dim invoice_cls As New clsInvoice

    ''' <summary>
    ''' Set by the caller before the form is shown so that Load opens an existing quotation. An
    ''' empty value starts a new one. After a successful save it holds the uuid returned by
    ''' saveQuotation, which printing then relies on.
    ''' </summary>
    Public selectedQuotationuuid As String = ""
    Public selectedQuotationdetailuuid As String = ""
    ''' <summary>
    ''' Replaced by the table that populateQuotaionDtl builds. The grid is bound to that table, so
    ''' new rows and deletions go through gcQuotationDtl.DataSource rather than through this field.
    ''' </summary>
    Private quotationDetailDT As New DataTable
    ''' <summary>
    ''' True only while tsBtnPrint_Click runs the save, so that the save-success dialog does not
    ''' appear before the preview.
    ''' </summary>
    Dim printing As Boolean = False
    ''' <summary>
    ''' Counts tmTime ticks. The detail grid is shown on the second tick (see tmTime_Tick).
    ''' </summary>
    Private timer1 As Integer = 0
    ''' <summary>
    ''' Saves the current window state, width and height under the key "frmQuotationNew". It updates
    ''' the row if one exists and otherwise inserts a new one. The reader is closed before the
    ''' second command runs because a single connection cannot execute a command while a reader is
    ''' still open.
    ''' </summary>
    Private Sub frmQuotationNew_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim Dbcon As SqlCommand
        Dim RDR As SqlDataReader

        Dbcon = DB.getlzcmd
        Dbcon.Connection.Open()
        Dim frmName = "frmQuotationNew"

        ' The SELECT is only an existence check. The value it reads is not used to decide what
        ' gets written.
        Dbcon.CommandText = "Select windows_state from frm_setting where frm_name='" & frmName & "'"
        RDR = Dbcon.ExecuteReader()
        If RDR.Read() Then
            Dim state As Integer = RDR.Item("windows_state")
            RDR.Close()
            Dbcon.CommandText = "update frm_setting set windows_state='" & WindowState & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frmName & "'"
            Dbcon.ExecuteNonQuery()
        Else
            RDR.Close()
            Dbcon.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height) values ('" & frmName & "','" & WindowState & "','" & Me.Width & "','" & Me.Height & "')"
            Dbcon.ExecuteNonQuery()
        End If
        Dbcon.Connection.Close()
    End Sub

    ''' <summary>
    ''' Startup order matters. The combos must be filled before populateQuotaion or reset sets their
    ''' SelectedValue, and the vehicle lookup must be loaded before its EditValue is assigned.
    ''' </summary>
    Private Sub frmQuotationNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Dbcon As SqlCommand
        Dim RDR As SqlDataReader
        Dim vhc_cls As clsVehicle
        ' Copies the application-wide topmost preference and hides the terms-and-conditions tab
        ' page, although txtTnC is still filled and saved.
        TopMost = WELSALIXAdmin3x.varTopMost
        tInvoice.TabPages.RemoveByKey("tsTnC")
        Dbcon = DB.getlzcmd
        Dbcon.Connection.Open()
        ' The layout is read under the key "frmQuotation". When no row exists, the designer size
        ' and state stay in effect.
        Dim frmName = "frmQuotation"

        Dbcon.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frmName & "'"
        RDR = Dbcon.ExecuteReader()

        If RDR.Read() Then
            Dim state As Integer = RDR.Item("windows_state")
            WindowState = state

            Me.Width = RDR.Item("frm_width")
            Me.Height = RDR.Item("frm_height")
        End If

        RDR.Close()
        Dbcon.Connection.Close()

        ' The grid stays hidden until tmTime has ticked twice. gvQuotationDtl_CustomDrawCell does
        ' nothing while it is hidden, so no per-cell recalculation happens during load.
        gcQuotationDtl.Visible = False

        quotation_cls.populateBranch(cboBranch)
        quotation_cls.populateQuotationStatus(cboStatus)
        invoice_cls.populateEmployeeToCbo(cboSalesPerson)

        Dim empTbl As DataTable
        Dim eRow As DataRow
        Dim empRowCount As Integer

        ' Preselects the logged-in user as salesperson by matching adminuuid against
        ' WELSALIX3x.currentAdminUUID. If several rows match, the last one wins. If none match,
        ' the combo keeps its default selection. A loaded quotation later overrides this choice.
        empTbl = cboSalesPerson.DataSource
        For empRowCount = 0 To empTbl.Rows.Count - 1
            eRow = empTbl.Rows(empRowCount)
            If eRow.Item("adminuuid").ToString = WELSALIX3x.currentAdminUUID Then
                cboSalesPerson.SelectedIndex = empRowCount
            End If
        Next

        invoice_cls.populateCurrency(cboCurrency)
        quotation_cls.populateQuotationHeader(cboHeaderTitle)

        ' Any earlier "quotationdetail" table is removed from Welsalix3xDataSet first, because
        ' DataSet.Tables.Add throws when a table with the same name is already present.
        quotationDetailDT = New DataTable("quotationdetail")
        If Welsalix3xDataSet.Tables.Contains("quotationdetail") Then
            Welsalix3xDataSet.Tables.Remove("quotationdetail")
        End If
        Welsalix3xDataSet.Tables.Add(quotationDetailDT)

        vhc_cls = New clsVehicle
        vhc_cls.loadVehicleDropDown(gridLookup_vehicle, gvVehicle)

        ' A caller-supplied uuid loads that quotation. Otherwise reset(True) clears the form and
        ' shows the next possible quotation number.
        If selectedQuotationuuid <> "" Then
            populateQuotaion(selectedQuotationuuid)
        Else
            reset(True)
        End If

        ' This runs after both branches, so the expiry picker ends up one month ahead of now even
        ' when a quotation with its own expiry date was just loaded.
        dtpExpiryDate.Value = Now.AddMonths(1)
        tmTime.Start()
    End Sub

    ''' <summary>
    ''' Fetches the header through quotation_cls, stores it in the quotation field so that a later
    ''' save updates the same record, and then fills every control including the detail grid.
    ''' </summary>
    Private Sub populateQuotaion(quoteuuid As String)
        quotation = quotation_cls.getQuotation(quoteuuid)
        populateQuotationToTextBox(quotation)
    End Sub

    ''' <summary>
    ''' Copies each header field into its control, looks up the customer contact for the name and
    ''' fallback address, and finishes by loading the detail rows for the same quotation.
    ''' </summary>
    Private Sub populateQuotationToTextBox(quotation As ixlavel.quotation)
        txtQuotetationNo.Text = quotation.quoteno
        lblNextPossibleQuote.Visible = False

        cboBranch.SelectedValue = quotation.branch_id

        Dim customer As ixlavel.Contacts.struct_contact
        customer = contact_dll.selectContact(quotation.customeruuid, False)
        txtCustomer.Text = customer.name
        txtCustomer.Tag = quotation.customeruuid
        txtAttn.Text = quotation.attn

        cboHeaderTitle.SelectedValue = quotation.headeruuid

        dtpQuotationDate.Value = quotation.quotedate

        txtQuotationTitle.Text = quotation.quotationtitle

        cboStatus.SelectedValue = quotation.statusuuid

        cboCurrency.SelectedValue = quotation.currenciesuuid

        ' If the stored expiry date cannot be assigned to the picker, for example because it is
        ' outside the picker's allowed range, the picker falls back to 1900-01-01, the same value
        ' reset uses.
        Try
            dtpExpiryDate.Value = quotation.expiry_date
        Catch ex As Exception
            dtpExpiryDate.Value = CDate("1900-01-01 00:00:00")
        End Try

        Dim emp As New clsEmployee3x
        ' The record stores a numeric person id while the combo is keyed by admin uuid, so
        ' clsEmployee3x converts it here. btnSave converts it back with getAdminID.
        cboSalesPerson.SelectedValue = emp.getAdminUUID(quotation.personid)

        txtNote.Text = quotation.note
        txtHiddenNote.Text = quotation.hidden_remark
        txtTnC.Text = quotation.termcon

        btnCustAddress.Tag = quotation.custaddruuid
        txtAddLine1.Text = quotation.address1
        txtAddLine2.Text = quotation.address2
        txtAddLine3.Text = quotation.address3
        If quotation.custaddruuid = "" Then
            txtAddLine1.Text = customer.add1
            txtAddLine2.Text = customer.add2
            Dim add3 = customer.add3
            If customer.add4 <> "" Then
                If add3 <> "" Then
                    add3 = add3 + ", "
                End If
                add3 = add3 + customer.add4
            End If
            If customer.postcode <> "" Then
                If add3 <> "" Then
                    add3 = add3 + ", "
                End If
                add3 = add3 + customer.postcode
            End If
            If customer.city <> "" Then
                If add3 <> "" Then
                    add3 = add3 + ", "
                End If
                add3 = add3 + customer.city
            End If
            If customer.state <> "" Then
                If add3 <> "" Then
                    add3 = add3 + ", "
                End If
                add3 = add3 + customer.state
            End If
            txtAddLine3.Text = add3
        End If

        gridLookup_vehicle.EditValue = quotation.vhcuuid
        txtVehicleMileage.Text = quotation.mileage
        txtNextServiceMileage.Text = quotation.next_serv_mileage
        dtpVehicleNextServiceDate.Value = quotation.next_serv_date
        txtRemark.Text = quotation.next_serv_remark

        populateQuotaionDtl(quotation.quoteuuid)
    End Sub

    ''' <summary>
    ''' Reads the detail lines of one quotation into a fresh string-typed DataTable, adds an on-hand
    ''' figure for each item, and rebinds the grid to that table. It then applies the column layout
    ''' and recomputes the totals. reset passes "&lt;&lt;New&gt;&gt;" to get a table with the full
    ''' column set for a new quotation.
    ''' </summary>
    Private Sub populateQuotaionDtl(quoteuuid As String)
        Dim Dbcon As SqlCommand
        Dim RDR As SqlDataReader
        Dim qry As String
        Dim qDTTmp As DataTable
        Dim addToQuotationDtlDT As String()

        Dim itemonhand As String

        Dbcon = getCmd
        Dbcon.Connection.Open()

        qry = ""
        ' Lines with offline = '3' are excluded, while NULL offline counts as live. The left joins
        ' keep lines whose item or unit no longer exists and give them an empty code or unit name.
        ' Rows come back in orderno order, which btnSave rewrites as 1, 2, 3 and so on.
        qry = "select  '' as del ," + _
              " qd.quotedetailuuid, qd.itemuuid, coalesce(i.itemcode, '') as itemcode, qd.itemdesc, qd.remark," + _
              " qd.itemqty, qd.unituuid, coalesce(u.unitname, '') as unitname," + _
              " qd.itemprice, qd.discount, qd.discounttype, qd.up_net," + _
              " qd.priceuuid," + _
              " qd.tax_amount, qd.tax_type, qd.tax_value" + _
              " from quotationdetail qd left join inventoryitem i" + _
              " on i.itemuuid = qd.itemuuid" + _
              " left join unit u" + _
              " on u.unituuid = qd.unituuid" + _
              " where qd.quoteuuid = @quoteuuid and (qd.offline != '3' or qd.offline is null) order by orderno asc;"

        ' The column order here must match the positional array passed to Rows.Add below. "onhand"
        ' is not in the SQL and sits between itemqty and unituuid in both lists.
        qDTTmp = New DataTable
        qDTTmp.Columns.Add("del")
        qDTTmp.Columns.Add("quotedetailuuid")
        qDTTmp.Columns.Add("itemuuid")
        qDTTmp.Columns.Add("itemcode")
        qDTTmp.Columns.Add("itemdesc")
        qDTTmp.Columns.Add("remark")
        qDTTmp.Columns.Add("itemqty")
        qDTTmp.Columns.Add("onhand")
        qDTTmp.Columns.Add("unituuid")
        qDTTmp.Columns.Add("unitname")
        qDTTmp.Columns.Add("itemprice")
        qDTTmp.Columns.Add("discount")
        qDTTmp.Columns.Add("discounttype")
        qDTTmp.Columns.Add("up_net")
        qDTTmp.Columns.Add("priceuuid")
        qDTTmp.Columns.Add("tax_amount")
        qDTTmp.Columns.Add("tax_type")
        qDTTmp.Columns.Add("tax_value")
        Dbcon.CommandText = qry
        ' The uuid is passed as a parameter. It is removed once reading finishes, so the shared
        ' command object does not carry a duplicate @quoteuuid into its next use.
        Dim quoteParam As SqlParameter = Dbcon.Parameters.AddWithValue("@quoteuuid", quoteuuid)
        RDR = Dbcon.ExecuteReader()
        While RDR.Read
            ' On-hand stock is looked up once per detail row through inventory3x_cls, so the load
            ' costs one extra lookup for each line.
            itemonhand = inventory3x_cls.getOnHand(RDR("itemuuid"))
            ' Every value is stored as text. Calculations elsewhere parse display text with Val,
            ' and an unparsable value becomes 0.
            addToQuotationDtlDT = {RDR("del").ToString,
                                   RDR("quotedetailuuid").ToString,
                                   RDR("itemuuid").ToString,
                                   RDR("itemcode").ToString,
                                   RDR("itemdesc").ToString,
                                   RDR("remark").ToString,
                                   RDR("itemqty").ToString,
                                   itemonhand,
                                   RDR("unituuid").ToString,
                                   RDR("unitname").ToString,
                                   RDR("itemprice").ToString,
                                   RDR("discount").ToString,
                                   RDR("discounttype").ToString,
                                   RDR("up_net").ToString,
                                   RDR("priceuuid").ToString,
                                   RDR("tax_amount").ToString,
                                   RDR("tax_type").ToString,
                                   RDR("tax_value").ToString}
            qDTTmp.Rows.Add(addToQuotationDtlDT)
        End While
        RDR.Close()
        Dbcon.Parameters.Remove(quoteParam)

        Dbcon.Connection.Close()


        ' The grid is switched to the new table inside Try. A failure while binding or laying out
        ' is shown in a message box instead of aborting the load.
        quotationDetailDT.Clear()
        Try
            quotationDetailDT = qDTTmp
            gcQuotationDtl.DataSource = quotationDetailDT
            gcQuotationDtl.RefreshDataSource()
            gvQuotationDtl.RefreshData()
            ' layoutQuotationDetailGV looks columns up by name. It only works after the grid has
            ' generated its columns from a table that contains all eighteen of them.
            gvQuotationDtl.RowHeight = 30
            layoutQuotationDetailGV()
            calcuTtl()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets captions, widths and visibility for the detail grid, and makes every visible data
    ''' column filter by "contains". Uuid and description columns are hidden and kept out of the
    ''' column customization form, so users cannot bring them back.
    ''' </summary>
    Private Sub layoutQuotationDetailGV()
        gvQuotationDtl.Columns("del").Caption = "Delete"
        gvQuotationDtl.Columns("del").Visible = True
        gvQuotationDtl.Columns("del").Width = 45

        gvQuotationDtl.Columns("quotedetailuuid").Visible = False
        gvQuotationDtl.Columns("quotedetailuuid").OptionsColumn.ShowInCustomizationForm = False

        gvQuotationDtl.Columns("itemuuid").Visible = False
        gvQuotationDtl.Columns("itemuuid").OptionsColumn.ShowInCustomizationForm = False

        gvQuotationDtl.Columns("itemcode").Width = 150
        gvQuotationDtl.Columns("itemcode").Caption = "Item"
        gvQuotationDtl.Columns("itemcode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtl.Columns("itemdesc").Visible = False
        gvQuotationDtl.Columns("itemdesc").OptionsColumn.ShowInCustomizationForm = False

        gvQuotationDtl.Columns("remark").Width = 200
        gvQuotationDtl.Columns("remark").Caption = "Remark"
        gvQuotationDtl.Columns("remark").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtl.Columns("itemqty").Width = 50
        gvQuotationDtl.Columns("itemqty").Caption = "Qty"
        gvQuotationDtl.Columns("itemqty").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtl.Columns("onhand").Width = 80
        gvQuotationDtl.Columns("onhand").Caption = "On Hand"
        gvQuotationDtl.Columns("onhand").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtl.Columns("unituuid").Visible = False
        gvQuotationDtl.Columns("unituuid").OptionsColumn.ShowInCustomizationForm = False

        gvQuotationDtl.Columns("unitname").Width = 80
        gvQuotationDtl.Columns("unitname").Caption = "Unit"
        gvQuotationDtl.Columns("unitname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtl.Columns("itemprice").Width = 50
        gvQuotationDtl.Columns("itemprice").Caption = "Price"
        gvQuotationDtl.Columns("itemprice").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtl.Columns("discount").Width = 50
        gvQuotationDtl.Columns("discount").Caption = "Disc"
        gvQuotationDtl.Columns("discount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtl.Columns("discounttype").Width = 80
        gvQuotationDtl.Columns("discounttype").Caption = "Type"
        gvQuotationDtl.Columns("discounttype").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtl.Columns("up_net").Width = 50
        gvQuotationDtl.Columns("up_net").Caption = "Sub"
        gvQuotationDtl.Columns("up_net").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvQuotationDtl.Columns("priceuuid").Visible = False
        gvQuotationDtl.Columns("priceuuid").OptionsColumn.ShowInCustomizationForm = False

        gvQuotationDtl.Columns("tax_amount").Width = 50
        gvQuotationDtl.Columns("tax_amount").Caption = "Tax"
        gvQuotationDtl.Columns("tax_amount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvQuotationDtl.Columns("tax_type").Width = 80
        gvQuotationDtl.Columns("tax_type").Caption = "Type"
        gvQuotationDtl.Columns("tax_type").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvQuotationDtl.Columns("tax_value").Width = 50
        gvQuotationDtl.Columns("tax_value").Caption = "Value"
        gvQuotationDtl.Columns("tax_value").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub

    ''' <summary>
    ''' Opens the item picker. If an item is chosen, a line with quantity 1, no discount and the
    ''' picker's price is appended. up_net and tax_value are left empty, so calcuTtl fills them in
    ''' when it runs right after.
    ''' </summary>
    Private Sub btnItemList_Click(sender As Object, e As EventArgs) Handles btnItemList.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' The picker's extra join and where filters are cleared after it closes, so any filter set
        ' for this search does not carry into the next use of the shared picker form.
        frmItemList3x.ShowDialog()
        frmItemList3x.search_additionalJoin = ""
        frmItemList3x.search_additionalWhere = ""

        Dim itemuuid As String = frmItemList3x.selectedItemuuid
        Dim itemcode As String = frmItemList3x.selectedItemcode
        Dim itempriceuuid As String = frmItemList3x.selectedItemPriceuuid

        If itemuuid <> "" Then
            Dim item As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, itempriceuuid, True)
            Dim newdr As DataRow
            Dim itemonhand As String = inventory3x_cls.getOnHand(itemuuid)
            newdr = TryCast(gcQuotationDtl.DataSource, DataTable).NewRow
            newdr("quotedetailuuid") = ""
            newdr("itemcode") = item.name
            newdr("itemuuid") = item.itemuuid
            newdr("priceuuid") = item.priceuuid
            newdr("itemdesc") = item.desc
            ' The price comes from the picker's selected price, not from the fetched item, and Val
            ' turns a non-numeric value into 0.
            newdr("itemprice") = Val(frmItemList3x.selectedItemPrice)
            newdr("remark") = ""
            newdr("unituuid") = item.unituuid
            newdr("unitname") = item.unitName
            newdr("tax_amount") = item.tax_amount
            newdr("tax_type") = item.tax_type
            newdr("itemqty") = 1
            newdr("onhand") = itemonhand
            newdr("discount") = 0
            newdr("discounttype") = ""

            ' The row goes straight into the bound DataTable. The grid refresh and calcuTtl then
            ' update the displayed totals.
            TryCast(gcQuotationDtl.DataSource, DataTable).Rows.Add(newdr)
            gcQuotationDtl.RefreshDataSource()
            gcQuotationDtl.Update()
            gvQuotationDtl.RefreshData()
            calcuTtl()
        End If
    End Sub

    ''' <summary>
    ''' Validates the grid and the discount limits, fills the quotation record and a detail array,
    ''' and saves both through quotation_cls. On success it optionally shows a confirmation, saves
    ''' the vehicle link and reloads the saved quotation. Any failed check leaves the form as it is.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' CloseEditor commits the cell that is still being edited, and calcuTtl refreshes up_net,
        ' tax_value and the total labels, so the values copied below are current.
        gvQuotationDtl.CloseEditor()
        calcuTtl()
        Dim dataCount As Integer = 0

        ' Counts grid rows that are backed by a DataRow. If there are none, the save stops with a
        ' message.
        For i = 0 To gvQuotationDtl.RowCount - 1
            Dim dr As DataRow
            dr = gvQuotationDtl.GetDataRow(i)
            If Not dr Is Nothing Then
                dataCount = dataCount + 1
            End If
        Next

        If dataCount = 0 Then
            Dim frmMsg As New frmTopMsgBox
            frmMsg.showMsg("Quotation detail is empty.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If

        quotation.quoteno = txtQuotetationNo.Text
        quotation.parent_quote = ""
        quotation.branch_id = cboBranch.SelectedValue
        quotation.quotedate = dtpQuotationDate.Value
        quotation.customeruuid = txtCustomer.Tag
        Dim emp As New clsEmployee3x
        quotation.personid = emp.getAdminID(cboSalesPerson.SelectedValue)
        quotation.note = qualifySQL(txtNote.Text)
        quotation.attn = txtAttn.Text
        quotation.attn_id = 0
        quotation.termcon = qualifySQL(txtTnC.Text)

        quotation.statusuuid = cboStatus.SelectedValue
        quotation.istemplate = 0
        quotation.totalamount = tsslTotalAmt.ToString

        quotation.insertby = WELSALIX3x.currentAdminID
        quotation.updateby = WELSALIX3x.currentAdminID
        quotation.headeruuid = cboHeaderTitle.SelectedValue
        quotation.currenciesuuid = cboCurrency.SelectedValue
        quotation.related_to_type = ""
        quotation.related_to_name = ""
        quotation.related_to_id = 0
        quotation.quotationtitle = txtQuotationTitle.Text
        quotation.hidden_remark = txtHiddenNote.Text

        ' The header is always saved with disc_type "total", rounding enabled, no surcharge,
        ' "Approved" status and two decimal places, whatever the earlier values were.
        quotation.disc_type = "total"

        quotation.custaddruuid = btnCustAddress.Tag
        quotation.surcharge_value = 0
        quotation.surcharge_percent = 0
        quotation.surcharge_tax_rate = 0
        quotation.tax = tsslTax.Text
        quotation.rounding_enable = 1
        quotation.rounding_value = tsslRounding.Text
        quotation.approve_status = "Approved"
        quotation.approvedby = 0
        quotation.approvedbyuuid = ""
        quotation.display_item_image = "N"

        quotation.decimal_point = 2
        quotation.report_uuid = ""
        ' Invoice links carried over from a loaded quotation are kept. Only missing values become
        ' empty strings.
        If quotation.invoice_uuid Is Nothing Then
            quotation.invoice_uuid = ""
        End If
        If quotation.invoice_no Is Nothing Then
            quotation.invoice_no = ""
        End If
        quotation.expiry_date = dtpExpiryDate.Value

        ' The array has RowCount - 1 entries. Rows 0 to RowCount - 2 are copied, and the last view
        ' row is left out.
        Dim gvitemcnt As Integer
        Dim qDtlArray() As quotationdetail
        gvitemcnt = gvQuotationDtl.RowCount - 1
        ReDim qDtlArray(gvitemcnt - 1)
        For x = 0 To gvitemcnt - 1
            ' The original price and the maximum allowed discount are looked up by the row's
            ' priceuuid, and the effective unit price is up_net divided by quantity.
            Dim maxDisc As Decimal = invItem_dll.getItemMaxAllowedDisc(gvQuotationDtl.GetRowCellDisplayText(x, "priceuuid").ToString)
            Dim itemOri As Double = Val(invItem_dll.getItemOriPrice(gvQuotationDtl.GetRowCellDisplayText(x, "priceuuid")))
            Dim itemPr As Double = Val(gvQuotationDtl.GetRowCellDisplayText(x, "up_net")) / Val(gvQuotationDtl.GetRowCellDisplayText(x, "itemqty"))
            Dim itemDisc As Double
            ' The effective discount percentage is measured against the original price. With an
            ' original price of 50, up_net of 90 and quantity 2, the unit price is 45, giving ((50
            ' - 45) / 50) * 100 = 10.00.
            itemDisc = Math.Round(((itemOri - itemPr) / itemOri) * 100, 2)
            ' The limit is enforced only on rows that have a discount type. If maxDisc is 5 in the
            ' example above, the save stops and reports a minimum price of 50 * (100 - 5) / 100 =
            ' 47.50. Lines before the failing one are not saved either.
            If Convert.ToDouble(maxDisc) < itemDisc And Not gvQuotationDtl.GetRowCellDisplayText(x, "discounttype") = "" Then
                Dim str As String
                str = Val(maxDisc).ToString("0.00")

                Dim frmMsg As New frmTopMsgBox
                frmMsg.Label1.Text = "Item " & gvQuotationDtl.GetRowCellDisplayText(x, "itemcode") & " max discount : " & str & "%" + vbCrLf + _
                    "Minimum price : " & (itemOri * ((100 - str) / 100)).ToString("0.00")
                frmMsg.Label1.Visible = True
                frmMsg.Timer_autooff.Interval = 1300
                frmMsg.Timer_autooff.Enabled = False
                frmMsg.Button1.Visible = True
                frmMsg.Button1.Text = "Ok"
                frmMsg.ShowDialog()
                Exit Sub
            End If

            ' quoteuuid and quoteno are left empty on each line. quotedetailuuid is empty for
            ' lines added in this session and set for loaded ones.
            qDtlArray(x).quoteuuid = ""
            qDtlArray(x).quotedetailuuid = gvQuotationDtl.GetRowCellDisplayText(x, "quotedetailuuid")
            qDtlArray(x).parent_quotedtluuid = ""
            qDtlArray(x).quoteno = ""

            qDtlArray(x).itemuuid = gvQuotationDtl.GetRowCellDisplayText(x, "itemuuid")
            qDtlArray(x).unituuid = gvQuotationDtl.GetRowCellDisplayText(x, "unituuid")
            qDtlArray(x).locuuid = ""
            qDtlArray(x).itemqty = Val(gvQuotationDtl.GetRowCellDisplayText(x, "itemqty"))
            qDtlArray(x).itemprice = Val(gvQuotationDtl.GetRowCellDisplayText(x, "itemprice"))
            qDtlArray(x).insertby = WELSALIX3x.currentAdminID
            qDtlArray(x).itemdesc = qualifySQL(gvQuotationDtl.GetRowCellDisplayText(x, "itemdesc"))
            qDtlArray(x).remark = qualifySQL(gvQuotationDtl.GetRowCellDisplayText(x, "remark"))

            qDtlArray(x).headerid = 0
            qDtlArray(x).priceid = 0
            qDtlArray(x).priceuuid = gvQuotationDtl.GetRowCellDisplayText(x, "priceuuid")
            qDtlArray(x).discount = Val(gvQuotationDtl.GetRowCellDisplayText(x, "discount"))
            qDtlArray(x).discount1 = 0
            qDtlArray(x).discount2 = 0
            qDtlArray(x).discounttype = gvQuotationDtl.GetRowCellDisplayText(x, "discounttype")
            qDtlArray(x).up_net = Val(gvQuotationDtl.GetRowCellDisplayText(x, "up_net")) 'qty * price - disc
            ' orderno is renumbered from the current grid position, so the next load shows lines
            ' in the order they appear now.
            qDtlArray(x).orderno = x + 1
            qDtlArray(x).width = 0
            qDtlArray(x).height = 0
            qDtlArray(x).length = 0
            qDtlArray(x).weight = 0
            qDtlArray(x).tax_code = ""
            qDtlArray(x).tax_amount = gvQuotationDtl.GetRowCellDisplayText(x, "tax_amount")
            qDtlArray(x).tax_value = Val(gvQuotationDtl.GetRowCellDisplayText(x, "tax_value"))
            qDtlArray(x).tax_type = gvQuotationDtl.GetRowCellDisplayText(x, "tax_type")
        Next
        ' An empty return means nothing was saved. In that case the form keeps its state and no
        ' success message is shown.
        selectedQuotationuuid = quotation_cls.saveQuotation(quotation, qDtlArray)
        If selectedQuotationuuid <> "" Then
            ' tsBtnPrint_Click sets printing, so the confirmation dialog is skipped and the print
            ' preview follows directly.
            If printing = False Then
                Dim frmMsg As New frmTopMsgBox
                frmMsg.Label1.Text = "Quotation Successfully Saved."
                frmMsg.Label1.Visible = True
                frmMsg.Timer_autooff.Interval = 1300
                frmMsg.Timer_autooff.Enabled = False
                frmMsg.Button1.Visible = True
                frmMsg.Button1.Text = "Ok"
                frmMsg.ShowDialog()
            End If
            Dim vhc_cls As clsVehicle
            ' The vehicle record is saved against the new quotation uuid only when a vehicle is
            ' selected. Mileage text goes through Val, so non-numeric input is saved as 0.
            If Not gridLookup_vehicle Is Nothing AndAlso Not gridLookup_vehicle.EditValue Is Nothing Then
                vhc_cls = New clsVehicle
                vhc_cls.saveVehicleDoc(selectedQuotationuuid, gridLookup_vehicle.EditValue, txtCustomer.Tag, CInt(Val(txtVehicleMileage.Text)), dtpVehicleNextServiceDate.Value, txtRemark.Text, CInt(Val(txtNextServiceMileage.Text)))
            End If

            ' reset(False) clears the controls without generating a new number, and
            ' populateQuotaion then reloads what the database now holds, including the assigned
            ' quotation number.
            reset(False)
            populateQuotaion(selectedQuotationuuid)
        End If
    End Sub

    ''' <summary>
    ''' Clears every header control and the vehicle fields and reloads an empty detail grid. With
    ''' isNew it also shows "&lt;&lt;New&gt;&gt;" with the next possible number and drops the
    ''' current record, so the next save creates a new quotation. Without isNew the record stays for
    ''' the reload that follows.
    ''' </summary>
    Private Sub reset(isNew As Boolean)
        If isNew Then
            txtQuotetationNo.Text = "<<New>>"
            lblNextPossibleQuote.Visible = True
            lblNextPossibleQuote.Text = quotation_cls.getNewQuotationNo(False)

            quotation = Nothing
        Else
            txtQuotetationNo.Text = ""
            lblNextPossibleQuote.Visible = False
        End If

        cboBranch.SelectedValue = ""

        txtCustomer.Text = ""
        txtCustomer.Tag = ""
        txtAttn.Text = ""

        cboHeaderTitle.SelectedValue = ""
        dtpQuotationDate.Value = Date.Now

        txtQuotationTitle.Text = ""

        cboStatus.SelectedValue = ""

        txtNote.Text = ""
        txtHiddenNote.Text = ""

        ' Until the user picks a date, the expiry picker holds 1900-01-01, the same value used
        ' when a loaded expiry date cannot be shown.
        dtpExpiryDate.Value = CDate("1900-01-01 00:00:00")

        ' The default terms come from the branch-level QUOTE_T&C setting when branch configuration
        ' is on, and from the global setting otherwise.
        Dim bConfigBranch As Boolean = WELSALIX3x.getBranchConfig
        If bConfigBranch = True Then
            txtTnC.Text = WELSALIX3x.getConfigPara_branch("QUOTE_T&C")
        Else
            txtTnC.Text = WELSALIX3x.getConfigPara("QUOTE_T&C")
        End If

        btnCustAddress.Tag = ""
        txtAddLine1.Text = ""
        txtAddLine2.Text = ""
        txtAddLine3.Text = ""
        gridLookup_vehicle.EditValue = Nothing
        txtVehicleMileage.Text = 0
        txtRemark.Text = ""
        txtNextServiceMileage.Text = 0
        dtpVehicleNextServiceDate.Value = Now

        ' Rebinds the grid to the result for the placeholder uuid, which also recomputes the total
        ' labels.
        populateQuotaionDtl("<<New>>")
    End Sub

    ''' <summary>
    ''' Lets the user choose one of the selected customer's alternate addresses. The dialog receives
    ''' the customer uuid and the current alternate address uuid, and its choice replaces the tag
    ''' and all three address lines.
    ''' </summary>
    Private Sub btnCustAddress_Click(sender As Object, e As EventArgs) Handles btnCustAddress.Click
        If txtCustomer.Tag = "" Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Please select a customer first", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            frmSearchCustAddress.customeruuid = txtCustomer.Tag
            frmSearchCustAddress.selectedAltAddressuuid = btnCustAddress.Tag
            frmSearchCustAddress.ShowDialog()

            btnCustAddress.Tag = frmSearchCustAddress.selectedAltAddressuuid
            txtAddLine1.Text = frmSearchCustAddress.addressLine1
            txtAddLine2.Text = frmSearchCustAddress.addressLine2
            txtAddLine3.Text = frmSearchCustAddress.addressLine3
        End If
    End Sub

    ''' <summary>
    ''' Recomputes tax_value and up_net for a cell while it is being drawn and writes the results
    ''' back into the row, so the grid keeps its derived columns in step with the edits. Painting
    ''' therefore changes data.
    ''' </summary>
    Private Sub gvQuotationDtl_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvQuotationDtl.CustomDrawCell
        ' Nothing is recomputed while the grid is hidden during startup, or while a print preview
        ' window is open anywhere in the application.
        If gcQuotationDtl.Visible = False Then
            Exit Sub
        End If
        Dim collection As FormCollection = Application.OpenForms
        If collection.OfType(Of DevExpress.XtraPrinting.Preview.PrintPreviewFormEx).Any Then
            Exit Sub
        End If
        Dim View As DevExpress.XtraGrid.Views.Grid.GridView = sender
        If e.RowHandle >= 0 Then
            Dim qty As Double
            Dim itemprice As Double
            Dim itemdisctype As String
            Dim itemdiscvalue As Double

            Select Case e.Column.FieldName
                ' Tax is drawn with two decimals from calcuTax, which reads this row's up_net,
                ' tax_amount and tax_type.
                Case "tax_value"
                    Dim tax As Double = calcuTax(e.RowHandle)
                    gvQuotationDtl.SetRowCellValue(e.RowHandle, "tax_value", tax)
                    e.DisplayText = tax.ToString("0.00")
                ' up_net is price times quantity less the discount. With price 20, quantity 3 and
                ' a "Percentage" discount of 10, the result is 60 - 6 = 54. With an "Amount"
                ' discount of 10 it is 50. Any other type gives 60.
                Case "up_net"
                    itemprice = Val(View.GetRowCellDisplayText(e.RowHandle, View.Columns("itemprice")))
                    qty = Val(View.GetRowCellDisplayText(e.RowHandle, View.Columns("itemqty")))
                    itemdiscvalue = Val(View.GetRowCellDisplayText(e.RowHandle, View.Columns("discount")))
                    itemdisctype = View.GetRowCellDisplayText(e.RowHandle, View.Columns("discounttype"))

                    If itemdisctype = "Percentage" Then
                        gvQuotationDtl.SetRowCellValue(e.RowHandle, "up_net", itemprice * qty - (itemprice * qty) * (itemdiscvalue / 100))
                    ElseIf itemdisctype = "Amount" Then
                        gvQuotationDtl.SetRowCellValue(e.RowHandle, "up_net", itemprice * qty - itemdiscvalue)
                    Else
                        gvQuotationDtl.SetRowCellValue(e.RowHandle, "up_net", itemprice * qty)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Gives each editable column its own editor for every row: a memo for remarks, masked text
    ''' boxes for quantity, price, discount and tax rate, fixed-choice combos for the discount and
    ''' tax types, and a delete button. The value-changed handlers commit the edit so that
    ''' recalculation sees the new value.
    ''' </summary>
    Private Sub gvQuotationDtl_CustomRowCellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvQuotationDtl.CustomRowCellEdit
        If e.RowHandle > -1 Then
            Select Case e.Column.FieldName
                Case "remark"
                    Dim memo As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
                    memo.NullText = ""
                    e.RepositoryItem = memo
                Case "itemqty"
                    Dim rpoQty As New RepositoryItemTextEdit
                    rpoQty.NullText = "1"
                    rpoQty.Mask.EditMask = 3
                    e.RepositoryItem = rpoQty

                    ' A new editor and handler are created each time the grid asks for this cell's
                    ' editor.
                    AddHandler rpoQty.EditValueChanged, AddressOf repositoryLookupChanged
                Case "itemprice"
                    Dim rpoPrice As New RepositoryItemTextEdit
                    rpoPrice.NullText = "0"
                    rpoPrice.Mask.EditMask = 3
                    e.RepositoryItem = rpoPrice

                    AddHandler rpoPrice.EditValueChanged, AddressOf repositoryLookupChanged
                Case "discount"
                    Dim rpoDisc As New RepositoryItemTextEdit
                    rpoDisc.NullText = "0"
                    rpoDisc.Mask.EditMask = 3
                    e.RepositoryItem = rpoDisc

                    AddHandler rpoDisc.EditValueChanged, AddressOf repositoryLookupChanged
                Case "discounttype"
                    Dim rpoDiscType As New RepositoryItemComboBox
                    rpoDiscType.Items.AddRange(New Object() {"", "Percentage", "Amount"})
                    rpoDiscType.NullText = ""
                    rpoDiscType.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
                    e.RepositoryItem = rpoDiscType

                    AddHandler rpoDiscType.EditValueChanged, AddressOf repositoryLookupChanged
                Case "tax_amount"
                    Dim tax As New RepositoryItemTextEdit
                    tax.NullText = "0"
                    tax.Mask.EditMask = 3
                    e.RepositoryItem = tax

                    AddHandler tax.EditValueChanged, AddressOf repositoryLookupChanged
                Case "tax_type"
                    Dim tax_type As New RepositoryItemComboBox
                    tax_type.Items.AddRange(New Object() {"", "Percentage", "Inclusive Percentage"})
                    tax_type.NullText = ""
                    tax_type.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
                    e.RepositoryItem = tax_type

                    AddHandler tax_type.EditValueChanged, AddressOf repositoryLookupChanged
                ' The delete column is shown as a button whose text cannot be edited. Its click
                ' leads to deleteitem, which removes the focused row.
                Case "del"
                    Dim rpoDel As New RepositoryItemButtonEdit
                    rpoDel.Buttons(0).Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Delete
                    rpoDel.Buttons(0).Width = 25
                    rpoDel.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                    e.RepositoryItem = rpoDel
                    ' calcuTtl runs every time the grid requests the delete-cell editor, so the
                    ' totals are recomputed again and again while rows are displayed.
                    calcuTtl()
                    AddHandler rpoDel.ButtonClick, AddressOf itemDel_repository_buttonClick

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Runs when a price cell is about to be edited. It sets the whole itemprice column to
    ''' read-only or editable, depending on the user's permission and then on the item's own
    ''' price-change flag, and shows a message for each case that blocks the change.
    ''' </summary>
    Private Sub gvQuotationDtl_RowCellClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvQuotationDtl.CustomRowCellEditForEditing
        If e.RowHandle > -1 Then
            If e.Column.FieldName = "itemprice" Then
                If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_Perform_Price_Change) = False Then
                    Dim frmMsg As New frmTopMsgBox
                    frmMsg.Label1.Text = "You do not have permission to change price."
                    frmMsg.Label1.Visible = True
                    frmMsg.Timer_autooff.Interval = 1300
                    frmMsg.Timer_autooff.Enabled = False
                    frmMsg.Button1.Visible = True
                    frmMsg.Button1.Text = "Ok"
                    frmMsg.ShowDialog()
                    ' The read-only flag applies to the whole column and stays until a later price
                    ' edit on a row that allows it switches it back.
                    gvQuotationDtl.Columns("itemprice").OptionsColumn.ReadOnly = True
                ElseIf WELSALIX3x.getItemChangePricePermisssion(gvQuotationDtl.GetRowCellDisplayText(e.RowHandle, "itemuuid"), gvQuotationDtl.GetRowCellDisplayText(e.RowHandle, "priceuuid")) = False Then
                    Dim frmMsg As New frmTopMsgBox
                    frmMsg.Label1.Text = "This item doesn't allow price change."
                    frmMsg.Label1.Visible = True
                    frmMsg.Timer_autooff.Interval = 1300
                    frmMsg.Timer_autooff.Enabled = False
                    frmMsg.Button1.Visible = True
                    frmMsg.Button1.Text = "Ok"
                    frmMsg.ShowDialog()
                    gvQuotationDtl.Columns("itemprice").OptionsColumn.ReadOnly = True
                Else
                    gvQuotationDtl.Columns("itemprice").OptionsColumn.ReadOnly = False
                End If


            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the tax for grid row i from its up_net and tax rate. "Percentage" adds tax on top,
    ''' "Inclusive Percentage" takes the tax out of a price that already includes it, and any other
    ''' type gives 0.
    ''' </summary>
    Private Function calcuTax(i As Integer) As Double
        Dim itemsubttl As Double
        Dim tax, eachItemTax As Double
        Dim taxtype As String

        itemsubttl = Val(gvQuotationDtl.GetRowCellDisplayText(i, gvQuotationDtl.Columns("up_net")))

        tax = Val(gvQuotationDtl.GetRowCellDisplayText(i, gvQuotationDtl.Columns("tax_amount")))
        taxtype = gvQuotationDtl.GetRowCellDisplayText(i, gvQuotationDtl.Columns("tax_type"))
        eachItemTax = 0
        ' With up_net 100 and rate 6, the tax is 6.
        If taxtype = "Percentage" Then
            eachItemTax = itemsubttl * tax / 100

        ElseIf taxtype = "Inclusive Percentage" Then
            ' With up_net 106 and rate 6, the tax is 106 - 106 / 1.06 = 6, already inside the 106.
            eachItemTax = itemsubttl - (itemsubttl / (1 + (tax / 100)))

        End If

        Return eachItemTax
    End Function

    ''' <summary>
    ''' Recomputes every row's tax_value, fills up_net where it is empty, and sums the rows into the
    ''' tax, rounding and total labels. The subtotal adds each row's up_net plus its tax, except for
    ''' inclusive tax, which is already part of up_net.
    ''' </summary>
    Private Sub calcuTtl()
        Dim eachItemTax As Double
        Dim discvalue As Double
        Dim discType As String

        Dim subtotal As Double = 0
        Dim ttlTax As Double = 0
        Dim ttlAmt As Double
        Dim rounding As Double
        Dim disctax As Double = 0
        For i = 0 To gvQuotationDtl.RowCount - 1
            ' A row that throws, for example one whose tax_type is missing, is silently left out
            ' of the totals.
            Try
                disctax = 0
                eachItemTax = calcuTax(i)
                gvQuotationDtl.SetRowCellValue(i, "tax_value", eachItemTax)

                ' Inclusive tax is counted in ttlTax but not added to the subtotal. With up_net
                ' 100 and "Percentage" 6, the row adds 106. With "Inclusive Percentage" it adds
                ' 100.
                If Not gvQuotationDtl.GetRowCellValue(i, "tax_type").ToString.Contains("Incl") Then
                    disctax = Val(gvQuotationDtl.GetRowCellDisplayText(i, "tax_value"))
                End If

                ttlTax = ttlTax + Val(gvQuotationDtl.GetRowCellDisplayText(i, "tax_value"))

                ' Only rows without an up_net, such as newly added items, are calculated here.
                ' Existing values are kept as they are and recomputed during cell drawing instead.
                If gvQuotationDtl.GetRowCellValue(i, "up_net").ToString = "" Then
                    Dim uprice As Double
                    Dim qty As Double
                    uprice = Val(gvQuotationDtl.GetRowCellDisplayText(i, "itemprice"))
                    qty = Val(gvQuotationDtl.GetRowCellDisplayText(i, "itemqty"))
                    discvalue = Val(gvQuotationDtl.GetRowCellDisplayText(i, "discount"))
                    discType = gvQuotationDtl.GetRowCellDisplayText(i, "discounttype")
                    If discType = "Percentage" Then
                        gvQuotationDtl.SetRowCellValue(i, "up_net", uprice * qty - uprice * qty * (discvalue / 100))
                    ElseIf discType = "Amount" Then
                        gvQuotationDtl.SetRowCellValue(i, "up_net", uprice * qty - discvalue)
                    Else
                        gvQuotationDtl.SetRowCellValue(i, "up_net", uprice * qty)
                    End If
                End If

                subtotal = subtotal + Val(gvQuotationDtl.GetRowCellValue(i, "up_net")) + disctax

            Catch ex As Exception
            End Try
        Next
        ' The total is the subtotal rounded by roundup with a step of 0.05. The rounding label
        ' shows the difference between the rounded total and the subtotal.
        ttlAmt = roundup(subtotal, 0.05)
        rounding = ttlAmt - subtotal

        tsslTax.Text = ttlTax.ToString("0.00")
        tsslRounding.Text = rounding.ToString("0.00")
        tsslTotalAmt.Text = ttlAmt.ToString("0.00")
    End Sub

    ''' <summary>
    ''' Recomputes the totals whenever a grid row finishes updating.
    ''' </summary>
    Private Sub gvPODtl_RowUpdated(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs) Handles gvQuotationDtl.RowUpdated
        calcuTtl()
    End Sub

    ''' <summary>
    ''' Commits the editor value to the row as soon as it changes, but only when the editor no
    ''' longer has focus.
    ''' </summary>
    Private Sub repositoryLookupChanged(sender As Object, e As EventArgs)

        If gvQuotationDtl.IsEditorFocused = False Then
            gvQuotationDtl.CloseEditor()
        End If
    End Sub

    ''' <summary>
    ''' The delete-button path and the toolbar delete button both go through deleteitem, so they
    ''' share its confirmation step.
    ''' </summary>
    Private Sub itemDel_repository_buttonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        deleteitem()
    End Sub

    Private Sub btnDeleteItem_Click(sender As Object, e As EventArgs) Handles btnDeleteItem.Click
        deleteitem()
    End Sub

    ''' <summary>
    ''' Asks for confirmation and removes the focused grid row from the bound table, then refreshes
    ''' the grid and the totals. Nothing happens when no data row is focused.
    ''' </summary>
    Private Sub deleteitem()
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If gvQuotationDtl.FocusedRowHandle < 0 Then
            Exit Sub
        End If

        Dim confirmMsg = New frmTopMsgBox
        confirmMsg.Label1.Visible = True
        confirmMsg.Timer_autooff.Interval = 1500
        confirmMsg.Timer_autooff.Enabled = False

        confirmMsg.Label1.Text = "Do you want to delete this item? "
        confirmMsg.Button1.Visible = True
        confirmMsg.Button1.Text = "Cancel"
        confirmMsg.Button2.Visible = True
        confirmMsg.Button2.Text = "Ok"
        confirmMsg.Button2.Select()
        confirmMsg.ShowDialog()
        ' clicked is 2 when the "Ok" button is chosen. "Cancel" or closing the dialog leaves the
        ' row in place.
        If confirmMsg.clicked = 2 Then
            Dim tbl As DataTable
            tbl = TryCast(gcQuotationDtl.DataSource, DataTable)
            ' The row is removed by the view's focused row handle. This depends on the handle
            ' matching the DataTable row index, which is the case while the view shows rows in
            ' table order.
            tbl.Rows.RemoveAt(gvQuotationDtl.FocusedRowHandle)

            gcQuotationDtl.RefreshDataSource()
            gvQuotationDtl.RefreshData()
            calcuTtl()
        End If

    End Sub


    ''' <summary>
    ''' Opens the customer search. When a row is chosen, it fills the attention field and builds the
    ''' three address lines the same way populateQuotationToTextBox does.
    ''' </summary>
    Private Sub btnSearchCustomer_Click(sender As Object, e As EventArgs) Handles btnSearchCustomer.Click
        frmSearchCustomer3x.ShowDialog()

        Dim rw As DataRowView
        rw = frmSearchCustomer3x.focusRW
        ' With no chosen row, the attention field and address lines keep their values.
        If Not rw Is Nothing Then
            txtAttn.Text = rw.Item("contact_person")

            txtAddLine1.Text = rw.Item("add1").ToString
            txtAddLine2.Text = rw.Item("add2").ToString
            Dim add3 = rw.Item("add3").ToString
            If rw.Item("add4").ToString <> "" Then
                If add3 <> "" Then
                    add3 = add3 + ", "
                End If
                add3 = add3 + rw.Item("add4").ToString
            End If
            If rw.Item("postcode").ToString <> "" Then
                If add3 <> "" Then
                    add3 = add3 + ", "
                End If
                add3 = add3 + rw.Item("postcode").ToString
            End If
            If rw.Item("city").ToString <> "" Then
                If add3 <> "" Then
                    add3 = add3 + ", "
                End If
                add3 = add3 + rw.Item("city").ToString
            End If
            If rw.Item("state").ToString <> "" Then
                If add3 <> "" Then
                    add3 = add3 + ", "
                End If
                add3 = add3 + rw.Item("state").ToString
            End If
            txtAddLine3.Text = add3
        End If
        ' The customer name and uuid are always taken from the dialog's properties, whether or not
        ' a row was chosen.
        txtCustomer.Text = frmSearchCustomer3x.customername
        txtCustomer.Tag = frmSearchCustomer3x.customeruuid
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        reset(True)
    End Sub

    ''' <summary>
    ''' Printing saves first. The printing flag suppresses the success dialog, and the report is
    ''' then previewed for selectedQuotationuuid.
    ''' </summary>
    Private Sub tsBtnPrint_Click(sender As Object, e As EventArgs) Handles tsBtnPrint.Click
        printing = True
        btnSave.PerformClick()
        ' The uuid is only checked for being empty. If the save stopped early, a uuid left over
        ' from an earlier load or save is still printed.
        If selectedQuotationuuid = "" Then
            printing = False
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Nothing to print.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim rpt_cls As New clsReportDB
        Dim xtpl As DevExpress.XtraReports.UI.XtraReport
        ' The report layout is loaded from the quotationSingle.repx file under SettingLoc.
        xtpl = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\quotationSingle.repx", True)

        ' The report's data source is restricted by an extra condition on q.quoteuuid.
        rpt_cls.setReportDataSource(xtpl, " and q.quoteuuid ='" & selectedQuotationuuid & "' ", "", Nothing, "")
        Dim prt As New DevExpress.XtraReports.UI.ReportPrintTool(xtpl)
        prt.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
        ' The flag is reset once the preview has been shown.
        printing = False
    End Sub

    ''' <summary>
    ''' Opens the quotation settings dialog, but only when the quotation module check passes and the
    ''' account is not flagged as expired.
    ''' </summary>
    Private Sub SettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem.Click
        If SN3x.checkModule("quotation", False) = False Then
            Exit Sub
        End If

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        frmQuotationSetting.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the vehicle editor for the selected vehicle. An empty lookup does nothing.
    ''' </summary>
    Private Sub btnEditVehicle_Click(sender As Object, e As EventArgs) Handles btnEditVehicle.Click
        Dim vhcuuid As String = ""
        If gridLookup_vehicle.Text = "" Then
            vhcuuid = ""
        Else
            vhcuuid = gridLookup_vehicle.EditValue
            frmVehicleNew.selectedVehicleuuid = vhcuuid
            frmVehicleNew.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Clears the vehicle selection, so the next save does not write a vehicle record.
    ''' </summary>
    Private Sub btnVehicleClear_Click(sender As Object, e As EventArgs) Handles btnVehicleClear.Click
        gridLookup_vehicle.EditValue = Nothing
    End Sub

    ''' <summary>
    ''' Starting from 0, the first tick raises timer1 to 1 and the second tick shows the hidden
    ''' grid, resets the counter and stops the timer.
    ''' </summary>
    Private Sub tmTime_Tick(sender As Object, e As EventArgs) Handles tmTime.Tick
        If timer1 = 1 And gcQuotationDtl.Visible = False Then
            gcQuotationDtl.Visible = True
            timer1 = 0
            tmTime.Stop()
        Else
            timer1 = timer1 + 1
        End If
    End Sub
End Class
