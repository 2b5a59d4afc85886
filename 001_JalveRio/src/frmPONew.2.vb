' Backs a purchase-order entry form: it restores and saves the window's size and state in the
' frm_setting table under the key "frmPONew", fills the lookup combo boxes, and rebuilds an
' in-memory POdetail table inside Welsalix3xDataSet. When selectedPOuuid is set, the load handler
' loads that order and uses the receive flag to open or lock the receiving panel. Otherwise it
' gives the detail table its column schema and calls reset(True) for a blank order. Item lines in
' dgwPOdetails are added or edited by btnInsert_Click, whose button caption picks the action, and
' the grid's columns come from layoutPOdetailsDtl.
Partial Public Class frmPONew
    Inherits System.Windows.Forms.Form

    Public WithEvents btnItemCode As System.Windows.Forms.Button
    Public WithEvents tmTime As System.Windows.Forms.Timer

    ''' <summary>
    ''' Upserts this form's layout row: it first checks whether frm_setting already holds a row for
    ''' the form name, then updates that row or inserts a new one, on the connection opened here.
    ''' </summary>
    Private Sub frmPONew_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim lzCMD As SqlClient.SqlCommand = DB.getlzCMD
        Dim dr As SqlClient.SqlDataReader
        Dim frm As String

        lzCMD.Connection.Open()

        frm = "frmPONew"
        lzCMD.CommandText = "Select windows_state from frm_setting where frm_name='" & frm & "'"
        dr = lzCMD.ExecuteReader

        If dr.Read Then
            Dim winstate As Integer = dr.Item("windows_state")
            ' The reader must be closed before ExecuteNonQuery runs on the same connection,
            ' because a SqlConnection allows only one open reader at a time unless multiple active
            ' result sets are enabled.
            dr.Close()
            ' WindowState is concatenated as its numeric enum value, and the Load handler reads
            ' that number back into an Integer. Width and Height are saved as they stand, so a
            ' maximized form stores its maximized size.
            lzCMD.CommandText = "update frm_setting set windows_state='" & WindowState & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frm & "'"
            lzCMD.ExecuteNonQuery()
        Else
            dr.Close()
            lzCMD.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height) values ('" & frm & "','" & WindowState & "','" & Me.Width & "','" & Me.Height & "')"
            lzCMD.ExecuteNonQuery()
        End If
        lzCMD.Connection.Close()
    End Sub

    ''' <summary>
    ''' The order matters here: the saved layout is applied first, then the combo boxes are filled,
    ''' then the detail table is recreated, and only then is an order loaded or a blank one
    ''' prepared, because populatePO and reset work on the controls and table set up before them.
    ''' </summary>
    Private Sub frmPONew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        Dim lzCMD As SqlClient.SqlCommand = DB.getlzCMD
        Dim dr As SqlClient.SqlDataReader
        Dim frm As String

        lzCMD.Connection.Open()

        frm = "frmPONew"
        lzCMD.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm & "'"
        dr = lzCMD.ExecuteReader

        ' With no saved row, the form keeps its designer size and state.
        If dr.Read Then
            Dim winstate As Integer = dr.Item("windows_state")
            WindowState = winstate
            Width = dr.Item("frm_width")
            Height = dr.Item("frm_height")
        End If
        dr.Close()

        lzCMD.Connection.Close()

        gcPODtl.Visible = False

        invoice_cls.populateShipping(cboShippingMethod)
        vendor_cls.populateVendorTermsCbo(cboTerm, "")
        invoice_cls.populateLoc(cboShipTo)
        invoice_cls.populateEmployeeToCbo(cboApprovedBy)
        invoice_cls.populateEmployeeToCbo(cboPreparedBy)
        invoice_cls.populateEmployeeToCbo(cboRequestedBy)
        invoice_cls.populateCurrency(cboCurrency)
        po_cls.populatePOStatus(cboStatus)

        ' DataSet.Tables.Add throws if a table with the same name already exists, so any POdetail
        ' table left by an earlier opening of the form is removed before the new one is added.
        If Welsalix3xDataSet.Tables.Contains("POdetail") Then
            Welsalix3xDataSet.Tables.Remove("POdetail")
        End If

        PODtlDT = New DataTable("POdetail")
        Welsalix3xDataSet.Tables.Add(PODtlDT)

        'Populate tax coding to combo box
        invoice_cls.populateTaxType(cboTaxCode)

        loadrepository()

        ' An empty selectedPOuuid means a new order. A nonempty one loads the existing order, and
        ' receive then decides whether the receiving panel is expanded and enabled.
        If selectedPOuuid <> "" Then
            reset(False)
            populatePO(selectedPOuuid)
            If receive = True Then
                SplitContainer2.Panel1Collapsed = False
                gbReceiveItem.Enabled = True
                gbReceiveItem.Text = "Receive Information"
            Else
                SplitContainer2.Panel1Collapsed = True
                gbReceiveItem.Enabled = False
                gbReceiveItem.Text = "Receive Information (Please Save PO and click receive from PO list)"
            End If
        Else
            ' These columns are the schema of the bound detail table.
            ' DataColumnCollection.Add(name) creates String columns, so quantities, prices and tax
            ' figures are held as text in this table.
            If PODtlDT.Columns.Count = 0 Then
                PODtlDT.Columns.Add("del")
                PODtlDT.Columns.Add("podtluuid")
                PODtlDT.Columns.Add("pouuid")
                PODtlDT.Columns.Add("itemuuid")
                PODtlDT.Columns.Add("itemcode")
                PODtlDT.Columns.Add("itemdesc")
                PODtlDT.Columns.Add("itemqty")
                PODtlDT.Columns.Add("unituuid")
                PODtlDT.Columns.Add("unitname")
                PODtlDT.Columns.Add("received")
                PODtlDT.Columns.Add("itemprice")
                PODtlDT.Columns.Add("subtotal")
                PODtlDT.Columns.Add("taxcodeuuid")
                PODtlDT.Columns.Add("tax_code")
                PODtlDT.Columns.Add("tax_amount")
                PODtlDT.Columns.Add("tax_value")
                PODtlDT.Columns.Add("tax_type")
                PODtlDT.Columns.Add("tax_gluuid")
                PODtlDT.Columns.Add("serial_ctrl")
                PODtlDT.Columns.Add("tax_adjust")
                PODtlDT.Columns.Add("receive")
                PODtlDT.Columns.Add("serial")
                PODtlDT.Columns.Add("mfgExpiry")
                PODtlDT.Columns.Add("customExpiry")
                PODtlDT.Columns.Add("invglacct")
                PODtlDT.Columns.Add("remark")
                PODtlDT.Columns.Add("vendoruuid")
                PODtlDT.Columns.Add("insertby")
                PODtlDT.Columns.Add("companyid")
            End If

            ' The grid is bound to the table through the dataset by name, which is the same
            ' instance as PODtlDT.
            gcPODtl.DataSource = Welsalix3xDataSet.Tables("POdetail")
            gcPODtl.RefreshDataSource()
            gvPODtl.RefreshData()
            layoutPOdetailsDtlGV()
            SplitContainer2.Panel1Collapsed = True
            gbReceiveItem.Enabled = False
            gbReceiveItem.Text = "Receive Information (Please Save PO and click receive from PO list)"
            reset(True)
        End If
        ' The vendor lookup is filled through clsAccounting, which is built from the global server
        ' connection settings rather than DB.getlzCMD.
        Dim bmoacc As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        bmoacc.populateVendor(leVendorCode, "")

        ' The timer is started only after every lookup and the order data have been loaded.
        tmTime.Start()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Rebuilds dgwPOdetails from scratch by clearing its rows before its columns. Hidden columns
    ''' hold keys and GL account ids alongside the visible text. btnInsert_Click addresses cells by
    ''' these column names, so renaming a column here breaks those writes.
    ''' </summary>
    Private Sub layoutPOdetailsDtl()
        dgwPOdetails.Rows.Clear()
        dgwPOdetails.Columns.Clear()

        dgwPOdetails.Columns.Add("No", "No")
        dgwPOdetails.Columns.Item("No").Width = 40

        dgwPOdetails.Columns.Add("podtluuid", "podtluuid")
        dgwPOdetails.Columns.Item("podtluuid").Visible = False

        dgwPOdetails.Columns.Add("invglacct", "invglacct")
        dgwPOdetails.Columns.Item("invglacct").Visible = False

        dgwPOdetails.Columns.Add("itemuuid", "itemuuid")
        dgwPOdetails.Columns.Item("itemuuid").Visible = False

        dgwPOdetails.Columns.Add("itemcode", "Item")
        dgwPOdetails.Columns.Item("itemcode").Visible = True
        dgwPOdetails.Columns.Item("itemcode").Width = 100

        dgwPOdetails.Columns.Add("itemdesc", "Description")
        dgwPOdetails.Columns.Item("itemdesc").Visible = True
        dgwPOdetails.Columns.Item("itemdesc").Width = 100

        dgwPOdetails.Columns.Add("qty", "QTY")
        dgwPOdetails.Columns.Item("qty").Visible = True
        dgwPOdetails.Columns.Item("qty").Width = 50
        dgwPOdetails.Columns.Item("qty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgwPOdetails.Columns.Add("unituuid", "unituuid")
        dgwPOdetails.Columns.Item("unituuid").Visible = False

        dgwPOdetails.Columns.Add("unitname", "Unit")
        dgwPOdetails.Columns.Item("unitname").Visible = True
        dgwPOdetails.Columns.Item("unitname").Width = 50
        dgwPOdetails.Columns.Item("unitname").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgwPOdetails.Columns.Add("received", "Received")
        dgwPOdetails.Columns.Item("received").Visible = True
        dgwPOdetails.Columns.Item("received").Width = 60
        dgwPOdetails.Columns.Item("received").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgwPOdetails.Columns.Add("unitprice", "Unit Price")
        dgwPOdetails.Columns.Item("unitprice").Visible = True
        dgwPOdetails.Columns.Item("unitprice").Width = 60
        ' The "0.00" format changes only how the value is shown, so a price such as 12.5 displays
        ' as 12.50.
        dgwPOdetails.Columns.Item("unitprice").DefaultCellStyle.Format = "0.00"
        dgwPOdetails.Columns.Item("unitprice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgwPOdetails.Columns.Add("subtotal", "Subtotal")
        dgwPOdetails.Columns.Item("subtotal").Visible = True
        dgwPOdetails.Columns.Item("subtotal").DefaultCellStyle.Format = "0.00"
        dgwPOdetails.Columns.Item("subtotal").Width = 60
        dgwPOdetails.Columns.Item("subtotal").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgwPOdetails.Columns.Add("taxcodeuuid", "taxcodeuuid")
        dgwPOdetails.Columns.Item("taxcodeuuid").Visible = False

        dgwPOdetails.Columns.Add("taxcode", "Tax Code")
        dgwPOdetails.Columns.Item("taxcode").Visible = True
        dgwPOdetails.Columns.Item("taxcode").Width = 60
        dgwPOdetails.Columns.Item("taxcode").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgwPOdetails.Columns.Add("tax_amount", "Tax Amount")
        dgwPOdetails.Columns.Item("tax_amount").Visible = True
        dgwPOdetails.Columns.Item("tax_amount").DefaultCellStyle.Format = "0.00"
        dgwPOdetails.Columns.Item("tax_amount").Width = 50
        dgwPOdetails.Columns.Item("tax_amount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgwPOdetails.Columns.Add("tax_value", "Tax Value")
        dgwPOdetails.Columns.Item("tax_value").Visible = True
        dgwPOdetails.Columns.Item("tax_value").DefaultCellStyle.Format = "0.00"
        dgwPOdetails.Columns.Item("tax_value").Width = 50
        dgwPOdetails.Columns.Item("tax_value").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgwPOdetails.Columns.Add("tax_type", "Tax Type")
        dgwPOdetails.Columns.Item("tax_type").Visible = False

        dgwPOdetails.Columns.Add("tax_gluuid", "tax_gluuid")
        dgwPOdetails.Columns.Item("tax_gluuid").Visible = False

        dgwPOdetails.Columns.Add("serialctrl", "Serial Ctrl")
        dgwPOdetails.Columns.Item("serialctrl").Width = 50
        dgwPOdetails.Columns.Item("serialctrl").Visible = True

        dgwPOdetails.Columns.Add("receive", "Receive")
        dgwPOdetails.Columns.Item("receive").Width = 50
        dgwPOdetails.Columns.Item("receive").Visible = True

        dgwPOdetails.Columns.Add("serial", "serial")
        dgwPOdetails.Columns.Item("serial").Visible = False

        dgwPOdetails.Columns.Add("mfgExpiry", "MFG Expiry")
        dgwPOdetails.Columns.Item("mfgExpiry").Width = 50
        dgwPOdetails.Columns.Item("mfgExpiry").Visible = True

        dgwPOdetails.Columns.Add("customExpiry", "Custom Expiry")
        dgwPOdetails.Columns.Item("customExpiry").Width = 50
        dgwPOdetails.Columns.Item("customExpiry").Visible = True

    End Sub

    ''' <summary>
    ''' Fetches the order into the form-level po, fills the header controls from it, and then loads
    ''' its detail lines by po.pouuid instead of by the argument.
    ''' </summary>
    Private Sub populatePO(selectedPOuuid As String)
        po = po_cls.getPO(selectedPOuuid)

        populatePOToTextbox(po)

        populatePODtlToGV(po.pouuid)
    End Sub

    ''' <summary>
    ''' Commits the item entry fields to dgwPOdetails. Any change disables receiving until the order
    ''' is saved again.
    ''' </summary>
    Private Sub btnInsert_Click(sender As Object, e As EventArgs)
        gbReceiveItem.Enabled = False
        gbReceiveItem.Text = "Receive Information (Please Save PO and click receive from PO list)"
        Dim taxType As String = ""
        ' Combines the two tax combos into one label. For example, "%" with "incl" gives
        ' "Inclusive Percentage" and "Amt" with "excl" gives "Amount". Any other combination,
        ' including an empty combo, leaves taxType as "".
        If cboTaxType.Text = "%" And cboTaxValueType.Text = "excl" Then
            taxType = "Percentage"
        ElseIf cboTaxType.Text = "%" And cboTaxValueType.Text = "incl" Then
            taxType = "Inclusive Percentage"
        ElseIf cboTaxType.Text = "Amt" And cboTaxValueType.Text = "excl" Then
            taxType = "Amount"
        ElseIf cboTaxType.Text = "Amt" And cboTaxValueType.Text = "incl" Then
            taxType = "Inclusive Amount"
        End If


        ' The button caption acts as the mode. "Update" overwrites the grid's current row,
        ' "Insert" appends a row, and any other caption changes no row.
        If btnInsert.Text = "Update" Then
            dgwPOdetails.Item("invglacct", dgwPOdetails.CurrentRow.Index).Value = txtinvglacct.Text
            dgwPOdetails.Item("itemcode", dgwPOdetails.CurrentRow.Index).Value = txtItemCode.Text
            dgwPOdetails.Item("itemuuid", dgwPOdetails.CurrentRow.Index).Value = txtItemCode.Tag
            dgwPOdetails.Item("unitprice", dgwPOdetails.CurrentRow.Index).Value = txtUPrice.Text
            dgwPOdetails.Item("itemdesc", dgwPOdetails.CurrentRow.Index).Value = txtDesc.Text
            dgwPOdetails.Item("qty", dgwPOdetails.CurrentRow.Index).Value = txtQty.Text
            dgwPOdetails.Item("unituuid", dgwPOdetails.CurrentRow.Index).Value = txtUnit.Tag
            dgwPOdetails.Item("unitname", dgwPOdetails.CurrentRow.Index).Value = txtUnit.Text
            dgwPOdetails.Item("received", dgwPOdetails.CurrentRow.Index).Value = txtReceived.Text
            ' Val reads the leading number and yields 0 for text that is not numeric. A price of
            ' "12.50" and a quantity of "4" give a subtotal of 50, while a quantity of "abc" gives
            ' 0.
            dgwPOdetails.Item("subtotal", dgwPOdetails.CurrentRow.Index).Value = Val(txtUPrice.Text) * Val(txtQty.Text)
            dgwPOdetails.Item("taxcodeuuid", dgwPOdetails.CurrentRow.Index).Value = cboTaxCode.SelectedValue
            dgwPOdetails.Item("taxcode", dgwPOdetails.CurrentRow.Index).Value = cboTaxCode.Text
            dgwPOdetails.Item("tax_amount", dgwPOdetails.CurrentRow.Index).Value = Val(txtItemDtlTax.Text)
            dgwPOdetails.Item("tax_value", dgwPOdetails.CurrentRow.Index).Value = Val(txtTaxedAmt.Text)
            dgwPOdetails.Item("tax_type", dgwPOdetails.CurrentRow.Index).Value = taxType
            dgwPOdetails.Item("taxType", dgwPOdetails.CurrentRow.Index).Value = cboTaxType.Text
            dgwPOdetails.Item("taxValueType", dgwPOdetails.CurrentRow.Index).Value = cboTaxValueType.Text
            dgwPOdetails.Item("tax_gluuid", dgwPOdetails.CurrentRow.Index).Value = txtTaxableAmount.Tag
            dgwPOdetails.Item("serialctrl", dgwPOdetails.CurrentRow.Index).Value = txtSerialCtrl.Text

        ElseIf btnInsert.Text = "Insert" Then
            ' The values are placed by position, so their order must follow the grid's column
            ' order. The first entry, "0", fills the No column, and the empty second entry leaves
            ' podtluuid blank for a line not yet saved.
            Dim itemDetail() As String = {"0", "", txtinvglacct.Text, txtItemCode.Tag, txtItemCode.Text, txtDesc.Text, txtQty.Text, txtUnit.Tag, txtUnit.Text, txtReceived.Text, txtUPrice.Text, Val(txtUPrice.Text) * Val(txtQty.Text), cboTaxCode.SelectedValue, cboTaxCode.Text, Val(txtItemDtlTax.Text), Val(txtTaxedAmt.Text), taxType, cboTaxType.Text, cboTaxValueType.Text, txtTaxableAmount.Tag, txtSerialCtrl.Text, "0", "", "", ""}
            dgwPOdetails.Rows.Add(itemDetail)
        End If

        ' After either branch, this raises the Clear button's Click event and then calls reNumber.
        btnClear.PerformClick()
        reNumber()
        Exit Sub

    End Sub

End Class
