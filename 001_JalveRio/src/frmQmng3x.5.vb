' Drives a queue-management screen: each button or grid event builds a text command, sends it
' either over TCP to qnoip:qnoport or through clsTcpAPI3x.apiMsg depending on the form-level
' tcpClient flag, and turns the reply into a DataTable with getDataTable. Commands take the form
' "name(^|^)params<EOF>", with parameters joined by "(^v^)". Calls update the shared btnCallQ
' caption and Tag, the dtHist table and lstHistory. The serving, waiting and serve-done grids are
' then refreshed in that order by loadServing, loadQhist and loadServeDone. Inserting a ticket
' also pushes it to the cloud and prints or previews a report layout.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Menu
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports System.Web
Imports System.Data.SqlClient
Imports ixlavel

Partial Public Class frmQmng3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends a bare "versionCheck&lt;EOF&gt;" command over TCP and passes the raw reply to apiMsg;
    ''' the local tcpClient here is a client object that shadows the form-level flag.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim tcpClient As clsTCPClient
        Dim data As String
        Dim notifyMsg As String
        Dim api As clsTcpAPI3x
        Dim ss As Integer


        tcpClient = New clsTCPClient(qnoip, qnoport)
        data = tcpClient.sendMsg("versionCheck<EOF>")
        api = New clsTcpAPI3x()
        notifyMsg = api.apiMsg(data)
        ss = 1
    End Sub

    ''' <summary>
    ''' Makes sure the local compact database file exists, then opens the update dialog that applies
    ''' schema changes through clsSQLceUpdate.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim dbFolder As String = "C:\welsalix\"
        Dim dbname As String = "welsalix3x_2.sdf"
        Dim password As String = "YOUR_DB_PASSWORD"
        ' The file path is dbFolder, a backslash and dbname; the size limits and password are
        ' passed as connection-string options.
        Dim connStr As String = "Data Source=" & dbFolder & "\" & dbname & ";Max Buffer Size=4096;Max Database Size=4091;Password=" & password & ";Persist Security Info=True;"

        If Not System.IO.Directory.Exists(DBloc) Then
            System.IO.Directory.CreateDirectory(DBloc)
        End If

        ' The copy runs only when the database file is absent from DBloc, so a first run seeds it
        ' from the copy shipped next to the executable.
        If Not System.IO.File.Exists(DBloc & "\" & dbname) Then
            ' Copies the bundled welsalix3x.sdf from the startup folder under the new name.
            ' Overwrite is False, so an existing target file makes the copy throw.
            System.IO.File.Copy(Application.StartupPath & "\" & "welsalix3x.sdf", dbFolder & (dbname), False)
        End If

        ' One dbComm is built on the same connection string and reused by the updater, so both
        ' work against the same file.
        Dim dbC As New ixlavel.dbComm(connStr, sqlServerloc)
        Dim ver As New ixlavel.clsSQLceUpdate(connStr, dbC, WELSALIXAdmin3x, varDatabaseVersion, sqlServerloc)

        ' ShowDialog blocks until the update form closes, so nothing after it runs during the
        ' update.
        Dim updateSqlCEDB As New frmUpdateDatabase(ver, connStr, sqlServerloc, "Primary Datatabase Update")
        updateSqlCEDB.ShowDialog()
    End Sub

    ''' <summary>
    ''' Takes the focused waiting ticket, asks the server to assign it to this counter, records it
    ''' as the current call, then syncs the online queue and refreshes the grids.
    ''' </summary>
    Private Sub btnSelect_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect.Click
        ' Without any rows there is no focused row to read, so the handler stops.
        If gvQHist.RowCount = 0 Then Exit Sub

        Dim dr As DataRow = gvQHist.GetFocusedDataRow()
        Dim qno As Integer, currentid As String = dr("qno_hist_id"), qnotext As String
        Dim previd As String, uuid As String
        Dim qType As Integer = cboType.SelectedValue
        Dim counterid As String = btnCallQ.Tag
        Dim qnouuid As String

        ' For example, counterno 3, type 1, counter id 57 and history id 120 give
        ' "3(^v^)1(^v^)57(^v^)120" as the parameter string.
        Dim tPara As String = counterno & "(^v^)" & qType.ToString & "(^v^)" & counterid & "(^v^)" & currentid
        Dim api As New clsTcpAPI3x
        Dim notifyMsg As String = "getQueueSelect(^|^)" & tPara & "<EOF>"
        Dim data As String = ""
        Dim dt As DataTable
        ' tcpClient is a Boolean here: True sends the command to the queue server over a socket,
        ' and False hands it to apiMsg in-process.
        If tcpClient Then
            Dim client As New clsTCPClient(qnoip, qnoport)
            data = client.sendMsg(notifyMsg)
        Else
            data = api.apiMsg(notifyMsg)
        End If
        dt = api.getDataTable(data)
        ' Each column is overwritten on every row, so when several rows come back the values of
        ' the last row are the ones used.
        For Each row As DataRow In dt.Rows
            qno = row("qno")
            qnotext = row("qno_format")
            currentid = row("qno_hist_id").ToString
            uuid = row("qno_hist_uuid").ToString
            previd = row("prev_qno_hist_uuid").ToString
            qnouuid = row("qnouuid").ToString
        Next
        ' currentno and btnCallQ.Tag hold the ticket now being served; later calls send
        ' btnCallQ.Tag as the counter id.
        currentno = qnotext
        btnCallQ.Text = "Call " & qnotext
        btnCallQ.Tag = currentid

        ' A row is appended to the local call history and scrolled into view, so the newest call
        ' is always visible.
        Dim dr2 As DataRow = dtHist.NewRow()
        dr2("No.") = qnotext
        dr2("Date") = Now
        dr2("id") = currentid
        dr2("color") = ""
        dtHist.Rows.Add(dr2)
        gvHist.MakeRowVisible(dtHist.Rows.Count - 1)

        lstHistory.Items.Add(qnotext)

        ' The label shows the number of entries in lstHistory, which grows by one for each call in
        ' this session.
        lblLstHistCount.Text = lstHistory.Items.Count

        ' Exceptions from the online queue update are swallowed, so the local call still counts
        ' even if the sync fails.
        Try
            updateOnlineQueue(uuid, previd, counterno, qType, qnouuid, qnotext)
        Catch ex As Exception

        End Try

        ' Clicking btnRefresh reloads the grids to show the ticket's new state.
        btnRefresh.PerformClick()

    End Sub

    ''' <summary>
    ''' When the focused waiting ticket changes, the ticket text is copied into the custom-call box
    ''' and any linked receipt lines are loaded into gcReceiptDtl.
    ''' </summary>
    Private Sub gvQHist_FocusedRowChanged(sender As System.Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvQHist.FocusedRowChanged
        If gvQHist.RowCount > 0 Then
            Dim dr As DataRow = gvQHist.GetFocusedDataRow()
            ' GetFocusedDataRow can return Nothing, for example on a group row, so the handler
            ' returns before reading columns.
            If dr Is Nothing Then Exit Sub
            Dim qtext As String = dr("qno_format")
            txtCustomCall.Text = qtext

            Dim currenthistId As String = dr("qno_hist_id")
            Dim transUUID As String = dr("transuuid")

            ' An empty transuuid means no sale is linked, and the else branch clears the receipt
            ' grid.
            If transUUID <> "" Then
                Dim uuids() As String
                Dim posuuid As String
                Dim data As String

                posuuid = transUUID

                Dim api As New clsTcpAPI3x
                Dim notifyMsg As String = "getReceiptDetailviaPosUUID(^|^)" & posuuid & "<EOF>"
                Dim uploadmsg As String
                Dim dt As DataTable

                data = ""
                If tcpClient Then
                    Dim client As New clsTCPClient(qnoip, qnoport)
                    data = client.sendMsg(notifyMsg)
                Else
                    data = api.apiMsg(notifyMsg)
                End If

                ' The reply must contain the "(^|^)" separator. For example, "x(^|^)abc<EOF>"
                ' splits into "x" and "abc<EOF>", and element 1 becomes "abc" once the marker is
                ' removed.
                uuids = Split(data, "(^|^)")
                ' The extracted value is URL-encoded before being placed back into a command
                ' string, which is then given to getDataTable.
                uploadmsg = "getReceiptDetailviaPosUUID(^|^)" & HttpUtility.UrlEncode(uuids(1).Replace("<EOF>", "")) & "<EOF>"
                dt = New DataTable
                dt = api.getDataTable(uploadmsg)
                gcReceiptDtl.DataSource = dt

                ' Every column is hidden and removed from the customization form first, then only
                ' the item, options and quantity columns are shown with fixed captions and widths.
                For Each gvCol As DevExpress.XtraGrid.Columns.GridColumn In gvReceiptDtl.Columns
                    gvCol.Visible = False
                    gvCol.OptionsColumn.ShowInCustomizationForm = False
                    Select Case gvCol.FieldName
                        Case Is = "dtlitemcode"
                            gvCol.Caption = "Item"
                            gvCol.Visible = True
                            gvCol.Width = 150
                            gvCol.OptionsColumn.ShowInCustomizationForm = True
                        Case Is = "doc_option"
                            gvCol.Caption = "Options"
                            gvCol.Visible = True
                            gvCol.Width = 150
                            gvCol.OptionsColumn.ShowInCustomizationForm = True
                        Case Is = "itemqty"
                            gvCol.Caption = "Qty"
                            gvCol.Visible = True
                            gvCol.Width = 40
                            gvCol.OptionsColumn.ShowInCustomizationForm = True
                    End Select
                Next
            Else
                gcReceiptDtl.DataSource = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Calls the ticket typed in txtCustomCall by its formatted text rather than by a row from the
    ''' grid.
    ''' </summary>
    Private Sub btnCustomCall_Click(sender As System.Object, e As System.EventArgs) Handles btnCustomCall.Click
        Dim dt As DataTable

        Dim qno As Integer
        Dim qno_format As String = txtCustomCall.Text
        Dim counterid As String = btnCallQ.Tag
        Dim qnouuid As String = ""
        Dim currentid As String

        ' The parameters are the counter number, the typed ticket text and the current
        ' btnCallQ.Tag, joined by "(^v^)".
        Dim tPara As String = counterno & "(^v^)" & qno_format & "(^v^)" & counterid
        Dim api As New clsTcpAPI3x
        Dim notifyMsg As String = "setQueueCustomCall(^|^)" & tPara & "<EOF>"
        Dim data As String = ""

        If tcpClient Then
            Dim client As New clsTCPClient(qnoip, qnoport)
            data = client.sendMsg(notifyMsg)
        Else
            data = api.apiMsg(notifyMsg)
        End If
        dt = api.getDataTable(data)
        ' An empty reply table means the server matched no ticket, so nothing local changes.
        If dt.Rows.Count = 0 Then Exit Sub
        For Each row As DataRow In dt.Rows
            qno = row("qno")
            qno_format = row("qno_format")
            currentid = row("qno_hist_id").ToString
            qnouuid = row("qnouuid").ToString
        Next
        ' The server's qno_format replaces the typed text, so the caption shows the canonical
        ' form.
        btnCallQ.Text = "Call " & qno_format
        btnCallQ.Tag = currentid

        Dim dr As DataRow = dtHist.NewRow()
        dr("No.") = qno_format
        dr("Date") = Now
        dr("id") = currentid
        dr("color") = ""
        dtHist.Rows.Add(dr)
        gvHist.MakeRowVisible(dtHist.Rows.Count - 1)

        lstHistory.Items.Add(qno_format)
        lblLstHistCount.Text = lstHistory.Items.Count

        btnRefresh.PerformClick()
        ' Shows a transient "Calling …" notice after the refresh; the 1000 argument is passed as
        ' the message box duration.
        frmTopMsgBox.showMsg("Calling " & qno_format, True, "", False, "", False, "", False, 1000, True, True)
    End Sub

    ''' <summary>
    ''' Inserts a ticket with a manually entered number for the selected type, pushes it to the
    ''' cloud, then prints or previews its ticket layout.
    ''' </summary>
    Private Sub btnInsert_Click(sender As System.Object, e As System.EventArgs) Handles btnInsert.Click
        Dim dt As DataTable
        Dim qType As Integer = cboType.SelectedValue
        Dim customNo As String = txtCustomNo.Text
        ' An empty number ends the handler before any command is sent.
        If customNo = "" Then Exit Sub

        Dim qnotransid As String
        Dim qnouuid As String
        Dim layout As String
        Dim btnText As String
        Dim qnoprintcopy As Integer
        Dim uuid As String
        Dim estimateTime As Date
        ' Only the type and the custom number are sent; for type 2 and number "A15" this gives
        ' "2(^v^)A15".
        Dim tPara As String = qType & "(^v^)" & customNo
        Dim api As New clsTcpAPI3x
        Dim notifyMsg As String = "setQueueInsert(^|^)" & tPara & "<EOF>"
        Dim data As String = ""

        If tcpClient Then
            Dim client As New clsTCPClient(qnoip, qnoport)
            data = client.sendMsg(notifyMsg)
        Else
            data = api.apiMsg(notifyMsg)
        End If
        dt = api.getDataTable(data)
        If dt.Rows.Count = 0 Then Exit Sub
        ' estimateTime is reset so that it carries a defined value into pushToCloud.
        estimateTime = Nothing
        For Each row As DataRow In dt.Rows
            layout = row("layout")
            btnText = row("btntext")
            qnouuid = row("qnouuid")
            qnotransid = row("qno_hist_uuid")
            estimateTime = row("estimated_time")
            qnoprintcopy = row("print_copy")
        Next
        uuid = ""
        ' The cloud push may fail silently; uuid then stays empty and is still passed to the
        ' report data source.
        Try
            Dim qObj As New clsQueue
            uuid = qObj.pushToCloud(qnotransid, customNo, qType, "", btnText, qnouuid, estimateTime)
        Catch ex As Exception

        End Try

        btnRefresh.PerformClick()

        ' An empty layout path means this type has no ticket layout, so no report is produced.
        If layout <> "" Then
            Dim rptDB As New clsReportDB
            Dim rpt As DevExpress.XtraReports.UI.XtraReport
            ' The layout file is loaded from disk at runtime, so editing the file changes the
            ' ticket without rebuilding.
            rpt = DevExpress.XtraReports.UI.XtraReport.FromFile(layout, True)
            ' The report source string packs the transport flag, host, port, type and cloud uuid,
            ' separated by "(^v^)".
            rptDB.setReportDataSource(rpt, tcpClient.ToString & "(^v^)" & qnoip & "(^v^)" & qnoport.ToString & "(^v^)" & qType.ToString & "(^v^)" & uuid, "", Nothing, "")

            Dim da As SqlClient.SqlDataAdapter = DB.getlzadp
            Dim setting As New DataTable

            ' coalesce maps a NULL manualInsPrint to 0, so a missing value follows the preview
            ' path.
            da.SelectCommand.CommandText = "select coalesce(manualInsPrint, 0) as manualInsPrint from qsett"
            da.Fill(setting)
            If setting.Rows.Count > 0 Then
                If setting(0)("manualInsPrint") IsNot Nothing Then
                    ' A value of 0 opens an on-screen preview; any other value prints directly to
                    ' the configured queue printer.
                    If setting(0)("manualInsPrint") = 0 Then
                        Dim Report As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)
                        Report.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
                    Else
                        If WELSALIXAdmin3x.varQueueNoPrinterSetting IsNot Nothing Then
                            Dim Report As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)

                            ' Prints the number of copies given by print_copy: 2 prints twice, and
                            ' 0 or less prints nothing.
                            For i As Integer = 1 To qnoprintcopy
                                Report.Print(WELSALIXAdmin3x.varQueueNoPrinterSetting.PrinterName)
                            Next
                        Else
                            frmTopMsgBox.showMsg("Please select a queue printer in setting.", True, "Ok", True, "", False, "", False, 1000, False, True)
                        End If
                    End If

                Else
                    ' The fallback paths here and below, for no value or no settings row, also
                    ' open a preview.
                    Dim Report As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)
                    Report.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
                End If
            Else
                Dim Report As New DevExpress.XtraReports.UI.ReportPrintTool(rpt)
                Report.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Marks the focused waiting ticket as called at this counter in two steps: it selects the
    ''' ticket, then sends setQueueCall. It then reloads all three grids.
    ''' </summary>
    Private Sub btnSetCollect_Click(sender As System.Object, e As System.EventArgs) Handles btnSetCollect.Click
        Dim dt As DataTable, dr3 As DataRow

        If gvQHist.RowCount > 0 Then
            Dim dr As DataRow = gvQHist.GetFocusedDataRow()
            Dim currentid As String = dr("qno_hist_id")
            Dim uuid As String = ""
            Dim qType As Integer = cboType.SelectedValue

            Dim counterid As String = ""
            ' The counter id is left empty on purpose, so the select does not carry the Tag of the
            ' previous call.
            Dim tPara As String = counterno & "(^v^)" & qType.ToString & "(^v^)" & counterid & "(^v^)" & currentid
            Dim api As New clsTcpAPI3x

            Dim notifyMsg As String = "getQueueSelect(^|^)" & tPara & "<EOF>"
            Dim data As String = ""


            If tcpClient Then
                Dim client As New clsTCPClient(qnoip, qnoport)
                data = client.sendMsg(notifyMsg)
            Else
                data = api.apiMsg(notifyMsg)
            End If

            dt = api.getDataTable(data)

            Dim qno As Integer
            Dim qnotext As String

            ' As in btnSelect, the last returned row sets the ticket number, text, history id and
            ' uuid.
            For Each row As DataRow In dt.Rows
                qno = row("qno")
                qnotext = row("qno_format")
                currentid = row("qno_hist_id").ToString
                uuid = row("qnouuid").ToString
            Next
            currentno = qnotext

            btnCallQ.Text = "Call " & qnotext
            btnCallQ.Tag = currentid

            ' The second command sends only the counter number and the history id returned by the
            ' select.
            tPara = counterno & "(^v^)" & currentid
            notifyMsg = "setQueueCall(^|^)" & tPara & "<EOF>"
            If tcpClient Then
                Dim client As New clsTCPClient(qnoip, qnoport)
                data = client.sendMsg(notifyMsg)
            Else
                data = api.apiMsg(notifyMsg)
            End If

            dr3 = dtHist.NewRow()
            dr3("No.") = qnotext
            dr3("Date") = Now
            dr3("id") = currentid
            dr3("color") = ""
            dtHist.Rows.Add(dr3)
            gvHist.MakeRowVisible(dtHist.Rows.Count - 1)

            lstHistory.Items.Add(qnotext)

            lblLstHistCount.Text = lstHistory.Items.Count

            ' The three filters split tickets by state: serving, waiting (neither serving nor
            ' done) and done.
            loadServing(" where ((h.serve_done = 0 and serving = 1)) ")
            loadQhist(" where h.serve_done = 0 and serving = 0 ")
            loadServeDone(" where h.serve_done = 1 ")
        End If
    End Sub

    ''' <summary>
    ''' Fills the serving grid from the getQueueServing reply, then applies the column defaults, the
    ''' saved layout and the permission lock.
    ''' </summary>
    Private Sub loadServing(ByVal whereQ As String)
        ' filling stays True while the grid is rebuilt and is reset to False only at the end.
        filling = True
        gcCollect.SuspendLayout()
        Dim dt As DataTable
        If tcpClient Then
        Else
            Dim obj As New clsQueue
            dt = obj.loadQhist(whereQ)
        End If

        Dim notifyMsg As String = "getQueueServing<EOF>"
        Dim api As New clsTcpAPI3x
        Dim data As String = ""
        If tcpClient Then
            Dim client As New clsTCPClient(qnoip, qnoport)
            data = client.sendMsg(notifyMsg)
        Else
            data = api.apiMsg(notifyMsg)
        End If

        ' The grid shows the getQueueServing reply; whereQ reaches only the clsQueue.loadQhist
        ' call.
        dt = api.getDataTable(data)

        gcCollect.DataSource = dt

        ' The same cell-drawing handler is attached to gvCollect each time the grid is loaded.
        AddHandler gvCollect.CustomDrawCell, New DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventHandler(AddressOf cell)

        ' Hiding all columns first means any unexpected column from the server stays hidden; only
        ' the cases below are shown.
        For Each gvCol As DevExpress.XtraGrid.Columns.GridColumn In gvCollect.Columns
            gvCol.Visible = False
            gvCol.OptionsColumn.ShowInCustomizationForm = False
            Select Case gvCol.FieldName
                Case Is = "qno_format"
                    gvCol.Caption = "Queue No"
                    gvCol.Visible = True
                    gvCol.Width = 130
                    gvCol.OptionsColumn.ShowInCustomizationForm = True
                Case Is = "description"
                    gvCol.Caption = "Description"
                    gvCol.Visible = False
                    gvCol.Width = 500
                    gvCol.OptionsColumn.ShowInCustomizationForm = True
                Case Is = "create_date"
                    gvCol.Caption = "Date"
                    gvCol.DisplayFormat.FormatString = "MMM d yyyy hh:mmtt"
                    gvCol.Visible = True
                    gvCol.Width = 250
                    gvCol.OptionsColumn.ShowInCustomizationForm = True
                Case Is = "status"
                    gvCol.Caption = "Status"
                    gvCol.Visible = False
                    gvCol.Width = 80
                    gvCol.OptionsColumn.ShowInCustomizationForm = False
                Case Is = "online_create_date"
                    gvCol.Caption = "Online"
                    gvCol.DisplayFormat.FormatString = "MMM d yyyy hh:mmtt"
                    gvCol.Visible = True
                    gvCol.Width = 250
                    gvCol.OptionsColumn.ShowInCustomizationForm = True
                Case Is = "qno"
                    gvCol.Caption = "Queue No"
                    gvCol.Visible = True
                    gvCol.Width = 130
                    gvCol.OptionsColumn.ShowInCustomizationForm = True
            End Select
        Next

        ' The saved user layout is applied after the defaults, so stored widths, order and
        ' visibility take precedence.
        Dim setting As clsLayoutSetting
        setting = New clsLayoutSetting(SettingLoc)
        setting.loadSetting(gvCollect, clsLayoutSetting.GridName.QueueMngCollect)

        ' With this permission, users cannot show or hide any column, whatever the layout allows.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) = True Then
            For Each gvcol3 As DevExpress.XtraGrid.Columns.GridColumn In gvCollect.Columns
                gvcol3.OptionsColumn.AllowShowHide = False
            Next
        End If


        ' ResumeLayout pairs with the earlier SuspendLayout, so the grid redraws once after all
        ' changes.
        gcCollect.ResumeLayout()
        gcCollect.Refresh()
        filling = False
    End Sub

    ''' <summary>
    ''' Mirrors loadServing for finished tickets, using getQueueServeDone, gcGarbage and its own
    ''' saved-layout key.
    ''' </summary>
    Private Sub loadServeDone(ByVal whereQ As String)
        filling = True
        gcGarbage.SuspendLayout()
        Dim dt As DataTable
        If tcpClient Then
        Else
            Dim obj As New clsQueue
            dt = obj.loadQhist(whereQ)
        End If

        Dim notifyMsg As String = "getQueueServeDone<EOF>"
        Dim api As New clsTcpAPI3x
        Dim data As String = ""
        If tcpClient Then
            Dim client As New clsTCPClient(qnoip, qnoport)
            data = client.sendMsg(notifyMsg)
        Else
            data = api.apiMsg(notifyMsg)
        End If

        dt = api.getDataTable(data)

        gcGarbage.DataSource = dt

        AddHandler gvGarbage.CustomDrawCell, New DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventHandler(AddressOf cell)

        For Each gvCol As DevExpress.XtraGrid.Columns.GridColumn In gvGarbage.Columns
            gvCol.Visible = False
            gvCol.OptionsColumn.ShowInCustomizationForm = False
            Select Case gvCol.FieldName
                Case Is = "qno_format"
                    gvCol.Caption = "Queue No"
                    gvCol.Visible = True
                    gvCol.Width = 130
                    gvCol.OptionsColumn.ShowInCustomizationForm = True
                Case Is = "description"
                    gvCol.Caption = "Description"
                    gvCol.Visible = False
                    gvCol.Width = 500
                    gvCol.OptionsColumn.ShowInCustomizationForm = True
                Case Is = "create_date"
                    gvCol.Caption = "Date"
                    gvCol.DisplayFormat.FormatString = "MMM d yyyy hh:mmtt"
                    gvCol.Visible = True
                    gvCol.Width = 250
                    gvCol.OptionsColumn.ShowInCustomizationForm = True
                Case Is = "status"
                    gvCol.Caption = "Status"
                    gvCol.Visible = False
                    gvCol.Width = 80
                    ' Unlike the serving grid, the hidden status column stays listed in the
                    ' customization form, so users can bring it back.
                    gvCol.OptionsColumn.ShowInCustomizationForm = True
                Case Is = "qno"
                    gvCol.Caption = "Queue No"
                    gvCol.Visible = True
                    gvCol.Width = 130
                    gvCol.OptionsColumn.ShowInCustomizationForm = True
            End Select
        Next

        Dim setting As clsLayoutSetting
        setting = New clsLayoutSetting(SettingLoc)
        setting.loadSetting(gvGarbage, clsLayoutSetting.GridName.QueueMngGarbage)

        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) = True Then
            For Each gvcol3 As DevExpress.XtraGrid.Columns.GridColumn In gvGarbage.Columns
                gvcol3.OptionsColumn.AllowShowHide = False
            Next
        End If


        gcGarbage.ResumeLayout()
        gcGarbage.Refresh()
        filling = False
    End Sub

    ''' <summary>
    ''' Sends setQueueEmpty for the focused serving ticket, then reloads all three grids so the
    ''' ticket leaves the serving list.
    ''' </summary>
    Private Sub btnSetPreparing_Click(sender As System.Object, e As System.EventArgs) Handles btnSetPreparing.Click
        If gvCollect.RowCount > 0 Then
            Dim dr As DataRow = gvCollect.GetFocusedDataRow()
            Dim qtext As String = dr("qno_format")
            Dim currentid As String
            Dim qid As Integer = dr("qnoid")
            currentid = dr("qno_hist_id")
            ' The parameters are the counter number, the numeric qnoid and the history id; for
            ' example 3, 8 and 120 give "3(^v^)8(^v^)120".
            Dim tPara As String = counterno & "(^v^)" & qid.ToString & "(^v^)" & currentid

            Dim api As New clsTcpAPI3x
            Dim notifyMsg As String = "setQueueEmpty(^|^)" & tPara & "<EOF>"
            Dim data As String = ""
            If tcpClient Then
                Dim client As New clsTCPClient(qnoip, qnoport)
                data = client.sendMsg(notifyMsg)
            Else
                data = api.apiMsg(notifyMsg)
            End If

            ' The reply to setQueueEmpty is not checked; the grids are reloaded either way.
            loadServing(" where ((h.serve_done = 0 and serving = 1)) ")
            loadQhist(" where h.serve_done = 0 and serving = 0 ")
            loadServeDone(" where h.serve_done = 1 ")
        End If
    End Sub


End Class
