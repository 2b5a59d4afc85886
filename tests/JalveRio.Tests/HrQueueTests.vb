Imports Xunit
Imports System.Reflection
Imports JalveRio

''' <summary>
''' The attendance clock's jobs through its own forms: a station and attendance types made as the HR window's
''' Attendance menu makes them, a clock-in by user name and password on the check-in form the clock's Username button
''' opens, read back from the attendance table and the attendance list; the employee type the employee form needs.
''' </summary>
<Collection("program")>
Public Class HrAttendanceTests

    Public Sub New(ByVal start As StartFixture)
        If modGlobals.WELSALIX3x Is Nothing OrElse CStr(modGlobals.WELSALIX3x.currentUsername & "") <> "cashier" Then
            Assert.True(TryStart.Login(New frmLogin4x, "cashier", "secret"))
        End If
        HrAttendanceTests.waitForTheTill()
    End Sub

    ''' <summary>The till the login opened, once its start (caches, first receipt) is done.</summary>
    Friend Shared Sub waitForTheTill()
        Dim waitUntil As Date = Now.AddSeconds(90)
        While Not (modGlobals.pos_cls.bgStartUpComplete And modGlobals.pos_cls.fgStartUpComplate) And Now < waitUntil
            Application.DoEvents()
        End While
    End Sub

    ''' <summary>A control or field of a form, by its name (the designer's members are Friend).</summary>
    Friend Shared Function member(ByVal o As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim pr As PropertyInfo = o.GetType.GetProperty(name, flags)
        If pr IsNot Nothing Then Return pr.GetValue(o, Nothing)
        Return o.GetType.GetField(name, flags).GetValue(o)
    End Function

    Friend Shared Function scalar(ByVal sql As String, ParamArray ByVal values() As Object) As Object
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
    ''' Runs the action while a timer answers the dialogs it opens: a form the answer picks (by returning True) is
    ''' left to the answer, any other new modal form (message boxes) is closed. Returns the message boxes' texts.
    ''' </summary>
    Friend Shared Function answering(ByVal action As Action, Optional ByVal answer As Func(Of Form, Boolean) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If before.Contains(f) OrElse Not f.Visible OrElse Not f.Modal Then Continue For
                                   If answer IsNot Nothing AndAlso answer(f) Then Continue For
                                   ' A message box draws its text itself: Mono's keeps it in a field of its own.
                                   Dim texts As New List(Of String)
                                   Dim fi As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                   If fi IsNot Nothing Then texts.Add(CStr(fi.GetValue(f)))
                                   For Each c As Control In f.Controls
                                       texts.Add(c.Text)
                                   Next
                                   seen.Add(f.Text & ": " & String.Join(" ", texts))
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        Return seen
    End Function

    ''' <summary>A station of this branch made on the station form and set as the clock's station.</summary>
    Private Shared Function makeStation(ByVal name As String) As String
        Dim frm As New frmAttendanceStation3x
        frm.Show()
        Try
            CType(member(frm, "txtLocName"), TextBox).Text = name
            CType(member(frm, "btnAdd"), Button).PerformClick()
            Dim grid As DataGridView = CType(member(frm, "dgwStationList"), DataGridView)
            For Each r As DataGridViewRow In grid.Rows
                If CStr(r.Cells("locname").Value) = name Then grid.CurrentCell = r.Cells("locname")
            Next
            CType(member(frm, "btnSetStation"), Button).PerformClick()
            Assert.Equal(name, CType(member(frm, "lblStationValue"), Label).Text)
        Finally
            frm.Close()
        End Try
        Return CStr(scalar("select locuuid from attendance_location where locname = @p0", name))
    End Function

    ''' <summary>
    ''' Attendance types on the attendance type form: Save with an empty name adds nothing and says nothing; with a
    ''' name it adds the type and says so.
    ''' </summary>
    <Fact>
    Public Sub attendanceTypeIsSavedByNameAndNotWithoutOne()
        Dim frm As New frmAttendanceType
        frm.Show()
        Try
            Dim types As Integer = CInt(scalar("select count(*) from attendance_type"))
            Dim said As List(Of String) = answering(Sub() CType(member(frm, "btnSaveAttnType"), Button).PerformClick())
            Assert.Equal(types, CInt(scalar("select count(*) from attendance_type")))
            Assert.Empty(said)

            CType(member(frm, "txtAttnType"), TextBox).Text = "Overtime In"
            CType(member(frm, "txtTypeGroup"), TextBox).Text = "OT"
            said = answering(Sub() CType(member(frm, "btnSaveAttnType"), Button).PerformClick())
            Assert.Contains(said, Function(s) s.Contains("Attendance type inserted"))
            Assert.Equal("OT", CStr(scalar("select attn_group from attendance_type where attn_type = @p0", "Overtime In")))
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The clock's check-in by user name and password (no fingerprint reader): the user picks the attendance type on
    ''' the type dialog and the punch is recorded at the clock's station with that type; the attendance list finds it.
    ''' A wrong password is refused and records nothing.
    ''' </summary>
    <Fact>
    Public Sub passwordCheckInIsRecordedAtTheStationWithTheTypePicked()
        Dim locuuid As String = makeStation("Staff Door")
        Dim frmType As New frmAttendanceType
        frmType.Show()
        CType(member(frmType, "txtAttnType"), TextBox).Text = "Clock In"
        answering(Sub() CType(member(frmType, "btnSaveAttnType"), Button).PerformClick())
        frmType.Close()
        Dim typeuuid As String = CStr(scalar("select attn_type_uuid from attendance_type where attn_type = @p0", "Clock In"))
        Dim adminuuid As String = CStr(scalar("select adminuuid from admin where usercode = @p0", "cashier"))
        Dim punches As Integer = CInt(scalar("select count(*) from attendance where adminuuid = @p0", adminuuid))

        Dim frm As New frmAttendance3x
        frm.Show()
        Try
            ' A wrong password: refused, nothing recorded.
            CType(member(frm, "txtUserName"), TextBox).Text = "cashier"
            CType(member(frm, "txtPassword"), TextBox).Text = "guess"
            Dim said As List(Of String) = answering(Sub() CType(member(frm, "btnCheckIn"), Button).PerformClick())
            Assert.Contains(said, Function(s) s.Contains("Invalid username and password"))
            Assert.Equal(punches, CInt(scalar("select count(*) from attendance where adminuuid = @p0", adminuuid)))

            ' The right one: the type dialog comes up and "Clock In" is picked on it.
            CType(member(frm, "txtUserName"), TextBox).Text = "cashier"
            CType(member(frm, "txtPassword"), TextBox).Text = "secret"
            Dim picked As Boolean = False
            answering(Sub() CType(member(frm, "btnCheckIn"), Button).PerformClick(),
                      Function(f As Form)
                          If Not TypeOf f Is frmAttendanceTypeSelect Then Return False
                          For Each b As Control In CType(member(f, "p_attn_type"), Control).Controls
                              If b.Text = "Clock In" Then picked = True : CType(b, Button).PerformClick() : Exit For
                          Next
                          If Not picked Then f.Close()
                          Return True
                      End Function)
            Assert.True(picked)
        Finally
            frm.Close()
        End Try
        Assert.Equal(punches + 1, CInt(scalar("select count(*) from attendance where adminuuid = @p0", adminuuid)))
        Assert.Equal(typeuuid, CStr(scalar("select max(attn_type_uuid) from attendance where adminuuid = @p0 and locuuid = @p1", adminuuid, locuuid)))

        ' The attendance list shows the punch for today.
        Dim list As New frmAttendanceList3x
        list.Show()
        Try
            CType(member(list, "btnSearch"), Button).PerformClick()
            Dim grid As DevExpress.XtraGrid.GridControl = CType(member(list, "gcAttnList"), DevExpress.XtraGrid.GridControl)
            Dim dt As DataTable = CType(grid.DataSource, DataView).Table
            Assert.Contains(dt.Rows.Cast(Of DataRow)(), Function(r) r.ItemArray.Any(Function(v) CStr(v & "").Contains("cashier")))
        Finally
            list.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Employee types on the employee type form, which the employee form asks for: New with a name saves the type with
    ''' its work days; New with no name saves nothing.
    ''' </summary>
    <Fact>
    Public Sub employeeTypeIsSavedWithItsWorkDays()
        Dim frm As New frmEmployeeType3x
        frm.Show()
        Try
            Dim btnNew As Button = CType(member(frm, "btnNew"), Button)
            Dim types As Integer = CInt(scalar("select count(*) from employee_type"))
            btnNew.PerformClick()
            Assert.Equal(types, CInt(scalar("select count(*) from employee_type")))

            CType(member(frm, "txtEmployeeType"), TextBox).Text = "Part Timer"
            CType(member(frm, "chkMonday"), CheckBox).Checked = True
            CType(member(frm, "chkFriday"), CheckBox).Checked = True
            btnNew.PerformClick()
            Assert.Equal("1,5", CStr(scalar("select workdays from employee_type where employee_type = @p0", "Part Timer")))
            Assert.Equal("New", btnNew.Text)
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>The row of the employee list's grid whose user code is the one given, focused.</summary>
    Private Shared Sub focusUser(ByVal list As frmEmployeeList3x, ByVal usercode As String)
        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(member(list, "gvEmp"), DevExpress.XtraGrid.Views.Grid.GridView)
        For i As Integer = 0 To gv.RowCount - 1
            If CStr(gv.GetDataRow(i)("usercode")) = usercode Then gv.FocusedRowHandle = i : Exit Sub
        Next
        Assert.Fail("no row for " & usercode)
    End Sub

    ''' <summary>
    ''' A new staff member as the employee list makes one: Add copies the focused user (after a Yes), Edit opens the
    ''' employee form on the copy, where a mismatched password is refused, and the name, user code, password, user
    ''' type and employee type are saved; after the sync brings the admin list, the new user logs in with that password.
    ''' </summary>
    <Fact>
    Public Sub newStaffMemberIsAddedAndLogsIn()
        Dim frmType As New frmEmployeeType3x
        frmType.Show()
        CType(member(frmType, "txtEmployeeType"), TextBox).Text = "Shift Staff"
        CType(member(frmType, "btnNew"), Button).PerformClick()
        frmType.Close()

        ' The company's branches come with the first sync; the employee form's branch list offers them. The cashier's
        ' branch, as the sync would bring it.
        Dim branchuuid As String = CStr(scalar("select branch from admin where usercode = @p0", "cashier"))
        If CInt(scalar("select count(*) from company_branch where branchuuid = @p0", branchuuid)) = 0 Then
            scalar("insert into company_branch (branchuuid, branch_name, companyid) values (@p0, @p1, @p2)", branchuuid, "Main Branch", CStr(modGlobals.WELSALIX3x.companyid))
        End If

        Dim list As New frmEmployeeList3x
        list.Show()
        Try
            focusUser(list, "cashier")
            answering(Sub() CType(member(list, "tsBtnAdd"), ToolStripButton).PerformClick(),
                      Function(f As Form)
                          For Each c As Control In f.Controls
                              If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = "Yes" Then CType(c, Button).PerformClick() : Return True
                          Next
                          Return False
                      End Function)
            Dim newuuid As String = CStr(scalar("select adminuuid from admin where usercode = @p0", "cashier_copy"))
            Assert.NotNull(newuuid)
            CType(member(list, "btnSearch"), Button).PerformClick()
            focusUser(list, "cashier_copy")

            Dim said As New List(Of String)
            answering(Sub() CType(member(list, "tsbtnEdit"), ToolStripButton).PerformClick(),
                      Function(f As Form)
                          If Not TypeOf f Is frmAdmin3x Then Return False
                          CType(member(f, "txtName"), TextBox).Text = "Nurul Huda"
                          CType(member(f, "txtUsername"), TextBox).Text = "nurul"
                          CType(member(f, "txtPassword"), TextBox).Text = "kopi123"
                          CType(member(f, "txtConPassword"), TextBox).Text = "kopi12"
                          CType(member(f, "cboUserType"), ComboBox).Text = "EMPLOYEE"
                          Dim cboType As ComboBox = CType(member(f, "cboEmployeeType"), ComboBox)
                          For i As Integer = 0 To cboType.Items.Count - 1
                              If cboType.GetItemText(cboType.Items(i)) = "Shift Staff" Then cboType.SelectedIndex = i
                          Next
                          Dim save As ToolStripButton = CType(member(f, "tsBtnSave"), ToolStripButton)
                          said.AddRange(answering(Sub() save.PerformClick()))
                          CType(member(f, "txtConPassword"), TextBox).Text = "kopi123"
                          said.AddRange(answering(Sub() save.PerformClick()))
                          f.Close()
                          Return True
                      End Function)
            Assert.Contains(said, Function(m) m.Contains("Password do not match"))
            Assert.Contains(said, Function(m) m.Contains("Employee saved"))
        Finally
            list.Close()
        End Try
        Assert.Equal("EMPLOYEE", CStr(scalar("select usertype from admin where usercode = @p0", "nurul")))
        ' The login checks the admin list the sync brings from the web service (as the sync's ImportAdmin fetches it).
        modGlobals.WELSALIX3x.ImportAdmin(modGlobals.tLabel)
        modGlobals.WELSALIX3x.clearUser()
        Assert.True(TryStart.Login(New frmLogin4x, "nurul", "kopi123"))
        waitForTheTill()
        Assert.Equal("nurul", modGlobals.WELSALIX3x.currentUsername)
        Assert.True(TryStart.Login(New frmLogin4x, "cashier", "secret"))
        waitForTheTill()
    End Sub

    ''' <summary>
    ''' The attendance clock's settings on a new copy: the form opens at the program's defaults (type buttons 103 x 80,
    ''' font 10), and attendance capture without its check-in and check-out types is refused.
    ''' </summary>
    <Fact>
    Public Sub clockSettingsOpenAtTheDefaultsAndRefuseCaptureWithoutItsTypes()
        Dim width As Integer = modGlobals.WELSALIXAdmin3x.varAttendanceBtnWidth
        Dim frm As New frmAttendanceClockSetting
        frm.Show()
        Try
            Dim nuWidth As NumericUpDown = CType(member(frm, "nuAttendanceBtnWidth"), NumericUpDown)
            Assert.Equal(103D, nuWidth.Value)
            Assert.Equal(80D, CType(member(frm, "nuAttendanceBtnHeight"), NumericUpDown).Value)
            Assert.Equal(10D, CType(member(frm, "nuAttendanceBtnFontSize"), NumericUpDown).Value)
            CType(member(frm, "cboCheckInPOS"), ComboBox).Text = "Username Only"
            ' Attendance capture (on by default) wants its check-in and check-out types: refused while none is picked.
            Dim save As ToolStripButton = CType(member(frm, "tsBtnSave"), ToolStripButton)
            CType(member(frm, "chkAttendanceCapture"), CheckBox).Checked = True
            Dim said As List(Of String) = answering(Sub() save.PerformClick())
            Assert.Contains(said, Function(m) m.Contains("checkin type or check out type cannot be empty"))
        Finally
            frm.Close()
            modGlobals.WELSALIXAdmin3x.varAttendanceBtnWidth = width
        End Try
    End Sub

    ''' <summary>
    ''' Fingerprint enrolment from the employee list with no reader attached: the dialog opens on the focused user, and
    ''' Save with no print captured stores nothing.
    ''' </summary>
    <Fact>
    Public Sub fingerprintEnrolWithNoReaderSavesNothing()
        Dim adminuuid As String = CStr(scalar("select adminuuid from admin where usercode = @p0", "cashier"))
        Dim prints As Integer = CInt(scalar("select count(*) from fingerprint where adminuuid = @p0", adminuuid))
        Dim list As New frmEmployeeList3x
        list.Show()
        Dim name As String = Nothing
        Try
            focusUser(list, "cashier")
            answering(Sub() CType(member(list, "tsBtnFPEnroll"), ToolStripButton).PerformClick(),
                      Function(f As Form)
                          If Not TypeOf f Is frmFPenroll Then Return False
                          name = CType(member(f, "txtEmployeeName"), TextBox).Text
                          CType(member(f, "btnSave"), Button).PerformClick()
                          f.Close()
                          Return True
                      End Function)
        Finally
            list.Close()
        End Try
        Assert.Equal("cashier", name)
        Assert.Equal(prints, CInt(scalar("select count(*) from fingerprint where adminuuid = @p0", adminuuid)))
    End Sub
End Class

''' <summary>
''' The queue manager and the program's own TCP listener, which handhelds, order stations and the queue display talk to.
''' </summary>
<Collection("program")>
Public Class QueueListenerTests

    Public Sub New(ByVal start As StartFixture)
        If modGlobals.WELSALIX3x Is Nothing OrElse CStr(modGlobals.WELSALIX3x.currentUsername & "") <> "cashier" Then
            Assert.True(TryStart.Login(New frmLogin4x, "cashier", "secret"))
        End If
        HrAttendanceTests.waitForTheTill()
    End Sub

    ''' <summary>A new copy has no queue types and no queue settings: the queue manager opens with no type selected.</summary>
    <Fact>
    Public Sub queueManagerOpensWithNoQueueTypes()
        Dim frm As New frmQmng3x
        HrAttendanceTests.answering(Sub() frm.Show())
        Try
            Assert.Equal("Counter No: 0", CType(HrAttendanceTests.member(frm, "lblCounterNo"), Label).Text)
        Finally
            frm.Close()
        End Try
    End Sub

    Private Shared Function ask(ByVal port As Integer, ByVal msg As String) As String
        Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
            Dim s As Net.Sockets.NetworkStream = c.GetStream()
            Dim data As Byte() = Text.Encoding.ASCII.GetBytes("selfservice(^P^)" & msg)
            s.Write(data, 0, data.Length)
            s.ReadTimeout = 20000
            Dim buf(65535) As Byte
            Dim n As Integer = s.Read(buf, 0, buf.Length)
            Return Text.Encoding.ASCII.GetString(buf, 0, n)
        End Using
    End Function

    ''' <summary>
    ''' The listener the kiosk controller starts for handhelds, beside the till: a client on this machine logs in with a
    ''' user's code and password, and an order it sends lands as a receipt with its lines, under the running receipt
    ''' number, which moves on.
    ''' </summary>
    <Fact>
    Public Sub orderSentToTheListenerLandsAsAReceipt()
        Dim it As New clsInventory3x.item
        For Each fi As FieldInfo In it.GetType.GetFields()
            If fi.FieldType Is GetType(String) Then fi.SetValue(it, "")
        Next
        it.name = "Kopi O" : it.mfgcode = "K2002" : it.price = "2.20" : it.cost = "1" : it.costtype = "Fixed Cost"
        it.onhand = "0" : it.initialonhand = "0" : it.status = "Active" : it.reloadCredit = "0"
        it.unitName = "cup" : it.unituuid = modGlobals.inventory3x_cls.insertItemUnit("cup")
        it.qty_limit = -1 : it.disc_qty_limit = -1 : it.display = 1 : it.price_changable = 1 : it.allCategories = 1 : it.allBranches = 1
        modGlobals.inventory3x_cls.newItem(it)
        Dim itemuuid As String = CStr(HrAttendanceTests.scalar("select itemuuid from inventoryitem where mfgcode = @p0", "K2002"))

        ' The listener serves the till, which the login opened (its start builds the order tables and caches).

        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim listener As New AsynchronousSocketListener(port)

        Assert.NotEqual("", ask(port, "@login(^|^)cashier~~secret<EOF>"))
        Dim reply As String = ask(port, "makeNewOrder(^|^)~~(^h^)" & itemuuid & "~~2.20~~2~~Kopi O" & String.Concat(Enumerable.Repeat("~~", 34)) & "<EOF>")
        ' The reply names the command it answers: makeNewOrder(^|^)posuuid~~receipt no<EOF>.
        Dim posuuid As String = reply.Substring(reply.IndexOf("(^|^)") + 5).Split({"~~"}, StringSplitOptions.None)(0)
        Assert.NotEqual("", posuuid)
        Assert.True(1 = CInt(HrAttendanceTests.scalar("select count(*) from pos where posuuid = @p0", posuuid)), reply)
        Assert.Equal(4.4, CDbl(HrAttendanceTests.scalar("select sum(price * itemqty) from posdetail where posuuid = @p0", posuuid)), 2)
        ' The order took the running receipt number, and the counter the till takes its next number from moved on.
        Dim receiptNo As String = reply.Split({"~~"}, StringSplitOptions.None)(1).Replace("<EOF>", "")
        Assert.Equal(receiptNo, CStr(HrAttendanceTests.scalar("select transno from pos where posuuid = @p0", posuuid)))
        Assert.Equal(CInt(Val(Mid(receiptNo, Len(modGlobals.WELSALIXAdmin3x.varPrefix) + 1))) + 1, CInt(Val(modGlobals.runningReceipt3x.getReceiptNo())))
    End Sub
