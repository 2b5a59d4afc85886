' Drives a queue-manager window: on load it restores the saved window size and splitter, reads the
' queue settings row, and fetches queue types, statuses and history as text that
' clsTcpAPI3x.getDataTable turns into DataTables. Each request goes either to a remote server
' through clsTCPClient at qnoip:qnoport or to the local apiMsg call, chosen by the shared
' tcpClient flag set during load, so load must run before the other loaders. Status buttons record
' a history change and then refresh the view. The filling flag is raised while grids and combos
' are rebound.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Printing
Imports Zen.Barcode
Imports System.Drawing.Imaging
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Web.HttpUtility
Imports System.Web

Partial Public Class frmQmng3x
    Inherits System.Windows.Forms.Form

    Private Sub frmQmng_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)

        ' The hidden id and color columns stay in dtHist as row data without being shown in
        ' gvHist.
        dtHist.Columns.Add("No.")
        dtHist.Columns.Add("Date")
        dtHist.Columns.Add("Status")
        dtHist.Columns.Add("id")
        dtHist.Columns.Add("color")
        gcHist.DataSource = dtHist
        gvHist.Columns("id").Visible = False
        gvHist.Columns("color").Visible = False

        Dim drr As System.Data.SqlClient.SqlDataReader
        Dim dt, dtType As DataTable
        Dim sql As String

        'Load Form Windows State
        Dim formName As String 'form name, in char
        Dim SQLState As String  'sql statement
        Dim cmd As SqlCommand = DB.getlzcmd

        ' Window state comes from the frm_setting row for this form name; with no row, the
        ' designer size and state are kept.
        cmd.Connection.Open()
        formName = "frmQmng3x"
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2  from frm_setting where frm_name='" & formName & "'"
        Dim Rs As SqlDataReader = cmd.ExecuteReader
        If Rs.Read Then
            Dim setState As Integer
            setState = Rs("windows_state")
            ' The stored integer is cast to FormWindowState, so 0 is Normal, 1 Minimized and 2
            ' Maximized.
            Me.WindowState = setState
            Me.Width = Rs("frm_width")
            Me.Height = Rs("frm_height")
            ' The splitter is only moved for a positive stored value, and a distance the control
            ' rejects is ignored rather than stopping the load.
            If Val(Rs("spliter1").ToString) > 0 Then
                Try
                    Me.SplitContainer1.SplitterDistance = Val(Rs("spliter1"))
                Catch ex As Exception
                End Try
            End If
        End If
        Rs.Close()
        cmd.Connection.Close()

        ' COALESCE supplies defaults for null columns: refresh 4000 ms, counter 1, type 0, empty
        ' IP, port 18100, local mode. Only the first row read is used.
        SQLState = "SELECT qnosettid, background, maxwindow, COALESCE(refreshrate,4000) as refreshrate, COALESCE(counterno,1) as counterno, COALESCE(selected_qnoid,0) as selected_qnoid, COALESCE(qnoip,'') as qnoip, COALESCE(qnoport,18100) as qnoport, COALESCE(ipclient,0) as ipclient FROM qsett"
        cmd = DB.getlzcmd()
        cmd.Connection.Open()
        cmd.CommandText = SQLState
        drr = cmd.ExecuteReader()
        If drr.Read = True Then
            refreshrate = CInt(drr("refreshrate"))
            counterno = CInt(drr("counterno"))
            typeValue = CInt(drr("selected_qnoid"))
            qnoip = CStr(drr("qnoip"))
            qnoport = CInt(drr("qnoport"))
            ' Any nonzero ipclient turns on remote mode, but noTcpClient overrides it back to
            ' local.
            tcpClient = If(drr("ipclient") = 0, False, True)
            If noTcpClient Then tcpClient = False
        End If
        drr.Close()
        cmd.Connection.Close()
        ' Local mode needs the pos_cls cache, which is loaded here only when it has not been
        ' loaded yet.
        If Not tcpClient AndAlso pos_cls.dic_cateuuid_uuid_all Is Nothing Then pos_cls.load_cache()
        dt = New DataTable
        dtType = New DataTable
        sql = "getQueueType<EOF>"
        Dim tcp As New clsTcpAPI3x
        Dim tmp As String
        ' The same request text is sent in either mode, and both return a string that getDataTable
        ' parses.
        If tcpClient Then
            Dim ctcp As New clsTCPClient(qnoip, qnoport)
            tmp = ctcp.sendMsg(sql)
        Else
            tmp = tcp.apiMsg(sql)
        End If
        ' filling stays True while the type combo is bound and its saved type is selected, and is
        ' lowered once binding ends.
        filling = True
        dt = tcp.getDataTable(tmp)

        cboType.DataSource = dt
        cboType.DisplayMember = "description"
        cboType.ValueMember = "qnoid"
        cboType.SelectedValue = typeValue
        filling = False

        ' Maps each qnoid to its counter_type for the label below; on a duplicate qnoid the first
        ' row is kept.
        dicType = New Dictionary(Of Integer, String)
        For Each dr As DataRow In dt.Rows
            If Not dicType.ContainsKey(dr("qnoid")) Then dicType.Add(dr("qnoid"), dr("counter_type"))
        Next

        ' A saved selected_qnoid that is not one of the returned types (a new copy has none) selects
        ' no type. An empty counter_type shows as "Counter", so counter 3 reads "Counter No: 3".
        Dim counterType As String = ""
        If cboType.SelectedValue IsNot Nothing AndAlso dicType.ContainsKey(cboType.SelectedValue) Then counterType = dicType(cboType.SelectedValue)
        lblCounterNo.Text = If(counterType = "", "Counter", counterType) & " No: " & counterno.ToString


        ' The refresh handler runs once now. The timer starts only for a positive rate: with the
        ' default 4000 it fires every 4 seconds, and with 0 there is no auto-refresh.
        btnRefresh.PerformClick()

        If refreshrate > 0 Then
            tAutoRefresh.Interval = refreshrate
            tAutoRefresh.Enabled = True
        End If

        Call loadStatusBtn()

        ' A second DataTable parsed from the same response gives cboPushType its own binding, so
        ' moving one combo does not move the other.
        dtType = tcp.getDataTable(tmp)
        cboPushType.DataSource = dtType
        cboPushType.DataSource = dtType
        cboPushType.DisplayMember = "description"
        cboPushType.ValueMember = "qnoid"
        ' SelectedValue 0 matches no type unless the server returns a qnoid of 0.
        cboPushType.SelectedValue = 0

        ' Layout "2" shows tLayout2 and fills its two lists. The serving filter keeps rows with
        ' serving = 1 whose serve_done is 0 or 1. Any other layout value shows tLayout6 and loads
        ' nothing here.
        If WELSALIXAdmin3x.varQmanagerLayout = "2" Then
            Me.tabCtrlManager.SelectedTab = tLayout2
            Call loadServing(" where ((h.serve_done = 0 and serving = 1) or (h.serve_done = 1 and serving = 1)) ")
            Call loadServeDone(" where h.serve_done = 1 ")
        Else
            Me.tabCtrlManager.SelectedTab = tLayout6

        End If

    End Sub
    Private Sub loadStatusBtn()
        Dim dtstatus As DataTable
        Dim tcp As New clsTcpAPI3x
        Dim tmp As String

        flowStatus.SuspendLayout()
        ' tmp first holds the request text and is then overwritten with the response.
        tmp = "getQueueStatus<EOF>"
        tcp = New clsTcpAPI3x
        If tcpClient Then
            Dim ctcp As New clsTCPClient(qnoip, qnoport)
            tmp = ctcp.sendMsg(tmp)
        Else
            tmp = tcp.apiMsg(tmp)
        End If
        dtstatus = tcp.getDataTable(tmp)

        For Each dr As DataRow In dtstatus.Rows
            Dim status As New Button
            With status
                ' The button's Name and Text come from the status name, and its Tag holds the
                ' status id.
                .Name = dr("qstatus")
                .Text = dr("qstatus")
                .Tag = dr("qstatusid")
                .Height = 40
                .Width = 120
                .Font = New Font("Microsoft Sans Serif", 14, FontStyle.Regular)
                ' A status with no color name gets a white button; otherwise the name is resolved
                ' with Color.FromName.
                .BackColor = If(dr("qstatuscolor") <> "", Color.FromName(dr("qstatuscolor")), Color.White)

                Dim cls As New clsQueue

                ' Each handler uses the row its button was built from. The history change is
                ' recorded before the refresh, so the refreshed grid already shows the new status,
                ' and then the status buttons are loaded again.
                AddHandler .Click, Sub(sender, e)

                                       Call HistoryClick(sender, e, dr("qstatusid"), dr("qstatus"))
                                       Call btnRefresh.PerformClick()
                                       Call loadStatusBtn()

                                   End Sub
            End With

            flowStatus.Controls.Add(status)


        Next
    End Sub
    ''' <summary>
    ''' Reads the rows this counter is serving. Each row read overwrites currentno and the call
    ''' button, so the last row returned wins. With no rows, the button keeps its previous text and
    ''' Tag.
    ''' </summary>
    Private Sub loadQCall()
        Dim cls As New clsQueue
        Dim dr As clsQueue
        dr = cls.getQcall(CStr(counterno))

        Dim sql As String
        Dim drr As System.Data.SqlClient.SqlDataReader

        ' counterno is compared as text with serve_by_counter, so counter 3 matches '3'.
        sql = "SELECT h.qno_hist_id, h.qnoid, h.qno, h.qno_format, h.prefix, h.customeruuid, q.description, convert(nvarchar(50), h.create_date, 100) as create_date, h.served_date, h.next_serve_no, h.transuuid, h.serve_by_adminid, h.serve_by_counter, h.companyid, h.served_by, h.serve_done, h.serving" & _
              " FROM qnumber_hist h" & _
              " left join qnumber q on q.qnoid = h.qnoid " & _
              " where serving = 1 and serve_by_counter ='" & counterno & "'" & _
              " order by create_date"
        ' The query is passed through t_my_select before it runs.
        sql = ixlavel.tsql_mysql.t_my_select(sql)
        Dim cmd As SqlCommand = DB.getlzcmd()
        cmd.Connection.Open()
        cmd.CommandText = sql

        drr = cmd.ExecuteReader()
        While drr.Read()
            Dim newno As Integer = CInt(drr("qno"))
            Dim newnof As String = CStr(drr("qno_format"))
            Dim histid As String = drr("qno_hist_id").ToString
            currentno = newnof
            btnCallQ.Text = "Call " & newnof
            ' The button Tag holds the history id of the number it will call.
            btnCallQ.Tag = histid
        End While
        drr.Close()
        cmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' Runs for each drawn cell of gvQHist once loadQhist attaches it. Only the status cell is
    ''' recolored, by the color name of its row; rows with an empty name keep the default look.
    ''' </summary>
    Private Sub cell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
        If e.Column.FieldName = "status" Then
            Dim row As DataRowView = sender.GetRow(e.RowHandle)
            If row Is Nothing Then Return
            If row("qstatuscolor") <> "" Then
                e.Appearance.BackColor = Color.FromName(row("qstatuscolor"))
            End If

        End If

    End Sub
    ''' <summary>
    ''' Rebinds the queue history grid only when the returned row count differs from the count the
    ''' grid shows. For example, 5 rows against a grid showing 5 changes nothing, not even the
    ''' title, even if the rows' contents differ.
    ''' </summary>
    Private Sub loadQhist(ByVal whereQ As String)
        filling = True
        gcQHist.SuspendLayout()
        Dim dtQ As DataTable
        If tcpClient Then
        Else

            Dim cls As New clsQueue
            dtQ = cls.loadQhist(whereQ)
        End If
        Dim apiS As String
        Dim tmp As String
        apiS = "getQueueHist<EOF>"
        Dim tcp As New clsTcpAPI3x
        If tcpClient Then
            Dim ctcp As New clsTCPClient(qnoip, qnoport)
            tmp = ctcp.sendMsg(apiS)
        Else
            tmp = tcp.apiMsg(apiS)
        End If
        dtQ = tcp.getDataTable(tmp)
        ' Comparing counts keeps a periodic refresh from resetting columns and layout when nothing
        ' was added or removed.
        If Not (dtQ.Rows.Count = gvQHist.RowCount) Then
            gcQHist.DataSource = dtQ

            AddHandler gvQHist.CustomDrawCell, AddressOf cell

            ' With the mask used as the display format, edit1 shows only the time, such as 02:30
            ' PM, and edit2 also shows month and day. These masks apply to the columns that use
            ' them.
            Dim edit1 As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
            edit1.Mask.EditMask = "hh:mm tt"
            edit1.Mask.UseMaskAsDisplayFormat = True

            Dim edit2 As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
            edit2.Mask.EditMask = "MMM-dd hh:mm tt"
            edit2.Mask.UseMaskAsDisplayFormat = True
            gcQHist.RepositoryItems.Add(edit1)
            gcQHist.RepositoryItems.Add(edit2)

            ' Every column is hidden and removed from the column chooser first. Only the fields
            ' named below are set up again, so any other field the server sends stays hidden and
            ' cannot be chosen.
            For Each c As DevExpress.XtraGrid.Columns.GridColumn In gvQHist.Columns
                c.Visible = False
                c.OptionsColumn.ShowInCustomizationForm = False
                Select Case c.FieldName
                    Case "qno_format"
                        c.Caption = "Queue No"
                        c.Visible = True
                        c.Width = 150
                        c.OptionsColumn.ShowInCustomizationForm = True
                        c.Summary.Clear()
                        ' A count summary on the queue number column shows how many rows are
                        ' listed.
                        c.Summary.Add(DevExpress.Data.SummaryItemType.Count, "no", "{0:n0}")
                    Case "description"
                        c.Caption = "Description"
                        c.Visible = False
                        c.Width = 500
                        c.OptionsColumn.ShowInCustomizationForm = True
                    Case "create_date"
                        c.Caption = "Date"
                        c.DisplayFormat.FormatString = "MMM d yyyy hh:mmtt"
                        c.Visible = True
                        c.Width = 110
                        c.ColumnEdit = edit1
                        c.OptionsColumn.ShowInCustomizationForm = True
                    Case "online_create_date"
                        c.Caption = "Online"
                        c.DisplayFormat.FormatString = "MMM d yyyy hh:mmtt"
                        c.Visible = True
                        c.Width = 200
                        c.ColumnEdit = edit2
                        c.OptionsColumn.ShowInCustomizationForm = True
                    Case "status"
                        c.Caption = "Status"
                        c.Visible = True
                        c.Width = 100
                        c.OptionsColumn.ShowInCustomizationForm = False
                    Case "serve_by_counter"
                        c.Caption = "Served By Counter"
                        c.Visible = False
                        c.Width = 100
                        c.OptionsColumn.ShowInCustomizationForm = False
                    Case "qno"
                        c.Caption = "Queue No"
                        c.Visible = False
                        c.Width = 100
                        c.OptionsColumn.ShowInCustomizationForm = True
                    Case "phone"
                        c.Caption = "Phone"
                        c.Visible = False
                        c.Width = 100
                        c.OptionsColumn.ShowInCustomizationForm = True
                    Case "possible_serve_date"
                        c.Caption = "Possible Serve Date"
                        c.DisplayFormat.FormatString = "MMM d yyyy hh:mmtt"
                        c.ColumnEdit = edit1
                        c.Visible = True
                        c.Width = 150
                        c.OptionsColumn.ShowInCustomizationForm = True
                End Select
            Next

            ' The saved grid layout is applied after these defaults, so the user's stored columns
            ' take precedence.
            Dim st As New clsLayoutSetting(SettingLoc)
            st.loadSetting(gvQHist, clsLayoutSetting.GridName.QueueMngHist)

            ' With this permission, no column can be shown or hidden by the user, including the
            ' ones restored from the saved layout.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) Then
                For Each c As DevExpress.XtraGrid.Columns.GridColumn In gvQHist.Columns
                    c.OptionsColumn.AllowShowHide = False
                Next
            End If

            gcQHist.ResumeLayout()
            gcQHist.Refresh()
            ' The title shows the row count and the icon flashes with 14 while rows exist. With no
            ' rows, the count is dropped and the value passed is 0.
            If gvQHist.RowCount > 0 Then
                Me.Text = "Queue Manager [" & gvQHist.RowCount & "]"
                Call FlashIcon(Me.Handle, 14)
            ElseIf gvQHist.RowCount = 0 Then
                Me.Text = "Queue Manager"
                Call FlashIcon(Me.Handle, 0)
            Else
                Me.Text = "Queue Manager" & " [" & gvQHist.RowCount & "]"

            End If
            Me.Text = Me.Text & setVersionName(Me.Text)
        End If
        filling = False
    End Sub
    ''' <summary>
    ''' Builds 26 receipt columns, of which only ten have names. Cells must be addressed by
    ''' position, so their order must stay fixed.
    ''' </summary>
    Private Sub populateReceipt()
        dgwReceipt.Columns.Clear()
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("Paid", "Paid")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("Member No", "Member No")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("", "")
        dgwReceipt.Columns.Add("Service Charge type", "Service Charge type")
        dgwReceipt.Columns.Add("Service Charge amount", "Service Charge amount")
        dgwReceipt.Columns.Add("Pickup", "Pickup")
        dgwReceipt.Columns.Add("Warranty", "Warranty")
        dgwReceipt.Columns.Add("Service", "Service")
        dgwReceipt.Columns.Add("Counter", "Counter")
        dgwReceipt.Columns.Add("Queue No", "Queue No")
        dgwReceipt.Columns.Add("Displayed", "Displayed")

        ' write_admin runs on its own thread, so this method returns before that work ends.
        Dim Init As New System.Threading.Thread(AddressOf write_admin)
        Init.Start()
    End Sub

End Class
