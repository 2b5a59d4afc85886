' Lets the user choose one or more staff to record as serving a POS line, either by clicking staff
' buttons or by scanning a badge. Button panels are built from active admin rows for the current
' company, with an optional recommended panel and, when the one-table limit is on, disabled
' buttons for staff already serving an unpaid table. Picks collect in dgwSelectedAgent, with the
' name in column 0 and the hidden id in column 1. Confirm joins them into parallel comma lists and
' writes them to frmPOS25x.gvPOS. The caller must set currentSrvcUNrow, currentSrvcUNcol and
' sel_itemuuid before the form loads.
Imports System.Data.SqlClient
Imports ixlavel

Public Class frmServiceBy3x
    Public Enum fromFrom
        none
        pos
    End Enum

    ''' <summary>
    ''' Holds at most 256 buttons, and populateAdminBtn stops at index 253.
    ''' </summary>
    Private adminButton(255) As Button
    Public currentSrvcIDrow As Integer
    Public currentSrvcUNrow As Integer
    Public currentSrvcUNcol As Integer
    Public sel_itemuuid As String
    Public source As fromFrom = fromFrom.none

    ''' <summary>
    ''' Tells badge input from typing by timing. A key arriving under 30 ms after the previous one
    ''' is appended to sString. A slower key starts a new buffer holding only itself. Enter ends the
    ''' scan and processes the buffer.
    ''' </summary>
    Private Sub frmServiceBy3x_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Dim AscValue As Integer = 0
        Dim adminid As String = ""
        Static sWatch As Stopwatch = New Stopwatch()
        Static sString As String = ""
        Dim username As String = ""
        Dim password As String = ""
        Dim usernpass() As String

        AscValue = Val(e.KeyValue)
        If AscValue = 13 Then
            sWatch.Reset()
            sWatch.Stop()
            ' Buffers of two characters or fewer are treated as stray keys and dropped.
            If (sString).Length > 2 Then
                sString = WELSALIXAdmin3x.RFIDremoveLeadingTrailingChar(sString)

                usernpass = employee3x_cls.getAdminUserAndPassViaBadgeNo(sString)
                username = usernpass(0)
                password = usernpass(1)
                adminid = employee3x_cls.getAdminUUIDviaUsernamePassword(username, password)

                Dim proceed = True

                ' The checks run in the order work pattern, membership, then contact. Each runs
                ' only while proceed is still True, so only the first failure shows a message.
                If (WELSALIXAdmin3x.varAttnAuthByMemberStatus Or WELSALIXAdmin3x.varAttnAuthByContactStatus Or WELSALIXAdmin3x.varAttnAuthByWorkPattern) Then
                    Dim adminID3x As String = employee3x_cls.getAdminID(adminid)
                    If WELSALIXAdmin3x.varAttnAuthByWorkPattern And proceed Then 'Sales By Attendance Auth
                        Dim timeClause = employee3x_cls.getWorkPatternTime(adminID3x)
                        ' An empty work pattern time is read as being outside working hours.
                        If timeClause = "" Then
                            proceed = False
                            Call WelsalixOnline.clsTopMostMessageBox.Show("", "Sorry you are not allowed to login during non working hours. Please try later.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
                    If WELSALIXAdmin3x.varAttnAuthByMemberStatus And proceed Then 'Member Status Has to be active
                        proceed = employee3x_cls.getAdminMembershipStatus(adminID3x)
                        If Not proceed Then
                            Call WelsalixOnline.clsTopMostMessageBox.Show("Invalid", "Membership status inactive", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                    If WELSALIXAdmin3x.varAttnAuthByContactStatus And proceed Then 'Contact Status Has to be active
                        proceed = employee3x_cls.getAdminContactStatus(adminID3x)
                        If Not proceed Then
                            Call WelsalixOnline.clsTopMostMessageBox.Show("Invalid", "Customer status inactive", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If

                End If

                If adminid <> "" And username <> "" And password <> "" And proceed = True Then
                    Dim selectedAgent As String = username
                    ' If the scanned admin is already in the grid, the sub returns without adding
                    ' a row or auto-confirming.
                    For i As Integer = 0 To dgwSelectedAgent.RowCount - 1
                        If Trim(dgwSelectedAgent.Item(1, i).Value.ToString) = adminid Then
                            Exit Sub
                        End If
                    Next
                    Dim selectedAgentRow(1) As String
                    selectedAgentRow(0) = selectedAgent
                    selectedAgentRow(1) = adminid
                    dgwSelectedAgent.Rows.Add(selectedAgentRow)

                    If WELSALIXAdmin3x.varPosDisplayServiceByAutoConfirm Then
                        btnConfirm.PerformClick()
                    End If

                End If
            End If
            sString = ""
            Exit Sub
        End If
        ' When the gap is over 30 ms the stopwatch is left stopped at zero, so the next key's
        ' elapsed time is 0 and it is appended.
        If sWatch.ElapsedMilliseconds > 30 Then
            sWatch.Stop()
            sString = Chr(AscValue)
            sWatch.Reset()
            Exit Sub
        End If
        If sWatch.ElapsedMilliseconds < 30 Then
            sWatch.Reset()
            sWatch.Start()
            sString = sString & Chr(AscValue)
            Exit Sub
        End If
        sWatch.Reset()
        sWatch.Start()
    End Sub

    ''' <summary>
    ''' The buttons and grid columns must exist before existing selections are loaded into the grid.
    ''' </summary>
    Private Sub frmServiceBy_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        populateAdminBtn()
        populateServiceBy()

        If frmPOS25x.gvPOS.RowCount > 0 Then
            Dim dr As DataRow = frmPOS25x.gvPOS.GetDataRow(currentSrvcUNrow)
            Dim selectedAgentName As String = dr(currentSrvcUNcol)
            Dim servByid As String = dr("ServByid")
            ' ServByid and the name column hold parallel comma lists. For example, "u1,u2" with
            ' "Ann,Bob" yields the rows (Ann,u1) and (Bob,u2). Pairs whose name is empty are
            ' skipped.
            If servByid <> "" Then
                Dim servBys() As String = servByid.Split(",")
                Dim servByNames() As String = selectedAgentName.Split(",")
                For ic As Integer = 0 To servBys.Count - 1
                    If servByNames(ic) <> "" Then
                        Dim selectedAgentRow(1) As String
                        selectedAgentRow(0) = servByNames(ic)
                        selectedAgentRow(1) = servBys(ic)
                        dgwSelectedAgent.Rows.Add(selectedAgentRow)
                    End If
                Next
            End If

            If sel_itemuuid <> "" Then
                Dim itemcode As String = inventory3x_cls.getItemCode(sel_itemuuid)
                lblItem.Text = "Item : " & itemcode
            End If

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds both button panels from scratch. Only the search argument is used by the shown
    ''' code.
    ''' </summary>
    Private Sub populateAdminBtn(Optional ByVal search As String = "", Optional groupuuid As String = "")
        Dim dt_serv_by As DataTable '//Table who are you serving
        ' dt_serv_by is filled only under this flag, and newAdminButton reads it only under the
        ' same flag.
        If WELSALIXAdmin3x.varLayoutLimitServeOneTable Then dt_serv_by = cache_serviceby_usercode()
        Dim dic_adminid_servicecount As New Dictionary(Of String, Integer) '//adminid and how many times he serviced that types od sales
        If WELSALIXAdmin3x.varServiceByRecommend And sel_itemuuid <> "" Then
            dic_adminid_servicecount = cache_recommend(sel_itemuuid)
        End If

        ' Clearing p_recommended also removes lblRecommended, so the label is added back. The
        ' recommended panel is then placed first inside p_admin.
        p_admin.Controls.Clear()
        p_recommended.Controls.Clear()
        p_recommended.Controls.Add(lblRecommended)
        p_admin.Controls.Add(p_recommended)

        Dim checkcmd As SqlCommand = getCmd()
        Dim ireader As SqlDataReader
        checkcmd.Connection.Open()

        Dim namefilter As String = ""
        If search <> "" Then
            ' The search matches the text anywhere in the usercode or badge number, because of the
            ' wildcards on both sides.
            namefilter = " and (admin.usercode like @search or badge_no like @search) "
            checkcmd.Parameters.AddWithValue("@search", "%" & search & "%")
        End If
        checkcmd.CommandText = "Select admin.usercode, admin.admin_id, admin.adminuuid, admin.company_id From admin where admin.company_id=@companyid " + namefilter + " and admin.active = 'ACTIVE' order by admin.usercode"
        checkcmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ireader = checkcmd.ExecuteReader
        Dim a As Integer = 0
        While ireader.Read
            If a = 254 Then Exit While
            newAdminButton(ireader("usercode").ToString(), ireader("adminuuid").ToString(), a, dt_serv_by, dic_adminid_servicecount.ContainsKey(ireader("adminuuid").ToString))
            a += 1
        End While
        ireader.Close()
        checkcmd.Connection.Close()

        ' The control count includes the label, so more than one control means at least one
        ' recommended button. The width gives one column per four controls, for example label plus
        ' three buttons gives Ceiling(4/4) = 1 column of btnAdmin.Width + 6.
        If p_recommended.Controls.Count > 1 Then
            p_recommended.Visible = True
            p_recommended.Width = Math.Ceiling(p_recommended.Controls.Count / 4) * (btnAdmin.Width + 6)
        Else
            p_recommended.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the top three admins by how many times they appear in doc_service_by for POS detail
    ''' lines of this item, busiest first. populateAdminBtn uses only the keys.
    ''' </summary>
    Private Function cache_recommend(itemuuid As String) As Dictionary(Of String, Integer) '//admin and his servicecount.

        Dim dic_adminuuid_servicecount As New Dictionary(Of String, Integer)
        Dim str_sql = ""

        ' Each group holds a single adminuuid, so max() simply returns that id.
        str_sql = "select top(3)* from (" +
                                       "select max(dsb.adminuuid) as adminuuid, count(dsb.adminuuid) as servicecount from posdetail pd" +
                                       " left join doc_service_by dsb on dsb.posdtluuid = pd.posdetailuuid" +
                                       " where pd.itemuuid = @itemuuid and dsb.adminuuid is not null group by dsb.adminuuid" +
                                       ") a order by servicecount desc;"
        Dim adp = getAdp(str_sql)
        adp.SelectCommand.Parameters.AddWithValue("@itemuuid", itemuuid)
        Dim dt = New DataTable
        adp.Fill(dt)
        For Each dr In dt.Rows
            If Not dic_adminuuid_servicecount.ContainsKey(dr("adminuuid")) Then
                dic_adminuuid_servicecount.Add(dr("adminuuid"), Val(dr("servicecount")))
            End If
        Next

        Return dic_adminuuid_servicecount
    End Function

    ''' <summary>
    ''' Uses btnAdmin as a template for size and font and stores the adminuuid in Tag. If an
    ''' exception is raised, its message is shown and the button is not added.
    ''' </summary>
    Private Sub newAdminButton(ByVal text As String, ByVal tag As String, ByVal adminidx As Integer, dt_serv_by As DataTable, recommended As Boolean)
        Try
            adminButton(adminidx) = New Button
            Dim tableno = ""
            Dim makeClickable = True
            Dim backcolor = Color.Transparent
            If WELSALIXAdmin3x.varLayoutLimitServeOneTable Then
                For Each dr As DataRow In dt_serv_by.Rows
                    ' Only the first matching row is used, so an admin linked to several tables
                    ' shows one of them.
                    If dr("adminuuid") = tag Then

                        tableno = dr("tableno")
                        Exit For
                    End If
                Next

                ' A busy admin gets a second text line, a light pink background and no click
                ' handler. Clickable buttons therefore carry only the usercode as their text.
                If tableno <> "" And pos_cls.dic_tableno_tablename.ContainsKey(tableno) Then
                    text += vbCrLf & "Serving " & pos_cls.dic_tableno_tablename(tableno)
                    makeClickable = False
                    backcolor = Color.LightPink
                End If
            End If


            With adminButton(adminidx)
                .BackColor = backcolor
                .Width = btnAdmin.Width
                .Height = btnAdmin.Height
                .Text = text
                .Tag = tag
                .Font = btnAdmin.Font
                .BringToFront()
                If makeClickable Then AddHandler adminButton(adminidx).Click, AddressOf btnAdmin_idx_Click
            End With
            If recommended Then
                p_recommended.Controls.Add(adminButton(adminidx))
            Else
                p_admin.Controls.Add(adminButton(adminidx))
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, selectedAgentName holds the adminuuid from Tag, while the button text
    ''' becomes the display name. The duplicate check against column 1 works the same way as the
    ''' badge path.
    ''' </summary>
    Private Sub btnAdmin_idx_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim selectedAgentName As String = sender.tag
        Dim selectedAgent As String = sender.text
        For i As Integer = 0 To dgwSelectedAgent.RowCount - 1
            If Trim(dgwSelectedAgent.Item(1, i).Value.ToString) = selectedAgentName Then
                Exit Sub
            End If
        Next
        Dim selectedAgentRow(1) As String
        selectedAgentRow(0) = selectedAgent
        selectedAgentRow(1) = selectedAgentName
        dgwSelectedAgent.Rows.Add(selectedAgentRow)

        If WELSALIXAdmin3x.varPosDisplayServiceByAutoConfirm Then
            btnConfirm.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilding the columns also clears every selected row.
    ''' </summary>
    Private Sub btnSetEmpty_Click(sender As Object, e As EventArgs) Handles btnSetEmpty.Click
        populateServiceBy()
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' An empty search is ignored, so the current button list stays as it is.
        If txtSearch.Text <> "" Then
            populateAdminBtn(txtSearch.Text)
        End If
    End Sub

    Private Sub btnSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles btnSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnSearch.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Joins the grid rows in order. For example, (Ann,u1) and (Bob,u2) become "Ann,Bob" and
    ''' "u1,u2". An empty grid writes empty strings, which clears the service-by values.
    ''' </summary>
    Private Sub btnConfirm_Click(sender As Object, e As EventArgs) Handles btnConfirm.Click
        Dim servByid As String = ""
        Dim servByname As String = ""

        For i As Integer = 0 To dgwSelectedAgent.RowCount - 1
            If servByid = "" Then
                servByid = dgwSelectedAgent.Item(1, i).Value.ToString
                servByname = dgwSelectedAgent.Item(0, i).Value.ToString
            Else
                servByid = servByid + "," + dgwSelectedAgent.Item(1, i).Value.ToString
                servByname = servByname + "," + dgwSelectedAgent.Item(0, i).Value.ToString
            End If
        Next

        Dim dr As DataRow = frmPOS25x.gvPOS.GetDataRow(currentSrvcUNrow)
        dr(currentSrvcUNcol) = servByname
        dr("ServByid") = servByid

        ' Every row whose chk flag is True gets the same values, as well as the current row.
        For ir As Integer = 0 To frmPOS25x.gvPOS.RowCount - 1
            Dim dr2 As DataRow = frmPOS25x.gvPOS.GetDataRow(ir)
            If dr2("chk") = True Then
                dr2(currentSrvcUNcol) = servByname
                dr2("ServByid") = servByid
            End If
        Next


        Me.Close()
    End Sub

    ''' <summary>
    ''' Column 0 shows the name and column 1 holds the id hidden. Other methods read the grid by
    ''' these indexes.
    ''' </summary>
    Private Sub populateServiceBy()
        dgwSelectedAgent.Rows.Clear()
        dgwSelectedAgent.Columns.Clear()
        dgwSelectedAgent.Columns.Add("", "")
        dgwSelectedAgent.Columns(0).Width = 370
        dgwSelectedAgent.Columns(0).ReadOnly = True
        dgwSelectedAgent.Columns.Add("", "")
        dgwSelectedAgent.Columns(1).Width = 35
        dgwSelectedAgent.Columns(1).ReadOnly = True
        dgwSelectedAgent.Columns(1).Visible = False
    End Sub

    ''' <summary>
    ''' Gathers the unpaid receipts per table from the layout cache. The text before "~~" in each
    ''' value is taken as a transaction id. These are built into a quoted list such as 'T1','T2' for
    ''' findServiceByTable, and empty ids are skipped. newAdminButton reads the adminuuid and
    ''' tableno columns of the result.
    ''' </summary>
    Public Function cache_serviceby_usercode() As DataTable
        Dim layout As New clsLayout3x(generalLayoutFile)
        Dim dic_tableid_tranid = layout.cacheReceiptByTable_notpaid
        Dim dt = New DataTable
        Dim str_tran_id As String = ""

        For i = 0 To dic_tableid_tranid.Count - 1
            Dim key As String = dic_tableid_tranid.Keys(i)
            Dim val As String = dic_tableid_tranid(key)
            Dim tran_id() As String = Split(val, "~~")
            If tran_id(0) <> "" Then
                If str_tran_id = "" Then
                    str_tran_id = "'" & tran_id(0) & "'"
                Else
                    str_tran_id = str_tran_id & ",'" + tran_id(0) + "'"
                End If
            End If
        Next

        dt = New DataTable
        dt = runningReceipt3x.findServiceByTable(str_tran_id)
        Return dt
    End Function

    ''' <summary>
    ''' Loads the current recommend flag into the checkbox before the settings popup is shown.
    ''' </summary>
    Private Sub PEOpenSettings_Click(sender As Object, e As EventArgs) Handles PEOpenSettings.Click
        chkServiceByRecommend.Checked = WELSALIXAdmin3x.varServiceByRecommend
        FPSettings.ShowPopup()
    End Sub

    ''' <summary>
    ''' The new flag is saved at once but only takes effect the next time populateAdminBtn runs.
    ''' </summary>
    Private Sub SBtnSave_Click(sender As Object, e As EventArgs) Handles SBtnSave.Click
        WELSALIXAdmin3x.varServiceByRecommend = chkServiceByRecommend.Checked
        Call WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)

        Call ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Setting saved.", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Enter in the search box runs the same search as clicking the button.
    ''' </summary>
    Private Sub txtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnSearch.PerformClick()
        End If
    End Sub
End Class