End Class

''' <summary>
''' The supervisor check every guarded button of the clock and the till opens (frmPassword3x), the group permission
''' form that gives and takes a group's permissions, and the permission log.
''' </summary>
<Collection("program")>
Public Class PermissionTests

    Public Sub New(ByVal start As StartFixture)
        If modGlobals.WELSALIX3x Is Nothing OrElse CStr(modGlobals.WELSALIX3x.currentUsername & "") <> "cashier" Then
            Assert.True(TryStart.Login(New frmLogin4x, "cashier", "secret"))
        End If
        HrAttendanceTests.waitForTheTill()
    End Sub

    ''' <summary>The supervisor check as the clock's Sync guard opens it, answered with a user code and password.</summary>
    Private Shared Function verify(ByVal usercode As String, ByVal password As String, ByRef said As List(Of String)) As Boolean
        Dim frm As New frmPassword3x
        frm.permission_to_verify = modGlobals.WELSALIX3x.perm_Sync_Button
        frm.permission_to_verify2 = "sync"
        frm.Show()
        Try
            CType(HrAttendanceTests.member(frm, "txtusername"), TextBox).Text = usercode
            CType(HrAttendanceTests.member(frm, "txtPassword"), TextBox).Text = password
            said = HrAttendanceTests.answering(Sub() CType(HrAttendanceTests.member(frm, "btnSubmit"), Button).PerformClick())
            Return frm.permission_authenticated
        Finally
            frm.Close()
        End Try
    End Function

    ''' <summary>The group permission form on the first group, its Sync box set as given, saved with Edit.</summary>
    Private Shared Sub setSyncPermission(ByVal allow As Boolean, ByVal adminuuid As String)
        Dim frm As New frmViewPermission3x
        frm.Show()
        Try
            CType(HrAttendanceTests.member(frm, "gvGroupPerm"), DevExpress.XtraGrid.Views.Grid.GridView).FocusedRowHandle = 0
            frm.populatePermFuncPOS(adminuuid)
            CType(HrAttendanceTests.member(frm, "chkSync"), CheckBox).Checked = allow
            Dim said As List(Of String) = HrAttendanceTests.answering(Sub() CType(HrAttendanceTests.member(frm, "btnEdit"), Button).PerformClick())
            Assert.Contains(said, Function(m) m.Contains("Group permission updated"))
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A staff member of the admins' group (no admin himself) is refused the sync once the group permission form takes
    ''' Sync from the group, and passes once it gives it back; a wrong admin password is refused and the admin passes;
    ''' the permission log lists the attempts with their user and outcome.
    ''' </summary>
    <Fact>
    Public Sub permissionTakenIsRefusedAndGivenIsAllowed()
        If CInt(HrAttendanceTests.scalar("select count(*) from admin where usercode = @p0", "clerk")) = 0 Then
            HrAttendanceTests.scalar("insert into admin (admin_id, company_id, usercode, username, password, usertype, branch, active, adminuuid, grouppermissionid) " &
                                     "select (select max(admin_id) + 1 from admin), company_id, @p0, @p0, @p1, 'EMPLOYEE', branch, 'ACTIVE', @p2, 1 from admin where usercode = 'cashier'",
                                     "clerk", "clerk9", Guid.NewGuid.ToString)
        End If
        ' The login and the checks read the admin list the sync brings.
        modGlobals.WELSALIX3x.ImportAdmin(modGlobals.tLabel)
        Dim clerkuuid As String = CStr(HrAttendanceTests.scalar("select adminuuid from admin where usercode = @p0", "clerk"))
        Dim record As Boolean = modGlobals.WELSALIXAdmin3x.varRecordPasswordAuth
        modGlobals.WELSALIXAdmin3x.varRecordPasswordAuth = True
        Try
            Dim said As List(Of String) = Nothing
            setSyncPermission(False, clerkuuid)
            Assert.False(verify("clerk", "clerk9", said))
            Assert.Contains(said, Function(m) m.Contains("Authentication failed"))
            setSyncPermission(True, clerkuuid)
            Assert.True(verify("clerk", "clerk9", said))
            Assert.False(verify("cashier", "wrong", said))
            Assert.True(verify("cashier", "secret", said))
            Assert.Empty(said)
        Finally
            modGlobals.WELSALIXAdmin3x.varRecordPasswordAuth = record
        End Try

        Dim log As New frmPermAuthLog
        log.Show()
        Try
            Dim dt As DataTable = CType(CType(HrAttendanceTests.member(log, "gcPermAuthLog"), DevExpress.XtraGrid.GridControl).DataSource, DataTable)
            Dim texts As List(Of String) = dt.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) CStr(v & "")))).ToList()
            Assert.Contains(texts, Function(t) t.Contains("clerk") AndAlso t.Contains("Failed: Admin Do Not Have Permission(sync)"))
            Assert.Contains(texts, Function(t) t.Contains("clerk") AndAlso t.Contains("Successful(sync)"))
            Assert.Contains(texts, Function(t) t.Contains("Failed: Invalid Username Or Password (cashier)"))
        Finally
            log.Close()
        End Try
    End Sub
End Class
