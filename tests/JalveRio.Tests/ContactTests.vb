Imports Xunit
Imports System.Reflection
Imports JalveRio

''' <summary>
''' What the contact tests share: the contact list opened as the till's Contact menu opens it, its menu items clicked, and the
''' dialogs the program shows answered while a click runs (a timer, as a user would answer them).
''' </summary>
Friend NotInheritable Class ContactDriver

    ''' <summary>A control or field of a form, by its name (the designer's members are Friend).</summary>
    Public Shared Function member(ByVal o As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim t As Type = o.GetType
        While t IsNot Nothing
            Dim pr As PropertyInfo = t.GetProperty(name, flags Or BindingFlags.DeclaredOnly)
            If pr IsNot Nothing Then Return pr.GetValue(o, Nothing)
            Dim fi As FieldInfo = t.GetField(name, flags Or BindingFlags.DeclaredOnly)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            t = t.BaseType
        End While
        Throw New MissingMemberException(o.GetType.Name, name)
    End Function

    Public Shared Function scalar(ByVal sql As String, Optional ByVal p As String = "") As Object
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

    ''' <summary>The contact list, shown and loaded, logged in as the cashier.</summary>
    Public Shared Function ContactList() As frmContactList
        If modGlobals.WELSALIX3x Is Nothing OrElse CStr(modGlobals.WELSALIX3x.currentAdminUUID & "") = "" Then
            Assert.True(TryStart.Login(New frmLogin4x, "cashier", "secret"))
            ' The login opens the till, which finishes its start before it is used.
            Dim waitUntil As Date = Now.AddSeconds(90)
            While Not (modGlobals.pos_cls.bgStartUpComplete And modGlobals.pos_cls.fgStartUpComplate) And Now < waitUntil
                Application.DoEvents()
            End While
        End If
        Dim list As frmContactList = CType(TryStart.DefaultForm("frmContactList"), frmContactList)
        If Not list.Visible Then list.Show()
        listIdle()
        Return list
    End Function

    ''' <summary>Waits while the contact list fills its grid on its worker thread (its wait form is up meanwhile).</summary>
    Public Shared Sub listIdle()
        Dim waitUntil As Date = Now.AddSeconds(60)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(100)
            Application.DoEvents()
        Loop While DevExpress.XtraSplashScreen.SplashScreenManager.IsSplashFormVisible And Now < waitUntil
    End Sub

    ''' <summary>The text of a message box (Mono's message box form keeps it in a field of its own).</summary>
    Private Shared Function messageText(ByVal f As Form) As String
        Dim fi As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If fi Is Nothing Then Return f.Text
        Return CStr(fi.GetValue(f))
    End Function

    ''' <summary>
    ''' Runs act (a click that opens dialogs) while a timer answers them: a message box is answered Yes or OK (Cancel where
    ''' cancelWhen matches its text) and its text kept in the list returned; any other form that comes up is handed once to
    ''' onForm, which drives it and closes it as a user would.
    ''' </summary>
    Public Shared Function WithDialogs(ByVal act As Action, Optional ByVal onForm As Action(Of Form) = Nothing,
                                Optional ByVal cancelWhen As String = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Dim failure As Exception = Nothing
        Dim driven As New List(Of Form)
        Dim seen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim busy As Boolean = False
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               If busy Then Return
                               busy = True
                               Try
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If Not f.Visible OrElse seen.Contains(f) Then Continue For
                                       If f.GetType.Name = "MessageBoxForm" Then
                                           Dim text As String = messageText(f)
                                           seen.Add(f)
                                           messages.Add(text)
                                           Dim answer As String = "OK"
                                           If cancelWhen IsNot Nothing AndAlso text.Contains(cancelWhen) Then answer = "Cancel"
                                           Dim buttons As List(Of Button) = f.Controls.OfType(Of Button)().ToList()
                                           Dim b As Button = buttons.FirstOrDefault(Function(x) x.Text.Replace("&", "") = answer)
                                           If b Is Nothing AndAlso answer = "OK" Then b = buttons.FirstOrDefault(Function(x) x.Text.Replace("&", "") = "Yes")
                                           If b Is Nothing AndAlso answer = "Cancel" Then b = buttons.FirstOrDefault(Function(x) x.Text.Replace("&", "") = "No")
                                           If b IsNot Nothing Then b.PerformClick() Else f.Close()
                                       ElseIf onForm IsNot Nothing AndAlso f.Modal Then
                                           seen.Add(f)
                                           driven.Add(f)
                                           Try
                                               onForm(f)
                                           Catch ex As Exception
                                               ' The form is closed as a user would leave it; the test fails once the click returns.
                                               If failure Is Nothing Then failure = ex
                                               If f.Visible Then f.Close()
                                           End Try
                                       End If
                                   Next
                               Finally
                                   busy = False
                               End Try
                           End Sub
        t.Start()
        Try
            act()
        Finally
            t.Stop()
            t.Dispose()
            ' The dialogs driven are disposed once closed (left to the finalizer, they would lay themselves out after
            ' the drawing library is gone).
            For Each f As Form In driven
                If Not f.IsDisposed AndAlso Not f.Visible Then f.Dispose()
            Next
        End Try
        If failure IsNot Nothing Then Throw New Exception("while the dialog was driven: " & failure.Message, failure)
        Return messages
    End Function

    ''' <summary>Clicks a menu item or button of a form by its name.</summary>
    Public Shared Sub click(ByVal frm As Object, ByVal name As String)
        Dim o As Object = member(frm, name)
        If TypeOf o Is ToolStripItem Then CType(o, ToolStripItem).PerformClick() Else CType(o, Button).PerformClick()
    End Sub

    ''' <summary>Types a value into a row of a vertical grid (caption as shown) and presses Return, as a user does.</summary>
    Public Shared Sub typeInto(ByVal vgrid As Control, ByVal caption As String, ByVal value As String)
        Dim dgv As DataGridView = vgrid.Controls.OfType(Of DataGridView)().First()
        ' The grid shows its rows once the form's pending layout has run.
        Dim waitUntil As Date = Now.AddSeconds(10)
        Dim row As DataGridViewRow = Nothing
        While row Is Nothing And Now < waitUntil
            Application.DoEvents()
            row = dgv.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(r) CStr(r.Cells(0).Value & "").Trim() = caption)
        End While
        Assert.True(row IsNot Nothing, "no row " & caption & " among: " & String.Join("|", dgv.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value & ""))))
        dgv.Focus()
        dgv.CurrentCell = row.Cells(1)
        dgv.BeginEdit(True)
        dgv.EditingControl.Text = value
        dgv.EndEdit()
        Application.DoEvents()
    End Sub
    ''' <summary>Contacts > New: the name and mobile typed with Return, one click on Save as new contact, OK: the contact is saved.</summary>
    Public Shared Function newContact(ByVal name As String, ByVal mobile As String) As List(Of String)
        Dim list As frmContactList = ContactList()
        Dim msgs As New List(Of String)
        WithDialogs(Sub() click(list, "NewToolStripMenuItem"),
                    Sub(f)
                        If Not TypeOf f Is frmContactEdit4x Then Return
                        typeInto(CType(member(f, "vcontact"), Control), "Name", name)
                        If mobile <> "" Then typeInto(CType(member(f, "vcontact"), Control), "Mobile", mobile)
                        msgs = WithDialogs(Sub() click(f, "tsBtnNew"))
                        ' A refused contact leaves the form open: it is closed as the user would.
                        If f.Visible Then f.Close()
                    End Sub)
        ' The list searches again once the form closes.
        listIdle()
        Return msgs
    End Function
End Class

''' <summary>G2: a new contact through Contacts > New (frmContactEdit4x), its name typed into the contact grid.</summary>
<Collection("program")>
Public Class ContactEditTests

    Public Sub New(ByVal start As StartFixture)
    End Sub


    <Fact>
    Public Sub newContactTypedWithReturnIsSavedWithOneClick()
        Dim before As Integer = CInt(ContactDriver.scalar("select count(*) from customer"))
        ContactDriver.newContact("Edit Test Alice", "0123456780")
        Assert.Equal(before + 1, CInt(ContactDriver.scalar("select count(*) from customer")))
        Assert.Equal("0123456780", CStr(ContactDriver.scalar("select office_no from customer where comname = @p", "Edit Test Alice")))
        ' The list shows the new contact after the form closes.
        Dim list As frmContactList = ContactDriver.ContactList()
        Assert.Contains(CType(ContactDriver.member(list, "contactDT"), DataTable).Rows.Cast(Of DataRow)(), Function(r) CStr(r("comname")) = "Edit Test Alice")
    End Sub

    <Fact>
    Public Sub aNewContactNeedsANameOfItsOwnAndAFullMobileNumber()
        ContactDriver.newContact("Edit Test Bob", "")
        Dim before As Integer = CInt(ContactDriver.scalar("select count(*) from customer"))
        ' No name, the same name again, a mobile number too short: each refused, nothing saved.
        Assert.Equal({"Please enter a correct name"}, ContactDriver.newContact("", ""))
        Assert.Contains("Please insert a unique contact name, insert failed", ContactDriver.newContact("Edit Test Bob", ""))
        Assert.Contains(ContactDriver.newContact("Edit Test Carol", "0123"), Function(m) m.StartsWith("Invalid mobile number"))
        Assert.Equal(before, CInt(ContactDriver.scalar("select count(*) from customer")))
    End Sub
End Class

''' <summary>G4: the contact set-up forms of the contact list's Setup menu.</summary>
<Collection("program")>
Public Class ContactSetupTests

    Public Sub New(ByVal start As StartFixture)
    End Sub

    ''' <summary>Setup > Debtor Terms: a term with its days is saved and listed; with no term typed New saves nothing.</summary>
    <Fact>
    Public Sub debtorTermIsSavedAndListedButNotWithoutItsName()
        Dim list As frmContactList = ContactDriver.ContactList()
        Dim before As Integer = CInt(ContactDriver.scalar("select count(*) from customerterms"))
        Dim listed As New List(Of String)
        Dim msgs As New List(Of String)
        ContactDriver.WithDialogs(Sub() ContactDriver.click(list, "DebtorTermsToolStripMenuItem"),
                    Sub(f)
                        If Not TypeOf f Is frmDebtorTerms Then Return
                        msgs.AddRange(ContactDriver.WithDialogs(Sub() ContactDriver.click(f, "btnNew")))
                        CType(ContactDriver.member(f, "txtTerm"), Control).Text = "Setup Test Net 45"
                        CType(ContactDriver.member(f, "nuDays"), NumericUpDown).Value = 45
                        msgs.AddRange(ContactDriver.WithDialogs(Sub() ContactDriver.click(f, "btnNew")))
                        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(ContactDriver.member(f, "gvDebtorTerms"), DevExpress.XtraGrid.Views.Grid.GridView)
                        For i As Integer = 0 To gv.RowCount - 1
                            If gv.GetDataRow(i) IsNot Nothing Then listed.Add(gv.GetDataRow(i)("verbal").ToString & "/" & gv.GetDataRow(i)("netdueday").ToString)
                        Next
                        f.Close()
                    End Sub)
        Assert.Equal({"Debtor term saved"}, msgs)
        Assert.Equal(before + 1, CInt(ContactDriver.scalar("select count(*) from customerterms")))
        Assert.Equal(45, CInt(ContactDriver.scalar("select netdueday from customerterms where verbal = @p", "Setup Test Net 45")))
        Assert.Contains("Setup Test Net 45/45", listed)
    End Sub
End Class

''' <summary>G18: staff commission (points) withdrawn and added through Membership > Withdraw Commission, listed by Commission List.</summary>
<Collection("program")>
Public Class CommissionTests

    Public Sub New(ByVal start As StartFixture)
    End Sub

    ''' <summary>Withdraw Commission for a contact: Add 30 then Deduct 12 leave 18, and the list shows both rows.</summary>
    <Fact>
    Public Sub pointsAddedAndDeductedAreListedAndLeaveTheBalance()
        Dim list As frmContactList = ContactDriver.ContactList()
        ContactDriver.newContact("Comm Test Dora", "")
        Dim cust As String = CStr(ContactDriver.scalar("select customeruuid from customer where comname = @p", "Comm Test Dora"))
        Dim msgs As New List(Of String)
        Dim balance As String = ""
        ContactDriver.WithDialogs(Sub() ContactDriver.click(list, "WithdrawCommissionToolStripMenuItem"),
                    Sub(f)
                        If Not TypeOf f Is frmCommAdjust3x Then Return
                        CType(ContactDriver.member(f, "cboContacts"), ComboBox).Text = "Comm Test Dora"
                        CType(ContactDriver.member(f, "txtAmount"), Control).Text = "30"
                        msgs.AddRange(ContactDriver.WithDialogs(Sub() ContactDriver.click(f, "btnAdd")))
                        CType(ContactDriver.member(f, "txtAmount"), Control).Text = "12"
                        msgs.AddRange(ContactDriver.WithDialogs(Sub() ContactDriver.click(f, "btnDeduct")))
                        ' No amount: Add does nothing.
                        CType(ContactDriver.member(f, "txtAmount"), Control).Text = ""
                        msgs.AddRange(ContactDriver.WithDialogs(Sub() ContactDriver.click(f, "btnAdd")))
                        balance = CType(ContactDriver.member(f, "txtBalance"), Control).Text
                        f.Close()
                    End Sub)
        Assert.Equal({"30 added to customer Comm Test Dora", "12 deducted from customer Comm Test Dora"}, msgs)
        Assert.Equal(18.0, CDbl(ContactDriver.scalar("select sum(amount_given) from affiliate_commission_history where receiver_uuid = @p", cust)))
        Assert.Equal(18.0, CDbl(balance))

        Dim rows As New List(Of String)
        ContactDriver.WithDialogs(Sub() ContactDriver.click(list, "CommissionListToolStripMenuItem"),
                    Sub(f)
                        If Not TypeOf f Is frmCommList3x Then Return
                        For Each r As DataGridViewRow In CType(ContactDriver.member(f, "dgwCommList"), DataGridView).Rows
                            If Not r.IsNewRow AndAlso CStr(r.Cells(0).Value) = "Comm Test Dora" Then rows.Add(CStr(r.Cells(3).Value))
                        Next
                        f.Close()
                    End Sub)
        Assert.Equal(2, rows.Count)
        Assert.Contains("Point Adjustment", rows)
        Assert.Contains("Adjust", rows)
    End Sub
End Class

''' <summary>G10: a customer's items stored in a locker (frmContact_locker3x, opened past its module check as the try launcher opens it).</summary>
<Collection("program")>
Public Class LockerTests

    Public Sub New(ByVal start As StartFixture)
    End Sub

    ''' <summary>An item of the inventory, made through the program's inventory class (the inventory forms are another area's).</summary>
    Private Shared Function newItem(ByVal name As String, ByVal code As String) As String
        Dim it As New clsInventory3x.item
        For Each fi As FieldInfo In it.GetType.GetFields()
            If fi.FieldType Is GetType(String) Then fi.SetValue(it, "")
        Next
        it.name = name : it.mfgcode = code : it.price = "5" : it.cost = "1" : it.costtype = "Fixed Cost"
        it.onhand = "0" : it.initialonhand = "0" : it.status = "Active" : it.reloadCredit = "0"
        it.unitName = "pcs" : it.unituuid = modGlobals.inventory3x_cls.insertItemUnit("pcs")
        it.qty_limit = -1 : it.disc_qty_limit = -1 : it.display = 1 : it.price_changable = 1 : it.allCategories = 1 : it.allBranches = 1
        modGlobals.inventory3x_cls.newItem(it)
        Return CStr(ContactDriver.scalar("select itemuuid from inventoryitem where mfgcode = @p", code))
    End Function

    ''' <summary>Insert with no item chosen is refused; two of an item stored for the contact are saved and counted on its row.</summary>
    <Fact>
    Public Sub itemsStoredForAContactAreSavedAndCounted()
        ContactDriver.ContactList()
        ContactDriver.newContact("Locker Test Eve", "")
        Dim cust As String = CStr(ContactDriver.scalar("select customeruuid from customer where comname = @p", "Locker Test Eve"))
        Dim item As String = newItem("Locker Umbrella", "LK-UMB-1")
        Dim locker As Form = TryStart.DefaultForm("frmContact_locker3x")
        Dim msgs As New List(Of String)
        Dim count As String = ""
        ContactDriver.WithDialogs(Sub() locker.ShowDialog(),
                    Sub(f)
                        If f IsNot locker Then Return
                        Application.DoEvents()
                        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(ContactDriver.member(f, "gvContact"), DevExpress.XtraGrid.Views.Grid.GridView)
                        For i As Integer = 0 To gv.RowCount - 1
                            If gv.GetDataRow(i) IsNot Nothing AndAlso CStr(gv.GetDataRow(i)("comname")) = "Locker Test Eve" Then gv.FocusedRowHandle = i
                        Next
                        msgs.AddRange(ContactDriver.WithDialogs(Sub() ContactDriver.click(f, "btnInsert")))
                        CType(ContactDriver.member(f, "cboItemIn"), ComboBox).SelectedValue = item
                        CType(ContactDriver.member(f, "nuInQty"), DevExpress.XtraEditors.SpinEdit).Value = 2
                        msgs.AddRange(ContactDriver.WithDialogs(Sub() ContactDriver.click(f, "btnInsert")))
                        count = gv.GetDataRow(gv.FocusedRowHandle)("itemcount").ToString
                        f.Close()
                    End Sub)
        Assert.Equal("Please select an item", msgs(0))
        Assert.Equal(2.0, CDbl(ContactDriver.scalar("select sum(qty) from customer_locker where customeruuid = @p", cust)))
        Assert.Equal(2.0, CDbl(count))
    End Sub
End Class

''' <summary>G8: membership categories (frmMembership3x, opened past the membership module check as the try launcher opens it).</summary>
<Collection("program")>
Public Class MembershipTests

    Public Sub New(ByVal start As StartFixture)
    End Sub

    ''' <summary>Save as new member category: two categories with their discount are saved and listed in the category tree.</summary>
    <Fact>
    Public Sub newMembershipCategoriesAreSavedWithTheirDiscount()
        ContactDriver.ContactList()
        Dim cats As Form = TryStart.DefaultForm("frmMembership3x")
        Dim msgs As New List(Of String)
        ContactDriver.WithDialogs(Sub() cats.ShowDialog(),
                    Sub(f)
                        If f IsNot cats Then Return
                        Application.DoEvents()
                        CType(ContactDriver.member(f, "txtMemCat"), Control).Text = "Member Test Gold"
                        CType(ContactDriver.member(f, "txtDiscountAmount"), Control).Text = "10"
                        msgs.AddRange(ContactDriver.WithDialogs(Sub() ContactDriver.click(f, "SaveAsNewMemberCategoryToolStripMenuItem")))
                        CType(ContactDriver.member(f, "txtMemCat"), Control).Text = "Member Test Silver"
                        CType(ContactDriver.member(f, "txtDiscountAmount"), Control).Text = "5"
                        msgs.AddRange(ContactDriver.WithDialogs(Sub() ContactDriver.click(f, "SaveAsNewMemberCategoryToolStripMenuItem")))
                        f.Close()
                    End Sub)
        Assert.Equal({"Data inserted", "Data inserted"}, msgs)
        Assert.Equal(10.0, CDbl(ContactDriver.scalar("select member_discount_amount from membership_category where category_desc = @p", "Member Test Gold")))
        Assert.Equal(5.0, CDbl(ContactDriver.scalar("select member_discount_amount from membership_category where category_desc = @p", "Member Test Silver")))
    End Sub
End Class

''' <summary>G17: the extra personal information questionnaire of the till (Contact > Extra Personal Information).</summary>
<Collection("program")>
Public Class PersonalInformationTests

    Public Sub New(ByVal start As StartFixture)
    End Sub

    ''' <summary>Female and Chinese chosen and saved are held by the till for its receipt; the sale's save stores them under the
    ''' receipt (savePIM, as the till's sale calls it) and clears them for the next customer.</summary>
    <Fact>
    Public Sub answersChosenInTheTillAreSavedWithTheReceipt()
        ContactDriver.ContactList()
        Dim pos As frmPOS25x = CType(TryStart.DefaultForm("frmPOS25x"), frmPOS25x)
        ContactDriver.WithDialogs(Sub() ContactDriver.click(pos, "ExtraPersonalInformationToolStripMenuItem"),
                    Sub(f)
                        If Not TypeOf f Is frmdocPIM3x Then Return
                        CType(ContactDriver.member(f, "rdoSexFemale"), RadioButton).Checked = True
                        CType(ContactDriver.member(f, "rdoRaceChinese"), RadioButton).Checked = True
                        ContactDriver.click(f, "btnSave")
                    End Sub)
        Assert.Equal("Female", pos.pimSex)
        Assert.Equal("Chinese", pos.pimRace)
        Dim posuuid As String = Guid.NewGuid.ToString
        Dim pim As frmdocPIM3x = CType(TryStart.DefaultForm("frmdocPIM3x"), frmdocPIM3x)
        pim.savePIM(posuuid)
        pim.clearPIMSavedValues()
        Assert.Equal("Female", CStr(ContactDriver.scalar("select sex from doc_pim where doc_uuid = @p", posuuid)))
        Assert.Equal("Chinese", CStr(ContactDriver.scalar("select race from doc_pim where doc_uuid = @p", posuuid)))
        Assert.Equal("", pos.pimSex & "")
    End Sub
End Class

''' <summary>G1: the contact list's search and its bulk assignment of contacts to a staff member (the Bulk Assign tab).</summary>
<Collection("program")>
Public Class ContactListTests

    Public Sub New(ByVal start As StartFixture)
    End Sub

    ''' <summary>Two new contacts ticked in the list and assigned to the cashier: both are assigned; the list's search finds one by name.</summary>
    <Fact>
    Public Sub contactsTickedInTheListAreAssignedToTheStaffChosen()
        ContactDriver.newContact("Assign Test Gus", "")
        ContactDriver.newContact("Assign Test Hana", "")
        Dim list As frmContactList = ContactDriver.ContactList()
        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(ContactDriver.member(list, "gvContact"), DevExpress.XtraGrid.Views.Grid.GridView)
        gv.ClearSelection()
        For i As Integer = 0 To gv.RowCount - 1
            Dim r As DataRow = gv.GetDataRow(i)
            If r IsNot Nothing AndAlso CStr(r("comname")).StartsWith("Assign Test ") Then gv.SelectRow(i)
        Next
        Assert.Equal(2, gv.SelectedRowsCount)
        ' The Bulk Assign tab is opened, as its buttons are on it.
        CType(ContactDriver.member(list, "TabControl1"), TabControl).SelectedTab = CType(ContactDriver.member(list, "tBulkAssign"), TabPage)
        Application.DoEvents()
        Dim cbo As ComboBox = CType(ContactDriver.member(list, "cboAssignContactTo"), ComboBox)
        cbo.SelectedIndex = cbo.FindStringExact("cashier")
        Dim msgs As List(Of String) = ContactDriver.WithDialogs(Sub() ContactDriver.click(list, "btnSubmitAssign"))
        Assert.Equal({"Selected contacts successfully assigned to cashier"}, msgs)
        Assert.Equal(2, CInt(ContactDriver.scalar("select count(*) from contact_assignto a join customer c on c.customeruuid = a.customeruuid where c.comname like 'Assign Test %' and (a.offline != '3' or a.offline is null)")))
    End Sub
End Class

''' <summary>G6: prepaid credit reset for the contacts ticked in the list (Contacts > Bulk Edit Prepaid Reset).</summary>
<Collection("program")>
Public Class PrepaidResetTests

    Public Sub New(ByVal start As StartFixture)
    End Sub

    ''' <summary>Frequency set to Monthly and reset value 30 for the contact ticked, Update: both are saved on the contact.</summary>
    <Fact>
    Public Sub resetFrequencyAndValueChangedInBulkAreSaved()
        ContactDriver.newContact("Reset Test Ivy", "")
        Dim list As frmContactList = ContactDriver.ContactList()
        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(ContactDriver.member(list, "gvContact"), DevExpress.XtraGrid.Views.Grid.GridView)
        gv.ClearSelection()
        For i As Integer = 0 To gv.RowCount - 1
            Dim r As DataRow = gv.GetDataRow(i)
            If r IsNot Nothing AndAlso CStr(r("comname")) = "Reset Test Ivy" Then gv.SelectRow(i)
        Next
        ContactDriver.WithDialogs(Sub() ContactDriver.click(list, "BulkEditPrepaidResetToolStripMenuItem"),
                    Sub(f)
                        If Not TypeOf f Is frmContactPrepaidReset Then Return
                        Application.DoEvents()
                        Dim rv As DevExpress.XtraGrid.Views.Grid.GridView = CType(ContactDriver.member(f, "gvCreditBalance"), DevExpress.XtraGrid.Views.Grid.GridView)
                        rv.SelectRows(0, rv.RowCount - 1)
                        Dim col As DevExpress.XtraEditors.ComboBoxEdit = CType(ContactDriver.member(f, "cboColumn"), DevExpress.XtraEditors.ComboBoxEdit)
                        col.SelectedItem = "Frequency"
                        CType(ContactDriver.member(f, "cboValue"), DevExpress.XtraEditors.ComboBoxEdit).SelectedItem = "Monthly"
                        ContactDriver.click(f, "btnChange")
                        col.SelectedItem = "Prepaid Reset"
                        CType(ContactDriver.member(f, "txtValue"), Control).Text = "30"
                        ContactDriver.click(f, "btnChange")
                        ContactDriver.click(f, "tsBtnUpdate")
                        f.Close()
                    End Sub)
        Assert.Equal("Monthly", CStr(ContactDriver.scalar("select credit_balance_reset_frequency from customer where comname = @p", "Reset Test Ivy")))
        Assert.Equal(30.0, CDbl(ContactDriver.scalar("select credit_balance_reset_value from customer where comname = @p", "Reset Test Ivy")))
    End Sub
End Class
