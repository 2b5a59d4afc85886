Imports Xunit
Imports System.Reflection
Imports JalveRio

''' <summary>
''' What the inventory and purchasing tests share: a form's controls by name, one value from the program's database, and
''' the message boxes a job shows answered (OK) as they come up, their texts kept.
''' </summary>
Friend Module InventoryTestHelp

    ''' <summary>A control or field of a form, by its name (the designer's members are Friend).</summary>
    Public Function member(ByVal o As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim pr As PropertyInfo = o.GetType.GetProperty(name, flags)
        If pr IsNot Nothing Then Return pr.GetValue(o, Nothing)
        Return o.GetType.GetField(name, flags).GetValue(o)
    End Function

    Public Function scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Dim cmd As SqlClient.SqlCommand = modGlobals.getCmd()
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        cmd.Connection.Open()
        Try
            cmd.CommandText = sql
            Return cmd.ExecuteScalar()
        Finally
            cmd.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Runs the step with every message box it shows closed by OK, and returns their texts (Mono's message box form
    ''' keeps its text in msgbox_text).
    ''' </summary>
    Public Function answeringMessages(ByVal stepToRun As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.GetType.Name = "MessageBoxForm" AndAlso f.Visible Then
                                       Dim fi As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                       texts.Add(If(fi Is Nothing, "", CStr(fi.GetValue(f))))
                                       f.DialogResult = DialogResult.OK
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            stepToRun()
        Finally
            t.Stop()
        End Try
        Return texts
    End Function

    ''' <summary>
    ''' The user "cashier" signed in unless a user already is. The login opens the till (its default instance); these
    ''' jobs need none, so once its start-up is over it is let go, and the next login opens a till of its own again.
    ''' </summary>
    Public Sub signIn()
        If modGlobals.WELSALIX3x IsNot Nothing AndAlso CStr(modGlobals.WELSALIX3x.currentAdminID & "") <> "" Then Return
        Assert.True(TryStart.Login(New frmLogin4x, "cashier", "secret"))
        Dim waitUntil As Date = Now.AddSeconds(90)
        While Not (modGlobals.pos_cls.bgStartUpComplete And modGlobals.pos_cls.fgStartUpComplate) And Now < waitUntil
            Application.DoEvents()
        End While
        Dim forms As Object = GetType(JalveRio.My.MyProject).GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Nothing, Nothing)
        forms.GetType().GetProperty("frmPOS25x").SetValue(forms, Nothing, Nothing)
    End Sub

    ''' <summary>An item made as the item form's Save As New Item makes it, with its code, price and on-hand.</summary>
    Public Function newItem(ByVal name As String, ByVal code As String, ByVal onhand As Integer) As String
        Dim it As New clsInventory3x.item
        For Each fi As FieldInfo In it.GetType.GetFields()
            If fi.FieldType Is GetType(String) Then fi.SetValue(it, "")
        Next
        it.name = name : it.mfgcode = code : it.price = "4.00" : it.cost = "1" : it.costtype = "Fixed Cost"
        it.onhand = CStr(onhand) : it.initialonhand = CStr(onhand) : it.status = "Active" : it.reloadCredit = "0"
        it.unitName = "box" : it.unituuid = modGlobals.inventory3x_cls.insertItemUnit("box")
        it.qty_limit = -1 : it.disc_qty_limit = -1 : it.display = 1 : it.price_changable = 1 : it.allCategories = 1 : it.allBranches = 1
        modGlobals.inventory3x_cls.newItem(it)
        Return CStr(scalar("select itemuuid from inventoryitem where mfgcode = @p0", code))
    End Function
End Module

