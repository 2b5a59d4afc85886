Imports Xunit
Imports System.Reflection
Imports JalveRio

''' <summary>
''' The till's sale and its payments (jobs B1-B13, B30), driven on the till the login opens: items made through the
''' program's inventory class are scanned by their codes, the payment info dialog and its discount and password
''' dialogs take the payment, the rows are read back from the database and the printed receipt from its PDF.
''' </summary>
<Collection("program")>
Public Class TillSaleTests
    Implements IDisposable

    Public Sub New(ByVal start As StartFixture)
    End Sub

    ''' <summary>Each test's till is closed after it, as a logout closes it.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        closeTill()
    End Sub

    ''' <summary>A control or field of a form, by its name (the designer's members are Friend).</summary>
    Private Shared Function member(ByVal o As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim pr As PropertyInfo = o.GetType.GetProperty(name, flags)
        If pr IsNot Nothing Then Return pr.GetValue(o, Nothing)
        Return o.GetType.GetField(name, flags).GetValue(o)
    End Function

    Private Shared Function scalar(ByVal sql As String, ByVal receiptNo As String) As Object
        Dim cmd As SqlClient.SqlCommand = modGlobals.getCmd()
        cmd.Parameters.AddWithValue("@no", receiptNo)
        cmd.Connection.Open()
        Try
            cmd.CommandText = sql
            Return cmd.ExecuteScalar()
        Finally
            cmd.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' The till opened by the login of the cashier, its start-up finished, an empty new receipt. A till left open by an earlier
    ''' login is closed first (as its logout does), so that this login's till loads its caches again.
    ''' </summary>
    Private Shared Function openTill() As frmPOS25x
        closeTill()
        If modGlobals.WELSALIX3x IsNot Nothing Then modGlobals.WELSALIX3x.clearUser()
        Assert.True(TryStart.Login(New frmLogin4x, "cashier", "secret"))
        Dim pos As frmPOS25x = CType(TryStart.DefaultForm("frmPOS25x"), frmPOS25x)
        Dim waitUntil As Date = Now.AddSeconds(90)
        While Not (modGlobals.pos_cls.bgStartUpComplete And modGlobals.pos_cls.fgStartUpComplate) And Now < waitUntil
            Application.DoEvents()
        End While
        Assert.Equal(0, pos.POStbl.Rows.Count)
        ' A new receipt (New), as the cashier starts one: a till opened again by a later login has its receipt's figures
        ' (service charge, ...) set only by this.
        answering(Sub() CType(member(pos, "btnNew3"), Button).PerformClick())
        Return pos
    End Function

    Private Shared Sub closeTill()
        ' The till's dialogs go with it (left hidden, they would be finalized after the till is gone).
        For Each name As String In {"frmTransInfo3x", "frmPayment3x", "frmExtraDiscCalc3x", "frmPassword3x"}
            Dim f As Form = TryStart.DefaultForm(name)
            If Not f.Visible Then f.Dispose()
        Next
        For Each f As frmPOS25x In Application.OpenForms.OfType(Of frmPOS25x)().ToList()
            answering(Sub() f.Close())
        Next
    End Sub

    ''' <summary>An item made through the program's inventory class, as the item form's Save As New Item makes it.</summary>
    Private Shared Sub newItem(ByVal name As String, ByVal code As String, ByVal price As String, Optional ByVal categoryuuid As String = "")
        Dim it As New clsInventory3x.item
        For Each fi As FieldInfo In it.GetType.GetFields()
            If fi.FieldType Is GetType(String) Then fi.SetValue(it, "")
        Next
        it.name = name : it.mfgcode = code : it.price = price : it.cost = "1" : it.costtype = "Fixed Cost"
        it.onhand = "0" : it.initialonhand = "0" : it.status = "Active" : it.reloadCredit = "0" : it.categoryuuid = categoryuuid
        it.unitName = "PCS" : it.unituuid = modGlobals.inventory3x_cls.insertItemUnit("PCS")
        it.qty_limit = -1 : it.disc_qty_limit = -1 : it.display = 1 : it.price_changable = 1 : it.allCategories = 1 : it.allBranches = 1
        modGlobals.inventory3x_cls.newItem(it)
    End Sub

    Private Shared Sub scan(ByVal pos As frmPOS25x, ByVal code As String)
        pos.txtMfgCode2.Text = code
        CType(member(pos, "btnMfgEnter2"), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Answers the modal dialogs that come up while the action runs: a message box by its button (OK or Yes), the program's
    ''' own message box (frmTopMsgBox) by its Ok, the payment info by the action given for it and then Continue, and any
    ''' other modal dialog by the action given for other forms. Returns the titles of the message boxes answered.
    ''' </summary>
    Private Shared Function answering(ByVal action As Action, Optional ByVal onPaymentInfo As Action(Of frmTransInfo3x) = Nothing,
                                      Optional ByVal onOther As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        ' A form being answered (its answer may open a nested dialog, which the timer answers meanwhile).
        Dim busy As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If Not f.Visible OrElse busy.Contains(f) OrElse Not f.IsHandleCreated Then Continue For
                                   Dim answer As Action = Nothing
                                   If TypeOf f Is frmTransInfo3x Then
                                       answer = Sub()
                                                    If onPaymentInfo IsNot Nothing Then onPaymentInfo(CType(f, frmTransInfo3x))
                                                    CType(member(f, "btnContinue"), Button).PerformClick()
                                                End Sub
                                   ElseIf f.GetType.Name = "MessageBoxForm" Then
                                       answer = Sub()
                                                    seen.Add(f.Text)
                                                    For Each b As Button In allControls(f).OfType(Of Button)()
                                                        If b.Text = "OK" Or b.Text = "&OK" Or b.Text = "Yes" Or b.Text = "&Yes" Then b.PerformClick() : Exit For
                                                    Next
                                                End Sub
                                   ElseIf TypeOf f Is frmTopMsgBox AndAlso CType(member(f, "Button1"), Button).Visible Then
                                       answer = Sub()
                                                    seen.Add(CType(member(f, "Label1"), Label).Text)
                                                    CType(member(f, "Button1"), Button).PerformClick()
                                                End Sub
                                   ElseIf onOther IsNot Nothing AndAlso f.Modal Then
                                       answer = Sub() onOther(f)
                                   End If
                                   If answer Is Nothing Then Continue For
                                   ' The answer runs after this tick (it may open a nested dialog, which later ticks answer).
                                   busy.Add(f)
                                   f.BeginInvoke(New MethodInvoker(Sub()
                                                                       Try
                                                                           answer()
                                                                       Finally
                                                                           busy.Remove(f)
                                                                       End Try
                                                                   End Sub))
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
        End Try
        Return seen
    End Function

    Private Shared Function allControls(ByVal c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each ch As Control In c.Controls
            l.Add(ch)
            l.AddRange(allControls(ch))
        Next
        Return l
    End Function

    ''' <summary>
    ''' B2: two items scanned by their codes, one of them twice, make two lines (the repeat adds to the quantity), and
    ''' the sale's total, its balance and the grid's footer sum follow them.
    ''' </summary>
    <Fact>
    Public Sub scannedItemsMakeLinesAndTheTotal()
        Dim pos As frmPOS25x = openTill()
        newItem("Kopi O B2", "B2K01", "2.80")
        newItem("Milo Ais B2", "B2M01", "3.20")
        scan(pos, "B2K01")
        scan(pos, "B2M01")
        scan(pos, "B2K01")
        Try
            Assert.Equal(2, pos.POStbl.Rows.Count)
            Assert.Equal(2.0, CDbl(pos.POStbl.Rows(0)("qty")))
            Assert.Equal(5.6, CDbl(pos.POStbl.Rows(0)("amount")))
            Assert.Equal(8.8, Math.Round(CDbl(pos.posReceipt.roundUp), 2))
            Assert.Equal(8.8, Math.Round(CDbl(pos.posReceipt.balance), 2))
            Assert.Equal(8.8D, CDec(pos.gvPOS.Columns("amount").Summary(0).SummaryValue))
        Finally
            modGlobals.pos_cls.pos_btnClearClick(False, False)
        End Try
    End Sub

    ''' <summary>
    ''' B7: 10.00 tendered for a sale of 6.00, Cash, and the payment info's Print: the receipt is saved paid 6.00, and
    ''' the printed receipt (its PDF) shows both lines, the change and the whole tax code column inside the page.
    ''' </summary>
    <Fact>
    Public Sub cashSaleWithChangePrintsTheWholeReceipt()
        Dim pos As frmPOS25x = openTill()
        newItem("Kopi O B7", "B7K01", "2.80")
        newItem("Milo Ais B7", "B7M01", "3.20")
        Dim receiptNo As String = CType(member(pos, "txtReceiptNo"), Control).Text
        scan(pos, "B7K01")
        scan(pos, "B7M01")
        CType(member(pos, "txtFront_Tendered"), Control).Text = "10"
        Dim pdf As String = modGlobals.SettingLoc & "temp_pdf_file.pdf"
        If IO.File.Exists(pdf) Then IO.File.Delete(pdf)
        answering(Sub() CType(member(pos, "btnFront_Cash"), Button).PerformClick(),
                  Sub(info) CType(member(info, "btnPrintFull"), Button).PerformClick())
        Assert.Equal(6.0, CDbl(scalar("select sum(h.paidamount) from pos_payment_hist h join pos p on p.posuuid = h.posuuid where p.transno = @no", receiptNo)))

        Assert.True(IO.File.Exists(pdf), "no PDF of the printed receipt")
        Dim psi As New ProcessStartInfo("pdftotext", "-layout """ & pdf.Replace("\", "/") & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Dim p As Process = Process.Start(psi)
        Dim text As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Assert.Contains("Kopi O B7", text)
        Assert.Contains("Milo Ais B7", text)
        Assert.Contains("TAX CODE", text)
        Assert.Matches("Change\s+4\.00", text)
    End Sub

    ''' <summary>
    ''' B5 with B4's supervisor password: an extra discount of 1.00 given in the payment info is over the cashier's
    ''' maximum, so it asks for a password; a wrong one is refused (the discount stays off), the right one lets it
    ''' through: the receipt takes the 1.00.
    ''' </summary>
    <Fact>
    Public Sub extraDiscountOverTheMaximumNeedsThePassword()
        Dim pos As frmPOS25x = openTill()
        newItem("Roti B5", "B5R01", "3.00")
        scan(pos, "B5R01")
        scan(pos, "B5R01")
        Dim passwords As New Queue(Of String)({"wrong", "secret"})
        Dim discounted As Double = 0
        answering(
            Sub() CType(member(pos, "btnFront_Cash"), Button).PerformClick(),
            Sub(info)
                CType(member(info, "btnNewExtraDisc"), Button).PerformClick()
                discounted = pos.posReceipt.extraDisc
            End Sub,
            Sub(f)
                If TypeOf f Is frmExtraDiscCalc3x Then
                    CType(member(f, "txtExtraDisc"), Control).Text = "1"
                    CType(member(f, "btnCustomDisc"), Button).PerformClick()
                ElseIf TypeOf f Is frmPassword3x AndAlso passwords.Count > 0 Then
                    ' The wrong password is refused and the dialog asks again.
                    CType(member(f, "txtusername"), Control).Text = "cashier"
                    CType(member(f, "txtPassword"), Control).Text = passwords.Dequeue()
                    CType(member(f, "btnSubmit"), Button).PerformClick()
                End If
            End Sub)
        Assert.Empty(passwords)
        Assert.Equal(1.0, discounted)
    End Sub

    ''' <summary>
    ''' B2: a category made in the category form shows once on the till's category panel, also when the item form or the
    ''' item list fill the panel again after an item is saved.
    ''' </summary>
    <Fact>
    Public Sub aCategoryShowsOnceAfterItemsAreSaved()
        Dim pos As frmPOS25x = openTill()
        Dim cat As String = "Drinks " & Guid.NewGuid.ToString("N").Substring(0, 6)
        ' The category made in the category form (Save As New Category, its message answered).
        Dim catForm As New frmCategory3x
        catForm.Show()
        Try
            CType(member(catForm, "txtCatname"), Control).Text = cat
            answering(Sub() CType(member(catForm, "SaveAsNewCategoryToolStripMenuItem"), ToolStripMenuItem).PerformClick())
        Finally
            catForm.Close()
        End Try
        ' As the item form does after a save (and the item list when it closes): the cache again, then the panel.
        For i As Integer = 1 To 2
            modGlobals.pos_cls.load_cache()
            pos.populateCategoryButton(pos.populatingCategory, pos.genPanel)
        Next
        Assert.Equal(1, pos.genPanel.Controls.Cast(Of Control)().Count(Function(c) c.Text = cat))
    End Sub
End Class
