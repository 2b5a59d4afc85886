' Manages two queue grids: online bookings in gcQOnline and the local queue history in gcOffline.
' Both are filled from replies to text commands such as getQueueHistOnline and getQueueHist. Every
' command goes either through a clsTCPClient to the qnoip and qnoport read from qsett, or through
' clsTcpAPI3x.apiMsg, chosen by tcpClient, and clsTcpAPI3x.getDataTable parses the replies into
' DataTables. Moving an online entry into the history, editing, discarding and SMS actions work on
' the focused or selected rows and send matching set commands. Window size and splitter position
' persist in frm_setting, grid layouts persist through clsLayoutSetting, and the filling flag
' keeps layout saves quiet while the grids are being rebuilt.
Imports JalveRio.clsGlobal
Imports JalveRio.clsTcp
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils

Public Class frmQonline
    ''' <summary>
    ''' When True, commands go to a clsTCPClient at qnoip and qnoport; otherwise clsTcpAPI3x.apiMsg
    ''' carries them. Both load routines overwrite it from qsett.ipclient.
    ''' </summary>
    Public tcpClient As Boolean
    ''' <summary>
    ''' Set by the caller to force the apiMsg path: after each qsett read it turns tcpClient back to
    ''' False, whatever ipclient holds.
    ''' </summary>
    Public noTcpClient As Boolean
    Private receipt_cmd As String
    ''' <summary>
    ''' refreshrate, counterno and typeValue are filled from qsett on each load, with defaults 4000,
    ''' 1 and 0 when the columns are null.
    ''' </summary>
    Private refreshrate As Integer
    Private counterno As Integer
    Private currentno As String
    Private typeValue As Integer
    ''' <summary>
    ''' Endpoint for the clsTCPClient path; it falls back to an empty host and port 18100 when qsett
    ''' holds nulls.
    ''' </summary>
    Private qnoip As String
    Private qnoport As Integer
    ''' <summary>
    ''' True while loadOnline or loadOffline rebuild a grid, so the column position and width
    ''' handlers do not save a half-built layout.
    ''' </summary>
    Private filling As Boolean = False

    ''' <summary>
    ''' Saves the window state, size and splitter distance under the fixed key frmQonline. It
    ''' updates the frm_setting row if one exists and inserts it otherwise, so frmQonline_Load can
    ''' restore them on the next open.
    ''' </summary>
    Private Sub frmQonline_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim frm_name As String
        Dim Cmd0 As SqlCommand = DB.getlzcmd
        Cmd0.Connection.Open()
        Dim DR0 As SqlDataReader
        Dim windows_state As Integer
        frm_name = "frmQonline"


        Cmd0.CommandText = "Select windows_state from frm_setting where frm_name='" & frm_name & "'"
        DR0 = Cmd0.ExecuteReader
        Dim spliter1 As Integer
        spliter1 = Me.SplitContainer1.SplitterDistance
        If DR0.Read Then
            windows_state = DR0.Item("windows_state")
            ' The reader is closed before ExecuteNonQuery because a SqlConnection allows only one
            ' open data reader at a time by default.
            DR0.Close()
            ' WindowState is written as the integer value of the FormWindowState enum, which the
            ' load handler assigns back to Me.WindowState.
            Cmd0.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "', frm_width='" & Me.Width & "', spliter1 = '" & spliter1.ToString & "', frm_height ='" & Me.Height & "' where frm_name='" & frm_name & "'"
            Cmd0.ExecuteNonQuery()

        Else
            DR0.Close()
            ' First close for this form: creates its row with the same values the update branch
            ' would write.
            Cmd0.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1) values ('" & frm_name & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "','" & spliter1.ToString & "')"
            Cmd0.ExecuteNonQuery()
        End If


        Cmd0.Connection.Close()
    End Sub

    ''' <summary>
    ''' Restores the saved window placement, then fills the online grid before the offline one; both
    ''' grids are refetched on every open.
    ''' </summary>
    Private Sub frmQonline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim frm_name As String
        Dim Cmd0 As SqlCommand = DB.getlzcmd
        Cmd0.Connection.Open()
        Dim DR0 As SqlDataReader
        Dim windows_state As Integer

        frm_name = "frmQonline"
        Cmd0.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frm_name & "'"
        DR0 = Cmd0.ExecuteReader

        ' With no saved row, the designer's size and splitter position stay as they are.
        If DR0.Read Then
            windows_state = DR0.Item("windows_state")
            Me.WindowState = windows_state
            Me.Width = DR0.Item("frm_width")
            Me.Height = DR0.Item("frm_height")
            ' Val turns a null or empty spliter1 into 0, so only a positive stored distance is
            ' applied; a stored 300, for example, puts the splitter at 300 pixels.
            If Val(DR0.Item("spliter1").ToString) > 0 Then Me.SplitContainer1.SplitterDistance = Val(DR0.Item("spliter1").ToString)
        End If

        DR0.Close()
        Cmd0.Connection.Close()

        loadOnline()
        loadOffline()

    End Sub

    ''' <summary>
    ''' Rebuilds the queue history grid. It rereads qsett to pick the transport, asks for
    ''' getQueueHist, binds the parsed table, then configures editors, columns and the saved layout.
    ''' btInsert_Click calls it again after each insert, so the grid is rebound from a fresh reply
    ''' rather than patched locally.
    ''' </summary>
    Private Sub loadOffline()
        ' Set before the rebinding so layout-change events raised by the column setup below are
        ' ignored until the end.
        filling = True
        gcOffline.SuspendLayout()
        gcOffline.DataSource = Nothing

        Dim Tbl As DataTable
        Dim Cmd As SqlCommand
        Dim Dtr As SqlDataReader
        Cmd = DB.getlzcmd

        '--- Get Q setting
        Dim qsettSql As String = "SELECT qnosettid, background, maxwindow, COALESCE(refreshrate,4000) as refreshrate, COALESCE(counterno,1) as counterno, COALESCE(selected_qnoid,0) as selected_qnoid, COALESCE(qnoip,'') as qnoip, COALESCE(qnoport,18100) as qnoport, COALESCE(ipclient,0) as ipclient FROM qsett"
        Cmd.Connection.Open()
        Cmd.CommandText = qsettSql
        Dtr = Cmd.ExecuteReader

        ' Only the first qsett row is read; if the table is empty, the fields keep whatever a
        ' previous load left in them.
        If Dtr.Read Then
            refreshrate = Dtr("refreshrate")
            counterno = Dtr("counterno")
            typeValue = Dtr("selected_qnoid")
            qnoip = Dtr("qnoip")
            qnoport = Dtr("qnoport")
            ' Any nonzero ipclient selects the direct TCP client, unless noTcpClient overrides it
            ' just below.
            tcpClient = If(Dtr("ipclient") = 0, False, True)
            If noTcpClient = True Then
                tcpClient = False
            End If
        End If
        Dtr.Close()
        Cmd.Connection.Close()
        '---- END get qsetting


        Dim sql As String
        ' Commands are plain text ending in <EOF>; arguments, where present, follow the command
        ' name after (^|^).
        sql = "getQueueHist<EOF>"

        Dim out As String
        Dim tcpcls As New clsTcpAPI3x
        Dim tcpConn As clsTCPClient

        If tcpClient = True Then
            tcpConn = New clsTCPClient(qnoip, qnoport)
            out = tcpConn.sendMsg(sql)
        Else
            out = tcpcls.apiMsg(sql)
        End If

        ' The reply text from either transport is parsed the same way by getDataTable.
        Tbl = tcpcls.getDataTable(out)

        gcOffline.DataSource = Tbl

        ' cell colours the status column from each row's qstatuscolor value.
        AddHandler gvOffline.CustomDrawCell, AddressOf cell

        '-- Create Simple LookUp Edit for Queue Type Column in qnumber grid

        Dim qnoLlookupSql As String = "Select qnoid, qnouuid, btntext From qnumber"
        Dim qnoTable As New DataTable
        Dim qnoCmd As SqlCommand
        Dim qnoDr As SqlDataReader
        qnoCmd = DB.getlzcmd
        qnoCmd.Connection.Open()
        qnoCmd.CommandText = qnoLlookupSql
        qnoDr = qnoCmd.ExecuteReader
        ' The qnumber table supplies the choices for the Type column: cells store qnouuid and show
        ' btntext.
        qnoTable.Load(qnoDr)
        qnoCmd.Connection.Close()

        'Configure properties

        Dim riGridLookUpEdit As New RepositoryItemGridLookUpEdit
        Dim lookupGridView As New GridView
        riGridLookUpEdit.View = lookupGridView
        riGridLookUpEdit.DataSource = qnoTable
        riGridLookUpEdit.DisplayMember = "btntext"
        ' The grid cell keeps the qnouuid value while the editor shows the btntext of the qnumber
        ' row with that uuid.
        riGridLookUpEdit.ValueMember = "qnouuid"
        riGridLookUpEdit.ImmediatePopup = True
        riGridLookUpEdit.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        riGridLookUpEdit.PopulateViewColumns()
        riGridLookUpEdit.NullText = ""
        ' With AcceptEditorTextAsNewValue, text typed into the cell that matches no btntext is
        ' kept as the cell value instead of being rejected.
        riGridLookUpEdit.AcceptEditorTextAsNewValue = True

        'Hide all columns except the first one

        Dim col1 As DevExpress.XtraGrid.Columns.GridColumn

        ' Only btntext stays visible in the dropdown, captioned Type; qnoid and qnouuid are
        ' hidden.
        For Each col1 In lookupGridView.Columns
            col1.Visible = False
            Select Case col1.FieldName
                Case "btntext"
                    col1.Visible = True
                    col1.Width = 150
                    col1.Caption = "Type"
                Case "qnouuid"
                    col1.Visible = False
                    col1.Caption = "qnouuid"
                Case Else
            End Select
        Next

        lookupGridView.RefreshData()
        ' Registering the item in gcOffline's RepositoryItems lets the Type column below use it as
        ' its ColumnEdit.
        gcOffline.RepositoryItems.Add(riGridLookUpEdit)

        '--- END GridLookup

        '--- Date time Edit
        Dim dateedit1 As New RepositoryItemDateEdit

        With dateedit1
            ' Mask g is the culture's general date with short time pattern, and the editor also
            ' uses it for display.
            .Mask.EditMask = "g"
            .Mask.UseMaskAsDisplayFormat = True
            gcOffline.RepositoryItems.Add(dateedit1)
        End With

        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        ' Removing before adding keeps exactly one RowDeleting subscription, since loadOffline
        ' runs again after each insert.
        RemoveHandler gvOffline.RowDeleting, New DevExpress.Data.RowDeletingEventHandler(AddressOf RowDeletingQhist)
        AddHandler gvOffline.RowDeleting, New DevExpress.Data.RowDeletingEventHandler(AddressOf RowDeletingQhist)
        '--- Set column 
        For Each col In gvOffline.Columns
            ' Every column starts hidden and out of the column chooser, and only the field names
            ' listed below are shown. Server fields such as qno_hist_uuid and qstatuscolor stay
            ' hidden yet remain readable from the row.
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "qnouuid"
                    col.Caption = "Type"
                    col.Visible = True
                    col.ColumnEdit = riGridLookUpEdit
                Case "qno_format"
                    col.Caption = "Queue No"
                    col.Visible = True
                    col.Width = 130
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.Summary.Clear()
                    ' The Count summary on qno_format shows the number of history rows in the
                    ' footer, with thousands separators, e.g. 1,250.
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Count, "no", "{0:n0}")
                Case "description"
                    col.Caption = "Description"
                    col.Visible = False
                    col.Width = 400
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "cust_name"
                    col.Caption = "Name"
                    col.Visible = True
                    col.Width = 150
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "cust_email"
                    col.Caption = "Email"
                    col.Visible = True
                    col.Width = 150
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "appointment_date"
                    col.Caption = "Appointment"
                    col.ColumnEdit = dateedit1
                    ' Editing goes through dateedit1, while DisplayFormat shows an abbreviated
                    ' month, day, year and 12-hour time with AM or PM.
                    col.DisplayFormat.FormatString = "MMM d yyyy hh:mmtt"
                    col.Visible = True
                    col.Width = 150
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "remark"
                    col.Caption = "Remark"
                    col.Visible = True
                    col.Width = 150
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "create_date"
                    col.Caption = "Date"
                    col.ColumnEdit = dateedit1
                    col.DisplayFormat.FormatString = "MMM d yyyy hh:mmtt"
                    col.Visible = True
                    col.Width = 200
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "status"
                    col.Caption = "Status"
                    col.Visible = True
                    col.Width = 100
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "serve_by_counter"
                    col.Caption = "Served By Counter"
                    col.Visible = False
                    col.Width = 100
                    col.OptionsColumn.ShowInCustomizationForm = False
                Case "qno"
                    col.Caption = "Queue No"
                    col.Visible = False
                    col.Width = 100
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "phone"
                    col.Caption = "Phone"
                    col.Visible = True
                    col.Width = 100
                    col.OptionsColumn.ShowInCustomizationForm = True
                ' online_create_date and possible_serve_date get a display format but no date
                ' editor, unlike appointment_date and create_date.
                Case "online_create_date"
                    col.Caption = "Online Date"
                    col.DisplayFormat.FormatString = "MMM d yyyy hh:mmtt"
                    col.Visible = True
                    col.Width = 100
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "possible_serve_date"
                    col.Caption = "Possible Serve Date"
                    col.DisplayFormat.FormatString = "MMM d yyyy hh:mmtt"
                    col.Visible = True
                    col.Width = 150
                    col.OptionsColumn.ShowInCustomizationForm = True


            End Select
        Next
        gcOffline.ResumeLayout()
        gcOffline.Refresh()

        Dim LayoutSetting As clsLayoutSetting
        LayoutSetting = New clsLayoutSetting(SettingLoc)
        ' The saved user layout is applied after the defaults above, so stored widths, order and
        ' visibility take precedence.
        LayoutSetting.loadSetting(gvOffline, clsLayoutSetting.GridName.QueueOnlineOffline)

        Dim coll As DevExpress.XtraGrid.Columns.GridColumn
        ' With this permission set, users cannot show or hide any column, whatever the layout
        ' allows.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) = True Then
            For Each coll In gvOffline.Columns
                coll.OptionsColumn.AllowShowHide = False
            Next
        End If
        ' Cleared last, so only later user changes to columns save the layout.
        filling = False
    End Sub

    ''' <summary>
    ''' Runs when gvOffline deletes a row and sends setQueueDiscard with that row's qno_hist_uuid,
    ''' so the server record is discarded along with the grid row. The reply is not inspected.
    ''' </summary>
    Public Sub RowDeletingQhist(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        Dim sql As String
        Dim qno_hist_uuid As String
        Dim rv As DataRowView
        ' e.Row is the DataRowView behind the grid row, which gives access to the hidden
        ' qno_hist_uuid field.
        rv = e.Row
        qno_hist_uuid = rv("qno_hist_uuid").ToString

        sql = "setQueueDiscard(^|^)" & qno_hist_uuid & "<EOF>"

        Dim out As String
        Dim tcpcls As New clsTcpAPI3x()
        Dim tcpConn As clsTCPClient

        If tcpClient = True Then
            tcpConn = New clsTCPClient(qnoip, qnoport)
            out = tcpConn.sendMsg(sql)
        Else
            out = tcpcls.apiMsg(sql)
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as loadOffline for the online bookings, using getQueueHistOnline and the
    ''' layout key QueueOnlineOnline. It adds no date editor or RowDeleting handler and has no cases
    ''' for online_create_date or possible_serve_date, so those fields stay hidden here.
    ''' </summary>
    Private Sub loadOnline()
        filling = True
        gcQOnline.SuspendLayout()
        gcQOnline.DataSource = Nothing

        Dim Tbl As DataTable
        Dim Cmd As SqlCommand
        Dim Dtr As SqlDataReader
        Cmd = DB.getlzcmd

        '--- Get Q setting
        Dim qsettSql As String = "SELECT qnosettid, background, maxwindow, COALESCE(refreshrate,4000) as refreshrate, COALESCE(counterno,1) as counterno, COALESCE(selected_qnoid,0) as selected_qnoid, COALESCE(qnoip,'') as qnoip, COALESCE(qnoport,18100) as qnoport, COALESCE(ipclient,0) as ipclient FROM qsett"
        Cmd.Connection.Open()
        Cmd.CommandText = qsettSql
        Dtr = Cmd.ExecuteReader

        If Dtr.Read Then
            refreshrate = Dtr("refreshrate")
            counterno = Dtr("counterno")
            typeValue = Dtr("selected_qnoid")
            qnoip = Dtr("qnoip")
            qnoport = Dtr("qnoport")
            tcpClient = If(Dtr("ipclient") = 0, False, True)
            If noTcpClient = True Then
                tcpClient = False
            End If
        End If
        Dtr.Close()
        Cmd.Connection.Close()
        '---- END get qsetting

        Dim sql As String
        sql = "getQueueHistOnline<EOF>"
        Dim out As String
        Dim tcpcls As New clsTcpAPI3x
        Dim tcpConn As clsTCPClient

        If tcpClient = True Then
            tcpConn = New clsTCPClient(qnoip, qnoport)
            out = tcpConn.sendMsg(sql)
        Else
            out = tcpcls.apiMsg(sql)
        End If

        Tbl = tcpcls.getDataTable(out)

        gcQOnline.DataSource = Tbl

        AddHandler gvQOnline.CustomDrawCell, AddressOf cell

        '-- Create Simple LookUp Edit for Queue Type Column in qnumber grid

        Dim qnoLlookupSql As String = "Select qnoid, qnouuid, btntext From qnumber"
        Dim qnoTable As New DataTable
        Dim qnoCmd As SqlCommand
        Dim qnoDr As SqlDataReader
        qnoCmd = DB.getlzcmd
        qnoCmd.Connection.Open()
        qnoCmd.CommandText = qnoLlookupSql
        qnoDr = qnoCmd.ExecuteReader
        qnoTable.Load(qnoDr)
        qnoCmd.Connection.Close()

        'Configure properties

        Dim riGridLookUpEdit As New RepositoryItemGridLookUpEdit
        Dim lookupGridView As New GridView
        riGridLookUpEdit.View = lookupGridView
        riGridLookUpEdit.DataSource = qnoTable
        riGridLookUpEdit.DisplayMember = "btntext"
        riGridLookUpEdit.ValueMember = "qnouuid"
        riGridLookUpEdit.ImmediatePopup = True
        riGridLookUpEdit.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        riGridLookUpEdit.PopulateViewColumns()
        riGridLookUpEdit.NullText = ""
        riGridLookUpEdit.AcceptEditorTextAsNewValue = True

        'Hide all columns except the first one

        Dim col1 As DevExpress.XtraGrid.Columns.GridColumn

        For Each col1 In lookupGridView.Columns
            col1.Visible = False
            Select Case col1.FieldName
                Case "btntext"
                    col1.Visible = True
                    col1.Width = 150
                    col1.Caption = "Type"
                Case "qnouuid"
                    col1.Visible = False
                    col1.Caption = "qnouuid"
                Case Else
            End Select
        Next

        lookupGridView.RefreshData()
        gcQOnline.RepositoryItems.Add(riGridLookUpEdit)

        '--- END GridLookup


        '--- Set column 
        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        ' As in the offline grid, columns not named below stay hidden and out of the column
        ' chooser.
        For Each col In gvQOnline.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "qnouuid"
                    col.Caption = "Type"
                    col.Visible = True
                    col.ColumnEdit = riGridLookUpEdit
                Case "qno_format"
                    col.Caption = "Queue No"
                    col.Visible = True
                    col.Width = 130
                    col.OptionsColumn.ShowInCustomizationForm = True
                    col.Summary.Clear()
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Count, "no", "{0:n0}")
                Case "description"
                    col.Caption = "Description"
                    col.Visible = False
                    col.Width = 400
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "cust_name"
                    col.Caption = "Name"
                    col.Visible = True
                    col.Width = 150
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "cust_email"
                    col.Caption = "Email"
                    col.Visible = True
                    col.Width = 150
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "appointment_date"
                    col.Caption = "Appointment"
                    col.DisplayFormat.FormatString = "MMM d yyyy hh:mmtt"
                    col.Visible = True
                    col.Width = 150
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "remark"
                    col.Caption = "Remark"
                    col.Visible = True
                    col.Width = 150
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "create_date"
                    col.Caption = "Date"
                    col.DisplayFormat.FormatString = "MMM d yyyy hh:mmtt"
                    col.Visible = True
                    col.Width = 200
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "status"
                    col.Caption = "Status"
                    col.Visible = True
                    col.Width = 100
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "serve_by_counter"
                    col.Caption = "Served By Counter"
                    col.Visible = False
                    col.Width = 100
                    col.OptionsColumn.ShowInCustomizationForm = False
                Case "qno"
                    col.Caption = "Queue No"
                    col.Visible = False
                    col.Width = 100
                    col.OptionsColumn.ShowInCustomizationForm = True
                Case "phone"
                    col.Caption = "Phone"
                    col.Visible = True
                    col.Width = 100
                    col.OptionsColumn.ShowInCustomizationForm = True
            End Select
        Next
        gcQOnline.ResumeLayout()
        gcQOnline.Refresh()

        Dim LayoutSetting As clsLayoutSetting
        LayoutSetting = New clsLayoutSetting(SettingLoc)
        ' The online grid keeps its own stored layout, separate from the offline one.
        LayoutSetting.loadSetting(gvQOnline, clsLayoutSetting.GridName.QueueOnlineOnline)

        Dim coll As DevExpress.XtraGrid.Columns.GridColumn
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) = True Then
            For Each coll In gvQOnline.Columns
                coll.OptionsColumn.AllowShowHide = False
            Next
        End If
        filling = False
    End Sub
    ''' <summary>
    ''' Shared CustomDrawCell handler for both grids. For the status column it sets the cell
    ''' background to the colour named in qstatuscolor; an empty value leaves the default
    ''' appearance.
    ''' </summary>
    Private Sub cell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)

        If e.Column.FieldName = "status" Then
            ' sender is the GridView that raised the event, called late-bound to get the row
            ' behind the drawn handle.
            Dim rv As System.Data.DataRowView = sender.GetRow(e.RowHandle)
            ' Handles without a bound row give Nothing and are left as drawn.
            If rv Is Nothing Then Exit Sub
            If rv("qstatuscolor") <> "" Then
                ' Color.FromName resolves a colour name; Red, for example, gives the same colour
                ' as Color.Red.
                e.Appearance.BackColor = Color.FromName(rv("qstatuscolor"))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Keeps gcOffline beside btnInsert with an 80-pixel margin: a form 900 wide with a 100-wide
    ''' button gives a grid 720 wide.
    ''' </summary>
    Private Sub frmQonline_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        gcOffline.Width = Me.Width - btnInsert.Width - 80
    End Sub

    ''' <summary>
    ''' Moves the focused online booking into the history. It checks the appointment day, serializes
    ''' the online row and the focused history row, and sends setQueueInsertBetween. It then removes
    ''' the online row locally and reloads the history.
    ''' </summary>
    Private Sub btInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        ' There is nothing to move when the online grid is empty.
        If gvQOnline.RowCount <= 0 Then
            Exit Sub
        End If

        Dim rowS As String = ""

        Dim table As DataTable
        table = gcQOnline.DataSource
        Dim onrow As DataRow
        onrow = gvQOnline.GetFocusedDataRow


        Dim appointment_date As DateTime = onrow("appointment_date")
        Dim d As DateTime
        Dim dt As DateTime

        Dim rtime As Integer
        ' Formatting with a 00:00:00 time and converting back to DateTime drops the time of day,
        ' so the comparison below counts whole calendar days.
        d = appointment_date.ToString("yyyy-MM-dd 00:00:00")
        dt = DateTime.Now.ToString("yyyy-MM-dd 00:00:00")

        ' Appointments dated earlier than 2020 skip the check and are never blocked.
        If d.Year >= 2020 Then
            ' DateDiff counts days from today to the appointment day. An appointment tomorrow
            ' gives 1 and is refused; one later today gives 0 and goes ahead, and past days give
            ' negatives and go ahead.
            If DateDiff(DateInterval.Day, dt, d) > 0 Then
                MsgBox("Appointment date have not reached.")
                Exit Sub
            End If
        End If

        Dim qq As New clsQueue
        rowS = qq.rowtoString(table, onrow)


        Dim table2 As DataTable
        table2 = gcOffline.DataSource
        Dim offrow As DataRow
        offrow = gvOffline.GetFocusedDataRow
        Dim rowS2 As String = ""
        ' With an empty history grid, rowS2 stays empty, so the payload starts with the (^v^)
        ' separator followed only by the online row.
        If gvOffline.RowCount > 0 Then
            rowS2 = qq.rowtoString(table2, offrow)
        End If

        rtime = 1

        Dim dr As DataRow
        dr = gvOffline.GetDataRow(gvOffline.FocusedRowHandle)

        ' Payload order is the history row first and the online row second, joined by (^v^).
        Dim dataToInsert As String = rowS2 & "(^v^)" & rowS
        Dim tcpcls As New clsTcpAPI3x
        Dim sql As String = "setQueueInsertBetween(^|^)" & dataToInsert & "<EOF>"
        Dim out As String = ""

        Dim tcpConn As clsTCPClient

        If tcpClient = True Then
            tcpConn = New clsTCPClient(qnoip, qnoport)
            out = tcpConn.sendMsg(sql)
        Else
            out = tcpcls.apiMsg(sql)
        End If

        Dim r As Integer

        ' The focused history handle is saved before loadOffline rebinds gcOffline, then restored
        ' so focus returns to the same position in the reloaded list.
        r = gvOffline.FocusedRowHandle
        ' Removes the moved booking from the online grid's table; the online list is not
        ' refetched.
        gvQOnline.DeleteRow(gvQOnline.FocusedRowHandle)
        loadOffline()

        gvOffline.FocusedRowHandle = r

    End Sub

    ''' <summary>
    ''' When the history grid has rows, the history is requested again with getQueueHist and parsed
    ''' into the local Tbl; the confirmation appears in either case.
    ''' </summary>
    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Dim Adp As SqlDataAdapter = DB.getlzadp
        Dim cmdBuilder As SqlCommandBuilder = New SqlCommandBuilder(Adp)
        Dim Tbl As DataTable = gcOffline.DataSource

        If Tbl.Rows.Count > 0 Then
            Dim sql As String
            sql = "getQueueHist<EOF>"
            Dim out As String
            Dim tcpcls As New clsTcpAPI3x
            Dim tcpConn As clsTCPClient
            If tcpClient = True Then
                tcpConn = New clsTCPClient(qnoip, qnoport)
                out = tcpConn.sendMsg(sql)
            Else
                out = tcpcls.apiMsg(sql)
            End If
            Tbl = tcpcls.getDataTable(out)
        End If

        MsgBox("Data updated", MsgBoxStyle.Information, "Queue")
    End Sub


    ''' <summary>
    ''' Discards the focused history row: sends setQueueDiscard with its qno_hist_uuid, then deletes
    ''' the DataRow from the bound table. It returns quietly when no row is focused.
    ''' </summary>
    Private Sub btnDiscard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDiscard.Click
        Dim dr As DataRow
        Dim qno_hist_uuid As String
        dr = gvOffline.GetDataRow(gvOffline.FocusedRowHandle)
        If dr Is Nothing Then Exit Sub
        qno_hist_uuid = dr("qno_hist_uuid").ToString

        Dim sql As String
        sql = "setQueueDiscard(^|^)" & qno_hist_uuid & "<EOF>"
        Dim out As String
        Dim tcpcls As New clsTcpAPI3x
        Dim tcpConn As clsTCPClient

        If tcpClient = True Then
            tcpConn = New clsTCPClient(qnoip, qnoport)
            out = tcpConn.sendMsg(sql)
        Else
            out = tcpcls.apiMsg(sql)
        End If

        ' DataRow.Delete takes the row out of the grid's view of the bound table.
        dr.Delete()

    End Sub

    ''' <summary>
    ''' Saves the offline layout whenever the user reorders columns, except during a reload while
    ''' filling is True.
    ''' </summary>
    Private Sub gvOffline_ColumnPositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvOffline.ColumnPositionChanged
        If filling = True Then
            Exit Sub
        End If

        Dim LayoutSetting As New clsLayoutSetting(SettingLoc)
        LayoutSetting.saveLayout(gvOffline, clsLayoutSetting.GridName.QueueOnlineOffline)
    End Sub

    ''' <summary>
    ''' Column width changes follow the same rule as column moves.
    ''' </summary>
    Private Sub gvOffline_ColumnWidthChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvOffline.ColumnWidthChanged
        If filling = True Then
            Exit Sub
        End If

        Dim LayoutSetting As New clsLayoutSetting(SettingLoc)
        LayoutSetting.saveLayout(gvOffline, clsLayoutSetting.GridName.QueueOnlineOffline)
    End Sub

    ''' <summary>
    ''' Shows 1-based row numbers in the indicator: handle 0 shows 1 and handle 4 shows 5, while
    ''' handles below zero keep the default text.
    ''' </summary>
    Private Sub gvOffline_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvOffline.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    ''' <summary>
    ''' After an edit is committed, serializes the focused history row with clsQueue.rowtoString and
    ''' sends it as setQueueUpdateHist so the server copy matches; the reply is not read.
    ''' </summary>
    Private Sub gvOffline_RowUpdated(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs) Handles gvOffline.RowUpdated
        Dim table As DataTable
        table = gcOffline.DataSource
        Dim row As DataRow
        row = gvOffline.GetFocusedDataRow
        Dim rowS As String

        Dim qq As New clsQueue
        rowS = qq.rowtoString(table, row)

        Dim sql As String
        sql = "setQueueUpdateHist(^|^)" & rowS & "<EOF>"

        Dim tcpcls As New clsTcpAPI3x
        Dim out As String
        Dim tcpConn As clsTCPClient

        If tcpClient = True Then
            tcpConn = New clsTCPClient(qnoip, qnoport)
            out = tcpConn.sendMsg(sql)
        Else
            out = tcpcls.apiMsg(sql)
        End If

    End Sub

    ''' <summary>
    ''' Gathers the DataRows of all selected history rows in selection order and hands them to
    ''' clsQueue.sendSMS. The confirmation box appears before sendSMS is called, and with no
    ''' selection an empty list is passed.
    ''' </summary>
    Private Sub btnSendSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendSMS.Click
        Dim qsms As clsQueue
        Dim selected As New ArrayList

        For i As Integer = 0 To gvOffline.SelectedRowsCount - 1
            Dim row As DataRow = gvOffline.GetDataRow(gvOffline.GetSelectedRows(i))
            selected.Add(row)
        Next

        MsgBox("SMS sent", MsgBoxStyle.OkOnly, "SMS")
        qsms = New clsQueue
        qsms.sendSMS(selected)

    End Sub

    Private Sub btnSend1SMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend1SMS.Click

        If gvOffline.SelectedRowsCount > 0 Then
            ' Only the first selected row is used; its phone fills frmQSMS, which then opens
            ' modally with form_type 1.
            Dim dr As DataRow = gvOffline.GetDataRow(gvOffline.GetSelectedRows(0))

            Dim phone As String = dr("phone")

            frmQSMS.txtTo.Text = phone
            frmQSMS.form_type = 1
            frmQSMS.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Runs clsTcpAPI3x.downloadqnumber_hist only when SN3x.getModule reports 1 for queue_online;
    ''' otherwise the click does nothing.
    ''' </summary>
    Private Sub btnUploadSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUploadSchedule.Click

        If SN3x.getModule("queue_online") = 1 Then
            Dim tcp = New clsTcpAPI3x
            tcp.downloadqnumber_hist()
        End If

    End Sub

    ''' <summary>
    ''' Online-grid counterpart of the offline layout saving: column moves and width changes save
    ''' under QueueOnlineOnline unless a load is in progress.
    ''' </summary>
    Private Sub gvQOnline_ColumnPositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvQOnline.ColumnPositionChanged
        If filling = True Then
            Exit Sub
        End If
        Dim LayoutSetting As New clsLayoutSetting(SettingLoc)
        LayoutSetting.saveLayout(gvQOnline, clsLayoutSetting.GridName.QueueOnlineOnline)
    End Sub

    Private Sub gvQOnline_ColumnWidthChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvQOnline.ColumnWidthChanged
        If filling = True Then
            Exit Sub
        End If
        Dim LayoutSetting As New clsLayoutSetting(SettingLoc)
        LayoutSetting.saveLayout(gvQOnline, clsLayoutSetting.GridName.QueueOnlineOnline)
    End Sub

    ''' <summary>
    ''' Same 1-based numbering as the offline grid's indicator.
    ''' </summary>
    Private Sub gvQOnline_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvQOnline.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub


End Class
