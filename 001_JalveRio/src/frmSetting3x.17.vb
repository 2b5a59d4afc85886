' Two groups of settings-screen code live here. The first links the store account through the
' Lazop client. It reads an authorization code typed by the user, exchanges it for an access
' token, posts both to a remote script, and saves them through lzSett. The second builds the
' queue-manager panel in code inside container.Panel2. Its controls are seeded from the first
' qsett row, a type list is bound to qnumber, and an editable status grid is bound to qstatus
' through a command-builder adapter. Grid row-update handlers give each newly committed row the
' next key value from GetNextID, and the kiosk handler also rebuilds that row's link columns.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports Lazop.Api


Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    '---------------QNO MANAGER---------------------------------

#Region "lazada authorization"
    ''' <summary>
    ''' Sends the code, token and company id as a form-encoded POST to lzdb.php under a fixed base
    ''' address. The response text is read but not returned. The function returns True once both Try
    ''' blocks finish, whatever happened to the request, and any failure is shown only as a message
    ''' box. The function is declared without a type, so the True comes back as an Object.
    ''' </summary>
    Private Function uploadLzCode(access_token As String, code As String, companyid As String)
        Dim httpWResponse As Net.WebResponse
        Dim byteData As Byte()

        Dim baseURL As String
        baseURL = "https://login.posvendor.example/"
        Dim requestUri = New Uri(baseURL + "lzdb.php")
        Dim httpRequest As System.Net.WebRequest = System.Net.WebRequest.Create(requestUri)
        httpRequest.ContentType = "application/x-www-form-urlencoded"
        httpRequest.Method = "POST"

        ' The body is built by plain concatenation in the order auth_code, access_token,
        ' companyid, and encoded as ASCII. The order must match the field names the server script
        ' reads.
        byteData = System.Text.Encoding.ASCII.GetBytes("auth_code=" + code + "&access_token=" + access_token + "&companyid=" + companyid)
        Dim postreqstream As System.IO.Stream = Nothing


        Dim responseData As String
        Dim sr As IO.StreamReader
        Dim sendResponse As Integer


        Try
            ' ContentLength is set before GetRequestStream because the length goes into the
            ' request headers before any body bytes are written.
            httpRequest.ContentLength = byteData.Length
            postreqstream = httpRequest.GetRequestStream()
            postreqstream.Write(byteData, 0, byteData.Length)

            ' GetResponse is what actually sends the request. A non-success HTTP status raises a
            ' WebException, which the Catch below turns into a message box.
            httpWResponse = httpRequest.GetResponse()
            sr = New IO.StreamReader(httpWResponse.GetResponseStream())

            responseData = sr.ReadToEnd().Trim()

            sendResponse = 1
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Closing the request stream has its own Try, so it is attempted even when the request
        ' above failed, and an error here is reported the same way.
        Try
            postreqstream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Exchanges the code in txtAuthCode for an access token. Controls.Find searches the whole
    ''' control tree and takes the first match, so a TextBox named txtAuthCode must exist somewhere
    ''' on the form or the (0) index throws.
    ''' </summary>
    Private Sub btnGetAccessToken_Click(sender As Object, e As EventArgs)
        'Get Access Token
        Dim auth_code As String
        Dim txtAuthCode As TextBox = Me.Controls.Find("txtAuthCode", True)(0)
        Dim str As String
        Dim str2() As String
        Dim str3 As String
        Dim str4() As String
        Dim acctoken As String = ""

        auth_code = txtAuthCode.Text
        ' An empty code stops here with a prompt, before any network call is made.
        If auth_code = "" Then
            MsgBox("Please complete step 3 before proceed.")
            Exit Sub
        End If

        ' The client uses the REST address, app key and app secret held by lzSett. The request is
        ' a GET to the token-create API with the code as its only parameter.
        Dim client As LazopClient = New LazopClient(lzSett.RESTurl, lzSett.Lz_appkey, lzSett.Lz_appSecret)
        Dim request As LazopRequest = New LazopRequest
        request.SetApiName("/auth/token/create")
        request.SetHttpMethod("GET")
        request.AddApiParameter("code", auth_code)

        Dim response As LazopResponse = client.Execute(request)
        ' IsError is only written to the console. The body is parsed whether or not the call
        ' reported an error.
        Console.WriteLine(response.IsError())
        str = response.Body
        ' The token is pulled out by text splitting, not JSON parsing. Take the piece
        ' "access_token":"abc123". LastIndexOf returns 1, which passes the > 0 test. Splitting on
        ' colons gives the key and "abc123", and removing quotes leaves abc123. If no piece
        ' matches, acctoken stays empty.
        str2 = str.Split(",")
        For Each str3 In str2
            If str3.LastIndexOf("access_token") > 0 Then
                str4 = str3.Split(":")
                acctoken = str4(1)
                acctoken = acctoken.Replace("""", "")
                Exit For
            End If
        Next

        ' The integer 1 is converted implicitly to the string "1", so the company id sent is
        ' always "1".
        Dim companyid As String = 1

        ' The upload runs first and its return value is ignored. The token is then saved locally,
        ' and the success message appears whether or not a token was found.
        uploadLzCode(acctoken, auth_code, companyid)
        lzSett.saveAccessToken(acctoken, auth_code)

        MsgBox("Authenticated, Now you can use the Lazada plugin.")
    End Sub
#End Region

#Region "queue manager"
    ''' <summary>
    ''' Rebuilds the queue-manager settings panel from scratch on each call. Panel2 is cleared, the
    ''' first qsett row is read, and every control is created, positioned and wired in code.
    ''' Controls are added to the panel only after the reader is closed. Labels sit at X=10 and are
    ''' 120 wide, so each input starts at 10+120+10 = 140.
    ''' </summary>
    Public Sub Queue_Manager()
        Dim txtCounterNo As TextBox
        Dim lblCounterNo As Label
        Dim txtQnumIP As TextBox
        Dim lblQnumIP As Label
        Dim txtQnumPort As TextBox
        Dim lblQnumPort As Label
        Dim chkipclient As CheckBox
        Dim cboType As ComboBox
        Dim lblcboType As Label
        Dim cboLayout As ComboBox
        Dim lblLayout As Label
        Dim chkqbmo_online As CheckBox
        Dim qcmd As SqlClient.SqlCommand
        Dim drqsett As SqlClient.SqlDataReader
        Dim qsettexist As Boolean
        Dim btnSave As Button
        Dim btnReportSMSSent As Button
        Dim btnReportDailyServed As Button
        Dim lblRefreshRate As Label
        Dim spRefreshRate As NumericUpDown
        Dim qadp As SqlClient.SqlDataAdapter
        Dim qdt As DataTable
        Dim qstatusadp As SqlClient.SqlDataAdapter
        Dim qstatusdt As DataTable
        Dim sbsql As String
        Dim picONpnl As New System.Windows.Forms.GroupBox
        Dim setrefreshrate As Integer = 4000

        container.Panel2.Controls.Clear()

        ' COALESCE supplies defaults so the reader never hands DBNull to the controls: refreshrate
        ' 4000, counterno 1, qnoip empty, qnoport 18100, ipclient 0, qbmo_online 0. Only the first
        ' row is ever read.
        sbsql = "SELECT qnosettid, background, maxwindow, COALESCE(refreshrate,4000) as refreshrate, COALESCE(counterno,1) as counterno, selected_qnoid, COALESCE(qnoip,'') as qnoip, COALESCE(qnoport,18100) as qnoport, COALESCE(ipclient,0) as ipclient, COALESCE(qbmo_online,0) as qbmo_online FROM qsett"
        qcmd = DB.getlzcmd
        ' The connection and reader stay open while the controls are built and are closed only
        ' after the last drqsett read. When qsett has no rows, qsettexist is False and each
        ' control keeps its default.
        qcmd.Connection.Open()
        qcmd.CommandText = sbsql
        drqsett = qcmd.ExecuteReader
        qsettexist = drqsett.Read

        lblCounterNo = New System.Windows.Forms.Label
        lblCounterNo.Name = "lblCounterNo"
        lblCounterNo.Text = "Counter No"
        lblCounterNo.Width = 120
        lblCounterNo.Height = 30
        ' Rows stack by label height. Counter No sits at Y=40, the IP label at 40+30=70, and the
        ' port label at 70+30=100.
        lblCounterNo.Location = New System.Drawing.Point(10, 40)
        txtCounterNo = New System.Windows.Forms.TextBox
        txtCounterNo.Name = "txtCounterNo"
        txtCounterNo.Width = 200
        txtCounterNo.Height = 30
        If qsettexist = False Then
            txtCounterNo.Text = "1"
        Else
            ' Item returns an Object, which is converted implicitly to the TextBox text.
            txtCounterNo.Text = drqsett.Item("counterno")
        End If
        txtCounterNo.Location = New System.Drawing.Point(lblCounterNo.Location.X + lblCounterNo.Width + 10, lblCounterNo.Location.Y)

        lblQnumIP = New System.Windows.Forms.Label
        lblQnumIP.Name = "lblQnumIP"
        lblQnumIP.Text = "Queue Number IP"
        lblQnumIP.Width = 120
        lblQnumIP.Height = 30
        lblQnumIP.Location = New System.Drawing.Point(lblCounterNo.Location.X, lblCounterNo.Location.Y + lblCounterNo.Height + 0)
        txtQnumIP = New System.Windows.Forms.TextBox
        txtQnumIP.Name = "txtQnumIP"
        txtQnumIP.Width = 200
        txtQnumIP.Height = 30
        If qsettexist Then
            txtQnumIP.Text = drqsett.Item("qnoip")
        End If
        txtQnumIP.Location = New System.Drawing.Point(lblQnumIP.Location.X + lblQnumIP.Width + 10, lblQnumIP.Location.Y)

        lblQnumPort = New System.Windows.Forms.Label
        lblQnumPort.Name = "lblQnumPort"
        lblQnumPort.Text = "Queue Number Port"
        lblQnumPort.Width = 120
        lblQnumPort.Height = 30
        lblQnumPort.Location = New System.Drawing.Point(lblQnumIP.Location.X, lblQnumIP.Location.Y + lblQnumIP.Height + 0)
        txtQnumPort = New System.Windows.Forms.TextBox
        txtQnumPort.Name = "txtQnumIP"
        txtQnumPort.Width = 200
        txtQnumPort.Height = 30
        If qsettexist Then
            txtQnumPort.Text = drqsett.Item("qnoport")
        End If
        txtQnumPort.Location = New System.Drawing.Point(lblQnumPort.Location.X + lblQnumPort.Width + 10, lblQnumPort.Location.Y)

        chkipclient = New System.Windows.Forms.CheckBox
        chkipclient.Name = "chkipclient"
        chkipclient.Width = 200
        chkipclient.Height = 30
        chkipclient.Text = "IP Client"
        If qsettexist Then
            ' The stored 0 or non-zero number is converted implicitly to the Boolean that Checked
            ' expects.
            chkipclient.Checked = drqsett.Item("ipclient")
        End If
        chkipclient.Location = New System.Drawing.Point(txtQnumPort.Location.X, txtQnumPort.Location.Y + txtQnumPort.Height)

        lblRefreshRate = New System.Windows.Forms.Label
        lblRefreshRate.Name = "lblRefreshRate"
        lblRefreshRate.Text = "Refresh rate (milliseconds)"
        lblRefreshRate.Width = 120
        lblRefreshRate.Height = 30
        lblRefreshRate.Location = New System.Drawing.Point(lblQnumPort.Location.X, chkipclient.Location.Y + chkipclient.Height + 0)
        spRefreshRate = New NumericUpDown
        spRefreshRate.Name = "spRefreshRate"
        spRefreshRate.Width = 100
        spRefreshRate.Height = 30
        ' The value comes from the local setrefreshrate of 4000 and must stay within 2000–60000.
        ' ReadOnly blocks typing, but the up and down arrows can still change the value.
        spRefreshRate.Minimum = 2000
        spRefreshRate.Maximum = 60000
        spRefreshRate.Value = setrefreshrate
        spRefreshRate.ReadOnly = True
        spRefreshRate.Location = New System.Drawing.Point(lblRefreshRate.Location.X + lblRefreshRate.Width + 10, lblRefreshRate.Location.Y)

        lblcboType = New System.Windows.Forms.Label
        lblcboType.Name = "lblcboType"
        lblcboType.Width = 120
        lblcboType.Height = 40
        lblcboType.Text = "Type"
        lblcboType.Location = New System.Drawing.Point(lblRefreshRate.Location.X, lblRefreshRate.Location.Y + lblRefreshRate.Height + 0)

        cboType = New System.Windows.Forms.ComboBox
        cboType.Name = "cboType"
        cboType.Width = 200
        cboType.Height = 30
        cboType.DropDownStyle = ComboBoxStyle.DropDownList
        cboType.Location = New System.Drawing.Point(lblcboType.Location.X + lblcboType.Width + 10, lblcboType.Location.Y)
        ' The type list is filled through its own adapter and bound so the description is shown
        ' and the qnoid is the value. A saved selected_qnoid is applied only when a qsett row
        ' exists.
        qdt = New DataTable
        qadp = DB.getlzadp
        qadp.SelectCommand.CommandText = "select qnoid, description from qnumber"
        qadp.Fill(qdt)
        cboType.DataSource = qdt
        cboType.DisplayMember = "description"
        cboType.ValueMember = "qnoid"
        If qsettexist = False Then
        Else
            cboType.SelectedValue = drqsett.Item("selected_qnoid")
        End If

        lblLayout = New System.Windows.Forms.Label
        cboLayout = New System.Windows.Forms.ComboBox()
        lblLayout.Name = "lblLayout"
        lblLayout.Width = 120
        lblLayout.Height = 40
        lblLayout.Text = "Layout"
        lblLayout.Location = New System.Drawing.Point(lblcboType.Location.X, lblcboType.Location.Y + lblcboType.Height + 0)
        cboLayout.Name = "cboLayout"
        cboLayout.Width = 200
        cboLayout.Height = 30
        cboLayout.Location = New System.Drawing.Point(lblLayout.Location.X + lblLayout.Width + 10, lblLayout.Location.Y)
        ' Only layouts "2" and "6" are offered. The stored layout is applied before the
        ' SelectedIndexChanged handler is attached, so filling in the initial value does not
        ' trigger cboLayout_Selected.
        cboLayout.Items.Add("2")

        cboLayout.Items.Add("6")

        cboLayout.Text = WELSALIXAdmin3x.varQmanagerLayout
        cboLayout.SelectedValue = WELSALIXAdmin3x.varQmanagerLayout
        AddHandler cboLayout.SelectedIndexChanged, AddressOf cboLayout_Selected


        chkqbmo_online = New System.Windows.Forms.CheckBox
        chkqbmo_online.Name = "chkqbmo_online"
        chkqbmo_online.Width = 200
        chkqbmo_online.Height = 30
        chkqbmo_online.Text = "Queue Online"
        If qsettexist Then
            chkqbmo_online.Checked = drqsett.Item("qbmo_online")
        End If
        chkqbmo_online.Location = New System.Drawing.Point(cboLayout.Location.X, cboLayout.Location.Y + cboLayout.Height)

        ' The grid and its view are created in code. The view must be both the MainView and part
        ' of ViewCollection before it can display the bound table.
        Dim gc As New GridControl()
        Dim gv As New GridView()
        gc.MainView = gv
        gc.Name = "gcStatus"
        gc.ViewCollection.AddRange(New BaseView() {gv})
        gc.Width = 400
        gc.Height = 200
        gc.Location = New Point(lblLayout.Location.X, chkqbmo_online.Location.Y + chkqbmo_online.Height)
        gv.GridControl = gc
        gv.Name = "gvStatus"
        sbsql = "SELECT qstatusid, qstatus, qstatuscolor FROM qstatus"
        qstatusdt = New DataTable
        qstatusadp = DB.getlzadp
        qstatusadp.SelectCommand.CommandText = sbsql
        ' The command builder generates update, insert and delete statements from the select text.
        ' This works only because the select returns the key column qstatusid.
        Dim qstatuscmdbld As New SqlClient.SqlCommandBuilder(qstatusadp)
        qstatusadp.Fill(qstatusdt)
        qstatusadp.UpdateCommand = qstatuscmdbld.GetUpdateCommand
        qstatusadp.InsertCommand = qstatuscmdbld.GetInsertCommand
        qstatusadp.DeleteCommand = qstatuscmdbld.GetDeleteCommand()

        ' Setting qstatusid as the primary key lets GetNextID find the key column. AutoIncrement
        ' gives rows added through the grid a provisional id until gridUpdate replaces it.
        Dim apk(0) As DataColumn
        apk(0) = qstatusdt.Columns("qstatusid")
        qstatusdt.PrimaryKey = apk
        qstatusdt.Columns("qstatusid").AutoIncrement = True
        ' RowUpdated fires once a row's edits are committed, and that is when gridUpdate assigns
        ' the id to a new row.
        AddHandler gv.RowUpdated, AddressOf gridUpdate
        gc.DataSource = qstatusdt
        gc.Text = "Status"


        gv.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
        gv.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
        ' The new-item row is shown at the top of the grid, so users can add and delete status
        ' rows in place.
        gv.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top

        btnSave = New Button
        btnSave.Name = "btnSave"
        btnSave.Width = 100
        btnSave.Height = 40
        btnSave.Text = "Save"
        ' The buttons sit 10 pixels below the grid. Save is at the grid's X, SMS Sent at X+110,
        ' and Daily Served at X+(100+10)*2, which is X+220.
        btnSave.Location = New Point(gc.Location.X, gc.Location.Y + gc.Height + 10)
        AddHandler btnSave.Click, AddressOf btnSaveSetting_Click2

        btnReportSMSSent = New Button
        btnReportSMSSent.Name = "btnReportSMSSent"
        btnReportSMSSent.Width = 100
        btnReportSMSSent.Height = 40
        btnReportSMSSent.Text = "SMS Sent Report"
        btnReportSMSSent.Location = New Point((gc.Location.X + btnSave.Width) + 10, gc.Location.Y + gc.Height + 10)
        AddHandler btnReportSMSSent.Click, AddressOf btnReportSMSSent_Click

        btnReportDailyServed = New Button
        btnReportDailyServed.Name = "btnReportDailyServed"
        btnReportDailyServed.Width = 100
        btnReportDailyServed.Height = 40
        btnReportDailyServed.Text = "Daily Served"
        btnReportDailyServed.Location = New Point((gc.Location.X + (btnSave.Width + 10) * 2), gc.Location.Y + gc.Height + 10)
        AddHandler btnReportDailyServed.Click, AddressOf btnReportDailyServed_Click


        ' The reader is closed only after its last use, the qbmo_online read, and the connection
        ' is closed after that.
        drqsett.Close()
        qcmd.Connection.Close()

        container.Panel2.Controls.Add(lblCounterNo)
        container.Panel2.Controls.Add(txtCounterNo)

        container.Panel2.Controls.Add(lblQnumIP)
        container.Panel2.Controls.Add(txtQnumIP)
        container.Panel2.Controls.Add(lblQnumPort)
        container.Panel2.Controls.Add(txtQnumPort)
        container.Panel2.Controls.Add(chkipclient)
        container.Panel2.Controls.Add(lblRefreshRate)
        container.Panel2.Controls.Add(spRefreshRate)
        container.Panel2.Controls.Add(lblcboType)
        container.Panel2.Controls.Add(cboType)
        container.Panel2.Controls.Add(lblLayout)
        container.Panel2.Controls.Add(cboLayout)
        container.Panel2.Controls.Add(chkqbmo_online)
        container.Panel2.Controls.Add(gc)
        container.Panel2.Controls.Add(btnSave)
        container.Panel2.Controls.Add(btnReportSMSSent)
        container.Panel2.Controls.Add(btnReportDailyServed)
        ' ForceInitialize makes the grid create its columns from the DataSource now. Without it,
        ' the loop below could find gv.Columns empty.
        gc.ForceInitialize()

        ' The color editor offers a fixed list of color names for the qstatuscolor column.
        Dim qstatusColorEdit As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        qstatusColorEdit.Properties.Items.Add("Black")
        qstatusColorEdit.Properties.Items.Add("Blue")
        qstatusColorEdit.Properties.Items.Add("Brown")
        qstatusColorEdit.Properties.Items.Add("Cyan")
        qstatusColorEdit.Properties.Items.Add("DarkBlue")
        qstatusColorEdit.Properties.Items.Add("Green")
        qstatusColorEdit.Properties.Items.Add("Grey")
        qstatusColorEdit.Properties.Items.Add("LightBlue")
        qstatusColorEdit.Properties.Items.Add("Lime")
        qstatusColorEdit.Properties.Items.Add("Magenta")
        qstatusColorEdit.Properties.Items.Add("Maroon")
        qstatusColorEdit.Properties.Items.Add("Olive")
        qstatusColorEdit.Properties.Items.Add("Orange")
        qstatusColorEdit.Properties.Items.Add("Purple")
        qstatusColorEdit.Properties.Items.Add("Red")
        qstatusColorEdit.Properties.Items.Add("Silver")
        qstatusColorEdit.Properties.Items.Add("Yellow")
        qstatusColorEdit.Properties.Items.Add("White")

        Dim gridcol As GridColumn
        ' Every column starts hidden, and only qstatus and qstatuscolor are shown again with
        ' captions, so the key column qstatusid stays out of view. The color editor is registered
        ' with the grid before it is assigned to its column.
        For Each gridcol In gv.Columns
            gridcol.Visible = False
            Select Case gridcol.FieldName
                Case "qstatus"
                    gridcol.Visible = True
                    gridcol.Caption = "Status"
                Case "qstatuscolor"
                    gc.RepositoryItems.Add(qstatusColorEdit)
                    gridcol.ColumnEdit = qstatusColorEdit
                    gridcol.Visible = True
                    gridcol.Caption = "Color"
            End Select
        Next gridcol
    End Sub

#Region "customer kiosk gridview"
    ''' <summary>
    ''' Acts only on the grid's new-item row. The view's DataSource is cast to a DataView, so the
    ''' grid must be bound to a DataTable. The first primary-key column gets GetNextID's value, the
    ''' row is committed again, and newRowInserted is set to True.
    ''' </summary>
    Private Sub gridUpdate(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs)
        Dim currentView As GridView = TryCast(sender, GridView)
        If currentView.IsNewItemRow(e.RowHandle) Then
            Dim dv As DataView = DirectCast(currentView.DataSource, DataView)
            Dim dt As DataTable = dv.Table
            Dim newid As Integer = GetNextID(dt)
            Dim row As DataRow = TryCast(e.Row, DataRowView).Row
            Dim pk As DataColumn() = dt.PrimaryKey
            If Not pk Is Nothing Then
                row(pk(0).ColumnName) = newid
            End If
            currentView.UpdateCurrentRow()
            newRowInserted = True
        End If
    End Sub
    ''' <summary>
    ''' Works like gridUpdate, but also fills kiosklink with a query string of kioskno, companyid,
    ''' locuuid and branchuuid. That string is turned into UTF-8 bytes and Base64-encoded as the q
    ''' parameter of a local self-service link and of a link built on varDDNS. For example, the text
    ''' kioskno=3 alone encodes to a2lvc2tubz0z.
    ''' </summary>
    Private Sub customerkioskgridUpdate(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs)
        Dim currentView As GridView = TryCast(sender, GridView)
        If currentView.IsNewItemRow(e.RowHandle) Then
            Dim dv As DataView = DirectCast(currentView.DataSource, DataView)
            Dim dt As DataTable = dv.Table
            Dim newid As Integer = GetNextID(dt)
            Dim row As DataRow = TryCast(e.Row, DataRowView).Row
            Dim pk As DataColumn() = dt.PrimaryKey
            If Not pk Is Nothing Then
                row(pk(0).ColumnName) = newid
            End If
            Dim kiosklink As String = "kioskno=" & row("kioskno") & "&companyid=" & WELSALIX3x.companyid & "&locuuid=" & WELSALIXAdmin3x.varDefLocUUID & "&branchuuid=" & WELSALIX3x.currentBranchUUID
            row("kiosklink") = kiosklink
            row("locallink") = "http://localhost/selfservice/index.php?q=" + Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes((kiosklink)))
            row("ddnslink") = WELSALIXAdmin3x.varDDNS + "selfservice/index.php?q=" + Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes((kiosklink)))
            currentView.UpdateCurrentRow()
        Else
            'Update the row
            Dim drv As DataRowView = TryCast(e.Row, DataRowView)
            Dim dr As DataRow = drv.Row
            Dim kiosklink As String = "kioskno=" & dr("kioskno") & "&companyid=" & WELSALIX3x.companyid & "&locuuid=" & WELSALIXAdmin3x.varDefLocUUID & "&branchuuid=" & WELSALIX3x.currentBranchUUID
            dr("kiosklink") = kiosklink
            dr("locallink") = "http://localhost/selfservice/index.php?q=" + Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes((kiosklink)))
            dr("ddnslink") = WELSALIXAdmin3x.varDDNS + "selfservice/index.php?q=" + Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes((kiosklink)))
            currentView.UpdateCurrentRow()
        End If
    End Sub

    ''' <summary>
    ''' Returns one more than the largest value in the first primary-key column. If the keys are 2,
    ''' 5 and 9, Compute yields 9 and the result is 10. When the table has no primary key or no
    ''' rows, it returns -1.
    ''' </summary>
    Private Function GetNextID(ByVal tbl As DataTable) As Integer
        Dim ID As Integer = -1
        Dim pk As DataColumn() = tbl.PrimaryKey
        If Not pk Is Nothing AndAlso tbl.Rows.Count > 0 Then
            ID = Integer.Parse(tbl.Compute("Max (" & pk(0).ColumnName & " )", "").ToString()) + 1
        End If
        Return ID
    End Function

#End Region

#End Region

End Class