''' <summary>
''' F1: vendors saved from the vendor form (as Vendor > New Vendor opens it) each get a ledger account of their own from
''' the next vendor account code; a reopened vendor shows its country; the Vendor List shows its address.
''' </summary>
<Collection("program")>
Public Class VendorTests

    Public Sub New(ByVal start As StartFixture)
        signIn()
    End Sub

    Friend Shared Function saveVendor(ByVal code As String, ByVal street As String, ByVal countryId As Integer) As List(Of String)
        Dim f As New frmVendor
        f.selectedVendoruuid = ""
        f.Show()
        Try
            f.txtVendorCode.Text = code
            f.txtAddress1.Text = street
            f.txtCity.Text = "Ipoh"
            f.cboCountry.SelectedValue = countryId
            Return answeringMessages(Sub() f.tsBtnSave.PerformClick())
        Finally
            f.Close()
        End Try
    End Function

    <Fact>
    Public Sub vendorsGetTheirOwnAccountsAndReopenWithCountryAndAddress()
        Dim malaysia As Integer = CInt(scalar("select country_id from country where country_name = 'Malaysia'"))
        Dim first As List(Of String) = saveVendor("VT-ALPHA", "1 Jalan Satu", malaysia)
        Dim second As List(Of String) = saveVendor("VT-BETA", "2 Jalan Dua", malaysia)
        Assert.Equal({"Vendor saved"}, first)
        Assert.Equal({"Vendor saved"}, second)

        ' Each vendor points at a ledger account of its own, named after it, with the prefix and the next code.
        Dim accA As String = CStr(scalar("select g.GLacc from vendor v join glacc g on g.glaccuuid = v.glaccuuid where v.vendorcode = @p0", "VT-ALPHA"))
        Dim accB As String = CStr(scalar("select g.GLacc from vendor v join glacc g on g.glaccuuid = v.glaccuuid where v.vendorcode = @p0", "VT-BETA"))
        Assert.StartsWith("400-", accA)
        Assert.StartsWith("400-", accB)
        Assert.NotEqual(accA, accB)
        Assert.Equal("VT-BETA", CStr(scalar("select accdesc from glacc where GLacc = @p0", accB)))

        ' Reopened, the vendor shows its country.
        Dim uuid As String = CStr(scalar("select vendor_uuid from vendor where vendorcode = @p0", "VT-ALPHA"))
        Dim f As New frmVendor
        f.selectedVendoruuid = uuid
        f.Show()
        Try
            Assert.Equal("1 Jalan Satu", f.txtAddress1.Text)
            Assert.Equal("Malaysia", f.cboCountry.Text)
        Finally
            f.Close()
        End Try

        ' The Vendor List's Address column shows the street address.
        Dim list As New frmVendorList
        list.Show()
        Try
            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(list, "gvVendor"), DevExpress.XtraGrid.Views.Grid.GridView)
            Dim found As Boolean = False
            For h As Integer = 0 To gv.RowCount - 1
                If CStr(gv.GetRowCellValue(h, "vendorcode")) = "VT-BETA" Then
                    found = True
                    Assert.Equal("2 Jalan Dua", CStr(gv.GetRowCellValue(h, "payadd")))
                End If
            Next
            Assert.True(found)
        Finally
            list.Close()
        End Try
    End Sub

    <Fact>
    Public Sub aVendorCodeTakenIsNotSavedAgain()
        saveVendor("VT-GAMMA", "3 Jalan Tiga", 0)
        Dim again As List(Of String) = saveVendor("VT-GAMMA", "4 Jalan Empat", 0)
        Assert.Equal({"Vendor save failed, vendor code existed."}, again)
        Assert.Equal(1, CInt(scalar("select count(*) from vendor where vendorcode = @p0", "VT-GAMMA")))
    End Sub
End Class

