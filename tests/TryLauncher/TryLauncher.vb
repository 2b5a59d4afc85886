' The try launcher: does what the program's start does and opens the form named on its command line past the
' licence gate, logged in as a try user, so that the jobs behind the gate can be tried by hand.
'   mono TryLauncher.exe install SETTINGDIR SQLPORT WEBPORT     the installer's step (run.sh runs it)
'   mono TryLauncher.exe FORM [SETTINGDIR] [USER] [PASSWORD]    e.g. frmPOS25x, MDIAccounting, frmAttendanceClock3x
Module TryLauncher
    <STAThread>
    Function Main(ByVal args As String()) As Integer
        If args.Length >= 4 AndAlso args(0) = "install" Then
            Console.WriteLine(TryStart.Install(args(1), CInt(args(2)), CInt(args(3))))
            Return 0
        End If
        Dim formName As String = If(args.Length > 0, args(0), "frmPOS25x")
        Dim settingDir As String = If(args.Length > 1, args(1), "/bmo/")
        Dim user As String = If(args.Length > 2, args(2), "try")
        Dim password As String = If(args.Length > 3, args(3), "try")
        Application.EnableVisualStyles()
        TryStart.Start(settingDir)
        TryStart.AddTryUser(user, password)
        Dim login As JalveRio.frmLogin4x = CType(TryStart.DefaultForm("frmLogin4x"), JalveRio.frmLogin4x)
        If formName <> "frmPOS25x" Then
            ' A login type other than POS leaves the next form to the kiosk controller instead of opening the till;
            ' here the launcher opens the form asked for.
            login.cboLogin.Items.Add("Accounting")
            login.cboLogin.SelectedIndex = 0
        End If
        If Not TryStart.Login(login, user, password) Then
            Console.Error.WriteLine("login as " & user & " failed")
            Return 1
        End If
        CType(TryStart.DefaultForm("frmKioskControl"), JalveRio.frmKioskControl).frm2show = ""
        Console.WriteLine("logged in as " & user & ", opening " & formName)
        Application.Run(TryStart.DefaultForm(formName))
        Return 0
    End Function
End Module
