Imports Xunit
Imports System.Reflection
Imports JalveRio

''' <summary>
''' The jobs around the sale in the till (frmPOS25x), driven through its own menus and buttons as a cashier would:
''' the table layout, recall of a receipt and its number, the cash drawer, the price checker, the recurrence statuses.
''' Dialogs the till opens are answered by a timer, as a user would answer them.
''' </summary>
<Collection("program")>
Public Class TillAroundTests

    Public Sub New(ByVal start As StartFixture)
    End Sub

    ''' <summary>A control or field of a form, by its name (the designer's members are Friend).</summary>
    Friend Shared Function member(ByVal o As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim pr As PropertyInfo = o.GetType.GetProperty(name, flags)
        If pr IsNot Nothing Then Return pr.GetValue(o, Nothing)
        Return o.GetType.GetField(name, flags).GetValue(o)
    End Function

    Friend Shared Function scalar(ByVal sql As String, Optional ByVal p As String = "") As Object
        Dim cmd As SqlClient.SqlCommand = modGlobals.getCmd()
        cmd.Parameters.AddWithValue("@p", p)
        cmd.Connection.Open()
        Try
            cmd.CommandText = sql
            Return cmd.ExecuteScalar()
        Finally
            cmd.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Runs act once on the first visible open form that match picks, as soon as it is up (a modal dialog the next
    ''' call opens). The timer is returned so that the caller stops it.
    ''' </summary>
    Friend Shared Function whenShown(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form)) As Timer
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.Visible AndAlso match(f) Then
                                       t.Stop()
                                       ' A fault in the dialog closes it, so that it fails this test alone.
                                       Try
                                           act(f)
                                       Catch ex As Exception
                                           Console.WriteLine(f.Name & ": " & ex.ToString)
                                           f.Close()
                                       End Try
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>A message box's text, and the press of its button that reads text ("OK", "Yes", "No").</summary>
    Friend Shared Function isMessage(ByVal f As Form) As Boolean
        Return f.GetType.Name = "MessageBoxForm"
    End Function

    Friend Shared Function messageText(ByVal f As Form) As String
        Return CStr(member(f, "msgbox_text"))
    End Function

    ''' <summary>Answers the next message box with the button reading reply, and keeps its text in seen.</summary>
    Friend Shared Function answer(ByVal reply As String, ByVal seen As List(Of String)) As Timer
        Return whenShown(AddressOf isMessage, Sub(f)
                                                   seen.Add(messageText(f))
                                                   press(f, reply)
                                               End Sub)
    End Function

    Friend Shared Sub press(ByVal f As Form, ByVal text As String)
        Dim buttons As Button() = CType(member(f, "buttons"), Button())
        If buttons IsNot Nothing Then
            For Each b As Button In buttons
                If b IsNot Nothing AndAlso b.Text.Replace("&", "") = text Then b.PerformClick() : Exit Sub
            Next
        End If
        f.Close()
    End Sub

    ''' <summary>The till of a cashier's login, once its start-up work is done.</summary>
    Friend Shared Function till() As frmPOS25x
        Dim pos As frmPOS25x = CType(TryStart.DefaultForm("frmPOS25x"), frmPOS25x)
        If pos.Visible AndAlso modGlobals.WELSALIX3x IsNot Nothing AndAlso modGlobals.WELSALIX3x.currentUsername = "cashier" AndAlso
            modGlobals.invItem_dll.dic_itemuuid_priceuuid_payment_type IsNot Nothing Then
            ' A new receipt, as the till starts one after each sale (a receipt recalled earlier is put away).
            modGlobals.pos_cls.pos_btnClearClick(False, False)
            Return pos
        End If
        If modGlobals.WELSALIX3x IsNot Nothing Then modGlobals.WELSALIX3x.clearUser()
        Assert.True(TryStart.Login(New frmLogin4x(), "cashier", "secret"))
        pos = CType(TryStart.DefaultForm("frmPOS25x"), frmPOS25x)
        Dim waitUntil As Date = Now.AddSeconds(90)
        While Not (modGlobals.pos_cls.bgStartUpComplete And modGlobals.pos_cls.fgStartUpComplate) And Now < waitUntil
            Application.DoEvents()
        End While
        ' A login while the till of an earlier login is still open (tests share one) makes new item helpers: the
        ' till's start loads their caches only when it opens.
        If modGlobals.invItem_dll.dic_itemuuid_priceuuid_payment_type Is Nothing Then modGlobals.pos_cls.load_cache()
        Return pos
    End Function

    ''' <summary>An item as Inventory > New Item saves it, unless its code is there.</summary>
    Friend Shared Sub newItem(ByVal code As String, ByVal name As String, ByVal price As String)
        If CInt(scalar("select count(*) from inventoryitem where mfgcode = @p", code)) > 0 Then Exit Sub
        Dim it As New clsInventory3x.item
        For Each fi As FieldInfo In it.GetType.GetFields()
            If fi.FieldType Is GetType(String) Then fi.SetValue(it, "")
        Next
        it.name = name : it.mfgcode = code : it.price = price : it.cost = "1" : it.costtype = "Fixed Cost"
        it.onhand = "0" : it.initialonhand = "0" : it.status = "Active" : it.reloadCredit = "0"
        it.unitName = "pc" : it.unituuid = modGlobals.inventory3x_cls.insertItemUnit("pc")
        it.qty_limit = -1 : it.disc_qty_limit = -1 : it.display = 1 : it.price_changable = 1 : it.allCategories = 1 : it.allBranches = 1
        modGlobals.inventory3x_cls.newItem(it)
    End Sub

    ''' <summary>A button's click as the user's (its Click handlers), also while its dialog is still coming up.</summary>
    Friend Shared Sub click(ByVal b As Control)
        b.GetType.GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(EventArgs)}, Nothing).Invoke(b, {EventArgs.Empty})
    End Sub

    Friend Shared Sub scan(ByVal pos As frmPOS25x, ByVal code As String)
        pos.txtMfgCode2.Text = code
        CType(member(pos, "btnMfgEnter2"), Button).PerformClick()
    End Sub

    ''' <summary>Tendered, then Cash and Continue on the payment info: the receipt is saved; its number is returned.</summary>
    Friend Shared Function cashSale(ByVal pos As frmPOS25x, ByVal tendered As String) As String
        Dim receiptNo As String = pos.txtReceiptNo.Text
        CType(member(pos, "txtFront_Tendered"), Control).Text = tendered
        Dim t As Timer = whenShown(Function(f) TypeOf f Is frmTransInfo3x, Sub(f) CType(member(f, "btnContinue"), Button).PerformClick())
        CType(member(pos, "btnFront_Cash"), Button).PerformClick()
        t.Stop()
        Return receiptNo
    End Function

    ''' <summary>
    ''' B14: System > Layout, a table is added from the template picture, picked on the plan, given its name (Set) and
    ''' saved (its number is the next free one); then Tables opens the plan to pick one: the table picked and Select Table put its number on the
    ''' receipt in the till.
    ''' </summary>
    <Fact>
    Public Sub tableDesignedInTheLayoutIsPickedForTheReceipt()
        Dim pos As frmPOS25x = till()
        Dim tables As Integer = CInt(scalar("select count(*) from pos_layout where pos_layout_type = 'tbl'"))
        Dim seen As New List(Of String)
        Dim t As Timer = whenShown(Function(f) TypeOf f Is frmLayout3x,
            Sub(f)
                Dim lay As frmLayout3x = CType(f, frmLayout3x)
                pick(lay, "picTable", "OnClick", EventArgs.Empty)
                Dim item As clslayoutItem3x = lastTable(lay)
                pick(item.picBox, "", "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                lay.txtItemName.Text = "Patio 7"
                lay.btnSet.PerformClick()
                Dim m As Timer = answer("OK", seen)
                lay.btnSave.PerformClick()
                m.Stop()
                lay.Close()
            End Sub)
        CType(member(pos, "btnLayout"), ToolStripMenuItem).PerformClick()
        t.Stop()
        Assert.Equal({"Layout Saved"}, seen)
        Assert.Equal(tables + 1, CInt(scalar("select count(*) from pos_layout where pos_layout_type = 'tbl'")))
        ' A new table takes the next free number when it is first saved.
        Dim tableNo As Integer = CInt(scalar("select pos_layout_id from pos_layout where pos_layout_name = @p", "Patio 7"))
        Assert.True(tableNo > 0)

        t = whenShown(Function(f) TypeOf f Is frmLayout3x,
            Sub(f)
                Dim lay As frmLayout3x = CType(f, frmLayout3x)
                Dim item As clslayoutItem3x = CType(member(lay, "table"), clslayoutItem3x()).First(Function(x) x IsNot Nothing AndAlso x.item_name = "Patio 7")
                pick(item.picBox, "", "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                CType(member(lay, "tsSelectTable"), ToolStripButton).PerformClick()
            End Sub)
        CType(member(pos, "btnTableLayout"), Button).PerformClick()
        t.Stop()
        Assert.Equal(tableNo, pos.rcpPayment.tableNo)
    End Sub

    ''' <summary>
    ''' B17: of two receipts saved, the first is recalled by its number: Open (the number box opens), the number typed,
    ''' Open again loads its line into the till.
    ''' </summary>
    <Fact>
    Public Sub receiptIsRecalledByItsNumber()
        Dim pos As frmPOS25x = till()
        newItem("RC101", "Recall Soup", "4.20")
        newItem("RC102", "Recall Bread", "1.30")
        scan(pos, "RC101")
        Dim receiptNo As String = cashSale(pos, "10")
        scan(pos, "RC102")
        cashSale(pos, "10")
        Assert.Equal(0, pos.POStbl.Rows.Count)

        Dim open As Button = CType(member(pos, "btnenterreceipt"), Button)
        If Not pos.txtReceiptNo.Enabled Then
            ' The first Open opens the box on the next number, which has no receipt yet.
            Dim t As Timer = whenShown(Function(f) TypeOf f Is frmTopMsgBox, Sub(f) f.Close())
            open.PerformClick()
            t.Stop()
        End If
        pos.txtReceiptNo.Text = receiptNo
        open.PerformClick()
        Assert.Equal(1, pos.POStbl.Rows.Count)
        Assert.Equal(4.2, CDbl(pos.POStbl.Rows(0)("amount")))
        Assert.Equal(CStr(scalar("select posuuid from pos where transno = @p", receiptNo)), pos.posReceipt.posuuid)
    End Sub

    ''' <summary>
    ''' B22: Open Drawer with no sale and no drawer set up (no device), given by a supervisor's password: the till logs
    ''' the drawer alert with the cashier.
    ''' </summary>
    <Fact>
    Public Sub openDrawerWithoutASaleIsLogged()
        Dim pos As frmPOS25x = till()
        Dim alerts As Integer = CInt(scalar("select count(*) from ac_notice where notice_text like @p", "Drawer button clicked: cashier%"))
        ' No drawer permission in the cashier's group: a supervisor (an admin) gives it by password.
        Dim t As Timer = whenShown(Function(f) TypeOf f Is frmPassword3x,
            Sub(f)
                CType(member(f, "txtusername"), TextBox).Text = "cashier"
                CType(member(f, "txtPassword"), TextBox).Text = "secret"
                CType(member(f, "btnSubmit"), Button).PerformClick()
            End Sub)
        pos.btnOpenDrawer.PerformClick()
        t.Stop()
        Assert.Equal(alerts + 1, CInt(scalar("select count(*) from ac_notice where notice_text like @p", "Drawer button clicked: cashier%")))
    End Sub

    ''' <summary>B23: Price Check shows a scanned item's code, price and name; an unknown code shows that none is found.</summary>
    <Fact>
    Public Sub priceCheckerShowsTheScannedItem()
        Dim pos As frmPOS25x = till()
        newItem("PC501", "Checker Jam", "3.75")
        Dim shown As New List(Of String)
        Dim t As Timer = whenShown(Function(f) TypeOf f Is frmItemScanner3x,
            Sub(f)
                Dim code As TextBox = CType(member(f, "txtMfgCode"), TextBox)
                For Each c As String In {"PC501", "NOPE-PC"}
                    code.Text = c
                    code.GetType.GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(code, {New KeyEventArgs(Keys.Enter)})
                    shown.Add(CType(member(f, "lblInfo"), Control).Text)
                Next
                f.Close()
            End Sub)
        pos.btnPriceChecker.PerformClick()
        t.Stop()
        Assert.Contains("3.75", shown(0))
        Assert.Contains("PC501", shown(0))
        Assert.Equal("No Item Found", shown(1))
    End Sub

    ''' <summary>
    ''' B29: the recurrence statuses (Contact > Recurrence, its Recurrence Status): New with no name is refused, a named
    ''' one is saved and offered in the recurrence form's status list.
    ''' </summary>
    <Fact>
    Public Sub recurrenceStatusIsAddedAndOffered()
        Dim pos As frmPOS25x = till()
        Dim seen As New List(Of String)
        Dim offered As New List(Of String)
        Dim t As Timer = whenShown(Function(f) TypeOf f Is frmRecurrence,
            Sub(f)
                Dim st As Timer = whenShown(Function(g) TypeOf g Is frmRecurrence_status,
                    Sub(g)
                        Dim btnNew As Button = CType(member(g, "btnNew"), Button)
                        btnNew.PerformClick()
                        Dim m As Timer = answer("OK", seen)
                        btnNew.PerformClick()
                        m.Stop()
                        CType(member(g, "txtStatus"), TextBox).Text = "Monthly Fee"
                        m = answer("OK", seen)
                        btnNew.PerformClick()
                        m.Stop()
                        g.Close()
                    End Sub)
                CType(member(f, "RecurrenceStatusToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                st.Stop()
                f.Close()
                Dim again As New frmRecurrence
                again.Show()
                offered.AddRange(CType(CType(member(again, "cboRecurrenceStatus"), ComboBox).DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("recurr_status_name"))))
                again.Close()
            End Sub)
        CType(member(pos, "RecurrenceToolStripMenuItem1"), ToolStripMenuItem).PerformClick()
        t.Stop()
        Assert.Equal({"Please Enter New Recurrence Status Name.", "Recurrence status inserted"}, seen)
        Assert.Contains("Monthly Fee", offered)
        Assert.Equal(1, CInt(scalar("select count(*) from recurrence_status where recurr_status_name = @p", "Monthly Fee")))
    End Sub

    Private Shared Function lastTable(ByVal lay As frmLayout3x) As clslayoutItem3x
        Return CType(member(lay, "table"), clslayoutItem3x()).Last(Function(x) x IsNot Nothing)
    End Function

    ''' <summary>Raises a control's event as the user's click does (OnClick, OnMouseUp ...), on a named child or itself.</summary>
    Private Shared Sub pick(ByVal owner As Object, ByVal child As String, ByVal handler As String, ByVal e As EventArgs)
        Dim c As Object = If(child = "", owner, member(owner, child))
        c.GetType.GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType}, Nothing).Invoke(c, {e})
    End Sub
End Class
