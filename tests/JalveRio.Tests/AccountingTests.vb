Imports Xunit
Imports System.Reflection
Imports JalveRio

''' <summary>
''' The accounting jobs as MDIAccounting's menus open them on a new install: the fiscal year the install starts with
''' (General Ledger), the chart of accounts' list of types, the sales ledger set-up, the settings' account page, a
''' journal entry, credit notes and the invoice settings. Each test makes the data it needs, with names of its own.
''' </summary>
<Collection("program")>
Public Class AccountingTests

    Public Sub New(ByVal start As StartFixture)
        If modGlobals.WELSALIX3x Is Nothing OrElse CStr(modGlobals.WELSALIX3x.currentAdminID & "") = "" Then
            Assert.True(TryStart.Login(New frmLogin4x(), "cashier", "secret"))
        End If
    End Sub

    ''' <summary>A control or field of a form, by its name.</summary>
    Private Shared Function member(ByVal o As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim pr As PropertyInfo = o.GetType.GetProperty(name, flags)
        If pr IsNot Nothing Then Return pr.GetValue(o, Nothing)
        Return o.GetType.GetField(name, flags).GetValue(o)
    End Function

    Private Shared Function scalar(ByVal sql As String, ByVal value As String) As Object
        Dim cmd As SqlClient.SqlCommand = modGlobals.getCmd()
        cmd.Parameters.AddWithValue("@v", value)
        cmd.Connection.Open()
        Try
            cmd.CommandText = sql
            Return cmd.ExecuteScalar()
        Finally
            cmd.Connection.Close()
        End Try
    End Function

    ''' <summary>Runs act while answering each message box it shows (OK / close); returns their texts.</summary>
    Private Shared Function answeringMessages(ByVal act As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.GetType.Name = "MessageBoxForm" AndAlso f.Visible Then
                                       Dim text As String = ""
                                       For Each fi As FieldInfo In f.GetType.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                                           If fi.FieldType Is GetType(String) Then text &= CStr(fi.GetValue(f)) & " "
                                       Next
                                       seen.Add(text)
                                       f.Close()
                                   ElseIf TypeOf f Is frmTopMsgBox AndAlso f.Visible Then
                                       seen.Add(CType(member(f, "RichTextBox1"), Control).Text & " " & CType(member(f, "Label1"), Control).Text)
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            act()
        Finally
            t.Stop()
        End Try
        Return seen
    End Function

    Private Shared Function newAccount(ByVal code As String, ByVal desc As String, ByVal acctypeid As String) As String
        Dim acc As New clsAccounting.accCode
        acc.GLacc = code : acc.accdesc = desc : acc.acctypeid = acctypeid : acc.parent_code_uuid = "" : acc.remark = ""
        acc.ledgerfor = "" : acc.status = "ACTIVE"
        Dim cls As New clsAccounting(modGlobals.SettingLoc, modGlobals.WELSALIXAdmin3x.varServerIP, modGlobals.WELSALIXAdmin3x.varServerPort, modGlobals.WELSALIXAdmin3x.varServerUser, modGlobals.WELSALIXAdmin3x.varServerPwd, modGlobals.WELSALIXAdmin3x.varServerDBName)
        Return cls.insertGLAcc(acc)
    End Function

    ''' <summary>
    ''' H2 and the fiscal year: Ledger > General Ledger on a new install opens on the install's fiscal year (this
    ''' calendar year), which has not ended, so the accounting start asks nothing about moving it.
    ''' </summary>
    <Fact>
    Public Sub generalLedgerOpensOnTheFiscalYearOfANewInstall()
        Dim fiscal As New clsFiscal()
        Assert.Equal(New Date(Today.Year, 1, 1), fiscal.fiscalStart)
        Assert.Equal(New Date(Today.Year, 12, 31), fiscal.fiscalEnd)
        Assert.True(fiscal.fiscalEnd >= Today)

        Dim gl As New frmGeneralLedger
        gl.Show()
        Try
            Assert.Equal(New Date(Today.Year, 1, 1), CType(member(gl, "dtpFrom"), DateTimePicker).Value.Date)
            Assert.Equal(New Date(Today.Year, 12, 31), CType(member(gl, "dtpTo"), DateTimePicker).Value.Date)
        Finally
            gl.Close()
        End Try
    End Sub

    ''' <summary>
    ''' H1: Chart of Account > Account List draws its types, the vendors' type (Account Payable) and the customers'
    ''' (Account Receivable) marked, as a new install's ledger types name them.
    ''' </summary>
    <Fact>
    Public Sub accountListMarksTheLedgersAccountTypes()
        Dim f As New frmAccCode
        f.Show()
        Try
            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(f, "gvAccType"), DevExpress.XtraGrid.Views.Grid.GridView)
            ' The list loads on a thread of its own; its timer binds it.
            Dim waitUntil As Date = Now.AddSeconds(60)
            While (CBool(member(f, "loadingAccTree")) OrElse gv.RowCount = 0) AndAlso Now < waitUntil
                Application.DoEvents()
            End While
            Dim draw As MethodInfo = GetType(frmAccCode).GetMethod("gvAccType_CustomDrawCell", BindingFlags.Instance Or BindingFlags.NonPublic)
            Dim colors As New Dictionary(Of Integer, Color)
            For h As Integer = 0 To gv.RowCount - 1
                Dim args As New DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs(Nothing, Rectangle.Empty, New DevExpress.Utils.AppearanceObject(), h, gv.Columns(0), Nothing, "")
                draw.Invoke(f, New Object() {gv, args})
                colors(CInt(gv.GetDataRow(h)("acctypeid"))) = args.Appearance.BackColor
            Next
            Assert.Equal(Color.LightCyan, colors(1))
            Assert.Equal(Color.LightBlue, colors(3))
            Assert.NotEqual(Color.LightBlue, colors(21))
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' H7: Ledger > Setup > Sales Ledger shows the saved account types and keeps them, with the prefixes typed,
    ''' when saved again.
    ''' </summary>
    <Fact>
    Public Sub salesLedgerSetupKeepsItsAccountTypesAndPrefixes()
        Dim f As New frmACCSalesLedger
        f.Show()
        Try
            Assert.Equal(3, CInt(CType(member(f, "cboAccountType"), ComboBox).SelectedValue))
            Assert.Equal(1, CInt(CType(member(f, "cboVendorAccType"), ComboBox).SelectedValue))
            CType(member(f, "txtSLAccPrefix"), TextBox).Text = "3AT-"
            CType(member(f, "txtSLAccRunningCode"), TextBox).Text = "0042"
            Dim said As List(Of String) = answeringMessages(Sub() CType(member(f, "tsBtnSave"), ToolStripButton).PerformClick())
            Assert.Contains(said, Function(s) s.Contains("Sales ledger setting saved"))
        Finally
            f.Close()
        End Try
        Assert.Equal("3", modGlobals.WELSALIX3x.getConfigPara("SL_TYPE"))
        Assert.Equal("1", modGlobals.WELSALIX3x.getConfigPara("PL_TYPE"))
        Assert.Equal("3AT-", modGlobals.WELSALIX3x.getConfigPara("SL_PRE"))
        Assert.Equal("0042", modGlobals.WELSALIX3x.getConfigPara("SL_CODE"))
    End Sub

    ''' <summary>H7: System Settings > Account > Sales builds its page with the fiscal year pickers on the company's year.</summary>
    <Fact>
    Public Sub settingsAccountSalesPageShowsTheFiscalYear()
        Dim f As New frmSetting3x
        Try
            f.invoice()
            Dim panel As Control = CType(member(f, "container"), SplitContainer).Panel2
            Assert.Equal(New Date(Today.Year, 1, 1), CType(panel.Controls("dtpFiscalStart"), DateTimePicker).Value.Date)
            Assert.Equal(New Date(Today.Year, 12, 31), CType(panel.Controls("dtpFiscalEnd"), DateTimePicker).Value.Date)
            Assert.NotNull(panel.Controls("chkServiceCharge"))
        Finally
            f.Dispose()
        End Try
    End Sub

    Private Shared Sub insertLine(ByVal je As frmJournalEntries, ByVal glaccuuid As String, ByVal dr As String, ByVal cr As String)
        CType(member(je, "leAccCode"), DevExpress.XtraEditors.GridLookUpEdit).EditValue = glaccuuid
        CType(member(je, "txtDr"), TextBox).Text = dr
        CType(member(je, "txtCr"), TextBox).Text = cr
        CType(member(je, "txtDescription"), TextBox).Text = "test line"
        CType(member(je, "btnInsert"), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' H3: Journal Entries > New: a balanced voucher (Dr cash 120 / Cr capital 120) is saved as two ledger lines under
    ''' its number; an unbalanced one is refused and saves nothing.
    ''' </summary>
    <Fact>
    Public Sub journalEntryIsSavedWhenBalancedOnly()
        Dim cash As String = newAccount("JT-100", "JT cash", "29")
        Dim capital As String = newAccount("JT-300", "JT capital", "11")

        Dim je As New frmJournalEntries
        je.Show()
        Try
            insertLine(je, cash, "120", "")
            insertLine(je, capital, "", "120")
            CType(member(je, "txtLedgerRefNo"), TextBox).Text = "JT-JV1"
            Dim said As List(Of String) = answeringMessages(Sub() CType(member(je, "SaveAsNewJournalToolStripMenuItem"), ToolStripMenuItem).PerformClick())
            Assert.Contains(said, Function(s) s.Contains("New Journal Voucher Saved"))
        Finally
            je.Close()
        End Try
        Assert.Equal(2, CInt(scalar("select count(*) from generalledger where refno = @v", "JT-JV1")))
        Assert.Equal(120.0, CDbl(scalar("select sum(dr) from generalledger where refno = @v", "JT-JV1")))
        Assert.Equal(120.0, CDbl(scalar("select sum(cr) from generalledger where refno = @v", "JT-JV1")))
        Assert.Equal(cash, CStr(scalar("select glaccuuid from generalledger where refno = @v and dr > 0", "JT-JV1")))

        je = New frmJournalEntries
        je.Show()
        Try
            insertLine(je, cash, "120", "")
            insertLine(je, capital, "", "100")
            CType(member(je, "txtLedgerRefNo"), TextBox).Text = "JT-JV2"
            Dim said As List(Of String) = answeringMessages(Sub() CType(member(je, "SaveAsNewJournalToolStripMenuItem"), ToolStripMenuItem).PerformClick())
            Assert.Contains(said, Function(s) s.Contains("not balanced"))
        Finally
            je.Close()
        End Try
        Assert.Equal(0, CInt(scalar("select count(*) from generalledger where refno = @v", "JT-JV2")))
    End Sub

    ''' <summary>
    ''' H12: Credit Note > Credit Note List searches (its query names cnno in the select list and the order) and New
    ''' Credit Note opens with its lines laid out: the tax type and tax code columns have their editors.
    ''' </summary>
    <Fact>
    Public Sub creditNoteListSearchesAndNewCreditNoteLaysOutItsLines()
        Dim list As New frmCreditNoteList
        list.Show()
        Try
            CType(member(list, "btnSearch"), Button).PerformClick()
            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(list, "gvCNList"), DevExpress.XtraGrid.Views.Grid.GridView)
            Assert.True(gv.Columns("cnno").Visible)
            Assert.Equal("CN No", gv.Columns("cnno").Caption)
        Finally
            list.Close()
        End Try

        Dim cn As New frmAccNewCN
        cn.Show()
        Try
            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(cn, "gvCNDtl"), DevExpress.XtraGrid.Views.Grid.GridView)
            Assert.IsType(Of DevExpress.XtraEditors.Repository.RepositoryItemComboBox)(gv.Columns("tax_type").ColumnEdit)
            Assert.NotNull(gv.Columns("tax_code").ColumnEdit)
            Assert.True(gv.Columns("itemcode").Visible)
        Finally
            cn.Close()
        End Try
    End Sub

    ''' <summary>H8: the invoice settings open on a new install, the delivery order title's font size at its default.</summary>
    <Fact>
    Public Sub invoiceSettingsOpenWithTheDeliveryOrderFontDefault()
        Dim f As New frmAccInvoiceSetting
        f.Show()
        Try
            Assert.Equal(12D, CType(member(f, "nuTitleForDeliveryOrderFontSize"), NumericUpDown).Value)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' H8: Receivables > Invoice > New Invoice: an item picked in the item lookup makes one line; its quantity changed
    ''' in the grid (2 x 150) keeps one line and recomputes it, and passing through the new-item row adds none; Save as
    ''' New Invoice saves the invoice for the customer with its line.
    ''' </summary>
    <Fact>
    Public Sub invoiceLineEditedInTheGridIsSavedAsOneLine()
        Dim sales As String = newAccount("JT-500", "JT sales", "21")
        Dim custGL As String = newAccount("JT-301", "JT Customer", "3")
        Dim custuuid As String = Guid.NewGuid.ToString()
        scalar("insert into customer (customeruuid, comname, glaccuuid, companyid, status) values (@v, 'JT Customer', '" & custGL & "', " & CStr(modGlobals.WELSALIX3x.companyid) & ", 'ACTIVE')", custuuid)
        Dim it As New clsInventory3x.item
        For Each fi As FieldInfo In it.GetType.GetFields()
            If fi.FieldType Is GetType(String) Then fi.SetValue(it, "")
        Next
        it.name = "JT Widget" : it.mfgcode = "JT1001" : it.price = "150" : it.cost = "1" : it.costtype = "Fixed Cost"
        it.onhand = "0" : it.initialonhand = "0" : it.status = "Active" : it.reloadCredit = "0" : it.salesgl = sales
        it.unitName = "PCS" : it.unituuid = modGlobals.inventory3x_cls.insertItemUnit("PCS")
        it.qty_limit = -1 : it.disc_qty_limit = -1 : it.display = 1 : it.price_changable = 1 : it.allCategories = 1 : it.allBranches = 1
        modGlobals.inventory3x_cls.newItem(it)

        Dim inv As New frmAccNewInvoice
        inv.Show()
        Try
            Dim glue As DevExpress.XtraEditors.GridLookUpEdit = CType(member(inv, "glueItemName_suggest"), DevExpress.XtraEditors.GridLookUpEdit)
            glue.EditValue = CType(glue.Properties.DataSource, DataTable).Select("itemcode = 'JT Widget'")(0)("priceuuid")
            Application.DoEvents() : Application.DoEvents()
            Dim dt As DataTable = CType(CType(member(inv, "gcinvDtl"), DevExpress.XtraGrid.GridControl).DataSource, DataSet).Tables("invoice")
            Assert.Equal(1, dt.Rows.Count)

            ' The quantity typed into the line's cell, as a user edits it.
            Dim dgv As DataGridView = CType(member(member(inv, "gvinvDtl"), "m_dgv"), DataGridView)
            Dim qcol As Integer = dgv.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.DataPropertyName = "quantity").Index
            Assert.Equal(2, dgv.Rows.Count)
            dgv.CurrentCell = dgv.Rows(0).Cells(qcol)
            dgv.BeginEdit(True)
            dgv.EditingControl.Text = "2"
            dgv.EndEdit()
            Application.DoEvents() : Application.DoEvents()
            Assert.Equal(1, dt.Rows.Count)
            Assert.Equal(2.0, CDbl(dt.Rows(0)("quantity")))
            Assert.Equal(300.0, CDbl(dt.Rows(0)("subtotal")))
            ' Passing through the new-item row without typing adds no line.
            dgv.CurrentCell = dgv.Rows(dgv.NewRowIndex).Cells(qcol)
            Application.DoEvents()
            dgv.CurrentCell = dgv.Rows(0).Cells(qcol)
            Application.DoEvents()
            Assert.Equal(1, dt.Rows.Count)

            CType(member(inv, "txtCustomer"), Control).Tag = custuuid
            CType(member(inv, "txtCustomer"), Control).Text = "JT Customer"
            Dim said As List(Of String) = answeringMessages(Sub() CType(member(inv, "tsSaveasNewInvoice"), ToolStripItem).PerformClick())
            Assert.Contains(said, Function(s) s.Contains("New invoice saved"))
        Finally
            If Not inv.IsDisposed Then inv.Close()
        End Try
        Dim invoiceuuid As String = CStr(scalar("select invoiceuuid from invoice where customeruuid = @v", custuuid))
        Console.WriteLine("JT invoice no " & CStr(scalar("select invoiceno from invoice where customeruuid = @v", custuuid)) & " total " & CStr(scalar("select totalamount from invoice where customeruuid = @v", custuuid)))
        Assert.Equal(1, CInt(scalar("select count(*) from invoicedetail where invoiceuuid = @v", invoiceuuid)))
        Assert.Equal(300.0, CDbl(scalar("select sum(quantity * price) from invoicedetail where invoiceuuid = @v", invoiceuuid)))
    End Sub

    ''' <summary>
    ''' H4, H7, H14, H18: Bank Reconciliation List, the purchase ledger set-up (its input tax list, a UNION of tax codes),
    ''' Cash Book (its lines laid out: discount type and tax type editors) and Utilities Bill List open and read their rows.
    ''' </summary>
    <Fact>
    Public Sub ledgerListsAndCashBookOpen()
        For Each f As Form In New Form() {New frmBankReconList, New frmAccPurchaseLedgerSetup, New frmUtilitiesList}
            f.Show()
            f.Close()
        Next
        Dim cb As New frmCashBook
        cb.Show()
        Try
            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(cb, "gvRVDtl"), DevExpress.XtraGrid.Views.Grid.GridView)
            Assert.NotNull(gv.Columns("discounttype").ColumnEdit)
            Assert.NotNull(gv.Columns("tax_type").ColumnEdit)
        Finally
            cb.Close()
        End Try
    End Sub
    ''' <summary>
    ''' H21: a cash sale in the till, then Post to SQL Accounting: Get Data lists the receipt (its key, terms and
    ''' amount columns hidden), and Post, with no SQL Accounting program on the computer, shows the refused login
    ''' and posts nothing.
    ''' </summary>
    <Fact>
    Public Sub postToSqlAccountingListsTheSaleAndShowsTheRefusedLogin()
        Dim pos As frmPOS25x = CType(TryStart.DefaultForm("frmPOS25x"), frmPOS25x)
        Dim waitUntil As Date = Now.AddSeconds(90)
        While Not (modGlobals.pos_cls.bgStartUpComplete And modGlobals.pos_cls.fgStartUpComplate) And Now < waitUntil
            Application.DoEvents()
        End While
        Dim it As New clsInventory3x.item
        For Each fi As FieldInfo In it.GetType.GetFields()
            If fi.FieldType Is GetType(String) Then fi.SetValue(it, "")
        Next
        it.name = "PV Kopi" : it.mfgcode = "PV1001" : it.price = "4.20" : it.cost = "1" : it.costtype = "Fixed Cost"
        it.onhand = "0" : it.initialonhand = "0" : it.status = "Active" : it.reloadCredit = "0"
        it.unitName = "cup" : it.unituuid = modGlobals.inventory3x_cls.insertItemUnit("cup")
        it.qty_limit = -1 : it.disc_qty_limit = -1 : it.display = 1 : it.price_changable = 1 : it.allCategories = 1 : it.allBranches = 1
        modGlobals.inventory3x_cls.newItem(it)
        Dim receiptNo As String = CType(member(pos, "txtReceiptNo"), Control).Text
        pos.txtMfgCode2.Text = "PV1001"
        CType(member(pos, "btnMfgEnter2"), Button).PerformClick()
        CType(member(pos, "txtFront_Tendered"), Control).Text = "5"
        Dim t As New Timer With {.Interval = 500}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If TypeOf f Is frmTransInfo3x AndAlso f.Visible Then t.Stop() : CType(member(f, "btnContinue"), Button).PerformClick()
                               Next
                           End Sub
        t.Start()
        CType(member(pos, "btnFront_Cash"), Button).PerformClick()
        t.Stop()

        Dim post As New frmPostInvoice
        post.Show()
        Try
            CType(member(post, "dtpDateFr"), DateTimePicker).Value = Today
            CType(member(post, "dtpDateTo"), DateTimePicker).Value = Today.AddDays(1)
            CType(member(post, "btnGetData"), Button).PerformClick()
            Dim grid As DataGridView = CType(member(post, "dgwFull"), DataGridView)
            Dim row As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("DOCNOEX").Value) = receiptNo)
            Assert.Equal(4.2, CDbl(row.Cells("DOCAMT").Value), 2)
            Assert.False(grid.Columns("DOCKEY").Visible)
            Assert.False(grid.Columns("TERMS").Visible)
            Assert.False(grid.Columns("D_AMOUNT").Visible)

            Dim said As List(Of String) = answeringMessages(Sub() CType(member(post, "btnPost"), Button).PerformClick())
            Assert.Contains(said, Function(s) s.Contains("not installed"))
        Finally
            post.Close()
        End Try
    End Sub
    ''' <summary>
    ''' H9: an A/R invoice of 300 (2 x 150) for a customer, then Receivables > New Official Receipt for that customer: 60
    ''' received against the invoice is saved, and the invoice's balance in the unpaid list falls to 240.
    ''' </summary>
    <Fact>
    Public Sub officialReceiptAgainstAnInvoiceLowersItsBalance()
        ' The login opens the till, whose start caches the item prices the invoice lines read.
        TryStart.DefaultForm("frmPOS25x")
        Dim waitUntil As Date = Now.AddSeconds(90)
        While Not (modGlobals.pos_cls.bgStartUpComplete And modGlobals.pos_cls.fgStartUpComplate) And Now < waitUntil
            Application.DoEvents()
        End While
        Dim sales As String = newAccount("OR-500", "OR sales", "21")
        Dim custGL As String = newAccount("OR-301", "OR Customer", "3")
        Dim bank As String = newAccount("OR-100", "OR Bank", "21")
        Dim custuuid As String = Guid.NewGuid.ToString()
        scalar("insert into customer (customeruuid, comname, glaccuuid, companyid, status) values (@v, 'OR Customer', '" & custGL & "', " & CStr(modGlobals.WELSALIX3x.companyid) & ", 'ACTIVE')", custuuid)
        Dim it As New clsInventory3x.item
        For Each fi As FieldInfo In it.GetType.GetFields()
            If fi.FieldType Is GetType(String) Then fi.SetValue(it, "")
        Next
        it.name = "OR Widget" : it.mfgcode = "OR1001" : it.price = "150" : it.cost = "1" : it.costtype = "Fixed Cost"
        it.onhand = "0" : it.initialonhand = "0" : it.status = "Active" : it.reloadCredit = "0" : it.salesgl = sales
        it.unitName = "PCS" : it.unituuid = modGlobals.inventory3x_cls.insertItemUnit("PCS")
        it.qty_limit = -1 : it.disc_qty_limit = -1 : it.display = 1 : it.price_changable = 1 : it.allCategories = 1 : it.allBranches = 1
        modGlobals.inventory3x_cls.newItem(it)

        Dim inv As New frmAccNewInvoice
        inv.Show()
        Try
            Dim glue As DevExpress.XtraEditors.GridLookUpEdit = CType(member(inv, "glueItemName_suggest"), DevExpress.XtraEditors.GridLookUpEdit)
            glue.EditValue = CType(glue.Properties.DataSource, DataTable).Select("itemcode = 'OR Widget'")(0)("priceuuid")
            Application.DoEvents() : Application.DoEvents()
            ' Its tax type picked (an amount tax of 0), then two of it typed into the line's quantity cell: 300.
            CType(CType(member(inv, "gcinvDtl"), DevExpress.XtraGrid.GridControl).DataSource, DataSet).Tables("invoice").Rows(0)("tax_type") = "Amount"
            Dim dgv As DataGridView = CType(member(member(inv, "gvinvDtl"), "m_dgv"), DataGridView)
            Dim qcol As Integer = dgv.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.DataPropertyName = "quantity").Index
            dgv.CurrentCell = dgv.Rows(0).Cells(qcol)
            dgv.BeginEdit(True)
            dgv.EditingControl.Text = "2"
            dgv.EndEdit()
            Application.DoEvents() : Application.DoEvents()
            CType(member(inv, "txtCustomer"), Control).Tag = custuuid
            CType(member(inv, "txtCustomer"), Control).Text = "OR Customer"
            answeringMessages(Sub() CType(member(inv, "tsSaveasNewInvoice"), ToolStripItem).PerformClick())
        Finally
            If Not inv.IsDisposed Then inv.Close()
        End Try
        Dim invoiceno As String = CStr(scalar("select invoiceno from invoice where customeruuid = @v", custuuid))

        Dim f As New frmAccOfficialReceipt
        f.Show()
        Try
            ' The customer as the customer search gives it back.
            CType(member(f, "txtCustomer"), Control).Text = "OR Customer"
            CType(member(f, "txtCustomer"), Control).Tag = custuuid
            GetType(frmAccOfficialReceipt).GetMethod("getUnpaidInvoiceList", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, Nothing)
            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(f, "gvKOInv"), DevExpress.XtraGrid.Views.Grid.GridView)
            Dim dt As DataTable = CType(CType(member(f, "gcKOInv"), DevExpress.XtraGrid.GridControl).DataSource, DataTable)
            Dim row As DataRow = dt.Select("invoiceno = '" & invoiceno & "'")(0)
            Assert.Equal(300.0, CDbl(row("balance")))
            row("pay") = 60
            CType(member(f, "txtTotalPayAmt"), Control).Text = "60"
            CType(member(f, "leAccCode"), DevExpress.XtraEditors.GridLookUpEdit).EditValue = bank
            Dim pt As ComboBox = CType(member(f, "cboPaymentType"), ComboBox)
            If pt.Items.Count > 0 Then pt.SelectedIndex = 0
            Dim said As List(Of String) = answeringMessages(Sub() CType(member(f, "btnSave"), Button).PerformClick())
            Assert.Contains(said, Function(m) m.Contains("Official receipt saved"))
            dt = CType(CType(member(f, "gcKOInv"), DevExpress.XtraGrid.GridControl).DataSource, DataTable)
            Assert.Equal(240.0, CDbl(dt.Select("invoiceno = '" & invoiceno & "'")(0)("balance")))
        Finally
            f.Close()
        End Try
    End Sub
End Class
