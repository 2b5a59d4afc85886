' Drives a kitchen queue-calling screen for one counter. On load it reads the counter settings
' from qsett, fills the queue-type list, loads the history grid and restores the number this
' counter is serving. Button handlers build text commands of the form
' name(^|^)field(^v^)field<EOF> and send them either through clsTCPClient to qnoip:qnoport or
' through clsTcpAPI3x.apiMsg, depending on tcpClient. Replies are parsed into DataTables. The
' current number is kept in btnCallQ.Text and btnCallQ.Tag (the qno_hist_id), which the Next, Call
' and Select handlers read back, so loadQCall must run before those buttons are used.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlCommand
Public Class frmQkitchen
    ''' <summary>
    ''' When True, every queue command goes over a TCP connection to qnoip:qnoport; when False it
    ''' goes to clsTcpAPI3x.apiMsg in this process.
    ''' </summary>
    Public tcpClient As Boolean
    ''' <summary>
    ''' Set to True at load, where it forces tcpClient back to False whatever the ipclient setting
    ''' says.
    ''' </summary>
    Public noTcpClient As Boolean
    Private receipt_cmd As String
    Private refreshrate As Integer
    Private counterno As Integer
    ''' <summary>
    ''' Display form (qno_format) of the number this counter is serving, refreshed whenever a reply
    ''' names a new current number.
    ''' </summary>
    Private currentno As String
    ''' <summary>
    ''' Queue type (qnoid) read from qsett.selected_qnoid; it only seeds the combo box, and the
    ''' handlers read cboType.SelectedValue instead.
    ''' </summary>
    Private typeValue As Integer
    Private qnoip As String
    Private qnoport As Integer

    ''' <summary>
    ''' Only when the POS form is hidden does it clear the user and return to the login form. Stored
    ''' credentials are filled in only if both the username and password are non-empty. The
    ''' auto-login timer starts only when varAuto_loginUse is also True.
    ''' </summary>
    Private Sub frmQkitchen_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs)
        If frmPOS25x.Visible() = False Then
            If (WELSALIXAdmin3x.varWELSALIXModule = ixlavel.clsAdmin3x.welsalixModule.eWELSALIX_POS) Or ixlavel.clsAdmin3x.welsalixModule.eKiosk Then
                WELSALIX3x.clearUser()
                With frmLogin4x
                    .txtStatus.Text = ""
                    .picFP.Image = Nothing
                    .txtPrompt.Text = ""
                    .Show()
                    .txtUserName.Focus()
                    If WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "" Then
                        .txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
                        .txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword
                        If WELSALIXAdmin3x.varAuto_loginUse = True Then
                            .btnCancelAutoLogin.Visible = True
                            .tmAutoLogin.Enabled = True
                            .tmAutoLogin.Start()
                        End If
                    End If
                End With
            End If
        End If
    End Sub
#Region "Load"
    Private Sub frmQkitchen_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Appends the text returned by setVersionName to the form's designer caption.
        Me.Text = Me.Text + setVersionName(Me.Text)
        noTcpClient = True

        Dim dt As DataTable
        Dim da As SqlClient.SqlDataAdapter
        Dim dr As SqlClient.SqlDataReader
        Dim cmd As SqlClient.SqlCommand
        Dim sql As String

        'get setting
        sql = "SELECT qnosettid, background, maxwindow, COALESCE(refreshrate,4000) as refreshrate, COALESCE(counterno,1) as counterno," _
            & " selected_qnoid, COALESCE(qnoip,'') as qnoip, COALESCE(qnoport,18100) as qnoport, COALESCE(ipclient,0) as ipclient FROM qsett"
        cmd = DB.getlzcmd
        cmd.Connection.Open()
        cmd.CommandText = sql
        dr = cmd.ExecuteReader
        If dr.Read Then
            refreshrate = dr("refreshrate")
            counterno = dr("counterno")
            typeValue = dr("selected_qnoid")
            qnoip = dr("qnoip")
            qnoport = dr("qnoport")
            tcpClient = If(dr("ipclient") = 0, False, True)
            ' Because noTcpClient was set to True just above, this branch always runs here, so the
            ' form always starts in local-API mode.
            If noTcpClient Then
                tcpClient = False
            End If
        End If
        cmd.Connection.Close()

        'set counter and type
        dt = New DataTable
        ' Binding with ValueMember qnoid lets SelectedValue carry the queue type id into the
        ' requests. Setting SelectedValue after binding preselects the stored type.
        da = DB.getlzAdp
        da.SelectCommand.CommandText = "select qnoid, description from qnumber"
        da.Fill(dt)
        cboType.DataSource = dt
        cboType.DisplayMember = "description"
        cboType.ValueMember = "qnoid"
        cboType.SelectedValue = typeValue

        lblCounterNo.Text = "Counter No: " + counterno.ToString()

        ' PerformClick raises the refresh button's Click event to load the history grid before the
        ' current number is restored.
        btnRefresh.PerformClick()

        loadQCall()
    End Sub
#End Region

#Region "Function"
    ''' <summary>
    ''' Restores the call button from qnumber_hist rows marked serving = 1 for this counter. Each
    ''' row read overwrites the button, so the last row returned wins. With no rows, the button
    ''' keeps its designer text and an empty Tag.
    ''' </summary>
    Private Sub loadQCall()
        Dim dQcall As New clsQueue
        Dim dtQcall As clsQueue
        ' The clsQueue result is stored but not read further in this method.
        dtQcall = dQcall.getQcall(counterno)

        Dim sql As String
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader

        ' serve_by_counter is compared as a quoted string built from counterno, e.g. counter 2
        ' gives serve_by_counter ='2'.
        sql = "SELECT h.qno_hist_id, h.qnoid, h.qno, h.qno_format, h.prefix, h.customeruuid, q.description, convert(nvarchar, h.create_date, 100) as create_date, " _
            & "h.served_date, h.next_serve_no, h.transuuid, h.serve_by_adminid, h.serve_by_counter, h.companyid, " _
            & "h.served_by, h.serve_done, h.serving " _
            & "FROM qnumber_hist h " _
            & "left join qnumber q on q.qnoid = h.qnoid " _
            & "where serving = 1 and serve_by_counter ='" + CStr(counterno) + "' " _
            & "order by create_date"
        cmd = DB.getlzcmd
        cmd.Connection.Open()
        cmd.CommandText = sql
        dr = cmd.ExecuteReader
        Dim qno As Integer
        Dim qnoDisplay As String
        Dim qnohistid As String
        While dr.Read
            qno = dr("qno")
            qnoDisplay = dr("qno_format")
            qnohistid = dr("qno_hist_id").ToString()

            currentno = qnoDisplay

            btnCallQ.Text = "Call " + qnoDisplay
            btnCallQ.Tag = qnohistid
        End While
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' The table bound to the grid is whatever getDataTable parses from the getQueueHist reply. In
    ''' non-TCP mode whereQ is passed to clsQueue.loadQhist first, but the command sent carries no
    ''' filter.
    ''' </summary>
    Private Sub loadQhist(whereQ As String)
        ' SuspendLayout/ResumeLayout bracket the rebinding and column changes so the grid lays out
        ' once.
        gcQHist.SuspendLayout()


        Dim dtQhist As DataTable
        Dim cmd As String
        Dim resp As String

        If tcpClient Then
        Else
            Dim dQhist As New clsQueue
            dtQhist = dQhist.loadQhist(whereQ)
        End If

        cmd = "getQueueHist<EOF>"
        Dim api As New clsTcpAPI3x
        If tcpClient Then
            Dim tcpConn As New clsTCPClient(qnoip, qnoport)
            resp = tcpConn.sendMsg(cmd)
        Else
            resp = api.apiMsg(cmd)
        End If

        dtQhist = api.getDataTable(resp)

        gcQHist.DataSource = dtQhist

        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        ' Every column is hidden first, so only qno_format and create_date end up visible;
        ' description gets a caption but stays hidden.
        For Each col In gvQHist.Columns
            col.Visible = False

            Select Case col.FieldName
                Case "qno_format"
                    col.Caption = "Queue No"
                    col.Visible = True
                    col.Width = 35
                Case "description"
                    col.Caption = "Description"
                    col.Visible = False
                    col.Width = 25
                Case "create_date"
                    col.Caption = "Date"
                    ' The format string only affects a DateTime column; loadQCall-style queries
                    ' return create_date already converted to text.
                    col.DisplayFormat.FormatString = "MMM d yyyy hh:mmtt"
                    col.Visible = True
            End Select
        Next

        gcQHist.ResumeLayout()
        gcQHist.Refresh()
    End Sub
    Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs)
        loadQhist(" where h.serve_done = 0 and serving = 0 ")
    End Sub
    ''' <summary>
    ''' Claims a POS transaction for this counter. If queue_manager has no row for posuuid with a
    ''' countername other than '0', it claims it. If a row exists, it claims only when that row's
    ''' counter matches varCounterNumber or cross-counter calling is enabled. Returns True exactly
    ''' when addIntoQueue was called.
    ''' </summary>
    Private Function checkQueue(ByVal posuuid As String, Optional ByVal displayed As String = "0") As Boolean
        Dim dt As New DataTable

        Dim strSQL As String = ""
        strSQL = "select posuuid, COALESCE(countername, '') as countername from queue_manager where posuuid = @posuuid and countername != '0';"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(strSQL)
        ' If(x, "") turns a Nothing posuuid into an empty string, since AddWithValue cannot send
        ' Nothing as a parameter value.
        adp.SelectCommand.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        adp.Fill(dt)

        checkQueue = False
        If dt.Rows.Count > 0 Then
            If dt.Rows(0).Item("countername").ToString = WELSALIXAdmin3x.varCounterNumber Or WELSALIXAdmin3x.varEnableCallXCounter = True Then
                addIntoQueue(posuuid, displayed)
                checkQueue = True
            Else
                checkQueue = False
            End If
        Else
            addIntoQueue(posuuid, displayed)
            checkQueue = True
        End If
    End Function
    ''' <summary>
    ''' Stamps this counter and the displayed flag on the queue_manager row. If no row has that
    ''' posuuid, the update changes nothing and raises no error.
    ''' </summary>
    Private Sub addIntoQueue(ByVal posuuid As String, ByVal displayed As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""
        sql = "update queue_manager set countername = @countername, displayed = @displayed where posuuid = @posuuid;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@countername", If(WELSALIXAdmin3x.varCounterNumber, ""))
        cmd.Parameters.AddWithValue("@displayed", If(displayed, ""))
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Reads every qcall row. For rows whose action is "call", it opens a second reader on the
    ''' matching qnumber_hist row and reads its first record.
    ''' </summary>
    Private Function getQCall()
        Dim sql As String
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader

        cmd = DB.getlzcmd
        cmd.Connection.Open()

        sql = "Select * from qcall"
        cmd.CommandText = sql
        dr = cmd.ExecuteReader
        While dr.Read
            Select Case dr("action")
                Case "call"
                    Dim qhistid As String = dr("qno_hist_id").ToString()


                    Dim sql1 As String
                    Dim cmd1 As SqlClient.SqlCommand
                    Dim dr1 As SqlClient.SqlDataReader
                    sql1 = "SELECT qno_hist_id, qnoid, qno, qno_format, prefix, customeruuid, convert(nvarchar, create_date, 100) as create_date," _
                            & " served_date, next_serve_no, transuuid, serve_by_adminid, serve_by_counter, companyid," _
                            & " served_by, serve_done, serving FROM qnumber_hist where qno_hist_id = @qhistid"
                    cmd1 = DB.getlzcmd
                    cmd1.Connection.Open()
                    cmd1.CommandText = sql1
                    cmd1.Parameters.AddWithValue("@qhistid", qhistid)
                    dr1 = cmd1.ExecuteReader
                    dr1.Read()

            End Select
        End While
    End Function
#End Region

#Region "Button Event"
    ''' <summary>
    ''' Each timer tick moves dtpDateFrom to the current time; nothing else is refreshed here.
    ''' </summary>
    Private Sub tAutoRefresh_Tick(sender As System.Object, e As System.EventArgs) Handles tAutoRefresh.Tick
        dtpDateFrom.Value = Now
    End Sub
    Private Sub btnNextQ_Click(sender As System.Object, e As System.EventArgs) Handles btnNextQ.Click
        Dim dt As DataTable
        Dim resp As String
        Dim cmd As String

        ' This local typeValue shadows the field, so the request uses whatever type is selected
        ' now, not the stored setting.
        Dim typeValue As Integer = cboType.SelectedValue
        Dim qnohistid As String = btnCallQ.Tag
        ' For example, counter 2, type 1 and current hist id 57 give the command
        ' getQueueNext(^|^)2(^v^)1(^v^)57<EOF>.
        Dim serverequest As String = CStr(counterno) + "(^v^)" + typeValue.ToString + "(^v^)" + qnohistid
        Dim qno As Integer
        Dim qnoDisplay As String
        Dim qnohistid1 As String

        cmd = "getQueueNext(^|^)" + serverequest + "<EOF>"
        Dim tcpConn As clsTCPClient
        resp = ""

        Dim api As New clsTcpAPI3x
        If tcpClient Then
            tcpConn = New clsTCPClient(qnoip, qnoport)
            resp = tcpConn.sendMsg(cmd)
        Else
            resp = api.apiMsg(cmd)
        End If

        dt = api.getDataTable(resp)


        ' If the reply holds several rows, the last one becomes current. If it holds none,
        ' qnoDisplay stays Nothing, the button reads "Call " and its Tag becomes Nothing.
        For Each dr As DataRow In dt.Rows
            qno = dr("qno")
            qnoDisplay = dr("qno_format")
            qnohistid1 = dr("qno_hist_id").ToString()
        Next

        currentno = qnoDisplay

        btnCallQ.Text = "Call " + qnoDisplay
        btnCallQ.Tag = qnohistid1

        ' Reloads the history grid so the number just taken no longer appears as waiting.
        btnRefresh.PerformClick()
    End Sub
    Private Sub btnCallQ_Click(sender As System.Object, e As System.EventArgs) Handles btnCallQ.Click
        Dim resp As String
        Dim cmd As String

        ' Tag holds the qno_hist_id set by loadQCall, Next or Select; before any of those it is
        ' whatever the designer left there.
        Dim qnohistid As String = btnCallQ.Tag
        Dim serverequest As String
        serverequest = CStr(counterno) + "(^v^)" + qnohistid
        cmd = "setQueueCall(^|^)" + serverequest + "<EOF>"
        Dim tcpConn As clsTCPClient
        resp = ""


        Dim api As New clsTcpAPI3x
        If tcpClient Then
            tcpConn = New clsTCPClient(qnoip, qnoport)
            resp = tcpConn.sendMsg(cmd)
        Else
            resp = api.apiMsg(cmd)
        End If
        ' Shows the call button's text, e.g. "Call A012", as the popup message once the command
        ' has been sent; the reply is not checked.
        frmTopMsgBox.showMsg(btnCallQ.Text, True, "", False, "", False, "", False, 1000, True, True)
    End Sub

    Private Sub btnClearDisplay_Click(sender As System.Object, e As System.EventArgs) Handles btnClearDisplay.Click
        Dim resp As String
        Dim cmd As String

        ' Choosing Cancel aborts before anything is sent; only OK continues.
        Dim ans As MsgBoxResult = MsgBox("Do you want to mark all as served?", MsgBoxStyle.OkCancel, "Served")
        If ans = MsgBoxResult.Cancel Then Exit Sub

        ' The command carries no fields, so the server decides which numbers count as "all".
        cmd = "setQueueAllServed(^|^)<EOF>"
        Dim tcpConn As clsTCPClient
        resp = ""

        Dim api As New clsTcpAPI3x
        If tcpClient Then
            tcpConn = New clsTCPClient(qnoip, qnoport)
            resp = tcpConn.sendMsg(cmd)
        Else
            resp = api.apiMsg(cmd)
        End If

        frmTopMsgBox.showMsg("All marked served", True, "", False, "", False, "", False, 1000, True, True)

        btnRefresh.PerformClick()
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Always uses the TCP client, whatever tcpClient is set to. The raw reply is then passed
        ' to apiMsg as if it were a command.
        Dim tcp As New clsTCPClient(qnoip, qnoport)
        Dim response As String = tcp.sendMsg("versionCheck<EOF>")

        Dim api As New clsTcpAPI3x
        Dim resp As String = api.apiMsg(response)

        Dim i As Integer = 1
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim ldbLoc As String = "C:\welsalix\"
        Dim ldbName As String = "welsalix3x_2.sdf"

        ' Points at a local compact database file under ldbLoc built from the fixed folder and
        ' file name.
        Dim connStr As String = "Data Source=" + ldbLoc + "\" + ldbName + ";Max Buffer Size=4096;Max Database Size=4091;Password=YOUR_DB_PASSWORD;Persist Security Info=True;"


        If Not IO.Directory.Exists(DBloc) Then
            IO.Directory.CreateDirectory(DBloc)
        End If

        ' Copies the bundled template from the startup folder only when the target file is
        ' missing; the False argument means an existing file is never overwritten.
        If Not IO.File.Exists(DBloc + "\" + ldbName) Then
            IO.File.Copy(Application.StartupPath + "\welsalix3x.sdf", ldbLoc + ldbName, False)
        End If

        Dim myDBComm As New ixlavel.dbComm(connStr, sqlServerloc)
        Dim welsalixUpdate As New ixlavel.clsSQLceUpdate(connStr, myDBComm, WELSALIXAdmin3x, varDatabaseVersion, sqlServerloc)
        Dim frmUpdate As New frmUpdateDatabase(welsalixUpdate, connStr, sqlServerloc, "Primary Datatabase Update")
        ' ShowDialog blocks until the update form closes.
        frmUpdate.ShowDialog()
    End Sub

    Private Sub btnSelect_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect.Click
        Dim dr As DataRow
        Dim dt As DataTable
        Dim resp As String
        Dim cmd As String

        dr = gvQHist.GetFocusedDataRow()
        If dr Is Nothing Then Exit Sub
        ' Id of the row chosen in the grid; it is sent as the last field after the counter's
        ' current id.
        Dim qnohistid As String = dr("qno_hist_id")

        Dim typeValue As Integer = cboType.SelectedValue
        Dim qnohistid1 As String = btnCallQ.Tag
        ' Four fields: counter, type, the number currently held on the call button, then the
        ' chosen row. For example: 2(^v^)1(^v^)57(^v^)63.
        Dim serverequest As String = CStr(counterno) + "(^v^)" + typeValue.ToString() + "(^v^)" + qnohistid1 + "(^v^)" + qnohistid
        Dim qno As Integer
        Dim qnoDisplay As String


        cmd = "getQueueSelect(^|^)" + serverequest + "<EOF>"
        Dim tcpConn As clsTCPClient
        resp = ""

        Dim api As New clsTcpAPI3x
        If tcpClient Then
            tcpConn = New clsTCPClient(qnoip, qnoport)
            resp = tcpConn.sendMsg(cmd)
        Else
            resp = api.apiMsg(cmd)
        End If

        dt = api.getDataTable(resp)


        ' qnohistid is reused for the reply. With an empty reply it still holds the chosen row's
        ' id, so the Tag becomes that id while the text reads "Call ".
        For Each dr1 As DataRow In dt.Rows
            qno = dr1("qno")
            qnoDisplay = dr1("qno_format")
            qnohistid = dr1("qno_hist_id").ToString()
        Next

        currentno = qnoDisplay

        btnCallQ.Text = "Call " + qnoDisplay
        btnCallQ.Tag = qnohistid

        btnRefresh.PerformClick()
    End Sub

    Private Sub btnSetting_Click(sender As System.Object, e As System.EventArgs) Handles btnSetting.Click
        ' Disposing the default form instance makes the next reference create a new one, so the
        ' settings form always opens freshly loaded.
        frmSetting3x.Dispose()

        Try
            frmSetting3x.Show()
            ' Focuses the "Queue Manager" node and opens its page only when the tree has it; any
            ' exception while opening is swallowed.
            Dim nodeSales As DevExpress.XtraTreeList.Nodes.TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Queue Manager")
            If nodeSales IsNot Nothing Then
                frmSetting3x.SettingList.FocusedNode = nodeSales
                frmSetting3x.Queue_Manager()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnRestartNumbering_Click(sender As System.Object, e As System.EventArgs)
        Dim resp As String
        Dim cmd As String

        ' Read before the confirmation, so the type restarted is the one selected when the button
        ' was clicked.
        Dim typeValue As Integer = cboType.SelectedValue


        Dim ans As MsgBoxResult = MsgBox("Do you want to restart numbering?", MsgBoxStyle.OkCancel, "Restart Numbering")
        If ans = MsgBoxResult.Cancel Then Exit Sub

        ' For example, counter 2 and type 1 send setQueueRestartNumbering(^|^)2(^v^)1<EOF>.
        Dim serverequest As String = CStr(counterno) + "(^v^)" + typeValue.ToString
        cmd = "setQueueRestartNumbering(^|^)" + serverequest + "<EOF>"
        Dim tcpConn As clsTCPClient
        resp = ""

        Dim api As New clsTcpAPI3x
        If tcpClient Then
            tcpConn = New clsTCPClient(qnoip, qnoport)
            resp = tcpConn.sendMsg(cmd)
        Else
            resp = api.apiMsg(cmd)
        End If

        frmTopMsgBox.showMsg("Number restarted", True, "", False, "", False, "", False, 1000, True, True)

        btnRefresh.PerformClick()
    End Sub
#End Region

#Region "Grid Event"
    Private Sub btnServed_Click(sender As System.Object, e As System.EventArgs) Handles btnServed.Click
        Dim dr As DataRow
        Dim resp As String
        Dim cmd As String


        dr = gvQHist.GetFocusedDataRow()
        If dr Is Nothing Then Exit Sub
        Dim qno As String = dr("qno_format")
        ' The row's own qnoid is sent rather than the combo's type, so a number can be served
        ' under its own queue type.
        Dim qnoid As Integer = dr("qnoid")
        Dim qnohistid As String = dr("qno_hist_id")

        Dim ans As MsgBoxResult = MsgBox("Do you want to mark " + qno + " as served?", MsgBoxStyle.OkCancel, "Served")
        If ans = MsgBoxResult.Cancel Then Exit Sub

        ' For example, counter 2, qnoid 1 and hist id 63 give 2(^v^)1(^v^)63.
        Dim serverequest As String = CStr(counterno) + "(^v^)" + qnoid.ToString + "(^v^)" + qnohistid
        cmd = "setQueueServed(^|^)" + serverequest + "<EOF>"
        Dim tcpConn As clsTCPClient
        resp = ""

        Dim api As New clsTcpAPI3x
        If tcpClient Then
            tcpConn = New clsTCPClient(qnoip, qnoport)
            resp = tcpConn.sendMsg(cmd)
        Else
            resp = api.apiMsg(cmd)
        End If

        ' The confirmation uses the display number, e.g. "A012 marked served".
        frmTopMsgBox.showMsg(qno + " marked served", True, "", False, "", False, "", False, 1000, True, True)

        btnRefresh.PerformClick()
    End Sub
    Private Sub btnViewReceipt_Click(sender As System.Object, e As System.EventArgs) Handles btnViewReceipt.Click
        Dim dr As DataRow
        dr = gvQHist.GetFocusedDataRow()
        If dr Is Nothing Then Exit Sub
        Dim qno As String = dr("qno_format")
        Dim qnohistid As String = dr("qno_hist_id")
        Dim transuuid As String = dr("transuuid")

        ' Receipt lines load only for a number linked to a transaction; otherwise the detail grid
        ' is cleared so it never shows a previous number's receipt.
        If transuuid <> "" Then
            Dim receipt As New clsReceipt
            Dim dtReceiptDtl As DataTable
            dtReceiptDtl = receipt.getReceiptDetail(transuuid)
            gcReceiptDtl.DataSource = dtReceiptDtl
        Else
            gcReceiptDtl.DataSource = Nothing
        End If
    End Sub
#End Region
End Class
