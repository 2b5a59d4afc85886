Imports Xunit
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
''' The login of frmLogin4x through its own code, behind the licence gate: the user name and password are checked
''' against the company's admins, a good login opens the till, a wrong or empty password does not log in; and the
''' gate itself: a copy with no registration and no dongle keeps its login button disabled.
''' </summary>
Public Class LoginTests
    Implements IClassFixture(Of StartFixture)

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
