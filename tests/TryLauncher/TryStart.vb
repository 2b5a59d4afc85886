' What an installer gives a new copy before its first start, the program's own start, and a user to try the jobs
' behind the licence gate with. Shared by the try launcher and the tests (tests/JalveRio.Tests).
Imports System.Data.SqlClient
Imports System.Reflection

Public Module TryStart

    ''' <summary>
    ''' The installer's step: the settings file written by the program's settings code (database server on the SQL
    ''' Server stand-in, web link on the web stand-in), the SQL login, the marker that the local
    ''' database is set up (there is no LocalDB here) and the server's backup task. Settings already there are kept.
    ''' Returns the connection string of the program's catalog (for the web service stand-in).
    ''' </summary>
    Public Function Install(ByVal settingDir As String, ByVal sqlPort As Integer, ByVal webPort As Integer) As String
        settingDir = LocalDir(settingDir)
        IO.Directory.CreateDirectory(settingDir)
        ' The settings start at the program's own defaults, as the program's start gives them (modGlobals.loadGlobal).
        ixlavel.clsAdmin3x.settingDefaults = New JalveRio.clsAdmin3x_local("")
        Dim adm As New ixlavel.clsAdmin3x(settingDir & "bex.inf", settingDir, settingDir & "sett.inf", settingDir & "sync.inf", "10376")
        If adm.varServerUser = "" Then
            adm.varServerUser = "jalverio"
            adm.varServerPwd = Guid.NewGuid.ToString("N")
            ' The key the web service knows this copy by.
            adm.varAPIKey = Guid.NewGuid.ToString("N")
            adm.varKioskMode = "window"
            adm.varUserName_loginUse = True
        End If
        ' The company and branch online registration (frmRegOffline) gives a copy, and the default currency
        ' frmCurrency saves into the settings: the plainest ones, company 1 and its branch 1, in RM (the code's fallback).
        If CStr(adm.getCompanyID & "") = "" Then
            adm.setCompanyID("1")
            adm.setCompanyCode("jalverio")
            adm.setBranchID("1")
            adm.varCurrency = "RM"
            adm.varCurrencyString = "RM"
            adm.varDecimalAllowed = 2
            ' The most item buttons a category shows, at the POS setting form's own default (0 shows none).
            adm.varCategoryItemLimit = 200
            ' The receipt footer's item count switch, which no form of the program sets and the receipt printing tests as a
            ' yes/no: off.
            adm.varFooterItemCount = "False"
        End If
        ' The program's catalog, which its schema update creates on the server.
        If adm.varServerDBName = "" Then adm.varServerDBName = "welsalix_offline"
        adm.varServerIP = "127.0.0.1"
        adm.varServerPort = sqlPort.ToString

        Dim connStr As String = "Data Source=127.0.0.1," & sqlPort & ";User Id=" & adm.varServerUser & ";Password=" & adm.varServerPwd & ";"
        ' The stand-in takes a new user name on as a SQL login at its first connection.
        Using c As New SqlConnection(connStr & "Pooling=False")
            c.Open()
        End Using
        adm.saveSetting_Adhoc(connStr, "")
        ' saveSetting_Adhoc does not write the web links, which the settings file loads by name like every setting.
        Dim des As New ixlavel.WelsalixTripleDes
        Dim link As String = "http://127.0.0.1:" & webPort & "/"
        des.SaveToFile(des.Encrypt(des.ReadFile(settingDir & "sett.inf", "") & ":-SvarWELSALIXLink=" & link & ":-SvarBMOLink=" & link), settingDir & "sett.inf")

        IO.File.WriteAllText(settingDir & "win11cs.inf", "database on 127.0.0.1," & sqlPort)
        ' The local database file an installed copy has in its database folder: SQL Server Compact does not run here, so
        ' it is an empty placeholder (the terminal info and support forms read its size).
        If Not IO.File.Exists(settingDir & "welsalix3x.sdf") Then IO.File.Create(settingDir & "welsalix3x.sdf").Close()

        Dim ts As New Microsoft.Win32.TaskScheduler.TaskService()
        If ts.GetTask("JalveRio Backup") Is Nothing Then
            Dim defn As Microsoft.Win32.TaskScheduler.TaskDefinition = ts.NewTask()
            defn.RegistrationInfo.Description = "Nightly backup of the program's database."
            Dim trg As New Microsoft.Win32.TaskScheduler.DailyTrigger(1)
            trg.StartBoundary = Today.AddHours(23)
            defn.Triggers.Add(trg)
            defn.Actions.Add(New Microsoft.Win32.TaskScheduler.ExecAction("sqlcmd", "-S 127.0.0.1 -U " & adm.varServerUser & " -Q ""DECLARE @db sysname = DB_NAME(); BACKUP DATABASE @db TO DISK = N'" & settingDir & "database.bak'""", Nothing))
            ts.RootFolder.RegisterTaskDefinition("JalveRio Backup", defn)
        End If
        Return connStr & "Initial Catalog=" & adm.varServerDBName & ";Pooling=False"
    End Function

    ''' <summary>
    ''' The folder as this system names it, ending in its separator: a Windows folder such as c:\bmo\ becomes /bmo/
    ''' elsewhere (Mono maps the backslashes of a path, but a drive letter would make it relative).
    ''' </summary>
    Public Function LocalDir(ByVal dir As String) As String
        If IO.Path.DirectorySeparatorChar = "/"c Then
            If dir.Length >= 2 AndAlso dir(1) = ":"c Then dir = dir.Substring(2)
            dir = dir.Replace("\", "/")
        End If
        If Not dir.EndsWith(IO.Path.DirectorySeparatorChar) Then dir &= IO.Path.DirectorySeparatorChar
        Return dir
    End Function

    ''' <summary>
    ''' The program's start as it runs it (My.MyApplication.OnCreateMainForm) with the settings folder given:
    ''' folders, settings, database connection and schema, receipt numbers.
    ''' </summary>
    Public Sub Start(ByVal settingDir As String)
        settingDir = LocalDir(settingDir)
        JalveRio.My.MySettings.Default.fileLoc = settingDir
        JalveRio.My.MySettings.Default.DBLoc = settingDir
        JalveRio.My.MySettings.Default.networkLoc = settingDir
        Dim app As New JalveRio.My.MyApplication()
        Try
            GetType(JalveRio.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Sub

    ''' <summary>
    ''' The rows a new install needs once the program's first start has built its schema, unless they are there: the
    ''' company row of the settings' company id (its cloud expiry the day of install, so the cloud is not taken as
    ''' activated) and its default currency, inserted as frmCurrency.addCurrency does.
    ''' </summary>
    Public Sub AddCompany()
        Dim adm As ixlavel.clsAdmin3x = JalveRio.modGlobals.WELSALIXAdmin3x
        Dim cmd As SqlCommand = JalveRio.modGlobals.getCmd()
        cmd.Connection.Open()
        Try
            cmd.CommandText = "select count(*) from companyinfo where companyid = @companyid"
            cmd.Parameters.AddWithValue("@companyid", CStr(adm.getCompanyID & ""))
            If CInt(cmd.ExecuteScalar()) = 0 Then
                ' Its fiscal year is the calendar year of install (clsFiscal reads and extends it at each accounting start).
                cmd.CommandText = "insert into companyinfo (companyid, companyuuid, companycode, companyname, datecreation, expirydate, comfiscalstart, comfiscalend) values (@companyid, @companyuuid, @companycode, @companycode, @today, @today, @fiscalstart, @fiscalend)"
                cmd.Parameters.AddWithValue("@companyuuid", Guid.NewGuid.ToString())
                cmd.Parameters.AddWithValue("@fiscalstart", New Date(Today.Year, 1, 1).ToString("yyyy-MM-dd"))
                cmd.Parameters.AddWithValue("@fiscalend", New Date(Today.Year, 12, 31).ToString("yyyy-MM-dd"))
                cmd.Parameters.AddWithValue("@companycode", CStr(adm.getCompanyCode & ""))
                cmd.Parameters.AddWithValue("@today", Today)
                cmd.ExecuteNonQuery()
            End If
            cmd.Parameters.Clear()
            cmd.CommandText = "select count(*) from currencies where default_currency = '1' and companyid = @companyid"
            cmd.Parameters.AddWithValue("@companyid", CStr(adm.getCompanyID & ""))
            If CInt(cmd.ExecuteScalar()) = 0 Then
                cmd.CommandText = "INSERT INTO currencies(currencies_id, currencies_uuid, companyid, title, code, rate, default_currency, decimal_allowed,offline) values (@currencies_id,@currencies_uuid,@companyid,@title,@code,@rate,@default_currency,@decimal_allowed,1)"
                cmd.Parameters.AddWithValue("@currencies_id", "0")
                cmd.Parameters.AddWithValue("@currencies_uuid", Guid.NewGuid.ToString())
                cmd.Parameters.AddWithValue("@title", adm.varCurrencyString)
                cmd.Parameters.AddWithValue("@code", adm.varCurrency)
                cmd.Parameters.AddWithValue("@rate", "1")
                cmd.Parameters.AddWithValue("@default_currency", "1")
                cmd.Parameters.AddWithValue("@decimal_allowed", CStr(adm.varDecimalAllowed))
                cmd.ExecuteNonQuery()
            End If
            ' The payment types normally come with the first sync; a new copy starts with cash, the till's own default.
            cmd.Parameters.Clear()
            cmd.CommandText = "select count(payment_type_id) from pos_payment_type"
            If CInt(cmd.ExecuteScalar()) = 0 Then
                cmd.CommandText = "INSERT INTO pos_payment_type (payment_type_id, payment_type) values (@a,@b)"
                cmd.Parameters.AddWithValue("@a", 1)
                cmd.Parameters.AddWithValue("@b", "Cash")
                cmd.ExecuteNonQuery()
            End If
            ' The account types also come with the first sync (importAccType); a new copy starts with the types the
            ' ledger code names by id (payable 1, receivable 3, capital 11, fixed assets 19, sales 21, bank 29 ...).
            cmd.Parameters.Clear()
            cmd.CommandText = "select count(*) from acctype"
            If CInt(cmd.ExecuteScalar()) = 0 Then
                cmd.CommandText = "INSERT INTO acctype (acctypeid, acctypename, acctypecode, companyid, acctypedesc, acctypeuuid, offline) values (@id, @name, @code, @companyid, @name, @uuid, 0)"
                For Each t As String In {"1|AP|Account Payable", "3|AR|Account Receivable", "11|CAP|Capital", "19|FA|Fixed Assets", "21|REV|Sales", "29|BNK|Cash and Bank", "37|EXP|General Expenses", "38|COG|Cost of Goods Sold"}
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@id", CInt(t.Split("|"c)(0)))
                    cmd.Parameters.AddWithValue("@code", t.Split("|"c)(1))
                    cmd.Parameters.AddWithValue("@name", t.Split("|"c)(2))
                    cmd.Parameters.AddWithValue("@companyid", CInt(Val(adm.getCompanyID & "")))
                    cmd.Parameters.AddWithValue("@uuid", Guid.NewGuid.ToString())
                    cmd.ExecuteNonQuery()
                Next
            End If
            ' The ledgers' account types (Ledger > Setup > Sales Ledger sets them) come with the first sync as well: a new
            ' copy starts with the vendors' type Account Payable (PL_TYPE) and the customers' Account Receivable (SL_TYPE).
            For Each t As String In {"PL_TYPE|1", "SL_TYPE|3"}
                cmd.Parameters.Clear()
                cmd.CommandText = "select count(*) from configuration where configuration_key = @key and companyid = @companyid"
                cmd.Parameters.AddWithValue("@key", t.Split("|"c)(0))
                cmd.Parameters.AddWithValue("@companyid", CStr(adm.getCompanyID & ""))
                If CInt(cmd.ExecuteScalar()) = 0 Then
                    cmd.CommandText = "INSERT INTO configuration (configuration_value, configuration_key, companyid, offline) values (@value, @key, @companyid, 1)"
                    cmd.Parameters.AddWithValue("@value", t.Split("|"c)(1))
                    cmd.ExecuteNonQuery()
                End If
            Next
            ' The item units come with the first sync too, and no form makes one: a new copy starts with "PCS", as the
            ' inventory class inserts a unit.
            cmd.Parameters.Clear()
            cmd.CommandText = "select count(*) from unit"
            If CInt(cmd.ExecuteScalar()) = 0 Then
                cmd.CommandText = "INSERT into unit (unitid, unituuid, unitname, companyid, offline) values ('0', @uuid, @unitname, @companyid, 1)"
                cmd.Parameters.AddWithValue("@uuid", Guid.NewGuid.ToString())
                cmd.Parameters.AddWithValue("@unitname", "PCS")
                cmd.Parameters.AddWithValue("@companyid", CStr(adm.getCompanyID & ""))
                cmd.ExecuteNonQuery()
            End If
            ' The vendor ledger's account prefix and next code come with the first sync too (its type: above); a
            ' new vendor's account takes them (clsVendor.saveGlAcc) and moves the next code on.
            For Each t As String In {"PL_PRE|400-", "PL_CODE|0001"}
                cmd.Parameters.Clear()
                cmd.CommandText = "select count(*) from configuration where configuration_key = @key and companyid = @companyid"
                cmd.Parameters.AddWithValue("@key", t.Split("|"c)(0))
                cmd.Parameters.AddWithValue("@value", t.Split("|"c)(1))
                cmd.Parameters.AddWithValue("@companyid", CStr(adm.getCompanyID & ""))
                If CInt(cmd.ExecuteScalar()) = 0 Then
                    cmd.CommandText = "INSERT INTO configuration (configuration_value, configuration_key, companyid, offline) values (@value, @key, @companyid, 1)"
                    cmd.ExecuteNonQuery()
                End If
            Next
        Finally
            cmd.Connection.Close()
        End Try
        ' The first receipt number, which frmRegOffline's registration asks for and sets.
        If JalveRio.modGlobals.runningReceipt3x.getReceiptNo() = "" Then JalveRio.modGlobals.runningReceipt3x.SetRecptNo("1")
    End Sub

    ''' <summary>
    ''' The company's first permission group, which its online account brings at the first sync (importGroupPerm,
    ''' importMenuFunction, syncPermission), unless there is one: the menu functions the program checks (the perm_ ids of
    ''' its online helper, made as the login makes it, listed as the POS functions frmViewPermission3x shows) and group 1,
    ''' the admins' group, granted each of them but the "disable" ones; frmViewPermission3x changes them from there.
    ''' </summary>
    Private Sub AddPermissionGroup()
        Dim adm As ixlavel.clsAdmin3x = JalveRio.modGlobals.WELSALIXAdmin3x
        Dim cmd As SqlCommand = JalveRio.modGlobals.getCmd()
        cmd.Connection.Open()
        Try
            cmd.CommandText = "select count(*) from grouppermission"
            If CInt(cmd.ExecuteScalar()) > 0 Then Exit Sub
            Dim tLabel As String = ""
            Dim online As New ixlavel.WelsalixOnline(adm.getAdminID, adm.getCompanyID, adm.varAPIKey, adm.getBranchID, adm.varCurrency, JalveRio.modGlobals.sqlceloc,
                JalveRio.modGlobals.sqlServerloc, JalveRio.modGlobals.generalAdminFileLoc, tLabel, JalveRio.modGlobals.generalImgPath, adm.varWELSALIXLink, adm.varTerminalNo)
            cmd.CommandText = "INSERT INTO grouppermission (grouppermissionid, companyid, grouptitle, groupprivilege, allow_edit, description, gp_uuid, group_level) values (1, @companyid, 'Administrator', 'ADMIN', 1, 'Administrator', @uuid, 1)"
            cmd.Parameters.AddWithValue("@companyid", CStr(adm.getCompanyID & ""))
            cmd.Parameters.AddWithValue("@uuid", Guid.NewGuid.ToString())
            cmd.ExecuteNonQuery()
            Dim ids As New HashSet(Of String)
            For Each fi As FieldInfo In GetType(ixlavel.WelsalixOnline).GetFields().Where(Function(f) f.Name.StartsWith("perm_") AndAlso f.FieldType Is GetType(String))
                Dim id As String = CStr(fi.GetValue(online))
                If Val(id) = 0 OrElse Not ids.Add(id) Then Continue For
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@n", ids.Count)
                cmd.Parameters.AddWithValue("@functionid", CLng(id))
                cmd.Parameters.AddWithValue("@name", fi.Name.Substring(5).Replace("_", " "))
                cmd.CommandText = "select count(*) from admin_menu_function where functionid = @functionid"
                If CInt(cmd.ExecuteScalar()) = 0 Then
                    cmd.CommandText = "INSERT INTO admin_menu_function (menu_function_id, functionid, menu_id, function_name, exist_menu) values (@n, @functionid, 425, @name, 1)"
                    cmd.ExecuteNonQuery()
                End If
                If fi.Name.ToLower.Contains("disable") Then Continue For
                cmd.CommandText = "INSERT INTO grouppermission_function (companyid, grouppermissionid, functionid, function_allow, offline) values (@companyid, 1, @functionid, '1', '1')"
                cmd.Parameters.AddWithValue("@companyid", CStr(adm.getCompanyID & ""))
                cmd.ExecuteNonQuery()
            Next
        Finally
            cmd.Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A location of this copy's branch and an active admin user there, unless that user is already there.
    ''' </summary>
    Public Sub AddTryUser(ByVal usercode As String, ByVal password As String)
        AddCompany()
        Dim cmd As SqlCommand = JalveRio.modGlobals.getCmd()
        cmd.Connection.Open()
        Try
            cmd.CommandText = "select count(*) from admin where usercode = @usercode"
            cmd.Parameters.AddWithValue("@usercode", usercode)
            If CInt(cmd.ExecuteScalar()) > 0 Then AddPermissionGroup() : Exit Sub
            cmd.Parameters.Clear()
            Dim branchuuid As String = Guid.NewGuid.ToString()
            cmd.CommandText = "insert into inventorylocation (locname, locuuid, branchid, branchuuid, companyid, offline) values (@locname, @locuuid, @branchid, @branchuuid, @companyid, 0)"
            cmd.Parameters.AddWithValue("@locname", "Counter " & usercode)
            cmd.Parameters.AddWithValue("@locuuid", Guid.NewGuid.ToString())
            cmd.Parameters.AddWithValue("@branchid", CInt(Val(JalveRio.modGlobals.WELSALIXAdmin3x.getBranchID & "")))
            cmd.Parameters.AddWithValue("@branchuuid", branchuuid)
            cmd.Parameters.AddWithValue("@companyid", Val(JalveRio.modGlobals.WELSALIXAdmin3x.getCompanyID & ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            cmd.CommandText = "select coalesce(max(admin_id), 0) + 1 from admin"
            Dim adminId As Integer = CInt(cmd.ExecuteScalar())
            cmd.CommandText = "insert into admin (admin_id, adminuuid, usercode, username, password, branch, active, usertype, grouppermissionid, company_id, offline) " &
                              "values (@admin_id, @adminuuid, @usercode, @usercode, @password, @branch, 'ACTIVE', 'ADMIN', 1, @company_id, 0)"
            cmd.Parameters.AddWithValue("@admin_id", adminId)
            cmd.Parameters.AddWithValue("@adminuuid", Guid.NewGuid.ToString())
            cmd.Parameters.AddWithValue("@usercode", usercode)
            cmd.Parameters.AddWithValue("@password", password)
            cmd.Parameters.AddWithValue("@branch", branchuuid)
            cmd.Parameters.AddWithValue("@company_id", Val(JalveRio.modGlobals.WELSALIXAdmin3x.getCompanyID & ""))
            cmd.ExecuteNonQuery()
        Finally
            cmd.Connection.Close()
        End Try
        AddPermissionGroup()
    End Sub

    ''' <summary>Logs in through frmLogin4x's own login (its location list and login button), past the licence gate.</summary>
    Public Function Login(ByVal loginForm As JalveRio.frmLogin4x, ByVal usercode As String, ByVal password As String) As Boolean
        ' A till an earlier login left open is closed first, as its logout does, so that this login's till loads its
        ' start-up caches for the session the login makes.
        For Each f As JalveRio.frmPOS25x In Application.OpenForms.OfType(Of JalveRio.frmPOS25x)().ToList()
            f.Close()
        Next
        ' The till's load asks to move the next receipt number past receipts saved since by other ways (an order from a
        ' handheld, say): the user answers Ok.
        Dim answer As New Timer With {.Interval = 300}
        AddHandler answer.Tick, Sub()
                                    Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                                    For Each box As JalveRio.frmTopMsgBox In Application.OpenForms.OfType(Of JalveRio.frmTopMsgBox)().ToList()
                                        Dim text As String = CType(GetType(JalveRio.frmTopMsgBox).GetProperty("Label1", flags).GetValue(box, Nothing), Label).Text
                                        If box.Visible AndAlso text.StartsWith("Your next receipt no. is incorrect") Then CType(GetType(JalveRio.frmTopMsgBox).GetProperty("Button2", flags).GetValue(box, Nothing), Button).PerformClick()
                                    Next
                                End Sub
        answer.Start()
        loginForm.loadLogin()
        loginForm.txtUserName.Text = usercode
        loginForm.txtPassword.Text = password
        For i As Integer = 0 To loginForm.lstLoc.Items.Count - 1
            If CStr(loginForm.lstLoc.Items(i)) = "Counter " & usercode Then loginForm.lstLoc.SelectedIndex = i
        Next
        Try
            GetType(JalveRio.frmLogin4x).GetMethod("btnLogin_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(loginForm, New Object() {loginForm.btnLogin, EventArgs.Empty})
        Finally
            answer.Stop()
        End Try
        Return JalveRio.modGlobals.WELSALIX3x IsNot Nothing AndAlso CStr(JalveRio.modGlobals.WELSALIX3x.currentAdminID & "") <> ""
    End Function

    ''' <summary>The program's own instance of a form (My.Forms), by the form's class name.</summary>
    Public Function DefaultForm(ByVal name As String) As Form
        Dim forms As Object = GetType(JalveRio.My.MyProject).GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Nothing, Nothing)
        Return CType(forms.GetType().GetProperty(name).GetValue(forms, Nothing), Form)
    End Function
End Module