''' <summary>
''' E2, E6 and E8: the item form's category list closed with nothing chosen; a stock adjustment; a quick receive of an item by its code,
''' with the vendor, that raises its on-hand.
''' </summary>
<Collection("program")>
Public Class ItemStockTests

    Public Sub New(ByVal start As StartFixture)
        signIn()
    End Sub

    <Fact>
    Public Sub categoryListClosedWithNothingChosenKeepsTheItemFormOpen()
        Dim f As New frmItem4x
        f.Show()
        Try
            Dim cbo As ComboBox = CType(member(f, "cboCategory"), ComboBox)
            cbo.SelectedIndex = -1
            cbo.DroppedDown = True
            Application.DoEvents()
            cbo.DroppedDown = False
            Application.DoEvents()
            Assert.Equal(-1, cbo.SelectedIndex)
            Assert.True(f.Visible)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub quickReceiveByCodeRaisesTheOnHand()
        Dim itemuuid As String = newItem("Milo Tin", "QR-MILO", 2)
        Dim f As frmQuickReceive3x = CType(TryStart.DefaultForm("frmQuickReceive3x"), frmQuickReceive3x)
        f.clear()
        f.Show()
        Try
            f.txtSearchmfgcode.Text = "QR-MILO"
            f.txtSearchmfgcode.Focus()
            ' Enter in the code box looks the item up.
            Dim kp As MethodInfo = f.GetType.GetMethod("txtSearchmfgcode_KeyPress", BindingFlags.Instance Or BindingFlags.NonPublic)
            kp.Invoke(f, New Object() {f.txtSearchmfgcode, New KeyPressEventArgs(ChrW(13))})
            Assert.NotEqual("", f.cboUnit.Text)
            f.nudQty.Value = 5
            If f.txtcost.Text = "" Then f.txtcost.Text = "5"
            f.txtDesc.Text = "Carton in"
            Dim said As List(Of String) = answeringMessages(Sub() f.btnApply.PerformClick())
            Assert.Contains("Item Received", said)
        Finally
            f.Hide()
        End Try
        Assert.Equal(7.0, CDbl(scalar("select sum(onhand) from inventoryitem_onhand_cache where itemuuid = @p0", itemuuid)))
        Assert.Equal(5.0, CDbl(scalar("select sum(itemqty) from inventoryitem_transaction where itemuuid = @p0 and description = @p1", itemuuid, "Carton in")))
    End Sub
    <Fact>
    Public Sub stockAdjustmentTakesOffTheOnHand()
        Dim itemuuid As String = newItem("Susu Pekat", "ADJ-SUSU", 4)
        ' As the inventory list's Adjust opens it: the item and its unit, then the dialog.
        Dim f As frmAdjustment3x = CType(TryStart.DefaultForm("frmAdjustment3x"), frmAdjustment3x)
        f.itemuuid = itemuuid
        f.item_unituuid = itemuuid
        f.Show()
        Try
            f.NuAdj.Value = -3
            f.txtDesc.Text = "Dented"
            Assert.Equal({"Adjustment successful"}, answeringMessages(Sub() f.btnAdjustment.PerformClick()))
            Assert.Equal(1.0, CDbl(scalar("select sum(onhand) from inventoryitem_onhand_cache where itemuuid = @p0", itemuuid)))
            Assert.Equal(-3.0, CDbl(scalar("select sum(itemqty) from inventoryitem_transaction where itemuuid = @p0 and description = @p1", itemuuid, "Dented")))

        Finally
            f.Hide()
        End Try
    End Sub
End Class

