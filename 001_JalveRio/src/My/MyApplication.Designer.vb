Option Strict On
Option Explicit On


Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Dim aProc() As Process = System.Diagnostics.Process.GetProcesses()
            Dim totalBMOInstance As Integer = 0
            For Each aProcess As Process In aProc
                ' Mono reads a process's name when it is asked for, so a process that ended since the list was taken
                ' has none (.NET keeps it from the list): it is not counted.
                Dim aProcessName As String = ""
                Try
                    aProcessName = aProcess.ProcessName
                Catch ex As InvalidOperationException
                End Try
                If (aProcessName.Contains("BMO") And Not aProcessName.Contains("host")) Then
                    totalBMOInstance = totalBMOInstance + 1
                    If totalBMOInstance = 2 Then
                        Dim msg As New frmTopMsgBox
                        msg.showMsg("A process is already running", True, "Ok", True, "", False, "", False, 1300, False, True)
                        Environment.Exit(0)
                    End If
                End If
            Next

            Me.CheckForExistingInstance()

            modGlobals.SettingLoc = My.MySettings.Default.fileLoc
            modGlobals.DBloc = My.MySettings.Default.DBLoc
            Dim networkLoc As String = My.MySettings.Default.networkLoc
            ' The default install folder: c:\bmo\ on Windows, /bmo/ elsewhere (a drive letter means nothing there).
            Dim defaultLoc As String = If(IO.Path.DirectorySeparatorChar = "\"c, "c:\bmo\", "/bmo/")

            If networkLoc = "" Then
                networkLoc = defaultLoc
            End If

            If modGlobals.SettingLoc = "" Then
                modGlobals.SettingLoc = defaultLoc
            End If

            If modGlobals.DBloc = "" Then
                modGlobals.DBloc = defaultLoc
            End If

            If Not networkLoc.EndsWith("\") Then
                networkLoc = networkLoc + "\"
            End If

            If Not modGlobals.SettingLoc.EndsWith("\") Then
                modGlobals.SettingLoc = modGlobals.SettingLoc + "\"
            End If

            If Not modGlobals.DBloc.EndsWith("\") Then
                modGlobals.DBloc = modGlobals.DBloc + "\"
            End If

            Dim checkFileLoc As New IO.DirectoryInfo(modGlobals.SettingLoc)
            Dim checkDBLoc As New IO.DirectoryInfo(modGlobals.DBloc)
            Dim checkNetworkLoc As New IO.DirectoryInfo(networkLoc)

            If Not checkFileLoc.Exists Then
                modGlobals.SettingLoc = defaultLoc
            End If

            If My.MySettings.Default.networkLoc = "" Then
                My.MySettings.Default.networkLoc = networkLoc
            End If

            If My.MySettings.Default.fileLoc = "" Then
                My.MySettings.Default.fileLoc = modGlobals.SettingLoc
            End If

            If My.MySettings.Default.DBLoc = "" Then
                My.MySettings.Default.DBLoc = modGlobals.SettingLoc
            End If

            If Not checkDBLoc.Exists Then
                modGlobals.DBloc = defaultLoc
            End If

            If Not checkNetworkLoc.Exists Then
                networkLoc = defaultLoc & "share"
            End If


            Dim checkFolderDB As New IO.DirectoryInfo(modGlobals.DBloc)
            Dim checkFolderSettings As New IO.DirectoryInfo(modGlobals.SettingLoc)

            If Not checkFolderDB.Exists Then
                checkFolderDB.Create()
            End If

            If Not checkFolderSettings.Exists Then
                checkFolderSettings.Create()
            End If

            If Not checkNetworkLoc.Exists Then
                checkNetworkLoc.Create()
            End If

            If Not System.IO.Directory.Exists(modGlobals.DBloc) Then
                System.IO.Directory.CreateDirectory(modGlobals.DBloc)
            End If

            Dim appPath As String = AppDomain.CurrentDomain.BaseDirectory
            ' A host such as a test runner may give the folder without its closing separator.
            If Not appPath.EndsWith(IO.Path.DirectorySeparatorChar) Then appPath &= IO.Path.DirectorySeparatorChar

            If Not System.IO.File.Exists(modGlobals.DBloc + "\" + "WELSALIX3x.sdf") And System.IO.File.Exists(appPath + "WELSALIX3x.sdf") Then
                System.IO.File.Copy(appPath + "WELSALIX3x.sdf", modGlobals.DBloc + "\WELSALIX3x.sdf")
                modGlobals.newCreateEmptyDB = True
                System.Threading.Thread.Sleep(1500)
            End If

            If Not System.IO.File.Exists(modGlobals.DBloc + "\" + "lzdb.sdf") And System.IO.File.Exists(appPath + "lzdb.sdf") Then
                System.IO.File.Copy(appPath + "lzdb.sdf", modGlobals.DBloc + "\lzdb.sdf")
                System.Threading.Thread.Sleep(1500)
            End If

            If Not System.IO.File.Exists(modGlobals.DBloc + "\" + "welsalix_offline.s3db") And System.IO.File.Exists(appPath + "welsalix_offline.s3db") Then
                System.IO.File.Copy(appPath + "welsalix_offline.s3db", modGlobals.DBloc + "\welsalix_offline.s3db")
                System.Threading.Thread.Sleep(1500)
            End If

            If Not System.IO.File.Exists(modGlobals.SettingLoc + "\" + "sqlite3.exe") And System.IO.File.Exists(appPath + "sqlite3.exe") Then
                System.IO.File.Copy(appPath + "sqlite3.exe", modGlobals.SettingLoc + "\sqlite3.exe")
                System.Threading.Thread.Sleep(1500)
            End If

            If Not System.IO.File.Exists(modGlobals.SettingLoc + "\" + "ffmpeg.exe") And System.IO.File.Exists(appPath + "ffmpeg.exe") Then
                System.IO.File.Copy(appPath + "ffmpeg.exe", modGlobals.SettingLoc + "\ffmpeg.exe")
                System.Threading.Thread.Sleep(1500)
            End If

            Dim dbName As String = ""
            If Not System.IO.File.Exists(DBloc + "\" + "win11cs.inf") Then
                Dim connString As String = ""
                connString = "Data Source=(localdb)\mssqllocaldb;Integrated Security=True;"
                Dim conn As New System.Data.SqlClient.SqlConnection(connString)
                Dim cmd As New System.Data.SqlClient.SqlCommand("", conn)
                cmd.Connection.Open()
                cmd.CommandText = "select name, state from sys.databases"
                Dim reader As System.Data.SqlClient.SqlDataReader = cmd.ExecuteReader()
                Dim dt As New DataTable
                dt.Load(reader)

                For Each row As DataRow In dt.Rows
                    If Val(row("state")) = 6 Then
                        cmd.CommandText = "alter database [" & row("name").ToString.Replace("]", "]]") & "] set online"
                        cmd.ExecuteNonQuery()
                    End If
                Next

                Dim existingDB As String = ""
                dbName = "welsalix_offline"
                cmd.CommandText = "SELECT [name] FROM sys.databases where [name] = '" & dbName & "'"
                existingDB = DirectCast(cmd.ExecuteScalar(), String)

                If existingDB Is Nothing Or existingDB = "" Then
                    cmd.CommandText = "CREATE DATABASE " & dbName & " ON PRIMARY " &
                        "(NAME=" & dbName & ", " &
                        "FILENAME = '" & modGlobals.DBloc.Replace("'", "''") & "\" & dbName & ".mdf')"
                    cmd.ExecuteNonQuery()
                End If

                If Not System.IO.File.Exists(modGlobals.DBloc + "\" + dbName & ".mdf") Then
                    System.IO.File.Copy(appPath + dbName & ".mdf", modGlobals.DBloc + dbName & ".mdf")
                    System.IO.File.Copy(appPath + dbName & "_log.ldf", modGlobals.DBloc + dbName & "_log.ldf")
                End If

                dbName = "bmo_archi1"
                cmd.CommandText = "SELECT [name] FROM sys.databases where [name] = '" & dbName & "'"
                existingDB = DirectCast(cmd.ExecuteScalar(), String)

                If existingDB Is Nothing Or existingDB = "" Then
                    cmd.CommandText = "CREATE DATABASE " & dbName & " ON PRIMARY " &
                        "(NAME=" & dbName & ", " &
                        "FILENAME = '" & modGlobals.DBloc.Replace("'", "''") & "\" & dbName & ".mdf')"
                    cmd.ExecuteNonQuery()
                End If

                If Not System.IO.File.Exists(modGlobals.DBloc + "\" + dbName & ".mdf") Then
                    System.IO.File.Copy(appPath + dbName & ".mdf", modGlobals.DBloc + dbName & ".mdf")
                    System.IO.File.Copy(appPath + dbName & "_log.ldf", modGlobals.DBloc + dbName & "_log.ldf")
                End If

                dbName = "accdb"
                cmd.CommandText = "SELECT [name] FROM sys.databases where [name] = '" & dbName & "'"
                existingDB = DirectCast(cmd.ExecuteScalar(), String)

                If existingDB Is Nothing Or existingDB = "" Then
                    cmd.CommandText = "CREATE DATABASE " & dbName & " ON PRIMARY " &
                        "(NAME=" & dbName & ", " &
                        "FILENAME = '" & modGlobals.DBloc.Replace("'", "''") & "\" & dbName & ".mdf')"
                    cmd.ExecuteNonQuery()
                End If

                If Not System.IO.File.Exists(modGlobals.DBloc + "\" + dbName & ".mdf") Then
                    System.IO.File.Copy(appPath + dbName & ".mdf", modGlobals.DBloc + dbName & ".mdf")
                    System.IO.File.Copy(appPath + dbName & "_log.ldf", modGlobals.DBloc + dbName & "_log.ldf")
                End If

                dbName = "bmo_lz_db"
                cmd.CommandText = "SELECT [name] FROM sys.databases where [name] = '" & dbName & "'"
                existingDB = DirectCast(cmd.ExecuteScalar(), String)

                If existingDB Is Nothing Or existingDB = "" Then
                    cmd.CommandText = "CREATE DATABASE " & dbName & " ON PRIMARY " &
                        "(NAME=" & dbName & ", " &
                        "FILENAME = '" & modGlobals.DBloc.Replace("'", "''") & "\" & dbName & ".mdf')"
                    cmd.ExecuteNonQuery()
                End If

                If Not System.IO.File.Exists(modGlobals.DBloc + "\" + dbName & ".mdf") Then
                    System.IO.File.Copy(appPath + dbName & ".mdf", modGlobals.DBloc + dbName & ".mdf")
                    System.IO.File.Copy(appPath + dbName & "_log.ldf", modGlobals.DBloc + dbName & "_log.ldf")
                End If

                dbName = "aipos"
                cmd.CommandText = "SELECT [name] FROM sys.databases where [name] = '" & dbName & "'"
                existingDB = DirectCast(cmd.ExecuteScalar(), String)

                If existingDB Is Nothing Or existingDB = "" Then
                    cmd.CommandText = "CREATE DATABASE " & dbName & " ON PRIMARY " &
                        "(NAME=" & dbName & ", " &
                        "FILENAME = '" & modGlobals.DBloc.Replace("'", "''") & "\" & dbName & ".mdf')"
                    cmd.ExecuteNonQuery()
                End If

                If Not System.IO.File.Exists(modGlobals.DBloc + "\" + dbName & ".mdf") Then
                    System.IO.File.Copy(appPath + dbName & ".mdf", modGlobals.DBloc + dbName & ".mdf")
                    System.IO.File.Copy(appPath + dbName & "_log.ldf", modGlobals.DBloc + dbName & "_log.ldf")
                End If

                cmd.Connection.Close()
            End If

            dbName = "bmo3x_2.sdf"
            If Not System.IO.File.Exists(modGlobals.DBloc + "\" + dbName) And System.IO.File.Exists(appPath + "WELSALIX3x.sdf") Then
                System.IO.File.Copy(appPath + "WELSALIX3x.sdf", modGlobals.DBloc + dbName)
            End If

            dbName = "bmo3x_3.sdf"
            If Not System.IO.File.Exists(modGlobals.DBloc + "\" + dbName) And System.IO.File.Exists(appPath + "WELSALIX3x.sdf") Then
                System.IO.File.Copy(appPath + "WELSALIX3x.sdf", modGlobals.DBloc + dbName)
            End If

            dbName = "aipos.sdf"
            If Not System.IO.File.Exists(modGlobals.DBloc + "\" + dbName) And System.IO.File.Exists(appPath + "aipos.sdf") Then
                System.IO.File.Copy(appPath + "aipos.sdf", modGlobals.DBloc + dbName)
            End If

            If Not System.IO.Directory.Exists(modGlobals.SettingLoc) Then
                System.IO.Directory.CreateDirectory(modGlobals.SettingLoc)
            End If

            If Not System.IO.Directory.Exists(modGlobals.SettingLoc + "\img") Then
                System.IO.Directory.CreateDirectory(modGlobals.SettingLoc + "\img")
            End If

            If Not System.IO.Directory.Exists(modGlobals.SettingLoc + "\rpt") Then
                System.IO.Directory.CreateDirectory(modGlobals.SettingLoc + "\rpt")
            End If

            If Not System.IO.Directory.Exists(modGlobals.SettingLoc + "\layout") Then
                System.IO.Directory.CreateDirectory(modGlobals.SettingLoc + "\layout")
            End If

            If Not System.IO.Directory.Exists(modGlobals.SettingLoc + "\xreports") Then
                System.IO.Directory.CreateDirectory(modGlobals.SettingLoc + "\xreports")
            End If

            If Not System.IO.Directory.Exists(modGlobals.SettingLoc + "\tempPDF") Then
                System.IO.Directory.CreateDirectory(modGlobals.SettingLoc + "\tempPDF")
            End If

            If Not System.IO.Directory.Exists(modGlobals.SettingLoc + "\jobsheet") Then
                System.IO.Directory.CreateDirectory(modGlobals.SettingLoc + "\jobsheet")
            End If


            If Not System.IO.Directory.Exists(modGlobals.SettingLoc + "\ML\MLModels") Then
                System.IO.Directory.CreateDirectory(modGlobals.SettingLoc + "\ML\MLModels")
            End If


            modGlobals.loadGlobal(SettingLoc, DBloc)

            If Not System.IO.File.Exists(DBloc + "\" + "win11cs.inf") Then
                frmSetting3x.createLocalDBUsername()
            End If

            If Not System.IO.File.Exists(SettingLoc + "gswin32c.exe") And System.IO.File.Exists(appPath + "gswin32c.exe") Then
                System.IO.File.Copy(appPath + "gswin32c.exe", SettingLoc + "gswin32c.exe")
                System.IO.File.Copy(appPath + "pdftohtml.exe", SettingLoc + "pdftohtml.exe")
            End If

            If settingFileCorrupted() = True Then
                Environment.Exit(0)
            End If

            Dim arrReportFile As List(Of String) = New List(Of String)
            arrReportFile.AddRange(System.IO.Directory.GetFiles(appPath + "xreports", "*.repx"))
            Dim arrReportFile1 As String() = arrReportFile.ToArray

            If arrReportFile1.Length > 0 Then
                Dim fileName As String = ""
                For i As Integer = 0 To arrReportFile1.Length - 1
                    fileName = System.IO.Path.GetFileName(arrReportFile1(i))
                    If Not System.IO.File.Exists(SettingLoc + "\xreports\" + fileName) Then
                        System.IO.File.Copy(appPath + "xreports\" + fileName, SettingLoc + "\xreports\" + fileName)
                    End If
                Next
            End If

            Dim arrMLModelsFile As List(Of String) = New List(Of String)
            If System.IO.Directory.Exists(appPath + "ml2\MLModels") Then arrMLModelsFile.AddRange(System.IO.Directory.GetFiles(appPath + "ml2\MLModels", "*.zip"))
            Dim arrMLModelsFile1 As String() = arrMLModelsFile.ToArray

            If arrMLModelsFile1.Length > 0 Then
                Dim fileName As String = ""
                For i As Integer = 0 To arrMLModelsFile1.Length - 1
                    fileName = System.IO.Path.GetFileName(arrMLModelsFile1(i))
                    If Not System.IO.File.Exists(SettingLoc + "\ML\MLModels\" + fileName) Then
                        System.IO.File.Copy(appPath + "ml2\MLModels\" + fileName, SettingLoc + "\ML\MLModels\" + fileName)
                    End If
                Next
            End If


            If (System.IO.File.Exists(generalSettingFileloc)) Then
                Dim cls As New ixlavel.BmoTripleDes
                Dim BMOAdmin3xString As String = cls.ReadFile(generalSettingFileloc, "")
                WELSALIXAdmin3x.loaddicBMOSetting(BMOAdmin3xString)
            End If

            Dim sqlServerloc_lz As String = ""

            WELSALIXAdmin3x.varSystemDatabaseType = "clientserver"
            If WELSALIXAdmin3x.varServerIP.ToUpper.Contains("LOCALDB") Then
                modGlobals.sqlServerloc = "Data Source=" & WELSALIXAdmin3x.varServerIP & ";Initial Catalog=welsalix_offline;User Id=" & WELSALIXAdmin3x.varServerUser & ";Password=" & WELSALIXAdmin3x.varServerPwd & ";"
                sqlServerloc_lz = "Data Source=" & WELSALIXAdmin3x.varServerIP & ";Initial Catalog=bmo_lz_db;User Id=" & WELSALIXAdmin3x.varServerUser & ";Password=" & WELSALIXAdmin3x.varServerPwd & ";"
            Else
                modGlobals.sqlServerloc = "Data Source=" & WELSALIXAdmin3x.varServerIP & "," & WELSALIXAdmin3x.varServerPort & ";User Id=" & WELSALIXAdmin3x.varServerUser & ";Password=" & WELSALIXAdmin3x.varServerPwd & ";"
                sqlServerloc_lz = "Data Source=" & WELSALIXAdmin3x.varServerIP & "," & WELSALIXAdmin3x.varServerPort & ";Initial Catalog=bmo_lz_db;User Id=" & WELSALIXAdmin3x.varServerUser & ";Password=" & WELSALIXAdmin3x.varServerPwd & ";"
            End If
            modGlobals.sqlceloc = modGlobals.sqlServerloc
            modGlobals.db_conn = New ixlavel.dbComm(modGlobals.sqlceloc, modGlobals.sqlServerloc)
            modGlobals.db_connlz = New ixlavel.dbComm(sqlServerloc_lz, sqlServerloc_lz)
            modGlobals.WELSALIXAdmin3x_local = New clsAdmin3x_local(modGlobals.generalBranchExpiryFile)
            modGlobals.sqlce_cls = New ixlavel.clsSQLceUpdate(modGlobals.sqlceloc, modGlobals.db_conn, modGlobals.WELSALIXAdmin3x, modGlobals.varDatabaseVersion, sqlServerloc)
            modGlobals.DB = New lzDB(modGlobals.SettingLoc, modGlobals.WELSALIXAdmin3x.varServerIP, modGlobals.WELSALIXAdmin3x.varServerPort, modGlobals.WELSALIXAdmin3x.varServerUser, modGlobals.WELSALIXAdmin3x.varServerPwd, modGlobals.WELSALIXAdmin3x.varServerDBName, modGlobals.db_connlz)
            If modGlobals.sqlce_cls.getDatabaseVersion_db(modGlobals.varDatabaseVersion) = True And modGlobals.varDatabaseConnectSuccessful = True Then
                Dim frmSQLceUpdate As New frmUpdateDatabase(modGlobals.sqlce_cls, modGlobals.sqlceloc, modGlobals.sqlServerloc, "Primary Datatabase Update")
                frmSQLceUpdate.ShowDialog()
            End If

            If modGlobals.varDatabaseConnectSuccessful = True Then
                modGlobals.sqlce_cls.addDefaultPettyCashCustomType()
            End If
            modGlobals.img_dll = New ixlavel.GeneralImage(modGlobals.generalImgPath, modGlobals.db_conn)
            modGlobals.serv_hist_dll = New ixlavel.ServiceHist(modGlobals.db_conn)

            modGlobals.runningReceipt3x = New clsReceipt3x(generalReceiptNoFileloc, modGlobals.sqlceloc)
            Me.MainForm = frmKioskControl

        End Sub
        ''' <summary>
        ''' Creates the runner file.
        ''' </summary>
        ''' <param name="runnerPath">The runner path.</param>
        Public Sub createRunnerFile(ByVal runnerPath As String)

            Dim fs As IO.FileStream

            fs = IO.File.Create(runnerPath)
            Dim info As Byte() = New System.Text.UTF8Encoding(True).GetBytes("runner running")
            fs.Write(info, 0, info.Length)
            fs.Close()
        End Sub

        Public Sub CheckForExistingInstance()
            ' If the process is already running, exit this instance.
            Dim arrayProcess As Array = Diagnostics.Process.GetProcessesByName _
                (Process.GetCurrentProcess.ProcessName)
            If Diagnostics.Process.GetProcessesByName _
                (Process.GetCurrentProcess.ProcessName)(0).ToString().Contains("host") Then Exit Sub
            If Diagnostics.Process.GetProcessesByName _
                (Process.GetCurrentProcess.ProcessName).Length > 1 Then
                Environment.Exit(0)
            End If
        End Sub

    End Class
End Namespace
