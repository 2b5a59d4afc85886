Imports System.Data.SqlClient
Imports DPFP
Imports DPFP.Capture
Imports ixlavel

Partial Public Class frmLogin4x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

    ''' <summary>
    ''' The user name and password are checked against the admin list of the company (the admin
    ''' table as WELSALIX3x keeps it) for the chosen location. A good login opens the till
    ''' (frmPOS25x) and hides this form, which comes back when the till closes; the other login
    ''' types are handed to frmKioskControl.openForm through frm2show.
    ''' </summary>
    Private Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        tmAutoLogin.Stop()
        If txtUserName.Text.Trim = "" Or txtPassword.Text = "" Then
            Dim mb As New frmTopMsgBox
            mb.showMsg("Please enter your user name and password.", 1500)
            Exit Sub
        End If
        If lstLoc.SelectedIndex < 0 Then
            Dim mb As New frmTopMsgBox
            mb.showMsg("Please select a location.", 1500)
            Exit Sub
        End If

        Try
            If WELSALIX3x Is Nothing Then
                WELSALIX3x = New BmoOnline(WELSALIXAdmin3x.getAdminID, WELSALIXAdmin3x.getCompanyID, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.getBranchID, WELSALIXAdmin3x.varCurrency, sqlceloc,
                            sqlServerloc, generalAdminFileLoc, tLabel, generalImgPath, WELSALIXAdmin3x.varWELSALIXLink, WELSALIXAdmin3x.varTerminalNo)
            End If
        Catch ex As Exception
            Dim mb As New frmTopMsgBox
            mb.showMsg("Cannot load the user list: " & ex.Message, 3000)
            Exit Sub
        End Try

        ' The admin list keeps user codes and passwords in lower case, as frmPassword3x checks them.
        If WELSALIX3x.validateUser(txtUserName.Text.Trim.ToLower, txtPassword.Text.ToLower, lstLoc.Text) = True Then
            If chkSaveForAuto.Checked Then
                WELSALIXAdmin3x.varAuto_loginUsername = txtUserName.Text.Trim
                WELSALIXAdmin3x.varAuto_loginPassword = txtPassword.Text
                WELSALIXAdmin3x.varAuto_loginUse = True
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID)
            ElseIf WELSALIXAdmin3x.varAuto_loginUse Then
                WELSALIXAdmin3x.varAuto_loginUsername = ""
                WELSALIXAdmin3x.varAuto_loginPassword = ""
                WELSALIXAdmin3x.varAuto_loginUse = False
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID)
            End If
            txtPassword.Text = ""
            fp_verified_adminuuid = ""

            ' The helpers of the signed-in session read company, branch and admin from WELSALIX3x, so they are
            ' made after the check, as the runner makes them.
            inventory3x_cls = New clsInventory3x(sqlceloc, WELSALIX3x.companyid, WELSALIX3x.locuuid, WELSALIX3x.currentAdminID, WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online))
            contact_dll = New ixlavel.Contacts(WELSALIX3x, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc)
            alert_dll = New ixlavel.clsAlert3x(db_conn, WELSALIX3x, WELSALIXAdmin3x, sqlceloc, sqlServerloc, WELSALIXAdmin3x.varAlertPushNotification)
            pos_cls = New clsPOS
            attendance3x_cls = New clsAttendance3x
            event_dll = New ixlavel.clsEvent3x(db_conn, WELSALIX3x)
            pettycash3x_dll = New ixlavel.PettyCash(db_conn, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency,
                                                    sqlceloc, sqlServerloc, WELSALIX3x.currentBranchUUID, WELSALIX3x.branch_config, WELSALIXAdmin3x.varTerminalNo)
            category_dll = New ixlavel.Category(db_conn, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIX3x.currentBranchUUID, WELSALIX3x.branch_config)
            invItem_dll = New InventoryItem(db_conn, WELSALIX3x)
            reportprinter_dll = New ixlavel.clsReportPrinter(db_conn, WELSALIX3x, WELSALIXAdmin3x, pettycash3x_dll, contact_dll, category_dll, db_connlz)

            If cboLogin.Text = "Attendance Clock" Then
                frmKioskControl.frm2show = "frmAttendanceClock3x"
                Me.Close()
            ElseIf cboLogin.Text = "Accounting" Then
                frmKioskControl.frm2show = "MDIAccounting"
                Me.Close()
            ElseIf cboLogin.Text = "HRM" Then
                frmKioskControl.frm2show = "MDIHrm"
                Me.Close()
            Else
                If WELSALIXAdmin3x.varFingerPrint_loginUse Then StopCapture()
                frmPOS25x.Show()
                Me.Hide()
            End If
        Else
            txtPassword.Text = ""
            txtPassword.Focus()
            Dim mb As New frmTopMsgBox
            mb.showMsg("Invalid user name or password.", 1500)
        End If
    End Sub

    ''' <summary>
    ''' Fills the location list with the inventory locations of this branch and picks the first.
    ''' Also called again after the settings have downloaded the locations.
    ''' </summary>
    Public Sub loadLogin()
        lstLoc.Items.Clear()
        Try
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "Select coalesce(locname, '') as locname from inventorylocation where branchid = @branchid and (datedelete is null or datepart(year, datedelete) < 2010) order by locname asc;"
            cmd.Parameters.AddWithValue("@branchid", CInt(Val(WELSALIXAdmin3x.getBranchID & "")))
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            While dr.Read
                If dr("locname").ToString <> "" Then lstLoc.Items.Add(dr("locname").ToString)
            End While
            dr.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            txtStatus.Text = ex.Message
        End Try
        If lstLoc.Items.Count > 0 Then lstLoc.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The screens a login can lead to, as frmKioskControl.openForm knows them. POS is the default.
    ''' </summary>
    Private Sub populateLoginType()
        cboLogin.Items.Clear()
        cboLogin.Items.Add("POS")
        cboLogin.Items.Add("Attendance Clock")
        cboLogin.Items.Add("Accounting")
        cboLogin.Items.Add("HRM")
        cboLogin.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Loads the first and second finger templates of the active admins.
    ''' </summary>
    Private Sub loadFPrint()
        fp_col.Clear()
        fp_col2.Clear()
        Try
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "Select f.adminuuid, f.fingerprint, f.fingerprint2 From fingerprint f inner join admin a on a.adminuuid = f.adminuuid where a.active = 'ACTIVE' and (f.offline is null or f.offline != '3') and f.adminuuid != '';"
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            While dr.Read
                Dim uuid As String = dr("adminuuid").ToString
                Try
                    If Not IsDBNull(dr("fingerprint")) And Not fp_col.ContainsKey(uuid) Then
                        Dim fp1 As New DPFP.Template
                        fp1.DeSerialize(CType(dr("fingerprint"), Byte()))
                        fp_col.Add(uuid, fp1)
                    End If
                    If Not IsDBNull(dr("fingerprint2")) And Not fp_col2.ContainsKey(uuid) Then
                        Dim fp2 As New DPFP.Template
                        fp2.DeSerialize(CType(dr("fingerprint2"), Byte()))
                        fp_col2.Add(uuid, fp2)
                    End If
                Catch ex As Exception

                End Try
            End While
            dr.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            MakeReport(ex.Message)
        End Try
    End Sub

    Public Sub OnComplete(Capture As Object, ReaderSerialNumber As String, Sample As DPFP.Sample) Implements DPFP.Capture.EventHandler.OnComplete
        MakeReport("The fingerprint sample was captured.")
        SetPrompt("Scan the same fingerprint again.")
        Process(Sample)
        If fp_verified_adminuuid <> "" Then
            Invoke(New FunctionCall(AddressOf fpLogin), fp_verified_adminuuid)
        End If
    End Sub

    ''' <summary>
    ''' A verified finger logs in as its admin: the user code and password come from the admin table.
    ''' </summary>
    Private Sub fpLogin(ByVal adminuuid As Object)
        Try
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "Select usercode, password from admin where adminuuid = @adminuuid;"
            cmd.Parameters.AddWithValue("@adminuuid", CStr(adminuuid))
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            If dr.Read Then
                txtUserName.Text = dr("usercode").ToString
                txtPassword.Text = dr("password").ToString
            End If
            dr.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            MakeReport(ex.Message)
            Exit Sub
        End Try
        btnLogin.PerformClick()
    End Sub

    Public Sub OnFingerGone(Capture As Object, ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnFingerGone
        MakeReport("The finger was removed from the fingerprint reader.")
    End Sub

    Public Sub OnFingerTouch(Capture As Object, ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnFingerTouch
        MakeReport("The fingerprint reader was touched.")
    End Sub

    Public Sub OnReaderConnect(Capture As Object, ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnReaderConnect
        MakeReport("The fingerprint reader was connected.")
    End Sub

    Public Sub OnReaderDisconnect(Capture As Object, ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnReaderDisconnect
        MakeReport("The fingerprint reader was disconnected.")
    End Sub

    Public Sub OnSampleQuality(Capture As Object, ReaderSerialNumber As String, CaptureFeedback As DPFP.Capture.CaptureFeedback) Implements DPFP.Capture.EventHandler.OnSampleQuality
        If CaptureFeedback = DPFP.Capture.CaptureFeedback.Good Then
            MakeReport("The quality of the fingerprint sample is good.")
        Else
            MakeReport("The quality of the fingerprint sample is poor.")
        End If
    End Sub

    Protected Sub MakeReport(ByVal status)
        Try
            Invoke(New FunctionCall(AddressOf _MakeReport), status)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub _MakeReport(status)
        txtStatus.AppendText(status + ControlChars.Cr + ControlChars.Lf)
    End Sub

    Protected Sub SetPrompt(ByVal text)
        Try
            Invoke(New FunctionCall(AddressOf _SetPrompt), text)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub _SetPrompt(text)
        txtPrompt.Text = text
    End Sub

End Class
