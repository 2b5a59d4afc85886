' Runs first-time account registration: btnRegister_Click builds a SQL Server connection string
' from the WELSALIXAdmin3x settings, checks that the server answers, runs the schema update dialog
' and validates the form before calling CreateAccountOnline. CreateAccountOnline posts the account
' to the online service and stores the returned API key, company ID and branch ID in
' WELSALIXAdmin3x, and it registers a serial when none exists yet. On success the click handler
' runs a second schema update, seeds the receipt counter, and pushes and pulls admin data through
' WELSALIX3x. It then either closes the form for email activation or calls initSync, which starts
' databaseSync3x on a worker thread; tSync polls that thread and exits the application once it
' stops.
Imports ixlavel
''' <summary>
''' First-run registration screen. Database settings are written back into WELSALIXAdmin3x as each
''' box loses focus. Closing the form without a serial wipes the settings and database folders.
''' </summary>
Public Class frmRegOffline

    Dim regProgress As Integer = 0
    ''' <summary>
    ''' Set only by initSync; tSync_Tick reads its ThreadState to detect when the background sync
    ''' has finished.
    ''' </summary>
    Dim dbsync As Threading.Thread

    ''' <summary>
    ''' Work runs on the UI thread in a fixed order: connection test, schema dialog, field
    ''' validation, online account creation, second schema dialog, receipt and admin sync, then
    ''' either close or initSync. ProgReg is pushed through rising values (3–8 inside
    ''' CreateAccountOnline, then 20 and 90–180 here) as a stage marker.
    ''' </summary>
    Private Sub btnRegister_Click(sender As System.Object, e As System.EventArgs) Handles btnRegister.Click

        ' The ToUpper check alone already matches any casing. For a LocalDB instance, e.g.
        ' "(localdb)\inst1", the string names the welsalix_offline catalog and has no port; for a
        ' host such as "server1" with port "1433" it becomes "Data Source=server1,1433;" with no
        ' Initial Catalog.
        If (WELSALIXAdmin3x.varServerIP.ToUpper.Contains("LOCALDB") Or WELSALIXAdmin3x.varServerIP.Contains("LocalDB")) Then
            sqlServerloc = "Data Source=" & WELSALIXAdmin3x.varServerIP & ";" & _
                          "Initial Catalog=welsalix_offline;User Id=" & WELSALIXAdmin3x.varServerUser & ";Password=" & WELSALIXAdmin3x.varServerPwd & ";"
        Else
            sqlServerloc = "Data Source=" & WELSALIXAdmin3x.varServerIP & "," & WELSALIXAdmin3x.varServerPort & ";" & _
                            "User Id=" & WELSALIXAdmin3x.varServerUser & ";Password=" & WELSALIXAdmin3x.varServerPwd & ";"
        End If


        ' The same string is given to the local and server slots of both the globals and db_conn,
        ' so clsSQLceUpdate and frmUpdateDatabase work against the SQL Server connection.
        sqlceloc = sqlServerloc
        db_conn.sqlceloc = sqlServerloc
        db_conn.sqlServerloc = sqlServerloc
        sqlce_cls = New clsSQLceUpdate(sqlceloc, db_conn, WELSALIXAdmin3x, varDatabaseVersion, sqlServerloc)

        ' Opening and closing a connection here is only a reachability test; any exception stops
        ' registration before the schema dialog runs.
        Dim sqlsvrcmd As SqlClient.SqlCommand = getCmd()
        Try
            sqlsvrcmd.Connection.Open()
        Catch ex As Exception
            MsgBox("Failed to connect to server, please check your settings again")
            Exit Sub
        End Try
        sqlsvrcmd.Connection.Close()

        '----------------------------------------------------------------------------------------------
        Dim newDatabaseUpdate As New frmUpdateDatabase(sqlce_cls, sqlceloc, sqlServerloc, "Datatabase Update")
        ' The schema dialog runs and the database version is set to "1" before the form fields are
        ' checked, so a later validation failure leaves this step done.
        newDatabaseUpdate.ShowDialog()
        sqlce_cls.setDatabaseVersion("1")
        '----------------------------------------------------------------------------------------------


        If Trim(txtCompanyCode.Text) = "" Or Trim(txtAdminName.Text) = "" Or Trim(txtAdminPassword.Text) = "" Or Trim(txtprefix.Text) = "" Or Trim(txtReceiptNo.Text) = "" Then
            MsgBox("Company code, user name, password, receipt no. and receipt prefix cannot empty")
            Exit Sub
        End If
        If txtAdminPassword.Text.Contains(txtAdminName.Text) Then
            MsgBox("Please use password not containing your username.")
            txtAdminPassword.Focus()
            Exit Sub
        End If
        ' A password of exactly 6 characters passes this check; only 5 or fewer are rejected.
        If txtAdminPassword.Text.Length < 6 Then
            MsgBox("Please use password that is more than 6 characters.")
            txtAdminPassword.Focus()
            Exit Sub
        End If
        If Not IsNumeric(txtReceiptNo.Text) Then
            MsgBox("Next Receipt No must be numeric.")
            txtReceiptNo.Focus()
            Exit Sub
        End If
        If txtAdminPassword.Text <> txtConfirmPassword.Text Then
            MsgBox("Password and confirm password not match, please try again.")
            txtAdminPassword.Focus()
            Exit Sub
        End If
        If Trim(txtMobile.Text) = "" Then
            MsgBox("Please enter valid phone number")
            Exit Sub
        End If
        ' Numbers must carry a country code, e.g. "60123456" passes and "0123456" is rejected; the
        ' KeyPress handler already limits input to digits and '.'.
        If txtMobile.Text.StartsWith("0") Then
            MsgBox("Please insert valid phone number with country code.")
            Exit Sub
        End If

        MsgBox("Registration process may take a while, please be patient.")
        ' Both buttons stay disabled unless CreateAccountOnline returns False, which re-enables
        ' them at the end of this handler.
        btnRegister.Enabled = False
        btnSkip.Enabled = False
        Dim smsregister As Boolean = False
        Dim phone As String = txtMobile.Text

        ProgReg.Value = 20
        ProgReg.Refresh()
        System.Threading.Thread.Sleep(1000)
        ' smsregister is always False here, so the service receives an empty SMS flag along with
        ' the phone number.
        If CreateAccountOnline(smsregister, phone) Then
            ProgReg.Value = 90
            ProgReg.Refresh()

            ' Rebuilt after CreateAccountOnline has written the account IDs, settings and folder
            ' paths, so this second schema pass runs with them in place.
            sqlce_cls = New clsSQLceUpdate(sqlceloc, db_conn, WELSALIXAdmin3x, varDatabaseVersion, sqlServerloc)
            DB = New lzDB(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName, db_connlz)
            Dim newDatabaseUpdate2 As New frmUpdateDatabase(sqlce_cls, sqlceloc, sqlServerloc, "Primary Datatabase Update")
            newDatabaseUpdate2.ShowDialog()

            newCreateAccount = True

            ProgReg.Value = 100
            ProgReg.Refresh()

            ' The receipt counter was already set inside CreateAccountOnline; it is set again here
            ' after the second schema update, then read back into runningReceiptNo.
            runningReceipt3x.SetRecptNo(txtReceiptNo.Text)
            ProgReg.Value = 110
            ProgReg.Refresh()

            'import admin from sqlserver to sqlce and refresh branch expiry
            WELSALIXAdmin3x.syncBranchExpiry()
            ProgReg.Value = 120
            ProgReg.Refresh()

            runningReceiptNo = runningReceipt3x.getReceiptNo()
            ProgReg.Value = 130
            ProgReg.Refresh()
            ' Creates WELSALIX3x with the new IDs, or updates company and branch on an existing
            ' instance; initSync repeats this same pattern.
            If WELSALIX3x Is Nothing Then
                WELSALIX3x = New WelsalixOnline(WELSALIXAdmin3x.getAdminID, WELSALIXAdmin3x.getCompanyID, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.getBranchID, WELSALIXAdmin3x.varCurrency, sqlceloc,
                            sqlServerloc, generalAdminFileLoc, tLabel, generalImgPath, WELSALIXAdmin3x.varWELSALIXLink, WELSALIXAdmin3x.varTerminalNo)
            Else
                WELSALIX3x.companyid = WELSALIXAdmin3x.getCompanyID
                WELSALIX3x.branchid = WELSALIXAdmin3x.getBranchID
            End If
            ProgReg.Value = 140
            ProgReg.Refresh()
            WELSALIX3x.uploadAdmin(tLabel)
            ProgReg.Value = 170
            ProgReg.Refresh()
            WELSALIX3x.importAdmin_full(tLabel)
            ProgReg.Value = 180
            ProgReg.Refresh()
            ' A result of -1 from ImportAdmin ends registration with the email activation message;
            ' any other result proceeds to the background sync.
            If WELSALIX3x.ImportAdmin(tLabel) = -1 Then
                MsgBox("Registration done, please visit your email to activate account.")
                Me.Close()
            Else
                initSync()
            End If

        Else
            btnRegister.Enabled = True
            btnSkip.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Copies the local database file as a backup, makes sure WELSALIX3x exists, then starts
    ''' databaseSync3x on a worker thread that tSync watches.
    ''' </summary>
    Private Sub initSync()
        Dim dbFileOrigin As IO.FileInfo

        dbFileOrigin = New IO.FileInfo(sqlceLoc_raw)

        ' Seconds are bucketed by tens and rounded to Integer, e.g. 37 gives 3.7 and becomes 4,
        ' and 45 gives 4.5 and becomes 4 (round half to even), so names run from "_0" to "_6"
        ' after the day abbreviation of the current culture.
        Dim currentSeconds As Integer = Val(Date.Now.ToString("ss")) / 10
        Dim day As String = Date.Now.ToString("ddd")
        Dim dbFileName As String = day & "_" & currentSeconds.ToString & ".bck"
        ' Overwrite is True, so a backup taken on the same weekday in the same bucket replaces the
        ' older file; the copy happens before the internet check.
        dbFileOrigin.CopyTo(IO.Path.Combine(DBloc & "", dbFileName), True)

        If WELSALIX3x Is Nothing Then
            WELSALIX3x = New WelsalixOnline(WELSALIXAdmin3x.getAdminID, WELSALIXAdmin3x.getCompanyID, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.getBranchID, WELSALIXAdmin3x.varCurrency, sqlceloc,
                        sqlServerloc, generalAdminFileLoc, tLabel, generalImgPath, WELSALIXAdmin3x.varWELSALIXLink, WELSALIXAdmin3x.varTerminalNo)
        Else
            WELSALIX3x.companyid = WELSALIXAdmin3x.getCompanyID
            WELSALIX3x.branchid = WELSALIXAdmin3x.getBranchID
        End If
        ' Without internet, dbsync stays unset and tSync is never started, so the form is left
        ' open with its buttons disabled.
        If checkInternet() = False Then
            MessageBox.Show("No internet detected, please check your internet connection.", "No Internet", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        getMysqlPassword()

        ' isSynchronizing is raised before the thread starts and cleared by tSync_Tick once the
        ' thread reports Stopped.
        isSynchronizing = True
        dbsync = New Threading.Thread(AddressOf databaseSync3x)
        dbsync.Start()
        tSync.Start()
    End Sub

    Function test() As Boolean
        WELSALIXAdmin3x.varAPIKey = "YOUR_API_KEY"
        WELSALIXAdmin3x.setCompanyID("5843")
        WELSALIXAdmin3x.setCompanyCode("testcomp7")
        WELSALIXAdmin3x.setAdminID("testcomp7")
        WELSALIXAdmin3x.setPasswordID("YOUR_PASSWORD")
        WELSALIXAdmin3x.setBranchID("7621")

        Return True
    End Function
    ''' <summary>
    ''' Posts to APIv2/RegisterCompanyCode.php and returns False on the three known rejection texts
    ''' or on a malformed record; otherwise it applies each returned record to WELSALIXAdmin3x and
    ''' returns True. ProgReg is driven from 3 to 8 here.
    ''' </summary>
    Function CreateAccountOnline(Optional ByVal pos_terminal_offline_smsregister As Boolean = False, Optional ByVal pos_terminal_offline_phoneno As String = "") As Boolean
        Dim strResponse As [String]

        Dim success As Boolean = False
        Dim sqlsvrcmd As SqlClient.SqlCommand = getCmd()
        sqlsvrcmd.Connection.Open()
        ProgReg.Value = 3
        ProgReg.Refresh()
        Dim myriReader2 As IO.StreamReader
        Dim myrResponse2 As Net.WebResponse
        '********************************************************************************************************************************


        Dim myUri2 As New Uri(WELSALIXAdmin3x.varWELSALIXLink & "APIv2/RegisterCompanyCode.php")

        Dim myWebRequest2 As Net.WebRequest = Net.WebRequest.Create(myUri2)
        myWebRequest2.ContentType = "application/x-www-form-urlencoded"
        myWebRequest2.Method = "POST"
        Dim pos_terminal_offline_smsregister_str As String = ""
        If pos_terminal_offline_smsregister = True Then
            pos_terminal_offline_smsregister_str = "True"
        End If
        ' All account fields travel as one comma-joined value under the "key" parameter, escaped
        ' as a whole with Uri.EscapeDataString.
        Dim postData2 As String = Trim(txtCompanyCode.Text) & "," & _
            Trim(txtAdminName.Text) & "," & _
            Trim(txtAdminPassword.Text) & "," & _
            Trim(txtEmail.Text) & "," & _
            Trim(txtMobile.Text)
        Dim moduleid As String = ""

        Dim myEncoder2 As System.Text.Encoding = System.Text.Encoding.ASCII
        ' The body is encoded as ASCII; after EscapeDataString every character in it is ASCII, so
        ' the byte count matches ContentLength.
        Dim data2() As Byte = myEncoder2.GetBytes("key=" & Uri.EscapeDataString(postData2) & _
            "&pos_terminal_offline_smsregister=" & Uri.EscapeDataString(pos_terminal_offline_smsregister_str) & _
            "&pos_terminal_offline_phoneno=" & Uri.EscapeDataString(pos_terminal_offline_phoneno) & _
            "&moduleid=" & Uri.EscapeDataString(moduleid))
        myWebRequest2.ContentLength = data2.Length
        Dim newStream2 As IO.Stream = myWebRequest2.GetRequestStream()
        newStream2.Write(data2, 0, data2.Length)
        Try
            newStream2.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ProgReg.Value = 4
        ProgReg.Refresh()
        myrResponse2 = myWebRequest2.GetResponse()
        myriReader2 = New IO.StreamReader(myrResponse2.GetResponseStream())
        strResponse = Strip(myriReader2.ReadToEnd().Trim()).Trim
        ' These exact strings are compared after Strip and trimming; each one resets ProgReg to 0
        ' and returns False.
        If strResponse = "Companycode Exist" Then
            MsgBox("Companycode already exist, please use other code")
            ProgReg.Value = 0
            ProgReg.Refresh()
            Return False
        ElseIf strResponse = "Phone Exist" Then
            MsgBox("Phone already exist or used too many time, please use another phone number")
            ProgReg.Value = 0
            ProgReg.Refresh()
            Return False
        ElseIf strResponse = "Email exist" Then
            MsgBox("Email already exist or used too many time, please use another email")
            ProgReg.Value = 0
            ProgReg.Refresh()
            Return False
        End If

        ' Records are separated by "(^|^)" and fields by "~~", e.g. "K1~~100~~200(^|^)" yields API
        ' key K1, company 100 and branch 200, and the empty piece after the last separator is
        ' skipped. A response with only empty pieces returns True without setting anything.
        Dim strSpt(-1) As String
        strSpt = Split(strResponse, "(^|^)")
        success = True
        For Each spt0 In strSpt

            If spt0 = "" Then Continue For
            Dim strSptin(-1) As String
            strSptin = Split(spt0, "~~")
            ' A short record returns False, but settings written from earlier records in the same
            ' response stay applied.
            If strSptin.Length < 3 Then
                ProgReg.Value = 0
                ProgReg.Refresh()
                Return False
            End If

            Dim varAPIKey As String = strSptin(0).ToString
            Dim varCompanyID As String = strSptin(1).ToString
            Dim varBranchID As String = strSptin(2).ToString

            WELSALIXAdmin3x.varAPIKey = varAPIKey
            WELSALIXAdmin3x.setCompanyID(varCompanyID)

            WELSALIXAdmin3x.setCompanyCode(txtCompanyCode.Text)
            WELSALIXAdmin3x.setAdminID(txtAdminName.Text)
            WELSALIXAdmin3x.setPasswordID(txtAdminPassword.Text)

            WELSALIXAdmin3x.setBranchID(varBranchID)
            WELSALIXAdmin3x.varPrefix = txtprefix.Text
            runningReceipt3x.SetRecptNo(txtReceiptNo.Text)

            ' pos_global_local only ever switches offline mode on here; it is never switched off.
            If pos_global_local Then
                WELSALIXAdmin3x.varOfflineMode = True
            End If


            ProgReg.Value = 5
            ProgReg.Refresh()


            ' The serial is registered only when none exists yet; the folders are saved and all
            ' file paths rebuilt only when registration actually produced a serial.
            If SN3x.getSerial = "" Then
                ProgReg.Value = 6
                ProgReg.Refresh()
                SN3x.register()
                ProgReg.Value = 7
                ProgReg.Refresh()
                If SN3x.getSerial <> "" Then
                    My.Settings.fileLoc = txtSysFolder.Text
                    My.Settings.DBLoc = txtDBLoc.Text
                    My.Settings.Save()

                    SettingLoc = My.Settings.fileLoc
                    DBloc = My.Settings.DBLoc

                    ' The default folder "c:\welsalix\" gives "c:\welsalix\\welsalix3x.sdf".
                    ' Windows accepts the doubled separator.
                    sqlceLoc_raw = DBloc & "\welsalix3x.sdf"
                    sqliteLoc_raw = DBloc & "\welsalix_offline.s3db"
                    generalSettingFileloc = SettingLoc & "\sett.inf"
                    generalReceiptNoFileloc = DBloc & "\recptno.inf"
                    generalAdminFileLoc = SettingLoc & "\oldbad.inf"
                    generalLastSyncFile = SettingLoc & "\sync.inf"
                    generalBranchExpiryFile = SettingLoc & "\bex.inf"
                    generalSerialNoFile = SettingLoc & "\sn.inf"
                    generalPaymentFile = SettingLoc & "\py.inf"
                    generalLayoutFile = SettingLoc & "\layout.inf"
                    generalStockCountFile = SettingLoc & "\stock.inf"
                    generalTnttSetting = SettingLoc & "\tntt.inf"

                    ' Written after the paths above are rebuilt, so the settings are saved against
                    ' the newly chosen folders.
                    WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc)

                    ProgReg.Value = 8
                    ProgReg.Refresh()

                End If
            End If

        Next
        Return success
    End Function

    Private Sub txtCountryCode_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs)

        ' Key codes 48–57 are the digits, 46 is '.', and 8 is backspace; any other key is
        ' swallowed by setting Handled.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If

    End Sub

    Private Sub txtMobile_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtMobile.KeyPress

        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If

    End Sub

    ''' <summary>
    ''' Runs on every close path, including btnSkip and the closes after activation or sync; folders
    ''' are wiped only while no serial is registered.
    ''' </summary>
    Private Sub frmRegOffline_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SN3x.getSerial = "" Then
            deleteDir(SettingLoc)
            deleteDir(DBloc)
        End If
    End Sub

    ''' <summary>
    ''' Empties the folder but keeps the folder itself; DirectoryInfo.GetFiles throws if the folder
    ''' does not exist. With both defaults at "c:\welsalix\" the second call finds the folder
    ''' already empty.
    ''' </summary>
    Sub deleteDir(folderLoc As String)
        Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(folderLoc)
        For Each fi In di.GetFiles()
            fi.Delete()
        Next
        For Each subDir In di.GetDirectories()
            subDir.Delete(True)
        Next
    End Sub

    Private Sub frmRegOffline_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        ' internet is read as already set when the form loads; this form does not test the
        ' connection itself at load time.
        If internet = False Then
            lblInternet.Text = "Internet failed, please make sure you have Internet for registration"
            btnRegister.Enabled = False
        Else
            lblInternet.Text = "Internet available, please keep your connection for registration."
            btnRegister.Enabled = True
        End If
        ' Empty settings default both folders to "c:\welsalix\"; the values are shown in the boxes
        ' but not saved until a folder button or successful registration calls Save.
        If My.Settings.fileLoc = "" Then
            My.Settings.fileLoc = "c:\welsalix\"
        End If
        If My.Settings.DBLoc = "" Then
            My.Settings.DBLoc = "c:\welsalix\"
        End If
        txtSysFolder.Text = My.Settings.fileLoc
        txtDBLoc.Text = My.Settings.DBLoc

        Dim grp_db_txtServerAddress As TextBox
        Dim grp_db_lblServerAddress As Label
        Dim grp_db_lblServerPort As Label
        Dim grp_db_txtServerPort As TextBox
        Dim grp_db_lblServerUser As Label
        Dim grp_db_txtServerUser As TextBox
        Dim grp_db_lblServerPwd As Label
        Dim grp_db_txtServerPwd As TextBox
        Dim grp_db_lblServerDBName As Label
        Dim grp_db_txtServerDBName As TextBox
        Dim width As Integer

        ' Each row puts a label of this width at x=10 and a 140-wide box 10 pixels to its right
        ' (x=120); rows stack by label height, e.g. with the default Label height of 23 they sit
        ' at y=20, 43, 66, 89 and 112.
        width = 100

        'create label
        grp_db_lblServerAddress = New Label With {
            .Text = "Server IP",
            .Width = width,
            .Location = New Point(10, 20)
        }

        grp_db_txtServerAddress = New TextBox With {
            .Name = "txtServerAddress",
            .Text = WELSALIXAdmin3x.varServerIP,
            .Width = 140,
            .Location = New Point(grp_db_lblServerAddress.Location.X + grp_db_lblServerAddress.Width + 10, grp_db_lblServerAddress.Location.Y)
        }
        ' The lambdas capture the local TextBox variables, so each handler still reads its own box
        ' after Load returns.
        AddHandler grp_db_txtServerAddress.LostFocus, Sub() WELSALIXAdmin3x.varServerIP = grp_db_txtServerAddress.Text

        grp_db_lblServerPort = New Label With {
            .Text = "Port",
            .Width = width,
            .Location = New Point(10, grp_db_lblServerAddress.Location.Y + grp_db_lblServerAddress.Height)
        }

        grp_db_txtServerPort = New TextBox With {
            .Name = "txtServerPort",
            .Text = WELSALIXAdmin3x.varServerPort,
            .Width = 140,
            .Location = New Point(grp_db_lblServerPort.Location.X + grp_db_lblServerPort.Width + 10, grp_db_lblServerPort.Location.Y)
        }
        AddHandler grp_db_txtServerPort.LostFocus, Sub() WELSALIXAdmin3x.varServerPort = grp_db_txtServerPort.Text

        grp_db_lblServerUser = New Label With {
            .Text = "UserName",
            .Width = width,
            .Location = New Point(10, grp_db_lblServerPort.Location.Y + grp_db_lblServerPort.Height)
        }

        grp_db_txtServerUser = New TextBox With {
            .Name = "txtServerUser",
            .Text = WELSALIXAdmin3x.varServerUser,
            .Width = 140,
            .Location = New Point(grp_db_lblServerUser.Location.X + grp_db_lblServerUser.Width + 10, grp_db_lblServerUser.Location.Y)
        }
        AddHandler grp_db_txtServerUser.LostFocus, Sub() WELSALIXAdmin3x.varServerUser = grp_db_txtServerUser.Text

        grp_db_lblServerPwd = New Label With {
            .Text = "Password",
            .Width = width,
            .Location = New Point(10, grp_db_lblServerUser.Location.Y + grp_db_lblServerUser.Height)
        }

        grp_db_txtServerPwd = New TextBox With {
            .Name = "txtServerPwd",
            .Text = WELSALIXAdmin3x.varServerPwd,
            .PasswordChar = "*"c,
            .Width = 140,
            .Location = New Point(grp_db_lblServerPwd.Location.X + grp_db_lblServerPwd.Width + 10, grp_db_lblServerPwd.Location.Y)
        }
        AddHandler grp_db_txtServerPwd.LostFocus, Sub() WELSALIXAdmin3x.varServerPwd = grp_db_txtServerPwd.Text

        grp_db_lblServerDBName = New Label With {
            .Text = "Database Name",
            .Width = width,
            .Location = New Point(10, grp_db_lblServerPwd.Location.Y + grp_db_lblServerPwd.Height)
        }

        grp_db_txtServerDBName = New TextBox With {
            .Name = "txtServerDBName",
            .Text = WELSALIXAdmin3x.varServerDBName,
            .Width = 140,
            .Location = New Point(grp_db_lblServerDBName.Location.X + grp_db_lblServerDBName.Width + 10, grp_db_lblServerDBName.Location.Y)
        }
        AddHandler grp_db_txtServerDBName.LostFocus, Sub() WELSALIXAdmin3x.varServerDBName = grp_db_txtServerDBName.Text

        ' grpDatabase is only filled and shown here; the dynamically created boxes are reachable
        ' later only through their Name values.
        With grpDatabase
            .Text = "Database Connection"
            .Controls.Add(grp_db_lblServerAddress)
            .Controls.Add(grp_db_txtServerAddress)
            .Controls.Add(grp_db_lblServerPort)
            .Controls.Add(grp_db_txtServerPort)
            .Controls.Add(grp_db_lblServerUser)
            .Controls.Add(grp_db_txtServerUser)
            .Controls.Add(grp_db_lblServerPwd)
            .Controls.Add(grp_db_txtServerPwd)
            .Controls.Add(grp_db_lblServerDBName)
            .Controls.Add(grp_db_txtServerDBName)
            .Visible = True
        End With

    End Sub


    Private Sub btnSysFolder_Click(sender As System.Object, e As System.EventArgs) Handles btnSysFolder.Click
        If folderDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtSysFolder.Text = folderDlg.SelectedPath
            ' When no database folder has been chosen yet it follows the system folder; both
            ' values are saved immediately.
            If txtDBLoc.Text = "" Then
                txtDBLoc.Text = txtSysFolder.Text
            End If
            My.Settings.fileLoc = txtSysFolder.Text
            My.Settings.DBLoc = txtDBLoc.Text
            My.Settings.Save()
        End If
    End Sub

    Private Sub btnDBLoc_Click(sender As System.Object, e As System.EventArgs) Handles btnDBLoc.Click
        If folderDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtDBLoc.Text = folderDlg.SelectedPath
            ' The system folder is saved again alongside the database folder, so whatever
            ' txtSysFolder shows is persisted too.
            My.Settings.fileLoc = txtSysFolder.Text
            My.Settings.DBLoc = txtDBLoc.Text
            My.Settings.Save()
        End If
    End Sub

    Private Sub btnSkip_Click(sender As System.Object, e As System.EventArgs) Handles btnSkip.Click
        Me.Close()
    End Sub

    Private Sub tSync_Tick(sender As System.Object, e As System.EventArgs) Handles tSync.Tick
        ' Static keeps the colour index between ticks; it returns to 0 once it reaches
        ' UBound(tcolorLight).
        Static count As Integer
        If count = UBound(tcolorLight) Then
            count = 0
        End If

        ' The bar moves by syncStep and the absolute value keeps it non-negative, e.g. 180 with
        ' syncStep 30 gives 150, while 10 with syncStep 30 gives 20.
        Dim calcProgress As Integer = ProgReg.Value - syncStep
        If calcProgress < 0 Then calcProgress = calcProgress * -1
        ProgReg.Value = calcProgress
        ProgReg.Refresh()

        ' tLabel is the status text updated during the sync; the button shows it while its colour
        ' cycles through tcolorLight.
        btnRegister.Text = tLabel
        btnRegister.BackColor = ColorTranslator.FromHtml(tcolorLight(count))
        count += 1

        ' Completion is detected only by polling the thread state; nothing else stops the timer.
        If dbsync.ThreadState = Threading.ThreadState.Stopped Then
            tSync.Stop()
            isSynchronizing = False
            ProgReg.Value = ProgReg.Maximum
            ProgReg.Refresh()
            Dim frm As New frmTopMsgBox
            If remove_bmomy Then
                frm.showOKMsg("Registration successful, please restart the system, you have some test period, please activate before it expired.")
            Else
                frm.showOKMsg("Registration successful, please restart the system, you have some test period, please activate this software once you have made the payment at http://www.pos-vendor.example/.")
            End If

            Me.Close()
            frmKioskControl.Close()


            ' The form and frmKioskControl are closed first, then the whole application exits so
            ' the user restarts it as the message asks.
            Application.Exit()
        End If


    End Sub
End Class
