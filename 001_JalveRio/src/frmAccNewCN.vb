' Drives a credit note entry window made of a header and a grid of detail lines. The header holds
' the number, date, customer, address, currency and linked invoice. The grid is bound to the
' "cndtl" table of a DataSet returned by clsReportDB for the "Credit Note" source, with a "cn"
' header table beside it. Load either fills the header from an existing note or starts a blank one
' through clearCN and newCN, then loads price-list, option, serial and tax-code tables into the
' shared sysDS and lays out the grid. Lines are added through the price-list suggest box or the
' charge buttons, each running populateItem, then itemToCNDtl, then calcCNDtl, which recomputes
' that line and refreshes the header totals. tsBtnSave updates an existing note, while
' tsSaveasNewCN always builds a fresh creditmemo; both turn each "cndtl" row into a creditmemodtl
' and hand the array to clsCreditNote.saveCN.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports System.Management
Imports System.Drawing.Printing
Imports System.Threading
Imports ixlavel

''' <summary>
''' Window for a single credit note. Callers set the public selection fields before showing it, and
''' FormClosing clears them again so the next showing starts blank.
''' </summary>
Public Class frmAccNewCN

    ''' <summary>
    ''' Key of the credit note to open. Load reads it to choose between the edit path and the new
    ''' path, and both preview menus refuse to print while it is empty.
    ''' </summary>
    Public selectedCNuuid As String = ""
    ''' <summary>
    ''' Cleared together with the other public selections on closing and on Clear.
    ''' </summary>
    Public selectedQuoteuuid As String = ""
    Public selectedQuoteno As String = ""
    ''' <summary>
    ''' Cleared on closing and on Clear so that contacts chosen for one note do not carry over to
    ''' the next.
    ''' </summary>
    Public selectedContactsuuid As New ArrayList
    ''' <summary>
    ''' Flag polled by closeFormTimer_tick; when it is set, the next tick resets it, stops the timer
    ''' and closes the window.
    ''' </summary>
    Private closeForm As Boolean = False
    Private closeFormTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Quotation and quotation detail slots of this form.
    ''' </summary>
    Private selected_quote As quotation
    Private selected_quotedtl As quotationdetail
    Private populatingDebtorTerms As Boolean = False
    ''' <summary>
    ''' Data access for credit notes: next number, load, save and delete all go through this
    ''' instance.
    ''' </summary>
    Private cn_cls As New clsCreditNote
    ''' <summary>
    ''' Supplies the currency and location lists and the currency rate that every local-amount
    ''' calculation multiplies by.
    ''' </summary>
    Private invoice_cls As New clsInvoice
    Private populatingServiceBy As Boolean

    ''' <summary>
    ''' Header being edited. It is Nothing after clearCN, and tsBtnSave treats Nothing, or an empty
    ''' cnuuid, as "not saved yet" and sends the user to Save as New.
    ''' </summary>
    Private selected_CN As creditmemo
    ''' <summary>
    ''' Detail line and inventory item currently picked; btnClear and clearCN both reset them to
    ''' Nothing.
    ''' </summary>
    Private selected_invdtl As clsInvoice.invDtl
    Private selected_item As clsInventory3x.item
    Private tax_cls As New clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)

    ''' <summary>
    ''' Lets the user pick a customer in the search dialog, then copies the name, key, contact
    ''' person and a joined address into the header.
    ''' </summary>
    Private Sub btnSearchCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchCustomer.Click


        ' The dialog is shown as the default instance, so its result fields are read back from
        ' that same instance after it closes.
        frmSearchCustomer3x.ShowDialog()

        txtCustomer.Text = frmSearchCustomer3x.customername
        txtCustomer.Tag = frmSearchCustomer3x.customeruuid

        ' Resetting the dialog's outputs keeps a later cancel from returning this customer again.
        frmSearchCustomer3x.customername = ""
        frmSearchCustomer3x.customeruuid = ""

        Dim r As DataRowView
        ' Focused row of the search grid; it is Nothing when nothing was focused, and in that case
        ' the address boxes keep their current text.
        r = frmSearchCustomer3x.focusRW
        'check alternate
        If Not r Is Nothing Then
            ' Assigned without ToString, so the row must carry a value in contact_person.
            Me.txtAttn.Text = r.Item("contact_person")

            Me.txtAddLine1.Text = r.Item("add1").ToString
            Me.txtAddLine2.Text = r.Item("add2").ToString
            Dim addline3 As String = r.Item("add3").ToString
            If Not r.Item("add4").ToString = "" Then
                If Not addline3 = "" Then
                    addline3 = addline3 & ", "
                End If
                addline3 = addline3 & r.Item("add4").ToString
            End If
            If Not r.Item("postcode").ToString = "" Then
                If Not addline3 = "" Then
                    addline3 = addline3 & ", "
                End If
                addline3 = addline3 & r.Item("postcode").ToString
            End If
            If Not r.Item("city").ToString = "" Then
                If Not addline3 = "" Then
                    addline3 = addline3 & ", "
                End If
                addline3 = addline3 & r.Item("city").ToString
            End If
            If Not r.Item("state").ToString = "" Then
                If Not addline3 = "" Then
                    addline3 = addline3 & ", "
                End If
                addline3 = addline3 & r.Item("state").ToString
            End If
            ' Empty when all five parts are empty.
            Me.txtAddLine3.Text = addline3

        End If


    End Sub

    ''' <summary>
    ''' Restores the saved window layout, fills the header for an existing note or starts a new one,
    ''' loads the lookup tables into sysDS, binds the detail grid and lays out its columns.
    ''' </summary>
    Private Sub frmAccNewCN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Follows the application-wide top-most setting.
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim cmd As SqlClient.SqlCommand
        Dim invDs As genDS
        cmd = DB.getlzcmd
        cmd.Connection.Open()
        Dim frm_name As String = "frmAccNewCN"
        ' Per-form window settings are stored in frm_setting under the form name. When no row
        ' exists, the designer size stays in place.
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm_name & "'"
        Dim rd As SqlClient.SqlDataReader
        rd = cmd.ExecuteReader
        If rd.Read = True Then
            Dim windows_state As Integer = rd.Item("windows_state")
            ' The stored integer is cast straight to FormWindowState.
            Me.WindowState() = windows_state
            Me.Width = rd.Item("frm_width")
            Me.Height = rd.Item("frm_height")

        End If
        rd.Close()
        cmd.Connection.Close()

        ' Edit path: a non-empty key loads the stored note through getCN and copies its header
        ' fields into the controls.
        If Not selectedCNuuid = "" Then
            selected_CN = cn_cls.getCN(selectedCNuuid)
            txtCNNo.Text = selected_CN.cnno
            dtpCNDate.Value = selected_CN.cndate
            Me.txtCustomer.Tag = selected_CN.customeruuid
            Me.txtCustomer.Text = selected_CN.comname
            ' Shows the stored total as text. calcCNDtl overwrites it once any line is
            ' recalculated.
            txtCNNett.Text = selected_CN.totalamount
            cboCurrency.SelectedValue = selected_CN.currencyuuid
            leInvoice.EditValue = selected_CN.invoiceuuid
            txtAttn.Text = selected_CN.attn
            txtAddLine1.Text = selected_CN.add1
            txtAddLine2.Text = selected_CN.add2
            txtAddLine3.Text = selected_CN.add3


        Else

            ' New path. clearCN and newCN both end by setting selected_CN to Nothing, so after
            ' this branch the check further down builds another creditmemo and clears again,
            ' leaving selected_CN as Nothing.
            selected_CN = New creditmemo
            Call clearCN()
            Call newCN()

        End If


        Dim repDB As New clsReportDB
        ' Price list rows feed the item suggest box. They are sorted by itemcode so the popup
        ' lists them in that order.
        Dim iplCMD As String = repDB.getDataTableSQL("Item Price List", "", "")
        invDs = New genDS(DB)
        ' Loaded into the shared sysDS under "Item Price List". The charge buttons later filter
        ' this same table by item and price key.
        invDs.loadTableSQL(sysDS, genDS.databaseType.welsalix, iplCMD, "Item Price List", True)
        sysDS.Tables("Item Price List").DefaultView.Sort = "itemcode ASC"

        ' The suggest box displays itemcode and returns priceuuid as its value.
        ' AcceptEditorTextAsNewValue lets typed text stand even when it matches no row.
        With glueItemName_suggest
            .Properties.DataSource = Nothing
            .Properties.DataSource = sysDS.Tables("Item Price List")
            .Properties.DisplayMember = "itemcode"
            .Properties.ValueMember = "priceuuid"
            ' Contains filtering plus the immediate popup narrows the list while the user types
            ' any part of a code.
            .Properties.PopupFilterMode = PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
        End With

        gvItemName_suggest.RefreshData()
        gvItemName_suggest.OptionsView.ShowAutoFilterRow = True
        gvItemName_suggest.OptionsView.RowAutoHeight = True
        ' Hides every column, then shows only the price-list fields useful for picking a line. It
        ' also keeps all of them out of the column customization form.
        For Each c As DevExpress.XtraGrid.Columns.GridColumn In gvItemName_suggest.Columns
            c.Visible = False
            c.OptionsColumn.ShowInCustomizationForm = False
            Select Case c.FieldName
                Case "itemcode"
                    c.Width = 300
                    c.Visible = True
                Case "price"
                    c.Visible = True
                Case "GLacc"
                    c.Visible = True
                Case "category_desc"
                    c.Visible = True
                    c.Caption = "Mem. Category"
                Case "qty"
                    c.Visible = True
                Case "qtyto"
                    c.Visible = True
                Case "effective_fr"
                    c.Visible = True
                Case "effective_to"
                    c.Visible = True
            End Select
        Next

        ' Option and serial lists are loaded into sysDS under "ItemOptionList" and
        ' "ItemSerialList".
        Dim strCmd As String = repDB.getDataTableSQL("Item Option List", "", "")
        invDs.loadTableSQL(sysDS, genDS.databaseType.welsalix, strCmd, "ItemOptionList", False)

        Dim strCmdSerial As String = repDB.getDataTableSQL("Item Serial List", "", "")
        invDs.loadTableSQL(sysDS, genDS.databaseType.welsalix, strCmdSerial, "ItemSerialList", False)

        ' Fills the currency and location combos. The location combo is then set to the current
        ' branch.
        Call invoice_cls.populateCurrency(cboCurrency)
        Call invoice_cls.populateLoc(cboLocation)

        cboLocation.SelectedValue = WELSALIX3x.currentBranchUUID

        ' On the new path selected_CN is Nothing at this point, so a fresh creditmemo is created
        ' and cleared once more.
        If selected_CN Is Nothing Then
            selected_CN = New creditmemo
            Call clearCN()
        Else

            ' Edit path: the detail grid is bound to the "Credit Note" report data set for this
            ' note, showing its "cndtl" table.
            Dim cnDS As DataSet
            cnDS = repDB.getReportDataSource("Credit Note", selected_CN.cnuuid, "", Nothing, "")
            gcCNDtl.DataSource = cnDS
            gcCNDtl.DataMember = "cndtl"

        End If

        ' Runs after the grid is bound so that the columns exist to be captioned and ordered.
        Call layoutCNDtl()
        ' Fills the invoice lookup through an accounting helper built from the saved server
        ' settings.
        Dim AccTmp As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        AccTmp.populateInvoice(leInvoice, "")

    End Sub

    ''' <summary>
    ''' Recomputes one detail row and then the header totals. subtotal is uprice × itemqty.
    ''' "Percentage" adds subtotal × rate / 100 as tax, "Amount" adds the rate as a flat tax, and
    ''' "Inclusive Percentage" keeps total equal to subtotal. Any other tax_type leaves tax_value
    ''' and total unchanged.
    ''' </summary>
    Private Sub calcCNDtl(ByVal dr As DataRow)
        If dr Is Nothing Then
            Exit Sub
        End If

        ' For example, uprice 25 and itemqty 4 give a subtotal of 100.
        Dim subtotal As Double = dr.Item("uprice") * dr.Item("itemqty")
        dr.Item("subtotal") = subtotal
        Dim amount As Double = subtotal
        Dim curr_rate As Double
        Dim tax_amount As Double
        Dim total As Double = 0

        tax_amount = dr.Item("tax_amount")
        ' With a subtotal of 100 and tax_amount 6: "Percentage" stores tax_value 6 and total 106,
        ' and "Amount" stores tax_value 6 and total 106 as well.
        If dr.Item("tax_type").ToString = "Percentage" Then
            dr.Item("tax_value") = amount * tax_amount / 100
            total = amount + dr.Item("tax_value")
            dr.Item("total") = total
        ElseIf dr.Item("tax_type").ToString = "Inclusive Percentage" Then
            ' Stores subtotal / (1 + rate/100), so a subtotal of 110 at rate 10 gives 100, while
            ' total stays 110.
            dr.Item("tax_value") = amount / (1 + tax_amount / 100)
            total = amount
            dr.Item("total") = total
        ElseIf dr.Item("tax_type").ToString = "Amount" Then
            dr.Item("tax_value") = tax_amount
            total = amount + tax_amount
            dr.Item("total") = total
        End If

        ' The header total is the sum of subtotals across the grid, so tax_value and total do not
        ' enter it.
        txttotal.Text = getGrandTotalBeforeExtraDiscount()
        ' The nett is that sum shown with two decimals, and the local amount is the nett times the
        ' selected currency's rate. For example, 100 at rate 4.2 gives 420.
        txtCNNett.Text = Val(txttotal.Text).ToString("0.00")
        curr_rate = invoice_cls.getCurrencyRate(cboCurrency.SelectedValue)
        txtCNNettLocal.Text = Val(txtCNNett.Text) * curr_rate

    End Sub

    ''' <summary>
    ''' Sums the subtotal of each row the grid view currently lists. Handles that return no data row
    ''' are skipped, and empty or null subtotals count as 0 through Val.
    ''' </summary>
    Private Function getGrandTotalBeforeExtraDiscount() As Double
        Dim total As Double = 0
        Dim dr As DataRow

        For i = 0 To gvCNDtl.RowCount - 1
            dr = gvCNDtl.GetDataRow(i)
            If Not dr Is Nothing Then
                total += Val(dr.Item("subtotal").ToString)
            End If
        Next

        Return total
    End Function

    ''' <summary>
    ''' Runs after any cell edit and recalculates only the focused row, which also refreshes the
    ''' header totals.
    ''' </summary>
    Private Sub calcInvDtl()
        Dim dr As DataRow
        Dim total As Double = 0


        dr = gvCNDtl.GetDataRow(gvCNDtl.FocusedRowHandle)
        Call calcCNDtl(dr)

        Dim serviceCharge As Double
        Dim roundingTotal As Double
    End Sub

    ''' <summary>
    ''' Line net for an invoice detail: qtyprice × quantity, less a discount only when the discount
    ''' is above zero. For example, 10 × 3 = 30; an "Amount" discount of 2 per unit gives 24, and a
    ''' "Percentage" discount of 10 gives 27.
    ''' </summary>
    Private Function calcUnitNet(ByVal _invdtl As clsInvoice.invDtl) As Double
        Dim i As Double = 0


        i = _invdtl.qtyprice * _invdtl.quantity

        If _invdtl.discount > 0 Then
            If _invdtl.discounttype = "Amount" Then
                i -= (_invdtl.discount * _invdtl.quantity)
            ElseIf _invdtl.discounttype = "Percentage" Then
                i -= (i) * (_invdtl.discount / 100)
            End If
        End If

        Return i

    End Function

    ''' <summary>
    ''' Drops the current detail and item selection and blanks the manufacturing code and tax adjust
    ''' boxes. The grid itself is left as it is.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        selected_invdtl = Nothing
        selected_item = Nothing
        txtMfgCode.Text = ""
        txtTaxAdjust.Text = ""
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click

    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click


    End Sub

    ''' <summary>
    ''' Closes the window from a timer tick once closeForm has been set. It resets the flag and
    ''' stops the timer first so the close happens only once.
    ''' </summary>
    Private Sub closeFormTimer_tick(ByVal sender As Object, ByVal e As System.EventArgs)
        If closeForm = True Then
            closeForm = False
            closeFormTimer.Stop()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Copies customer, total, currency and address key from a quotation into the header. The
    ''' company name is looked up from the customer key.
    ''' </summary>
    Private Sub populateQuotationToTextBox(ByVal q As quotation)
        txtCustomer.Tag = q.customeruuid
        txtCustomer.Text = contact_dll.getComName(q.customeruuid)
        txtCNNett.Text = q.totalamount
        cboCurrency.SelectedValue = q.currenciesuuid
        btnCustAddress.Tag = q.custaddruuid

    End Sub

    ''' <summary>
    ''' Puts the header into the blank "new" state. The next possible number from
    ''' getnewCreditNoteNo(False) is shown in a label, while the number box reads
    ''' "&lt;&lt;New&gt;&gt;" and stays read-only because the custom-number box is unchecked.
    ''' </summary>
    Private Sub clearCN()

        ' Leaving selected_CN as Nothing is what makes tsBtnSave refuse until the note is saved as
        ' new.
        selected_CN = Nothing
        selected_invdtl = Nothing
        selected_item = Nothing

        Dim newCNno As String = cn_cls.getnewCreditNoteNo(False)

        lblNextPossibleCN.Visible = True
        lblNextPossibleCN.Text = newCNno


        txtCNNo.Text = "<<New>>"
        chkCustomCNNo.Checked = False

        txtCustomer.Text = ""
        txtCustomer.Tag = ""
        txtMfgCode.Text = ""
        dtpCNDate.Value = Date.Now
        txttotal.Text = "0"
        txtCNNett.Text = "0"
        txtCNNettLocal.Text = "0"
        btnCustAddress.Tag = ""
        txtAddLine1.Text = ""
        txtAddLine2.Text = ""
        txtAddLine3.Text = ""
        ' The later assignments win: the manufacturing code box ends as "0" and the three total
        ' boxes end empty.
        txtMfgCode.Text = "0"
        txttotal.Text = ""
        txtCNNett.Text = ""
        txtCNNettLocal.Text = ""

    End Sub

    ''' <summary>
    ''' Opens the alternate-address picker for the chosen customer, preselecting the address key
    ''' held in the button's Tag, and writes the chosen key and three lines back.
    ''' </summary>
    Private Sub btnCustAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustAddress.Click

        ' Without a customer key there is nothing to look up addresses for.
        If txtCustomer.Tag = "" Then
            MsgBox("Please select a customer first")
            Exit Sub
        End If

        frmSearchCustAddress.customeruuid = txtCustomer.Tag
        frmSearchCustAddress.selectedAltAddressuuid = btnCustAddress.Tag
        frmSearchCustAddress.ShowDialog()

        btnCustAddress.Tag = frmSearchCustAddress.selectedAltAddressuuid
        txtAddLine1.Text = frmSearchCustAddress.addressLine1
        txtAddLine2.Text = frmSearchCustAddress.addressLine2
        txtAddLine3.Text = frmSearchCustAddress.addressLine3

    End Sub

    Private Sub txtSurcharge_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    Private Sub txtTax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Opens a stored credit note by key. It fills a creditmemo from the first "cn" row, shows the
    ''' header, binds the grid to the same data set and recalculates each line so the totals match.
    ''' </summary>
    Public Sub openCN(ByVal cnuuid As String)
        Dim cn As New creditmemo
        Dim dt As DataTable

        Dim ds As DataSet

        Dim repDB As New clsReportDB
        ds = repDB.getReportDataSource("Credit Note", cnuuid, "", Nothing, "")
        dt = ds.Tables("cn")
        ' Each column is assigned without a null check, so every listed column must carry a value.
        ' With no header row, cn keeps the values of a new creditmemo.
        If dt.Rows.Count > 0 Then
            cn.companyid = dt.Rows(0).Item("companyid")
            cn.branchuuid = dt.Rows(0).Item("branchuuid")
            cn.cnuuid = dt.Rows(0).Item("cnuuid")
            cn.cnno = dt.Rows(0).Item("cnno")
            cn.cndate = dt.Rows(0).Item("cndate")
            cn.invoiceno = dt.Rows(0).Item("invoiceno")
            cn.invoiceuuid = dt.Rows(0).Item("invoiceuuid")
            cn.customeruuid = dt.Rows(0).Item("customeruuid")
            cn.totalamount = dt.Rows(0).Item("totalamount")
            cn.salesperson = dt.Rows(0).Item("salesperson")
            cn.currency_id = dt.Rows(0).Item("currency_id")
            cn.currencyrate = dt.Rows(0).Item("currencyrate")
            cn.currencyuuid = dt.Rows(0).Item("currencyuuid")
            cn.termid = dt.Rows(0).Item("termid")
            cn.attn = dt.Rows(0).Item("attn")
            cn.cntype = dt.Rows(0).Item("cntype")
            cn.refund = dt.Rows(0).Item("refund")
            cn.note = dt.Rows(0).Item("note")
            cn.cncategory = dt.Rows(0).Item("cncategory")
            cn.refdtluuid = dt.Rows(0).Item("refdtluuid")
            cn.itemuuid = dt.Rows(0).Item("itemuuid")
            cn.itemqty = dt.Rows(0).Item("itemqty")
            cn.datedelete = dt.Rows(0).Item("datedelete")
            cn.datecreation = dt.Rows(0).Item("datecreation")
            cn.dateupdate = dt.Rows(0).Item("dateupdate")
            cn.insertby = dt.Rows(0).Item("insertby")
            cn.updateby = dt.Rows(0).Item("updateby")
            cn.comname = dt.Rows(0).Item("comname")

        End If

        selected_CN = cn
        ' An existing note has its own number, so the next-number hint is hidden.
        lblNextPossibleCN.Visible = False

        Call invoice_cls.populateCurrency(cboCurrency)

        txtCNNo.Text = selected_CN.cnno
        dtpCNDate.Value = selected_CN.cndate
        Me.txtCustomer.Text = selected_CN.comname
        Me.txtCustomer.Tag = selected_CN.customeruuid
        Me.cboCurrency.SelectedValue = selected_CN.currencyuuid
        txtAddLine1.Text = selected_CN.add1
        txtAddLine2.Text = selected_CN.add2
        txtAddLine3.Text = selected_CN.add3
        txtDescription.Text = selected_CN.note

        gcCNDtl.DataSource = ds
        gcCNDtl.DataMember = "cndtl"
        Dim dr As DataRow

        ' Recalculating each row rewrites subtotal, tax_value and total from uprice, itemqty and
        ' the tax fields, and leaves the header totals for the whole grid.
        For i = 0 To gvCNDtl.RowCount - 1
            dr = gvCNDtl.GetDataRow(i)
            Call calcCNDtl(dr)
        Next

    End Sub

    ''' <summary>
    ''' Starts a new note. It checks the expiry flag, binds the grid to an empty "Credit Note" data
    ''' set and ends in clearCN.
    ''' </summary>
    Public Sub newCN()
        Dim repDB As clsReportDB
        Dim ds As DataSet
        Dim dt As DataTable
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' The empty key makes the next two checks always take their branch.
        selected_CN = New creditmemo
        selected_CN.cnuuid = ""

        If selected_CN.cnuuid = "" Then
            Dim creditmemoNo As String = cn_cls.getnewCreditNoteNo(False)
            txtCNNo.Text = creditmemoNo
        End If

        repDB = New clsReportDB

        ' Requested with an empty key, so the returned tables give the grid its columns for new
        ' lines.
        ds = repDB.getReportDataSource("Credit Note", selected_CN.cnuuid, "", Nothing, "")

        gcCNDtl.DataSource = ds
        dt = ds.Tables("cn")
        ' itemToCNDtl copies cnuuid from row 0 of "cn" into each new line. A placeholder header
        ' row with an empty key is added so that read has a row to find.
        If dt.Rows.Count = 0 Then
            Dim dr As DataRow
            dr = dt.NewRow
            dr("cnuuid") = ""
            dt.Rows.Add(dr)
        End If
        gcCNDtl.DataMember = "cndtl"
        selected_CN.cnuuid = ""
        If selected_CN.cnuuid = "" Then
            ' clearCN replaces the number fetched above with "<<New>>" and sets selected_CN back
            ' to Nothing.
            Call clearCN()
        End If
    End Sub

    ''' <summary>
    ''' Sets captions, order and sum footers for the detail grid, and attaches the tax-type combo
    ''' and the tax-code lookup editors.
    ''' </summary>
    Private Sub layoutCNDtl()
        Dim repDB As clsReportDB
        Dim strCmd As String
        Dim invDs As genDS
        Dim priceTypeCombo As New RepositoryItemComboBox
        'discounttype
        For Each c As DevExpress.XtraGrid.Columns.GridColumn In gvCNDtl.Columns
            Dim index As Integer
            ' Every column starts hidden. Only those switched on below are shown, so any column
            ' added later stays hidden until it is listed here.
            c.Visible = False
            'set column Captions
            Select Case c.FieldName
                ' Select Case runs only the first matching arm, so unitname keeps its index and
                ' stays hidden.
                Case "unitname"
                    index = 1 ' gridview suppose to have unitname column. visibility to false is to remove from quick customization
                Case "itemcode"
                    c.Caption = "Item"
                    c.Visible = True
                    c.VisibleIndex = 0
                Case "description"
                    c.Caption = "Description"
                    c.Visible = True
                    c.VisibleIndex = 1
                Case "itemqty"
                    c.Caption = "Qty"
                    c.Visible = True
                    c.VisibleIndex = 2
                    ' Footer sums are shown with two decimals for quantity, subtotal, tax and
                    ' total.
                    c.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "itemqty", "{0:n2}")
                Case "unitname"
                    c.Caption = "Unitname"
                    c.Visible = True
                    c.VisibleIndex = 3
                Case "uprice"
                    c.Caption = "Price"
                    c.Visible = True
                    c.VisibleIndex = 4
                Case "subtotal"
                    c.Caption = "sub Total"
                    c.Visible = True
                    c.VisibleIndex = 5
                    c.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "subtotal", "{0:n2}")
                ' tax_amount and tax_type get positions but are not made visible.
                Case "tax_amount"
                    c.Caption = "Tax"
                    c.VisibleIndex = 9
                Case "tax_type"
                    c.Caption = "Tax Type"
                    c.VisibleIndex = 10
                Case "tax_value"
                    c.Caption = "Taxed"
                    c.Visible = True
                    c.VisibleIndex = 11
                    c.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "tax_value", "{0:n2}")
                Case "tax_code"
                    c.Caption = "Tax Code"
                    c.Visible = True
                    c.VisibleIndex = 13
                Case "total"
                    c.Caption = "Total"
                    c.Visible = True
                    c.VisibleIndex = 14
                    c.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "total", "{0:n2}")

            End Select

        Next

        ' The tax_type editor offers only "Amount" and "Percentage". calcCNDtl also handles
        ' "Inclusive Percentage" when a row already holds it.
        priceTypeCombo.Items.Add("Amount")
        priceTypeCombo.Items.Add("Percentage")
        priceTypeCombo.Name = "discounttype"
        priceTypeCombo.NullText = ""
        gvCNDtl.Columns("tax_type").ColumnEdit = priceTypeCombo

        repDB = New clsReportDB

        invDs = New genDS(DB)


        ''tax code
        strCmd = repDB.getDataTableSQL("Tax Code List", "", "")
        ' Tax codes are loaded into sysDS as "TaxCodeList". The lookup shows only the code text
        ' and stores taxcodeuuid in the row.
        invDs.loadTableSQL(sysDS, genDS.databaseType.welsalix, strCmd, "TaxCodeList", False)

        Dim taxCodeCombo As New RepositoryItemLookUpEdit
        taxCodeCombo.DataSource = sysDS.Tables("TaxCodeList")
        taxCodeCombo.DisplayMember = "taxcode"
        taxCodeCombo.ValueMember = "taxcodeuuid"
        taxCodeCombo.Name = "taxcode"
        taxCodeCombo.PopulateColumns()
        For Each c As DevExpress.XtraEditors.Controls.LookUpColumnInfo In taxCodeCombo.Columns
            c.Visible = False
            Select Case c.FieldName
                Case "taxcode"
                    c.Visible = True
            End Select
        Next

        taxCodeCombo.NullText = ""
        gvCNDtl.Columns("tax_code").ColumnEdit = taxCodeCombo

    End Sub

    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        Call newCN()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, deletes the current note by its key and closes the window.
    ''' </summary>
    Private Sub DelteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelteToolStripMenuItem.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim result As MsgBoxResult = MsgBox("Are you sure to delete the selected CN?", vbYesNo)
        If result = MsgBoxResult.Yes Then
            ' Uses the loaded header, so this needs selected_CN to be set.
            Dim cn As creditmemo = selected_CN

            cn_cls.deleteCN(cn.cnuuid)
            Me.Close()

        End If

    End Sub

    Private Sub txtExtraDiscount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Runs the same path as the Save button after the expiry check.
    ''' </summary>
    Private Sub UpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateToolStripMenuItem.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Call tsBtnSave.PerformClick()

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then runs the same deleteCN call as Delete and closes the window.
    ''' </summary>
    Private Sub VoidToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VoidToolStripMenuItem.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim result As MsgBoxResult = MsgBox("Are you sure to void the selected invoice?", vbYesNo)
        If result = MsgBoxResult.Yes Then
            Dim cn As creditmemo = selected_CN

            cn_cls.deleteCN(cn.cnuuid)
            Me.Close()

        End If
    End Sub


    ''' <summary>
    ''' Builds an A4 text layout for selectedCNuuid through the receipt printer helper and shows it
    ''' in the preview form.
    ''' </summary>
    Private Sub PrintInvoiceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If selectedCNuuid = "" Then
            MsgBox("Nothing to print")
            Exit Sub
        End If

        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)

        Dim strToPrint As String = ""
        strToPrint = rptPrinter.prepareInvoiceA4layout(selectedCNuuid, False)

        rptPrinter.g_dataToPrint = strToPrint
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint

        Dim margin As String = WELSALIXAdmin3x.varPrinterA4LeftMargin
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()
        frmReportPreview.ShowDialog()

    End Sub

    ''' <summary>
    ''' Checks that a line is focused, then recalculates the rows of the data set's "invoice" table
    ''' whose invdtluuid matches the focused line.
    ''' </summary>
    Private Sub btnSearchSerial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchSerial.Click

        Dim dr As DataRow = Me.gvCNDtl.GetFocusedDataRow
        ' With no focused line, a short message closes itself after 800 ms.
        If dr Is Nothing Then

            Dim msg As New frmTopMsgBox
            msg.Timer_autooff.Interval = 800
            msg.Timer_autooff.Enabled = True
            msg.Label1.Text = "No Serial Available"
            msg.Label1.Visible = True
            msg.ShowDialog()
            Exit Sub

        End If


        Dim dtluuid As String = dr.Item("invdtluuid").ToString
        Dim itemuuid As String
        itemuuid = dr.Item("itemuuid").ToString
        Dim priceuuid As String
        priceuuid = dr.Item("priceuuid").ToString
        Dim itmdtl As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, priceuuid, False)
        Dim ds As DataSet
        Dim dt As DataTable
        Dim r() As DataRow

        ' The grid source is cast to a DataSet, so the grid must be bound to one.
        ds = gcCNDtl.DataSource
        dt = ds.Tables("invoice")

        r = dt.Select("invdtluuid = '" & dtluuid & "'")
        For Each r2 As DataRow In r
            Call calcCNDtl(r2)
        Next

    End Sub

    ''' <summary>
    ''' Saves the window state and size, then resets the public selections and the header so the
    ''' next opening starts blank.
    ''' </summary>
    Private Sub frmAccNewInvoice_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim cmd As SqlClient.SqlCommand
        cmd = DB.getlzcmd
        cmd.Connection.Open()
        Dim frm_name As String = "frmAccNewInvoice"
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frm_name & "'"
        Dim rd As SqlClient.SqlDataReader
        rd = cmd.ExecuteReader
        Dim windows_state As Integer
        ' An existing settings row is updated; otherwise a new one is inserted.
        If rd.Read = True Then
            windows_state = rd.Item("windows_state")
            ' The reader is closed before the second command because one SqlClient connection
            ' cannot run another command while a reader is open on it.
            rd.Close()
            cmd.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frm_name & "'"
            cmd.ExecuteNonQuery()
        Else
            rd.Close()
            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height) values ('" & frm_name & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "')"
            cmd.ExecuteNonQuery()

        End If

        cmd.Connection.Close()

        ' Cleared here because callers set these before showing the form again.
        selectedCNuuid = ""
        selectedQuoteuuid = ""
        selectedQuoteno = ""
        selectedContactsuuid.Clear()

        Call clearCN()

    End Sub

    ''' <summary>
    ''' Only a checked custom-number box lets the user type the number; otherwise the box stays
    ''' read-only.
    ''' </summary>
    Private Sub chkCustomInvNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustomCNNo.CheckedChanged

        If chkCustomCNNo.Checked = True Then
            txtCNNo.ReadOnly = False
        Else
            txtCNNo.ReadOnly = True
        End If
    End Sub


    ''' <summary>
    ''' Saves changes to a note that already has a key. It copies the header from the controls,
    ''' converts each "cndtl" row with gvCNDtl_To_CNDTL and passes header and lines to saveCN.
    ''' </summary>
    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click

        ' The Nothing check comes first because the next condition uses And, which evaluates both
        ' sides, and would otherwise read cnuuid from Nothing.
        If selected_CN Is Nothing Then
            MsgBox("Please save as new CN")
            Exit Sub
        End If

        If Not selected_CN Is Nothing And selected_CN.cnuuid <> "" Then

            ' The stored number is replaced only when the user chose a custom number.
            If chkCustomCNNo.Checked = True Then
                selected_CN.cnno = txtCNNo.Text
            End If
            selected_CN.cndate = dtpCNDate.Value
            selected_CN.customeruuid = txtCustomer.Tag

            Dim curr_rate As Double
            curr_rate = invoice_cls.getCurrencyRate(cboCurrency.SelectedValue)
            ' The nett text comes from the last calcCNDtl run, so lines should be recalculated
            ' before saving.
            selected_CN.totalamount = txtCNNett.Text
            selected_CN.currencyrate = curr_rate
            selected_CN.currencyuuid = cboCurrency.SelectedValue
            selected_CN.invoiceno = Me.leInvoice.Text
            selected_CN.invoiceuuid = Me.leInvoice.EditValue
            selected_CN.attn = txtAttn.Text
            selected_CN.companyid = WELSALIX3x.companyid

            selected_CN.add1 = txtAddLine1.Text
            selected_CN.add2 = txtAddLine2.Text
            selected_CN.add3 = txtAddLine3.Text

            Dim ds As DataSet
            Dim dt As DataTable
            ds = gcCNDtl.DataSource

            dt = ds.Tables("cndtl")
            ' The array has one slot per row of the table, in table order.
            Dim cndtls(dt.Rows.Count - 1) As creditmemodtl
            Dim cndtl As creditmemodtl
            Dim dr As DataRow
            For index = 0 To dt.Rows.Count - 1
                dr = dt.Rows(index)
                cndtl = gvCNDtl_To_CNDTL(dr)
                cndtls(index) = cndtl
            Next

            Dim cn As creditmemo = cn_cls.saveCN(selected_CN, cndtls)
            MsgBox("CN updated")

        Else
            MsgBox("Please save as new CN")
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' Drops the current note's key and the public selections, then clears the header. After the
    ''' key is blanked the condition always holds, so clearCN always runs.
    ''' </summary>
    Private Sub tsBtnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnClear.Click
        If Not selected_CN Is Nothing Then
            selected_CN.cnuuid = ""
        End If
        selectedCNuuid = ""
        selectedQuoteuuid = ""
        selectedQuoteno = ""
        selectedContactsuuid.Clear()

        If selected_CN Is Nothing OrElse selected_CN.cnuuid = "" Then
            Call clearCN()
        End If

    End Sub

    ''' <summary>
    ''' Any cell edit recalculates the focused row and the header totals.
    ''' </summary>
    Private Sub gvinvDtl_CellValueChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvCNDtl.CellValueChanged
        Call calcInvDtl()
    End Sub

    Private Sub gvinvDtl_ColumnChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gvCNDtl.ColumnChanged


    End Sub
    ''' <summary>
    ''' Writes a 1-based row number into the indicator of each data row. For example, handle 0 shows
    ''' 1. Negative handles are skipped.
    ''' </summary>
    Private Sub gvinvDtl_CustomDrawRowIndicator(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvCNDtl.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            ' Paint row numbers in the indicator's Indicator area

            e.Info.DisplayText = e.RowHandle + 1

        End If
    End Sub

    ''' <summary>
    ''' Maps a serial row to an inventory barcode record; all three columns must be non-null.
    ''' </summary>
    Private Function gvInvDtl_To_serial(ByVal dr As DataRow) As clsInventory3x.inventory_barcode
        Dim serial As New clsInventory3x.inventory_barcode

        serial.serial = dr.Item("serial")
        serial.serialuuid = dr.Item("serialuuid")
        serial.dtluuid = dr.Item("dtluuid")

        Return serial

    End Function

    ''' <summary>
    ''' Maps an option row to a document option. Its company id comes from the current session, not
    ''' from the row.
    ''' </summary>
    Private Function gvInvDtl_To_option(ByVal dr As DataRow) As clsInvoice.doc_option
        Dim opt_cls As New clsInvoice.doc_option

        opt_cls.doc_op_uuid = dr.Item("doc_op_uuid")
        opt_cls.companyid = WELSALIX3x.companyid
        opt_cls.docuuid = dr.Item("docuuid")
        opt_cls.itemgroupuuid = dr.Item("itemgroupuuid")
        opt_cls.option_name = dr.Item("option_name")
        opt_cls.option_price = dr.Item("option_price")

        Return opt_cls

    End Function
    ''' <summary>
    ''' Turns one grid row into a creditmemodtl for saving. Text fields go through ToString so nulls
    ''' become empty strings, while numeric fields are assigned directly and need values in the row.
    ''' </summary>
    Private Function gvCNDtl_To_CNDTL(ByVal dr As DataRow) As creditmemodtl

        Dim cndtl As New creditmemodtl

        cndtl.creditmemodetailuuid = dr.Item("creditmemodetailuuid").ToString
        ' The company id is always taken from the current session.
        cndtl.companyid = WELSALIX3x.companyid
        cndtl.cnuuid = dr.Item("cnuuid").ToString
        cndtl.locuuid = dr.Item("locuuid").ToString
        cndtl.refdtluuid = dr.Item("refdtluuid").ToString
        cndtl.refno = dr.Item("refno").ToString
        cndtl.gluuid = dr.Item("gluuid").ToString
        cndtl.itemuuid = dr.Item("itemuuid").ToString
        cndtl.description = dr.Item("description").ToString
        cndtl.itemcode = dr.Item("itemcode").ToString
        cndtl.itemqty = dr.Item("itemqty")

        cndtl.uprice = dr.Item("uprice")
        cndtl.unituuid = dr.Item("unituuid").ToString
        cndtl.insertby = dr.Item("insertby")
        cndtl.tax_code = dr.Item("tax_code").ToString
        cndtl.tax_amount = dr.Item("tax_amount")
        cndtl.tax_value = dr.Item("tax_value")
        cndtl.tax_adjust = dr.Item("tax_adjust")
        cndtl.tax_type = dr.Item("tax_type").ToString
        cndtl.tax_gluuid = dr.Item("tax_gluuid").ToString
        cndtl.subtotal = dr.Item("subtotal")
        cndtl.total = dr.Item("total")

        Return cndtl

    End Function

    ''' <summary>
    ''' Adds a new "cndtl" row for the item, linked to the header key in row 0 of "cn". Tax fields
    ''' come from the item, and the row is run through calcCNDtl so subtotal, tax and header totals
    ''' are filled. The function always returns an empty string.
    ''' </summary>
    Private Function itemToCNDtl(ByVal i As clsInventory3x.item) As String
        ' Layout is suspended while the row is added and recalculated.
        gcCNDtl.SuspendLayout()

        Dim ds As DataSet
        Dim dt As DataTable
        ds = gcCNDtl.DataSource

        dt = ds.Tables("cndtl")

        Dim dr As DataRow
        dr = dt.NewRow

        Dim dtInvHdr As DataTable
        dtInvHdr = ds.Tables("cn")
        ' Needs at least one row in "cn"; newCN adds a placeholder for a new note.
        dr("cnuuid") = dtInvHdr.Rows(0).Item("cnuuid")

        dr("description") = i.desc
        dr("itemuuid") = i.itemuuid
        dr("unituuid") = i.unituuid
        dr("locuuid") = i.locuuid
        ' Quantity and price come from the price-list row, so quantity starts at that row's qty.
        dr("itemqty") = i.qty
        dr("uprice") = i.price
        dr("glaccuuid") = i.salesgl
        dr("insertby") = Val(WELSALIXAdmin3x.getAdminID)

        dr("itemcode") = i.name
        dr("tax_code") = i.tax_code
        dr("tax_amount") = i.tax_amount
        dr("tax_type") = i.tax_type
        dr("tax_gluuid") = i.tax_gluuid
        ' These start at zero so the row is valid until calcCNDtl fills them just after it is
        ' added.
        dr("tax_value") = 0
        dr("tax_adjust") = 0
        dr("subtotal") = 0
        dr("total") = 0

        dt.Rows.Add(dr)


        Call calcCNDtl(dr)

        gcCNDtl.ResumeLayout()

        Return ""

    End Function

    ''' <summary>
    ''' Builds an inventory item from a row of the price-list view. It adds live data from other
    ''' calls: average cost, stock on hand, a downloaded image, a barcode image and the item-set
    ''' row.
    ''' </summary>
    Private Function populateItem(ByVal dr As DataRowView) As clsInventory3x.item
        Dim i As New clsInventory3x.item


        Dim itmDtlCmd As SqlClient.SqlCommand

        i.name = dr.Item("itemcode").ToString
        i.nickname = dr.Item("nickname").ToString
        i.desc = dr.Item("itemdesc").ToString
        i.categoryuuid = dr.Item("categoryuuid").ToString
        i.itemuuid = dr.Item("itemuuid").ToString
        i.price = dr.Item("price").ToString
        i.price_type = dr.Item("price_type").ToString
        i.price_type_amount = Val(dr.Item("price_type_amount").ToString)

        ' A "Percentage of Total" price is that share of the current line subtotals. For example,
        ' lines totalling 200 at 10 give a price of 20.
        If i.price_type = "Percentage of Total" Then
            Dim total_b4_service_charge As Double = getGrandTotalBeforeExtraDiscount()
            i.price = (total_b4_service_charge * i.price_type_amount / 100)
        End If
        i.priceuuid = dr.Item("priceuuid").ToString

        i.costtype = dr.Item("costtype").ToString
        i.price_changable = Val(dr.Item("pricechangeable").ToString)
        i.price_title = dr.Item("price_title").ToString

        ' Average-cost items query the cost for the current location; the others take the list
        ' cost.
        If i.costtype = "Average Cost" Then
            i.cost = inventory3x_cls.getAverageCost(i.itemuuid, WELSALIX3x.locuuid)
        Else
            i.cost = dr.Item("cost").ToString
        End If

        i.payment_type = Val(dr.Item("payment_type_id").ToString)
        i.recurr_ini_act = dr.Item("initiate_actuuid").ToString
        i.recurr_expiry_act = dr.Item("expired_actuuid").ToString
        i.recurr_memcat_uuid = dr.Item("membercat_uuid").ToString
        i.allCategories = Val(dr.Item("allcategory").ToString)
        i.allBranches = Val(dr.Item("allbranch").ToString)
        i.salesAgentComm = Val(dr.Item("sales_agent_comm_entitle").ToString)
        i.max_commission = Val(dr.Item("max_commission").ToString)
        i.reorder = Val(dr.Item("reorder_level").ToString)
        i.max_level = Val(dr.Item("max_level").ToString)
        i.min_price = Val(dr.Item("min_price").ToString)

        i.physicalCheck = Val(dr.Item("physicalcheck").ToString)
        i.onhand = 0

        ' Stock on hand is fetched only for items flagged for physical check; the others keep 0.
        If i.physicalCheck = 1 Then
            i.onhand = inventory3x_cls.getOnHand(i.itemuuid)

        End If

        i.mfgcode = dr.Item("mfgcode").ToString
        i.serialctrl = Val(dr.Item("serial_ctrl").ToString)
        i.serialctrlOnline = Val(dr.Item("serial_ctrl_online").ToString)
        i.MfgExpiryCtrl = Val(dr.Item("mfg_expiry_ctrl").ToString)
        i.must_change_price = Val(dr.Item("must_change_price").ToString)
        i.must_change_qty = Val(dr.Item("must_change_qty").ToString)

        i.unituuid = dr.Item("usageunituuid").ToString
        i.unitName = dr.Item("unitname").ToString

        i.display = Val(dr.Item("display").ToString)
        i.batch = dr.Item("batch").ToString
        i.tax_code = dr.Item("tax_code").ToString

        i.imgLoc = ""
        If Not IsDBNull(dr.Item("inv_imagepath")) Then
            i.imgLoc = dr.Item("inv_imagepath").ToString
        End If

        i.pos_sequence = Val(dr.Item("pos_sequence").ToString)
        i.remark = dr.Item("typenote").ToString
        i.itemtype = dr.Item("typename").ToString
        i.itemtypeuuid = dr.Item("typeuuid").ToString
        i.consignment = Val(dr.Item("consignment").ToString)
        i.reloadCredit = Val(dr.Item("standard_price").ToString)
        i.redeemable = Val(dr.Item("redeemable").ToString)
        i.affiliate_model = dr.Item("affiliate_model").ToString
        i.propertiesid = Val(dr.Item("propertiesid").ToString)
        i.tax_type = dr.Item("tax_type").ToString
        i.tax_enabled = Val(dr.Item("tax_enabled").ToString)
        i.tax_amount = Val(dr.Item("tax_amount").ToString)
        i.barcodeSetName = dr.Item("barcode_set_name").ToString
        i.barcodeSet = dr.Item("barcodeuuid").ToString
        i.salesgl = dr.Item("salesgl").ToString
        i.purchasegl = dr.Item("purchasegl").ToString
        i.cogsgl = dr.Item("cogsgl").ToString
        i.status = dr.Item("status").ToString
        i.tax_gluuid = dr.Item("tax_gluuid").ToString
        i.itemBtnColour = dr.Item("item_btn_colour").ToString
        i.CustomExpiryCtrl = dr.Item("custom_expiry_ctrl").ToString
        i.customerCheck = Val(dr.Item("customer_check").ToString)
        i.qty_by_time = Val(dr.Item("qty_by_time").ToString)

        i.add_to_locker = Val(dr.Item("add_to_locker").ToString)
        i.auto_pettycash_out = Val(dr.Item("auto_pettycash_out").ToString)
        i.disc_qty_limit = Val(dr.Item("disc_qty_limit2").ToString)
        i.qty_limit = Val(dr.Item("qty_limit2").ToString)

        i.non_profit = Val(dr.Item("non_profit").ToString)
        i.auto_hide = Val(dr.Item("auto_hide").ToString)

        i.options_limit = Val(dr.Item("options_limit").ToString)
        i.must_service_by = Val(dr.Item("must_service_by").ToString)
        i.tourism_tax_enabled = Val(dr.Item("tourism_tax_enabled").ToString)
        i.tourism_tax_type = dr.Item("tourism_tax_type").ToString
        i.tourism_tax_amount = Val(dr.Item("tourism_tax_amount").ToString)
        i.tourism_tax_gluuid = dr.Item("tourism_tax_gluuid").ToString
        i.add_to_locker_days = Val(dr.Item("add_to_locker_days").ToString)
        i.price_type = dr.Item("price_type").ToString
        i.price_type_amount = Val(dr.Item("price_type_amount").ToString)

        ' A missing status is treated as "Active".
        If i.status = "" Then
            i.status = "Active"
        End If

        ' A non-empty image path outside an "\img\" folder is downloaded through the online API.
        ' The local path is then recorded and used.
        If Not i.imgLoc.Contains("\img\") And Not i.imgLoc = "" Then
            Dim downloadedFileName As String
            downloadedFileName = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_inv_file.php?itemuuid=" & i.itemuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, i.itemuuid, generalImgPath, False)

            WELSALIX3x.updateImagePath(downloadedFileName, i.itemuuid)
            i.imgLoc = downloadedFileName

        End If

        i.curr_code = dr.Item("curr_code").ToString

        ' Empty average cost and unit price fall back to 0. The other fields read without ToString
        ' need values in the row.
        If dr.Item("average_cost").ToString = "" Then
            i.average_cost = 0.0
        Else
            i.average_cost = dr.Item("average_cost")
        End If


        i.selling_unit = dr.Item("selling_unit").ToString

        i.qty = dr.Item("qty")
        i.qtyto = dr.Item("qtyto")


        If dr.Item("unit_price").ToString = "" Then
            i.unit_price = 0.0
        Else
            i.unit_price = dr.Item("unit_price")
        End If

        i.up_net = Val(dr.Item("up_net").ToString)
        i.currency = dr.Item("currency").ToString
        i.membership_category_uuid = dr.Item("membership_category_uuid").ToString
        i.allbranch = dr.Item("allbranch")
        i.allcategory = dr.Item("allcategory")


        i.pricechangeable = dr.Item("pricechangeable")

        i.effective_fr = dr.Item("effective_fr")
        i.effective_to = dr.Item("effective_to")

        i.sales_agent_comm_entitle = dr.Item("sales_agent_comm_entitle")
        i.category_desc = dr.Item("category_desc").ToString


        i.min_qty = dr.Item("min_qty")
        i.qty_change = dr.Item("qty_change")
        i.promo_time_type = dr.Item("promo_time_type")

        i.membership_fixprice = dr.Item("membership_fixprice")
        i.membership_fixprice_enable = dr.Item("membership_fixprice_enable")
        i.effective_weekdays = dr.Item("effective_weekdays")

        i.payment_type_id = dr.Item("payment_type_id")
        i.initiate_actuuid = dr.Item("initiate_actuuid").ToString
        i.expired_actuuid = dr.Item("expired_actuuid").ToString
        i.recurday = dr.Item("recurday")
        i.recurmonth = dr.Item("recurmonth")


        i.locname = dr.Item("locname").ToString

        i.pricecode = dr.Item("pricecode").ToString

        i.barcode_set_name = dr.Item("barcode_set_name").ToString
        i.barcodeuuid = dr.Item("barcodeuuid").ToString
        i.barcodeImage = Nothing
        ' A barcode image is drawn only when a manufacturing code exists. A format error shows a
        ' message and leaves the image as Nothing.
        If Not i.mfgcode = "" Then
            Try
                i.barcodeImage = inventory3x_cls.returnBarcodeFormatImage(i.mfgcode, 70, 0)
            Catch ex As Exception
                MsgBox("Invalid characters detected for selected barcode format")
            End Try
        End If

        itmDtlCmd = getCmd
        itmDtlCmd.Connection.Open()

        ' Parameterised lookup of the item's set. If several rows match, the last one read wins.
        itmDtlCmd.CommandText = "Select s.itemsetuuid, s.setname, s.priceuuid,s.status, coalesce(s.item_set_sequence, 0) as item_set_sequence, s.item_set_colour From  item_set s where s.itemuuid = @itemuuid"
        itmDtlCmd.Parameters.AddWithValue("@itemuuid", i.itemuuid)
        Dim rd As SqlClient.SqlDataReader
        rd = itmDtlCmd.ExecuteReader
        While rd.Read = True
            i.itemsetuuid = rd.Item("itemsetuuid")
            i.setname = rd.Item("setname")
            i.item_set_colour = rd.Item("item_set_colour")
            i.item_set_sequence = rd.Item("item_set_sequence")
            i.set_status = rd.Item("status")


        End While
        rd.Close()

        itmDtlCmd.Connection.Close()


        Return i

    End Function

    ''' <summary>
    ''' Same mapping as the DataRowView overload, used for rows filtered straight from the
    ''' price-list table. It also reads time_from and time_to and takes propertiesid as text, so
    ''' changes to one overload should be matched in the other.
    ''' </summary>
    Private Function populateItem(ByVal dr As DataRow) As clsInventory3x.item
        Dim i As New clsInventory3x.item


        Dim itmDtlCmd As SqlClient.SqlCommand

        i.name = dr.Item("itemcode").ToString
        i.nickname = dr.Item("nickname").ToString
        i.desc = dr.Item("itemdesc").ToString
        i.categoryuuid = dr.Item("categoryuuid").ToString
        i.itemuuid = dr.Item("itemuuid").ToString
        i.price = dr.Item("price").ToString
        i.price_type = dr.Item("price_type").ToString
        i.price_type_amount = Val(dr.Item("price_type_amount").ToString)

        ' For example, lines totalling 200 and a price_type_amount of 10 give a price of 20.
        If i.price_type = "Percentage of Total" Then
            Dim total_b4_service_charge As Double = getGrandTotalBeforeExtraDiscount()
            i.price = (total_b4_service_charge * i.price_type_amount / 100)
        End If
        i.priceuuid = dr.Item("priceuuid").ToString

        i.costtype = dr.Item("costtype").ToString
        i.price_changable = Val(dr.Item("pricechangeable").ToString)
        i.price_title = dr.Item("price_title").ToString

        If i.costtype = "Average Cost" Then
            i.cost = inventory3x_cls.getAverageCost(i.itemuuid, WELSALIX3x.locuuid)
        Else
            i.cost = dr.Item("cost").ToString
        End If

        i.payment_type = Val(dr.Item("payment_type_id").ToString)
        i.recurr_ini_act = dr.Item("initiate_actuuid").ToString
        i.recurr_expiry_act = dr.Item("expired_actuuid").ToString
        i.recurr_memcat_uuid = dr.Item("membercat_uuid").ToString
        i.allCategories = Val(dr.Item("allcategory").ToString)
        i.allBranches = Val(dr.Item("allbranch").ToString)
        i.salesAgentComm = Val(dr.Item("sales_agent_comm_entitle").ToString)
        i.max_commission = Val(dr.Item("max_commission").ToString)
        i.reorder = Val(dr.Item("reorder_level").ToString)
        i.max_level = Val(dr.Item("max_level").ToString)
        i.min_price = Val(dr.Item("min_price").ToString)

        i.physicalCheck = Val(dr.Item("physicalcheck").ToString)
        i.onhand = 0

        If i.physicalCheck = 1 Then
            i.onhand = inventory3x_cls.getOnHand(i.itemuuid)

        End If

        i.mfgcode = dr.Item("mfgcode").ToString
        i.serialctrl = Val(dr.Item("serial_ctrl").ToString)
        i.serialctrlOnline = Val(dr.Item("serial_ctrl_online").ToString)
        i.MfgExpiryCtrl = Val(dr.Item("mfg_expiry_ctrl").ToString)
        i.must_change_price = Val(dr.Item("must_change_price").ToString)
        i.must_change_qty = Val(dr.Item("must_change_qty").ToString)

        i.unituuid = dr.Item("usageunituuid").ToString
        i.unitName = dr.Item("unitname").ToString

        i.display = Val(dr.Item("display").ToString)
        i.batch = dr.Item("batch").ToString
        i.tax_code = dr.Item("tax_code").ToString

        i.imgLoc = ""
        If Not IsDBNull(dr.Item("inv_imagepath")) Then
            i.imgLoc = dr.Item("inv_imagepath").ToString
        End If

        i.pos_sequence = Val(dr.Item("pos_sequence").ToString)
        i.remark = dr.Item("typenote").ToString
        i.itemtype = dr.Item("typename").ToString
        i.itemtypeuuid = dr.Item("typeuuid").ToString
        i.consignment = Val(dr.Item("consignment").ToString)
        i.reloadCredit = Val(dr.Item("standard_price").ToString)
        i.redeemable = Val(dr.Item("redeemable").ToString)
        i.affiliate_model = dr.Item("affiliate_model").ToString
        i.propertiesid = dr.Item("propertiesid").ToString
        i.tax_type = dr.Item("tax_type").ToString
        i.tax_enabled = Val(dr.Item("tax_enabled").ToString)
        i.tax_amount = Val(dr.Item("tax_amount").ToString)
        i.barcodeSetName = dr.Item("barcode_set_name").ToString
        i.barcodeSet = dr.Item("barcodeuuid").ToString
        i.salesgl = dr.Item("salesgl").ToString
        i.purchasegl = dr.Item("purchasegl").ToString
        i.cogsgl = dr.Item("cogsgl").ToString
        i.status = dr.Item("status").ToString
        i.tax_gluuid = dr.Item("tax_gluuid").ToString
        i.itemBtnColour = dr.Item("item_btn_colour").ToString
        i.CustomExpiryCtrl = dr.Item("custom_expiry_ctrl").ToString
        i.customerCheck = Val(dr.Item("customer_check").ToString)
        i.qty_by_time = Val(dr.Item("qty_by_time").ToString)

        i.add_to_locker = Val(dr.Item("add_to_locker").ToString)
        i.auto_pettycash_out = Val(dr.Item("auto_pettycash_out").ToString)
        i.disc_qty_limit = Val(dr.Item("disc_qty_limit2").ToString)
        i.qty_limit = Val(dr.Item("qty_limit2").ToString)

        i.non_profit = Val(dr.Item("non_profit").ToString)
        i.auto_hide = Val(dr.Item("auto_hide").ToString)

        i.options_limit = Val(dr.Item("options_limit").ToString)
        i.must_service_by = Val(dr.Item("must_service_by").ToString)
        i.tourism_tax_enabled = Val(dr.Item("tourism_tax_enabled").ToString)
        i.tourism_tax_type = dr.Item("tourism_tax_type").ToString
        i.tourism_tax_amount = Val(dr.Item("tourism_tax_amount").ToString)
        i.tourism_tax_gluuid = dr.Item("tourism_tax_gluuid").ToString
        i.add_to_locker_days = Val(dr.Item("add_to_locker_days").ToString)
        i.price_type = dr.Item("price_type").ToString
        i.price_type_amount = Val(dr.Item("price_type_amount").ToString)

        If i.status = "" Then
            i.status = "Active"
        End If

        ' The image is downloaded only when the path is set and does not already point into an
        ' "\img\" folder.
        If Not i.imgLoc.Contains("\img\") And Not i.imgLoc = "" Then
            Dim downloadedFileName As String
            downloadedFileName = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_inv_file.php?itemuuid=" & i.itemuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, i.itemuuid, generalImgPath, False)

            WELSALIX3x.updateImagePath(downloadedFileName, i.itemuuid)
            i.imgLoc = downloadedFileName

        End If

        i.curr_code = dr.Item("curr_code").ToString

        If dr.Item("average_cost").ToString = "" Then
            i.average_cost = 0.0
        Else
            i.average_cost = dr.Item("average_cost")
        End If


        i.selling_unit = dr.Item("selling_unit").ToString

        i.qty = dr.Item("qty")
        i.qtyto = dr.Item("qtyto")


        If dr.Item("unit_price").ToString = "" Then
            i.unit_price = 0.0
        Else
            i.unit_price = dr.Item("unit_price")
        End If

        i.up_net = Val(dr.Item("up_net").ToString)
        i.currency = dr.Item("currency").ToString
        i.membership_category_uuid = dr.Item("membership_category_uuid").ToString
        i.allbranch = dr.Item("allbranch")
        i.allcategory = dr.Item("allcategory")


        i.pricechangeable = dr.Item("pricechangeable")

        i.effective_fr = dr.Item("effective_fr")
        i.effective_to = dr.Item("effective_to")

        i.sales_agent_comm_entitle = dr.Item("sales_agent_comm_entitle")
        i.category_desc = dr.Item("category_desc").ToString


        i.min_qty = dr.Item("min_qty")
        i.qty_change = dr.Item("qty_change")
        i.time_from = dr.Item("time_from")
        i.time_to = dr.Item("time_to")
        i.promo_time_type = dr.Item("promo_time_type")

        i.membership_fixprice = dr.Item("membership_fixprice")
        i.membership_fixprice_enable = dr.Item("membership_fixprice_enable")
        i.effective_weekdays = dr.Item("effective_weekdays")

        i.payment_type_id = dr.Item("payment_type_id")
        i.initiate_actuuid = dr.Item("initiate_actuuid").ToString
        i.expired_actuuid = dr.Item("expired_actuuid").ToString
        i.recurday = dr.Item("recurday")
        i.recurmonth = dr.Item("recurmonth")


        i.locname = dr.Item("locname").ToString

        i.pricecode = dr.Item("pricecode").ToString

        i.barcode_set_name = dr.Item("barcode_set_name").ToString
        i.barcodeuuid = dr.Item("barcodeuuid").ToString
        i.barcodeImage = Nothing
        If Not i.mfgcode = "" Then
            Try
                i.barcodeImage = inventory3x_cls.returnBarcodeFormatImage(i.mfgcode, 70, 0)
            Catch ex As Exception
                MsgBox("Invalid characters detected for selected barcode format")
            End Try
        End If

        ' Opened and closed around this single read.
        itmDtlCmd = getCmd
        itmDtlCmd.Connection.Open()

        itmDtlCmd.CommandText = "Select s.itemsetuuid, s.setname, s.priceuuid,s.status, coalesce(s.item_set_sequence, 0) as item_set_sequence, s.item_set_colour From  item_set s where s.itemuuid = @itemuuid"
        itmDtlCmd.Parameters.AddWithValue("@itemuuid", i.itemuuid)
        Dim rd As SqlClient.SqlDataReader
        rd = itmDtlCmd.ExecuteReader
        While rd.Read = True
            i.itemsetuuid = rd.Item("itemsetuuid")
            i.setname = rd.Item("setname")
            i.item_set_colour = rd.Item("item_set_colour")
            i.item_set_sequence = rd.Item("item_set_sequence")
            i.set_status = rd.Item("status")


        End While
        rd.Close()

        itmDtlCmd.Connection.Close()


        Return i

    End Function

    Private Sub glueItemName_suggest_EditValueChanged(sender As Object, e As EventArgs) Handles glueItemName_suggest.EditValueChanged

    End Sub

    ''' <summary>
    ''' Adds an amount to the price of each "invoice" row whose invdtluuid matches. A missing price
    ''' cell would fail the addition.
    ''' </summary>
    Private Sub addPrice(ByVal invdtluuid As String, ByVal price As Double)
        Dim ds As DataSet
        Dim dt As DataTable
        ds = gcCNDtl.DataSource

        dt = ds.Tables("invoice")

        Dim dr() As DataRow
        dr = dt.Select("invdtluuid = '" & invdtluuid & "'")
        For Each r As DataRow In dr
            r("price") += price
        Next
    End Sub

    ''' <summary>
    ''' Supplies a per-row editor for the unit column, listing only the units of the focused line's
    ''' item.
    ''' </summary>
    Private Sub gvCNDtl_CustomRowCellEditForEditing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvCNDtl.CustomRowCellEditForEditing
        If e.Column.Name = "colunituuid" Then
            Dim repo As New clsReportDB
            Dim dr As DataRow = gvCNDtl.GetFocusedDataRow()
            If dr Is Nothing Then Exit Sub
            ' Both are assigned without ToString, so the focused row must carry an item key and
            ' code.
            Dim itemuuid As String = dr.Item("itemuuid")
            Dim itemcode As String = dr.Item("itemcode")

            Dim unitCombo As New RepositoryItemLookUpEdit


            ' The item key goes into the filter text with single quotes doubled, so a quote in the
            ' key cannot end the literal early.
            unitCombo.DataSource = repo.getReportDataSource("Item Unit", " where itemuuid = '" & itemuuid.Replace("'", "''") & "'", "", Nothing, "")
            unitCombo.Name = "unituuid"
            unitCombo.NullText = ""
            unitCombo.PopulateColumns()


            ' Only the unit name is shown; the row stores unituuid.
            unitCombo.Columns("unituuid").Visible = False
            unitCombo.Columns("priceuuid").Visible = False
            unitCombo.Columns("itemuuid").Visible = False


            unitCombo.Columns("unitname").Caption = "Unit"
            unitCombo.DisplayMember = "unitname"
            unitCombo.ValueMember = "unituuid"

            e.RepositoryItem = unitCombo

        End If
    End Sub


    ''' <summary>
    ''' Makes the expanded detail view editable with the new-item row on top, and shows only the
    ''' serial and option columns.
    ''' </summary>
    Private Sub gvinvDtl_MasterRowExpanded(ByVal sender As Object, ByVal e As CustomMasterRowEventArgs) Handles gvCNDtl.MasterRowExpanded

        Dim view2 As GridView
        Dim view As GridView = CType(sender, GridView)
        view2 = CType(view.GetDetailView(e.RowHandle, e.RelationIndex), GridView)

        view2.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
        view2.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
        view2.OptionsBehavior.Editable = True
        view2.OptionsView.NewItemRowPosition = NewItemRowPosition.Top

        ' Focusing the master row keeps the focused-row buttons working on the line whose details
        ' are open.
        Me.gvCNDtl.FocusedRowHandle = e.RowHandle
        view2.ViewCaption = "Serial"

        For Each c As DevExpress.XtraGrid.Columns.GridColumn In view2.Columns
            c.Visible = False

            Select Case c.FieldName

                Case "serial"
                    c.Caption = "Serial"
                    c.Visible = True
                Case "option_name"
                    c.Caption = "Option"
                    c.Visible = True
                Case "option_price"
                    c.Caption = "Price"
                    c.Visible = True

            End Select
        Next

        ' Keeps the master row focused whenever the detail view asks for a cell editor.
        AddHandler view2.CustomRowCellEdit, Sub() Me.gvCNDtl.FocusedRowHandle = e.RowHandle

    End Sub

    ''' <summary>
    ''' Same pattern as the serial button: checks for a focused line, then recalculates the matching
    ''' "invoice" rows.
    ''' </summary>
    Private Sub btnOption_Click(sender As Object, e As EventArgs) Handles btnOption.Click
        Dim dr As DataRow = Me.gvCNDtl.GetFocusedDataRow
        If dr Is Nothing Then

            Dim msg As New frmTopMsgBox
            msg.Timer_autooff.Interval = 800
            msg.Timer_autooff.Enabled = True
            msg.Label1.Text = "No Option Available"
            msg.Label1.Visible = True
            msg.ShowDialog()
            Exit Sub

        End If


        Dim dtluuid As String = dr.Item("invdtluuid").ToString
        Dim itemuuid As String
        itemuuid = dr.Item("itemuuid").ToString
        Dim priceuuid As String
        priceuuid = dr.Item("priceuuid").ToString
        Dim itmdtl As clsInventory3x.item = inventory3x_cls.getItemViaUUID(itemuuid, priceuuid, False)
        Dim ds As DataSet
        Dim dt As DataTable
        Dim r() As DataRow

        ds = gcCNDtl.DataSource
        dt = ds.Tables("invoice")

        r = dt.Select("invdtluuid = '" & dtluuid & "'")
        For Each r2 As DataRow In r
            Call calcCNDtl(r2)
        Next
    End Sub

    ''' <summary>
    ''' Saves the header and all lines as a new note, then resets the form through newCN.
    ''' </summary>
    Private Sub tsSaveasNewCN_Click(sender As Object, e As EventArgs) Handles tsSaveasNewCN.Click
        Dim cn As New creditmemo

        cn.invoiceuuid = ""
        ' Without a custom number, the header is sent with "<<New>>" as its number.
        If chkCustomCNNo.Checked = True Then
            cn.cnno = Me.txtCNNo.Text
        Else
            cn.cnno = "<<New>>"
        End If
        cn.cndate = dtpCNDate.Value
        cn.customeruuid = txtCustomer.Tag

        ' A customer is required; the method stops before anything is saved.
        If cn.customeruuid = "" Then
            MsgBox("Please choose a contact")
            Exit Sub
        End If


        Dim curr_rate As Double
        curr_rate = invoice_cls.getCurrencyRate(cboCurrency.SelectedValue)
        cn.totalamount = Val(txtCNNett.Text)
        cn.currencyrate = curr_rate
        cn.currencyuuid = cboCurrency.SelectedValue
        cn.invoiceno = Me.leInvoice.Text
        ' Replaces the empty invoice key set above with the lookup's value.
        cn.invoiceuuid = Me.leInvoice.EditValue
        cn.attn = txtAttn.Text
        cn.companyid = WELSALIX3x.companyid

        cn.add1 = txtAddLine1.Text
        cn.add2 = txtAddLine2.Text
        cn.add3 = txtAddLine3.Text


        Dim ds As DataSet
        Dim dt As DataTable
        ds = gcCNDtl.DataSource

        dt = ds.Tables("cndtl")
        ' One creditmemodtl per "cndtl" row, converted the same way as in tsBtnSave.
        Dim cndtls(dt.Rows.Count - 1) As creditmemodtl
        Dim cndtl As creditmemodtl
        Dim dr As DataRow
        For index = 0 To dt.Rows.Count - 1
            dr = dt.Rows(index)
            cndtl = gvCNDtl_To_CNDTL(dr)

            cndtls(index) = cndtl
        Next

        Dim newcn As creditmemo = cn_cls.saveCN(cn, cndtls)

        MsgBox("New CN saved")

        ' newCN leaves the form blank with selected_CN as Nothing, so the next Save again needs
        ' Save as New.
        Call Me.newCN()


    End Sub

    ''' <summary>
    ''' Opens the settings window fresh on its "Invoice" page. Any error while opening is ignored.
    ''' </summary>
    Private Sub tsSetting_Click(sender As Object, e As EventArgs) Handles tsSetting.Click

        ' Disposing first forces the default instance to be rebuilt before it is shown.
        frmSetting3x.Dispose()

        Try
            frmSetting3x.Show()
            Dim NodeFound As DevExpress.XtraTreeList.Nodes.TreeListNode
            NodeFound = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Invoice")

            If Not NodeFound Is Nothing Then
                frmSetting3x.SettingList.FocusedNode = NodeFound
                frmSetting3x.invoice()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Lets the user pick a "Service Charge" item, then adds each price-list row matching the
    ''' chosen item and price key as a line.
    ''' </summary>
    Private Sub btnAddServiceCharge_Click(sender As Object, e As EventArgs) Handles btnAddServiceCharge.Click


        frmItemList3x.selectedItemuuid = ""
        frmItemList3x.search_itemcode = "Service Charge"
        frmItemList3x.ShowDialog()

        Dim itemuuid_obtained As String = frmItemList3x.selectedItemPriceuuid

        Dim itemmuuid2 As String = frmItemList3x.selectedItemuuid

        Dim filterRows As DataRow()
        Dim iplDT As DataTable


        iplDT = sysDS.Tables("Item Price List")

        ' Both keys must match, so normally one price row is added.
        filterRows = iplDT.Select("itemuuid = '" & itemmuuid2 & "' and priceuuid = '" & itemuuid_obtained & "'")
        For Each dr_suggest As DataRow In filterRows
            Dim itm As clsInventory3x.item
            itm = populateItem(dr_suggest)
            Dim dtluuid As String
            ' itemToCNDtl has already recalculated the new line and the totals.
            dtluuid = itemToCNDtl(itm)

            Dim ds As DataSet
            Dim dt As DataTable
            ds = gcCNDtl.DataSource
            dt = ds.Tables("invoice")
        Next

    End Sub

    ''' <summary>
    ''' Deletes the focused line from its table. Totals are not recomputed here; they change on the
    ''' next calcCNDtl run.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click

        Dim dr As DataRow = Me.gvCNDtl.GetFocusedDataRow
        If dr Is Nothing Then Exit Sub
        dr.Delete()

    End Sub

    ''' <summary>
    ''' Recomputes the local amount as nett times the new currency's rate. For example, 100 at 4.2
    ''' gives 420. Errors, such as a rate lookup while the list is still being filled, are ignored.
    ''' </summary>
    Private Sub cboCurrency_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCurrency.SelectedIndexChanged
        Try
            Dim curr_rate As Double
            curr_rate = invoice_cls.getCurrencyRate(cboCurrency.SelectedValue)

            txtCNNettLocal.Text = Val(txtCNNett.Text) * curr_rate

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as the service charge button, searching for "Delivery Charge", and then recalculates
    ''' the matching rows of the "invoice" table.
    ''' </summary>
    Private Sub btnDeliveryCharge_Click(sender As Object, e As EventArgs) Handles btnDeliveryCharge.Click


        frmItemList3x.selectedItemuuid = ""
        frmItemList3x.search_itemcode = "Delivery Charge"
        frmItemList3x.ShowDialog()

        Dim itemuuid_obtained As String = frmItemList3x.selectedItemPriceuuid

        Dim itemmuuid2 As String = frmItemList3x.selectedItemuuid

        Dim filterRows As DataRow()
        Dim iplDT As DataTable


        iplDT = sysDS.Tables("Item Price List")

        filterRows = iplDT.Select("itemuuid = '" & itemmuuid2 & "' and priceuuid = '" & itemuuid_obtained & "'")
        For Each dr_suggest As DataRow In filterRows
            Dim itm As clsInventory3x.item
            itm = populateItem(dr_suggest)

            Dim dtluuid As String
            dtluuid = itemToCNDtl(itm)

            Dim ds As DataSet
            Dim dt As DataTable
            ds = gcCNDtl.DataSource
            dt = ds.Tables("invoice")

            Dim r() As DataRow = dt.Select("invdtluuid = '" & dtluuid & "'")
            For Each r2 As DataRow In r
                Call calcCNDtl(r2)
            Next

        Next

    End Sub


    ''' <summary>
    ''' Same as the service charge button, searching for "Discount Allowed". The lookup afterwards
    ''' filters "cndtl" by the value itemToCNDtl returned.
    ''' </summary>
    Private Sub btnDiscountAllowed_Click(sender As Object, e As EventArgs) Handles btnDiscountAllowed.Click

        frmItemList3x.selectedItemuuid = ""
        frmItemList3x.search_itemcode = "Discount Allowed"
        frmItemList3x.ShowDialog()

        Dim itemuuid_obtained As String = frmItemList3x.selectedItemPriceuuid

        Dim itemmuuid2 As String = frmItemList3x.selectedItemuuid

        Dim filterRows As DataRow()
        Dim iplDT As DataTable


        iplDT = sysDS.Tables("Item Price List")

        filterRows = iplDT.Select("itemuuid = '" & itemmuuid2 & "' and priceuuid = '" & itemuuid_obtained & "'")
        For Each dr_suggest As DataRow In filterRows
            Dim itm As clsInventory3x.item
            itm = populateItem(dr_suggest)
            Dim dtluuid As String
            dtluuid = itemToCNDtl(itm)

            Dim ds As DataSet
            Dim dt As DataTable
            ds = gcCNDtl.DataSource
            dt = ds.Tables("cndtl")

            Dim r() As DataRow = dt.Select("creditmemodetailuuid = '" & dtluuid & "'")
            For Each r2 As DataRow In r
                Call calcCNDtl(r2)
            Next

        Next

    End Sub

    ''' <summary>
    ''' Same pattern for a "Rounding" item, with the same "cndtl" lookup afterwards.
    ''' </summary>
    Private Sub btnTaxRounding_Click(sender As Object, e As EventArgs) Handles btnTaxRounding.Click

        frmItemList3x.selectedItemuuid = ""
        frmItemList3x.search_itemcode = "Rounding"
        frmItemList3x.ShowDialog()

        Dim itemuuid_obtained As String = frmItemList3x.selectedItemPriceuuid

        Dim itemmuuid2 As String = frmItemList3x.selectedItemuuid

        Dim filterRows As DataRow()
        Dim iplDT As DataTable


        iplDT = sysDS.Tables("Item Price List")

        filterRows = iplDT.Select("itemuuid = '" & itemmuuid2 & "' and priceuuid = '" & itemuuid_obtained & "'")
        For Each dr_suggest As DataRow In filterRows
            Dim itm As clsInventory3x.item
            itm = populateItem(dr_suggest)
            Dim dtluuid As String
            dtluuid = itemToCNDtl(itm)

            Dim ds As DataSet
            Dim dt As DataTable
            ds = gcCNDtl.DataSource
            dt = ds.Tables("cndtl")

            Dim r() As DataRow = dt.Select("creditmemodetailuuid = '" & dtluuid & "'")
            For Each r2 As DataRow In r
                Call calcCNDtl(r2)
            Next

        Next

    End Sub


    ''' <summary>
    ''' Previews the note with the CreditNoteSingle report layout from the settings folder, bound to
    ''' selectedCNuuid. A message is shown when no note key is set.
    ''' </summary>
    Private Sub ToolStripDropDownButton2_Click(sender As Object, e As EventArgs) Handles ToolStripDropDownButton2.Click
        If Not selectedCNuuid = "" Then
            Dim rptDB As New clsReportDB
            Dim xtrCreditNote As XtraReport = XtraReport.FromFile(SettingLoc & "xreports\CreditNoteSingle.repx", True)
            rptDB.setReportDataSource(xtrCreditNote, selectedCNuuid, "", Nothing, "")

            ' Show its preview.

            Dim printTool As New ReportPrintTool(xtrCreditNote)
            printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)

        Else
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please save credit note.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Adds the item chosen in the suggest box as a new line, then empties the box and returns
    ''' focus to the grid.
    ''' </summary>
    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click

        ' Dropping the itemcode filter of the auto filter row keeps the next popup from staying
        ' narrowed to the last search.
        gvItemName_suggest.ActiveFilter.Remove(gvItemName_suggest.Columns("itemcode"))
        Dim itemuuid_obtained As String = Me.glueItemName_suggest.EditValue

        Dim dr As DataRowView
        dr = Me.glueItemName_suggest.GetSelectedDataRow

        ' No chosen row, or a row without code or item key, adds nothing.
        If dr Is Nothing Then
            Me.gcCNDtl.Focus()
            Exit Sub
        End If


        If dr.Item("itemcode").ToString = "" Or dr.Item("itemuuid").ToString = "" Then
            Me.gcCNDtl.Focus()
            Exit Sub
        End If


        Dim itemmuuid2 As String = dr.Item("itemuuid")
        Dim itm As clsInventory3x.item
        ' Uses the DataRowView overload because the suggest box returns a view row.
        itm = populateItem(dr)
        Dim dtluuid As String
        dtluuid = itemToCNDtl(itm)

        Dim ds As DataSet
        Dim dt As DataTable
        ds = gcCNDtl.DataSource
        dt = ds.Tables("cndtl")

        Dim r() As DataRow = dt.Select("creditmemodetailuuid = '" & dtluuid & "'")
        For Each r2 As DataRow In r
            Call calcCNDtl(r2)
        Next

        ' Both text and value are cleared so the next typed code starts a fresh search.
        glueItemName_suggest.Text = ""
        glueItemName_suggest.EditValue = Nothing
        Me.gcCNDtl.Focus()

    End Sub
End Class
