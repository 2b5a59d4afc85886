Imports Xunit
Imports System.Reflection
Imports JalveRio

''' <summary>
''' A new install as run.sh prepares it: the SQL Server and web service stand-ins on free ports of 127.0.0.1, the
''' installer's step, then the program's own start (My.MyApplication.OnCreateMainForm) on a folder of its own.
''' </summary>
Public Class StartFixture
    Implements IDisposable

    Private ReadOnly servers As New List(Of Process)
    Public ReadOnly SettingDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "jrtest_" & Guid.NewGuid.ToString("N")) & IO.Path.DirectorySeparatorChar

    Public Sub New()
        Try
            Dim sqlPort As Integer = FreePort()
            StartServer("SqlServer.exe", sqlPort & " """ & SettingDir & "sqldata""")
            Dim webPort As Integer = FreePort()
            Dim conn As String = TryStart.Install(SettingDir, sqlPort, webPort)
            StartServer("WebService.exe", webPort & " """ & conn & """")
            TryStart.Start(SettingDir)
            TryStart.AddTryUser("cashier", "secret")
            ' The program reads its own version from BMO-client.exe beside the running program (Application.StartupPath,
            ' here the test runner's folder), where an installed copy has it.
            Dim versionExe As String = IO.Path.Combine(Application.StartupPath, "BMO-client.exe")
            If Not IO.File.Exists(versionExe) Then IO.File.Copy(GetType(frmLogin4x).Assembly.Location, versionExe)
        Catch
            ' The runner does not dispose a fixture whose constructor failed.
            Dispose()
            Throw
        End Try
    End Sub

    Private Shared Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    Private Sub StartServer(ByVal exeName As String, ByVal arguments As String)
        ' CodeBase is the build folder even when the runner shadow-copies the test assembly.
        Dim exe As String = IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(StartFixture).Assembly.CodeBase).LocalPath), exeName)
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & arguments)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Dim p As Process = Process.Start(psi)
        servers.Add(p)
        Dim banner As String = p.StandardOutput.ReadLine()
        If p.HasExited Or banner Is Nothing Then Throw New InvalidOperationException(exeName & " did not start: " & banner)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In servers
            Try
                p.Kill()
                p.WaitForExit(5000)
            Catch ex As Exception
            End Try
        Next
    End Sub
End Class

''' <summary>
''' The start of the program that the test classes of a run share (xunit runs the classes of one collection one after
''' another, as the program's forms and globals are one per process): each class is marked Collection("program"), and
''' .ci/run runs each class in a process of its own, so that each starts from a new install.
''' </summary>
<CollectionDefinition("program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of StartFixture)
End Class

''' <summary>
''' The login of frmLogin4x through its own code, behind the licence gate: the user name and password are checked
''' against the company's admins, a good login opens the till, a wrong or empty password does not log in; and the
''' gate itself: a copy with no registration and no dongle keeps its login button disabled.
''' </summary>
<Collection("program")>
Public Class LoginTests

    Public Sub New(ByVal start As StartFixture)
    End Sub

    Private Shared Function NewLogin() As frmLogin4x
        If modGlobals.WELSALIX3x IsNot Nothing Then modGlobals.WELSALIX3x.clearUser()
        Return New frmLogin4x()
    End Function

    <Fact>
    Public Sub adminPasswordLogsInAndOpensTheTill()
        Dim login As frmLogin4x = NewLogin()
        Assert.True(TryStart.Login(login, "cashier", "secret"))
        Assert.Equal("cashier", modGlobals.WELSALIX3x.currentUsername)
        Assert.NotEqual("", CStr(modGlobals.WELSALIX3x.currentAdminUUID & ""))
        ' The till is open and its Load has run for the signed-in user (its title names the user).
        Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is frmPOS25x AndAlso f.Text.Contains("(cashier)"))
        Assert.Equal("", login.txtPassword.Text)
    End Sub

    ''' <summary>A control or field of a form, by its name (the designer's members are Friend).</summary>
    Friend Shared Function member(ByVal o As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim pr As PropertyInfo = o.GetType.GetProperty(name, flags)
        If pr IsNot Nothing Then Return pr.GetValue(o, Nothing)
        Return o.GetType.GetField(name, flags).GetValue(o)
    End Function

    Friend Shared Function scalar(ByVal sql As String, Optional ByVal receiptNo As String = "") As Object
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
    ''' A cash sale in the till opened by the login: an item made through the program's inventory class is scanned by
    ''' its code into the sale, 5.00 is tendered, Cash opens the payment info, Continue saves the receipt with its line and payment and
    ''' the till starts the next receipt number.
    ''' </summary>
    <Fact>
    Public Sub cashSaleInTheTillIsSavedAsAReceipt()
        Assert.True(TryStart.Login(NewLogin(), "cashier", "secret"))
        Dim pos As frmPOS25x = CType(TryStart.DefaultForm("frmPOS25x"), frmPOS25x)
        Dim waitUntil As Date = Now.AddSeconds(90)
        While Not (modGlobals.pos_cls.bgStartUpComplete And modGlobals.pos_cls.fgStartUpComplate) And Now < waitUntil
            Application.DoEvents()
        End While

        Dim it As New clsInventory3x.item
        For Each fi As FieldInfo In it.GetType.GetFields()
            If fi.FieldType Is GetType(String) Then fi.SetValue(it, "")
        Next
        it.name = "Teh Tarik" : it.mfgcode = "T1001" : it.price = "3.50" : it.cost = "1" : it.costtype = "Fixed Cost"
        it.onhand = "0" : it.initialonhand = "0" : it.status = "Active" : it.reloadCredit = "0"
        it.unitName = "cup" : it.unituuid = modGlobals.inventory3x_cls.insertItemUnit("cup")
        it.qty_limit = -1 : it.disc_qty_limit = -1 : it.display = 1 : it.price_changable = 1 : it.allCategories = 1 : it.allBranches = 1
        modGlobals.inventory3x_cls.newItem(it)

        Dim receiptNo As String = CType(member(pos, "txtReceiptNo"), Control).Text
        Dim sales As Integer = CInt(scalar("select count(*) from pos"))
        pos.txtMfgCode2.Text = "T1001"
        CType(member(pos, "btnMfgEnter2"), Button).PerformClick()
        Assert.Equal(1, pos.POStbl.Rows.Count)
        Assert.Equal(3.5, CDbl(pos.POStbl.Rows(0)("amount")))

        ' 5.00 tendered for 3.50: 1.50 change, and the receipt is paid 3.50.
        CType(member(pos, "txtFront_Tendered"), Control).Text = "5"
        ' The payment info is a dialog: Continue on it, once it is up.
        Dim t As New Timer With {.Interval = 500}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If TypeOf f Is frmTransInfo3x AndAlso f.Visible Then t.Stop() : CType(member(f, "btnContinue"), Button).PerformClick()
                               Next
                           End Sub
        t.Start()
        CType(member(pos, "btnFront_Cash"), Button).PerformClick()
        t.Stop()

        Assert.Equal(sales + 1, CInt(scalar("select count(*) from pos")))
        Assert.Equal(3.5, CDbl(scalar("select sum(d.price * d.itemqty) from posdetail d join pos p on p.posuuid = d.posuuid where p.transno = @no", receiptNo)))
        Assert.Equal(3.5, CDbl(scalar("select sum(h.paidamount) from pos_payment_hist h join pos p on p.posuuid = h.posuuid where p.transno = @no", receiptNo)))
        Assert.Equal(3.5, CDbl(scalar("select sum(y.amount) from pos_payment y join pos p on p.posuuid = y.posuuid where p.transno = @no", receiptNo)))
        Assert.Equal(0, pos.POStbl.Rows.Count)
        Assert.NotEqual(receiptNo, CType(member(pos, "txtReceiptNo"), Control).Text)
    End Sub

    <Fact>
    Public Sub wrongPasswordDoesNotLogIn()
        Dim login As frmLogin4x = NewLogin()
        Assert.False(TryStart.Login(login, "cashier", "guess"))
        Assert.Equal("", CStr(modGlobals.WELSALIX3x.currentAdminID & ""))
        Assert.Equal("", login.txtPassword.Text)
    End Sub

    <Fact>
    Public Sub emptyPasswordDoesNotLogIn()
        Dim login As frmLogin4x = NewLogin()
        Assert.False(TryStart.Login(login, "cashier", ""))
    End Sub

    <Fact>
    Public Sub unregisteredCopyKeepsTheLoginButtonDisabled()
        Dim login As frmLogin4x = NewLogin()
        login.Show()
        Try
            Assert.False(login.btnLogin.Enabled)
            Assert.StartsWith("Please register to enable login button", login.lblReg.Text)
        Finally
            login.Hide()
        End Try
    End Sub
End Class