''' <summary>
''' F2: a purchase order made in the PO form (as Vendor > New Purchase Order opens it) for a vendor, with two lines added
''' through Add Item's item list, is saved with its two lines; the grid's empty new-item row, entered and left (as after
''' a print preview), adds no line.
''' </summary>
<Collection("program")>
Public Class PurchaseOrderTests

    Public Sub New(ByVal start As StartFixture)
        signIn()
    End Sub

    ''' <summary>Add Item with the item list answered: the item (its selling price) picked, the list closed.</summary>
    Private Shared Sub addItem(ByVal po As frmPONew, ByVal itemuuid As String)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               Dim list As frmItemList3x = Application.OpenForms.OfType(Of frmItemList3x)().FirstOrDefault(Function(f) f.Visible)
                               If list Is Nothing Then Return
                               t.Stop()
                               list.selectedItemuuid = itemuuid
                               list.selectedItemPriceuuid = modGlobals.inventory3x_cls.getSelllingPriceUUID(itemuuid)
                               list.Close()
                           End Sub
        t.Start()
        CType(member(po, "btnItemList"), Button).PerformClick()
        t.Stop()
    End Sub

    <Fact>
    Public Sub purchaseOrderIsSavedWithItsTwoLines()
        VendorTests.saveVendor("VT-PO", "5 Jalan Lima", 0)
        Dim vendoruuid As String = CStr(scalar("select vendor_uuid from vendor where vendorcode = @p0", "VT-PO"))
        Dim sugar As String = newItem("Gula Pasir", "PO-GULA", 0)
        Dim flour As String = newItem("Tepung", "PO-TEPUNG", 0)
        Dim orders As Integer = CInt(scalar("select count(*) from po"))

        Dim f As New frmPONew
        f.selectedPOuuid = ""
        f.receive = False
        f.Show()
        Try
            CType(member(f, "leVendorCode"), DevExpress.XtraEditors.GridLookUpEdit).EditValue = vendoruuid
            addItem(f, sugar)
            addItem(f, flour)
            Dim table As DataTable = CType(f.gcPODtl.DataSource, DataTable)
            Assert.Equal(2, table.Rows.Count)
            table.Rows(1)("itemqty") = 3

            ' The current cell goes to the empty new-item row and back to a line.
            f.gvPODtl.FocusedRowHandle = DevExpress.XtraGrid.GridControl.NewItemRowHandle
            Application.DoEvents()
            f.gvPODtl.FocusedRowHandle = 0
            Application.DoEvents()
            Assert.Equal(2, table.Rows.Count)
            Assert.Equal(3, f.gvPODtl.RowCount)

            answeringMessages(Sub() f.btnSave.PerformClick())
        Finally
            f.Close()
        End Try
        Assert.Equal(orders + 1, CInt(scalar("select count(*) from po")))
        Dim pouuid As String = CStr(scalar("select pouuid from po where vendoruuid = @p0", vendoruuid))
        Assert.Equal(2, CInt(scalar("select count(*) from invpodetail where pouuid = @p0", pouuid)))
        Assert.Equal(4, CInt(scalar("select sum(itemqty) from invpodetail where pouuid = @p0", pouuid)))
        Assert.Equal(0, CInt(scalar("select count(*) from invpodetail where pouuid = @p0 and (itemuuid is null or itemuuid = '')", pouuid)))
    End Sub
    ''' <summary>
    ''' F3: the saved PO opened to receive (the PO list's Receive stands behind the purchase order module check, so the
    ''' form behind it): part of a line received raises that item's on-hand and leaves the PO pending; the rest filled in
    ''' by Auto Fill and received completes it.
    ''' </summary>
    <Fact>
    Public Sub purchaseOrderReceivedInPartThenWholeRaisesTheOnHand()
        VendorTests.saveVendor("VT-RCV", "6 Jalan Enam", 0)
        Dim vendoruuid As String = CStr(scalar("select vendor_uuid from vendor where vendorcode = @p0", "VT-RCV"))
        Dim rice As String = newItem("Beras", "PO-BERAS", 1)
        Dim f As New frmPONew
        f.selectedPOuuid = ""
        f.receive = False
        f.Show()
        Try
            CType(member(f, "leVendorCode"), DevExpress.XtraEditors.GridLookUpEdit).EditValue = vendoruuid
            addItem(f, rice)
            CType(f.gcPODtl.DataSource, DataTable).Rows(0)("itemqty") = 5
            answeringMessages(Sub() f.btnSave.PerformClick())
        Finally
            f.Close()
        End Try
        Dim pouuid As String = CStr(scalar("select pouuid from po where vendoruuid = @p0", vendoruuid))

        Dim part As New frmPONew
        part.selectedPOuuid = pouuid
        part.receive = True
        part.Show()
        part.gvPODtl.SetRowCellValue(0, "receive", 2)
        part.gvPODtl.SetRowCellValue(0, "mfgExpiry", Now.ToString("yyyy-MM-dd HH:mm:ss"))
        part.gvPODtl.SetRowCellValue(0, "customExpiry", Now.ToString("yyyy-MM-dd HH:mm:ss"))
        CType(member(part, "btnReceive"), Button).PerformClick()
        Assert.Equal(3.0, CDbl(scalar("select sum(onhand) from inventoryitem_onhand_cache where itemuuid = @p0", rice)))
        Assert.Equal("Pending", CStr(scalar("select status from po where pouuid = @p0", pouuid)))

        Dim rest As New frmPONew
        rest.selectedPOuuid = pouuid
        rest.receive = True
        rest.Show()
        CType(member(rest, "btnAutoFillReceive"), Button).PerformClick()
        Assert.Equal(3.0, Val(rest.gvPODtl.GetRowCellValue(0, "receive").ToString))
        CType(member(rest, "btnReceive"), Button).PerformClick()
        Assert.Equal(6.0, CDbl(scalar("select sum(onhand) from inventoryitem_onhand_cache where itemuuid = @p0", rice)))
        Assert.Equal("Completed", CStr(scalar("select status from po where pouuid = @p0", pouuid)))
    End Sub
End Class

''' <summary>
''' E11: the barcode printer chosen in the barcode printer setting (the machine's printer, answered in its print dialog),
''' two items ticked in the inventory list and Barcode > Print Barcode: the first label's code and name reach the printed file.
''' </summary>
<Collection("program")>
Public Class BarcodePrintTests

    Public Sub New(ByVal start As StartFixture)
        signIn()
    End Sub

    <Fact>
    Public Sub barcodesOfTwoItemsFromTheInventoryListArePrinted()
        newItem("Kopi Tarik", "BC-KOPI", 2)
        newItem("Teh Halia", "BC-TEH", 3)

        ' The setting's Barcode Printer button: its print dialog answered with the machine's default printer.
        Dim setting As New frmBarcodePrinterSetting
        setting.Show()
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.Visible AndAlso f IsNot setting AndAlso f.Modal Then f.DialogResult = DialogResult.OK
                               Next
                           End Sub
        t.Start()
        Try
            CType(member(setting, "btnBarcodePrinter"), Button).PerformClick()
        Finally
            t.Stop()
            setting.Close()
        End Try
        Assert.NotEqual("", WELSALIXAdmin3x.getBarCodePrinter.PrinterName)

        Dim pdfDir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim pdfs As Func(Of String()) = Function() If(IO.Directory.Exists(pdfDir), IO.Directory.GetFiles(pdfDir, "*.pdf"), New String() {})
        Dim before As New HashSet(Of String)(pdfs())

        Dim list As New frmInventory4x
        list.Show()
        Dim printer As New Timer With {.Interval = 500}
        AddHandler printer.Tick, Sub()
                                     Dim f As frmBarcodePrinter3x = Application.OpenForms.OfType(Of frmBarcodePrinter3x)().FirstOrDefault(Function(x) x.Visible)
                                     If f Is Nothing Then Return
                                     printer.Stop()
                                     ' A new install's label shows nothing: the item code and the code's text ticked, with sizes.
                                     CType(member(f, "chkItemCode"), CheckBox).Checked = True
                                     CType(member(f, "chkSerialText"), CheckBox).Checked = True
                                     For Each n As String In {"nuItemCode", "nuMFGCode", "nufont", "nuColumn", "nuRow", "nuHeight", "nuBarWidth"}
                                         Dim nu As NumericUpDown = CType(member(f, n), NumericUpDown)
                                         If nu.Value < 1 Then nu.Value = Math.Min(nu.Maximum, If(n = "nuColumn", 1D, If(n = "nuRow", 4D, 10D)))
                                     Next
                                     CType(member(f, "btnPrint"), Button).PerformClick()
                                     f.Close()
                                 End Sub
        Try
            ' Refresh, as its button does.
            list.populateStocksStr("", "", "", "", "")
            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(list, "GridView1"), DevExpress.XtraGrid.Views.Grid.GridView)
            ' The list fills on a thread of its own and binds when its timer sees it done.
            Dim filled As Date = Now.AddSeconds(30)
            While (gv.RowCount = 0 Or CBool(member(list, "populatingStocks"))) And Now < filled
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            End While
            gv.ClearSelection()
            For h As Integer = 0 To gv.RowCount - 1
                Dim code As String = CStr(gv.GetRowCellValue(h, "mfgcode") & "")
                If code = "BC-KOPI" Or code = "BC-TEH" Then gv.SelectRow(h)
            Next
            Assert.Equal(2, gv.SelectedRowsCount)
            printer.Start()
            CType(member(list, "PrintBarcodeToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        Finally
            printer.Stop()
            list.Close()
        End Try

        Dim waitUntil As Date = Now.AddSeconds(40)
        While Not pdfs().Any(Function(f) Not before.Contains(f)) And Now < waitUntil
            Threading.Thread.Sleep(500)
        End While
        Dim printed As String = pdfs().Where(Function(f) Not before.Contains(f)).OrderBy(Function(f) IO.File.GetLastWriteTime(f)).LastOrDefault()
        Assert.NotNull(printed)
        Threading.Thread.Sleep(2000)
        Dim p As New Process With {.StartInfo = New ProcessStartInfo("pdftotext", "-layout """ & printed & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}}
        p.Start()
        Dim text As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Assert.Contains("BC-KOPI", text)
        Assert.Contains("Kopi Tarik", text)
    End Sub
End Class
