' Manages a chart of accounts: a grid of account types and a tree of account codes for the focused
' type, with add, edit, delete, in-place editing, ledger view, printing, CSV export and CSV
' import. Loading runs on a background thread that fills shared fields (the type table, the
' flattened tree list, the row table and the progress text) and then clears loadingAccTree.
' Timer1, on the UI thread, polls that flag, shows the progress text while the flag is set, and
' binds the results once it is cleared. Tree building has two steps: populateTreeAccCode flattens
' the cached codes into depth-prefixed strings, and populateTreeListAccCode turns those strings
' into rows whose mainkey/parentkey columns carry the hierarchy. Window size and splitter
' positions are saved to frm_setting on close and restored on load.
Imports IXLAVEL
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes

Public Class frmAccCode
    ''' <summary>
    ''' Cache of clsAccounting.accCode records shared by tree building, adding a child, deleting and
    ''' the uuid lookup in populateTreeListAccCode; Nothing means it must be fetched again.
    ''' </summary>
    Dim AccCodeArr As ArrayList
    ''' <summary>
    ''' Flattened tree from populateTreeAccCode: each entry is "uuid;GLacc - accdesc" with one
    ''' leading "+" per level below the root, in display order.
    ''' </summary>
    Private treeAccCodePreload As ArrayList
    ''' <summary>
    ''' Configured account type ids read from config; gvAccType_CustomDrawCell highlights the
    ''' matching rows, and the ledger setup buttons re-read them.
    ''' </summary>
    Dim PL_TYPE As String
    Dim SL_TYPE As String

    ''' <summary>
    ''' Set after an in-place edit so the next populateAccChild_Tree refetches AccCodeArr instead of
    ''' reusing records with old text.
    ''' </summary>
    Dim acc_updated As Boolean = False

    ''' <summary>
    ''' Handshake between background threads and Timer1_Tick: True while a load runs or results are
    ''' being bound; it also makes gvAccType_FocusedRowChanged ignore focus changes during that
    ''' time.
    ''' </summary>
    Dim loadingAccTree As Boolean = False
    ''' <summary>
    ''' Written on a background thread by populateAccType_GC and bound to gcAccType by Timer1_Tick.
    ''' </summary>
    Dim accTypeDTGlobal As DataTable = New DataTable
    ''' <summary>
    ''' Progress text written by background threads and copied into the wait form on each timer tick
    ''' while loading.
    ''' </summary>
    Dim splashMessageGlobal As String
    ''' <summary>
    ''' Row table built by populateTreeListAccCode; each build replaces it rather than clearing it,
    ''' and Timer1_Tick binds it to treeAccList.
    ''' </summary>
    Dim treeListdt As New DataTable

    ''' <summary>
    ''' Fetches the account type list through the report data source named "Account Type"; it runs
    ''' off the UI thread from initilizeAccTree, so it only stores the table and leaves binding to
    ''' Timer1_Tick.
    ''' </summary>
    Sub populateAccType_GC()

        Dim reporting As clsReportDB = New clsReportDB

        accTypeDTGlobal = reporting.getReportDataSource("Account Type", "", "", Nothing, "")

    End Sub

    ''' <summary>
    ''' Background entry point for rebuilding the tree of one account type: refresh the cache if
    ''' needed, flatten it, build the row table, then clear loadingAccTree so the timer binds the
    ''' result.
    ''' </summary>
    Sub populateAccChild_Tree(ByVal acctypeid As Integer)


        Dim accounting As clsAccounting = New clsAccounting(settingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

        ' Refetch only on first use, after Refresh sets the cache to Nothing, or after an in-place
        ' edit; otherwise codes appended by ToolStripButton3_Click stay in the cache.
        If AccCodeArr Is Nothing Or acc_updated = True Then
            AccCodeArr = accounting.populateAccCodeArr()
            acc_updated = False
        End If

        If treeAccCodePreload IsNot Nothing Then
            treeAccCodePreload.Clear()
        End If

        treeAccCodePreload = populateTreeAccCode(AccCodeArr, acctypeid)
        populateTreeListAccCode()

        ' The flag is cleared only after treeListdt is fully built, because Timer1_Tick binds as
        ' soon as it sees False; the pause keeps the wait form up for at least one more second.
        Threading.Thread.Sleep(1000)

        loadingAccTree = False

    End Sub

    ''' <summary>
    ''' Flattens the account list into display-ordered strings whose depth is the count of leading
    ''' "+" characters. Up to four passes run over AccCodeArr, because a child can be placed only
    ''' once its parent is already in the list; a pass in which every considered code was already
    ''' present ends the loop early.
    ''' </summary>
    Function populateTreeAccCode(ByVal AccCodeArr As ArrayList, ByVal acctypeid As Integer) As ArrayList
        Dim accounting As clsAccounting = New clsAccounting(settingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        Dim treeview_arr As ArrayList = New ArrayList

        ' The parameter shadows the field; when a caller passes Nothing, the codes are fetched
        ' here and used only locally.
        If AccCodeArr Is Nothing Then
            AccCodeArr = accounting.populateAccCodeArr()
        End If

        ' Passes run for i = 0 to 3. In the worst order, where every child precedes its parent,
        ' each pass places one more level, so four passes reach four levels.
        Dim MaxLoop As Integer = 3


        For i As Integer = 0 To MaxLoop

            Dim count_acc As Integer = 0
            Dim dosth As Boolean = False

            For Each code As clsAccounting.accCode In AccCodeArr
                count_acc += 1
                ' Progress text such as "2(15/120)4000 - Cash" means pass 2, code 15 of 120;
                ' Timer1_Tick copies it into the wait form.
                splashMessageGlobal = CStr(i + 1) + "(" + count_acc.ToString + "/" + AccCodeArr.Count.ToString + ")" + code.GLacc + " - " + code.accdesc

                Dim parent As String = ""

                ' Root codes of other account types are dropped. Child codes are not filtered
                ' here, so they enter the list only when their parent is already present, or as
                ' roots in the case below. An acctypeid of -1 disables this filter.
                If acctypeid <> code.acctypeid And code.parent_code_uuid = "" And acctypeid <> -1 Then
                    Continue For
                End If

                Dim NodeExist As Boolean = False
                Dim NodeExistKey As Boolean = False

                ' Duplicate check: entries are compared with their "+" prefix removed, so a code
                ' already placed at any depth is not added again.
                For Each checklist As String In treeview_arr
                    splashMessageGlobal = CStr(i + 1) + "(" + count_acc.ToString + "/" + AccCodeArr.Count.ToString + ")" + code.GLacc + " - " + code.accdesc
                    Dim tempchecklist As String = checklist.Replace("+", "")
                    If tempchecklist = code.glaccuuid & ";" & code.GLacc & " - " & code.accdesc Then
                        NodeExist = True
                        Exit For
                    End If
                Next

                If NodeExist = False Then
                    Dim parentkey As String
                    Dim parentkeyIndex As Integer
                    ' Looks for the entry whose uuid (the text before ";") equals this code's
                    ' parent uuid; an empty uuid never matches.
                    For ri As Integer = 0 To treeview_arr.Count - 1
                        splashMessageGlobal = CStr(i + 1) + "(" + count_acc.ToString + "/" + AccCodeArr.Count.ToString + ")" + code.GLacc + " - " + code.accdesc
                        Dim ori_data As String = treeview_arr(ri)

                        Dim checklist As String = ori_data.Replace("+", "")
                        Dim checkparent() As String = checklist.Split(";")
                        If checkparent(0) <> "" And checkparent(0) = code.parent_code_uuid Then
                            NodeExistKey = True
                            parentkey = ori_data
                            parentkeyIndex = ri
                            Exit For
                        End If
                    Next

                    If NodeExistKey = True Then
                        If 1 = 1 Then
                            'add child
                            Dim locfinder As Integer = parentkey.LastIndexOf("+")
                            Dim prefix As String = ""
                            If locfinder > -1 Then
                                prefix = parentkey.Substring(0, locfinder + 1)
                            End If
                            Dim newchild = prefix & "+" & code.glaccuuid & ";" & code.GLacc & " - " & code.accdesc
                            ' The child is inserted directly after its parent, so it stays inside
                            ' the parent's block; a later sibling is inserted in front of earlier
                            ' ones, which reverses sibling order relative to AccCodeArr.
                            treeview_arr.Insert(parentkeyIndex + 1, newchild)
                        End If
                    ElseIf (code.parent_code_uuid = "" Or (code.parent_code_uuid <> "" And i > 0 And acctypeid = 0)) Then
                        Dim newchild = code.glaccuuid & ";" & code.GLacc & " - " & code.accdesc
                        treeview_arr.Add(newchild)
                    End If
                    ' Set whenever the code was not already in the list, even if neither branch
                    ' placed it, so the early exit happens only once every considered code is
                    ' present.
                    dosth = True
                End If

            Next

            If dosth = False Then
                Exit For
            End If

        Next

        Return treeview_arr

    End Function

    ''' <summary>
    ''' Turns treeAccCodePreload into treeListdt rows. A hidden TreeList is built alongside only to
    ''' track the current parent node while walking the depth-prefixed list; the parentkey values it
    ''' yields are what treeAccList later uses through KeyFieldName and ParentFieldName.
    ''' </summary>
    Private Sub populateTreeListAccCode()
        Dim PopulateTreeList_TL As New TreeList
        treeListdt = New DataTable


        ' Columns are added to the hidden TreeList in the same order as the first six DataTable
        ' columns, so the six-value arrays passed to AppendNode line up with both.
        Dim col_0 As DevExpress.XtraTreeList.Columns.TreeListColumn = PopulateTreeList_TL.Columns.Add
        col_0.Caption = "Description"
        'Re-position column
        col_0.VisibleIndex = 0
        treeListdt.TableName = "treeAccList"

        Dim typecol As New DataColumn
        With typecol
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Description"
        End With


        treeListdt.Columns.Add(typecol)

        Dim col_0_1 As DevExpress.XtraTreeList.Columns.TreeListColumn = PopulateTreeList_TL.Columns.Add
        col_0_1.Caption = "Code"
        'Re-position column
        col_0_1.VisibleIndex = 1

        Dim typecol_1 As New DataColumn
        With typecol_1
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Code"
        End With
        treeListdt.Columns.Add(typecol_1)


        Dim col_0_2 As DevExpress.XtraTreeList.Columns.TreeListColumn = PopulateTreeList_TL.Columns.Add
        col_0_2.Caption = "Special Type"
        'Re-position column
        col_0_2.VisibleIndex = 2

        Dim typecol_2 As New DataColumn
        With typecol_2
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Special_Type"
        End With
        treeListdt.Columns.Add(typecol_2)


        Dim col_0_3 As DevExpress.XtraTreeList.Columns.TreeListColumn = PopulateTreeList_TL.Columns.Add
        col_0_3.Caption = "Opening"
        col_0_3.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        'Re-position column
        col_0_3.VisibleIndex = 3

        Dim typecol_3 As New DataColumn
        With typecol_3
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "Opening"
        End With
        treeListdt.Columns.Add(typecol_3)


        Dim col_0_4 As DevExpress.XtraTreeList.Columns.TreeListColumn = PopulateTreeList_TL.Columns.Add
        col_0_4.Caption = "Total CR"
        col_0_4.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        'Re-position column
        col_0_4.VisibleIndex = 4

        Dim typecol_4 As New DataColumn
        With typecol_4
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "Total_CR"
        End With
        treeListdt.Columns.Add(typecol_4)

        Dim col_0_5 As DevExpress.XtraTreeList.Columns.TreeListColumn = PopulateTreeList_TL.Columns.Add
        col_0_5.Caption = "Total DR"
        col_0_5.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        'Re-position column
        col_0_5.VisibleIndex = 5

        Dim typecol_5 As New DataColumn
        With typecol_5
            .DataType = System.Type.GetType("System.Double")
            .ColumnName = "Total_DR"
        End With
        treeListdt.Columns.Add(typecol_5)


        ' Column index 6 holds the accCode object itself; the event handlers read it back with
        ' node.Item(6) after binding.
        Dim tagcol As New DataColumn
        With tagcol
            .DataType = System.Type.GetType("System.Object")
            .ColumnName = "tag"
        End With
        treeListdt.Columns.Add(tagcol)

        ' mainkey is the account uuid and parentkey is the parent's uuid (empty for roots);
        ' together they rebuild the hierarchy when the table is bound.
        Dim mainkeycol As New DataColumn
        With mainkeycol
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "mainkey"
        End With
        treeListdt.Columns.Add(mainkeycol)

        Dim parentkeycol As New DataColumn
        With parentkeycol
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "parentkey"
        End With
        treeListdt.Columns.Add(parentkeycol)

        Dim mainparentNode As TreeListNode
        Dim subparentNode As TreeListNode
        subparentNode = Nothing
        mainparentNode = Nothing

        Dim curCode As clsAccounting.accCode
        For x As Integer = 0 To treeAccCodePreload.Count - 1
            Dim componentRaw As String = treeAccCodePreload.Item(x)

            ' The split count is depth plus one: "P;x" gives 1 piece, "+C;x" gives 2 and "++G;x"
            ' gives 3.
            Dim splitstring() As String = componentRaw.Split("+")

            'Remove +
            componentRaw = componentRaw.Replace("+", "")
            Dim component() As String = componentRaw.Split(";")

            ' Linear lookup of the full record by the uuid in component(0).
            For Each fi As clsAccounting.accCode In AccCodeArr
                splashMessageGlobal = "(" + (x + 1).ToString + "/" + treeAccCodePreload.Count.ToString + ")" + fi.GLacc + " - " + fi.accdesc
                If fi.glaccuuid = component(0) Then
                    curCode = fi
                    Exit For
                End If
            Next

            Dim temp As TreeListNode
            ' Depth-one entries go to the top level, because mainparentNode is never assigned and
            ' stays Nothing, and they get an empty parentkey.
            If splitstring.Count = 1 Then
                temp = PopulateTreeList_TL.AppendNode(New Object() {curCode.accdesc, curCode.GLacc, curCode.accspecial_type, curCode.gl_opening_balance, curCode.totalcr, curCode.totaldr}, mainparentNode)
                temp.Tag = curCode

                Dim addrow As DataRow = treeListdt.Rows.Add(New Object() {curCode.accdesc, curCode.GLacc, curCode.accspecial_type, curCode.gl_opening_balance, curCode.totalcr, curCode.totaldr, curCode, curCode.glaccuuid, ""})

            Else
                ' Deeper entries go under subparentNode, and the parent's uuid for the parentkey
                ' column is taken from that node's Tag.
                temp = PopulateTreeList_TL.AppendNode(New Object() {curCode.accdesc, curCode.GLacc, curCode.accspecial_type, curCode.gl_opening_balance, curCode.totalcr, curCode.totaldr}, subparentNode)
                temp.Tag = curCode
                Dim mainparent As clsAccounting.accCode = CType(subparentNode.Tag, clsAccounting.accCode)

                treeListdt.Rows.Add(New Object() {curCode.accdesc, curCode.GLacc, curCode.accspecial_type, curCode.gl_opening_balance, curCode.totalcr, curCode.totaldr, curCode, curCode.glaccuuid, mainparent.glaccuuid})

            End If

            ' Looks one entry ahead to move the current parent: one level deeper makes this node
            ' the parent, and one level shallower climbs one level. Example: for R, +A, ++B, +C,
            ' the parent becomes R for A, A for B, then climbs back to R for C.
            If x < treeAccCodePreload.Count - 1 Then
                Dim nextcomponentRaw As String = treeAccCodePreload.Item(x + 1)
                Dim nextsplitstring() As String = nextcomponentRaw.Split("+")

                If nextsplitstring.Count > splitstring.Count Then
                    subparentNode = temp
                End If

                If nextsplitstring.Count < splitstring.Count Then
                    subparentNode = subparentNode.ParentNode
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Opens the account dialog for a new account, preselecting the focused account type and
    ''' clearing acccode; the tree is not rebuilt afterwards.
    ''' </summary>
    Private Sub tsBtnNewAccount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnNewAccount.Click
        Dim accounting_start As clsAccounting = New clsAccounting(settingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        accounting_start.newSalesGLCode("asdas")

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        With frmAccNewAccountCode
            .preselected_acctype = gvAccType.GetFocusedDataRow()("acctypeid")
            .acccode = Nothing
            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Adds a child under the focused account: the dialog gets the focused type and the node's uuid
    ''' as its preselected parent, and the tree is rebuilt only when the dialog leaves acccode set.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If treeAccList.FocusedNode Is Nothing Then
            Exit Sub
        End If

        With frmAccNewAccountCode

            .preselected_acctype = gvAccType.GetFocusedDataRow()("acctypeid")
            .acccode = Nothing

            Dim currnode As TreeListNode = treeAccList.FocusedNode
            Dim newAcc As clsAccounting.accCode = currnode.Item(6)
            .preselected_parent_glaccuuid = newAcc.glaccuuid

            .ShowDialog()

            If .acccode IsNot Nothing Then

                ' The returned record is appended to the cache rather than refetched; acc_updated
                ' stays False, so populateAccChild_Tree reuses this cache and the new code appears
                ' in the rebuilt tree.
                AccCodeArr.Add(.acccode)
                Dim atype As Integer = gvAccType.GetDataRow(gvAccType.FocusedRowHandle).Item("acctypeid")

                ' Same load pattern as elsewhere: the wait form is shown, the flag is set before
                ' the thread starts so the timer waits, then a background thread rebuilds the tree
                ' for the focused type.
                SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
                loadingAccTree = True
                Timer1.Enabled = True
                Timer1.Start()

                Dim thread As New System.Threading.Thread(Sub() populateAccChild_Tree(atype))
                thread.Start()

            End If

        End With
    End Sub

    ''' <summary>
    ''' Reloads the focused account from the database by uuid, so the dialog edits stored values
    ''' rather than the cached tag; the tree is not refreshed here.
    ''' </summary>
    Private Sub tsBtnEditAccount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnEditAccount.Click

        If treeAccList.FocusedNode Is Nothing Then
            Exit Sub
        End If

        Dim currnode As TreeListNode = treeAccList.FocusedNode
        Dim newAcc As clsAccounting.accCode = currnode.Item(6)
        Dim selectedCode As String = newAcc.glaccuuid

        Dim accounting As clsAccounting = New clsAccounting(settingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

        Dim acctypecode As clsAccounting.accCode

        acctypecode = accounting.getGLAcc_via_glaccuuid(selectedCode)

        With frmAccNewAccountCode
            .acccode = acctypecode
            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Saves window state, size and splitter distances into frm_setting under this form's name,
    ''' updating the existing row or inserting a new one.
    ''' </summary>
    Private Sub frmAccCode_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim lzcmmd As SqlClient.SqlCommand = DB.getlzcmd
        lzcmmd.Connection.Open()
        Dim current_code As String = "frmAccCode"

        lzcmmd.CommandText = "Select windows_state from frm_setting where frm_name='" & current_code & "'"
        Dim rdr As SqlClient.SqlDataReader = lzcmmd.ExecuteReader()
        ' Reading a row shows whether settings exist. The reader is closed before the same command
        ' runs the next statement, because its connection cannot run another command while a
        ' reader is open.
        If rdr.Read Then
            Dim win_state As Integer = rdr("windows_state")
            rdr.Close()
            lzcmmd.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "',spliter1='" & SplitContainer1.SplitterDistance.ToString & "',spliter2='" & SplitContainer2.SplitterDistance.ToString & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & current_code & "'"
            lzcmmd.ExecuteNonQuery()
        Else
            rdr.Close()
            lzcmmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1, spliter2) values ('" & current_code & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "','" & SplitContainer1.SplitterDistance.ToString & "','" & SplitContainer1.SplitterDistance.ToString & "')"
            lzcmmd.ExecuteNonQuery()
        End If
        lzcmmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Restores the saved layout and reads the configured type ids, then loads the account types on
    ''' a background thread while the wait form locks the form.
    ''' </summary>
    Private Sub frmAccCode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        PL_TYPE = WELSALIX3x.getConfigPara("PL_TYPE")
        SL_TYPE = WELSALIX3x.getConfigPara("SL_TYPE")

        Dim lzcmmd As SqlClient.SqlCommand = DB.getlzcmd
        lzcmmd.Connection.Open()
        Dim current_code As String = "frmAccCode"

        lzcmmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & current_code & "'"
        Dim rdr As SqlClient.SqlDataReader = lzcmmd.ExecuteReader()
        If rdr.Read Then
            Dim win_state As Integer = rdr("windows_state")
            Me.WindowState = win_state
            Me.Width = rdr("frm_width")
            Me.Height = rdr("frm_height")

            ' Only a positive saved distance is applied; an out-of-range value makes the
            ' SplitterDistance setter throw, and that error is ignored so the default distance
            ' stays.
            If Val(rdr("spliter1").ToString) > 0 Then
                Try
                    SplitContainer1.SplitterDistance = Val(rdr("spliter1"))
                Catch ex As Exception

                End Try
            End If
        End If
        rdr.Close()

        lzcmmd.Connection.Close()

        ' loadingAccTree is set before the thread starts so the timer cannot bind before
        ' initilizeAccTree has run.
        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False, ParentFormState.Locked)
        loadingAccTree = True
        Timer1.Enabled = True
        Timer1.Start()

        Dim thread As New System.Threading.Thread(Sub() initilizeAccTree())
        thread.Start()

    End Sub

    ''' <summary>
    ''' Colors the row whose id equals PL_TYPE light cyan and the row whose id equals SL_TYPE light
    ''' blue; the SL check runs second, so its color wins when both ids are equal.
    ''' </summary>
    Private Sub gvAccType_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvAccType.CustomDrawCell
        Dim row As DataRow = gvAccType.GetDataRow(e.RowHandle)
        If row("acctypeid") = PL_TYPE Then
            e.Appearance.BackColor = Color.LightCyan
        End If
        If row("acctypeid") = SL_TYPE Then
            e.Appearance.BackColor = Color.LightBlue
        End If
    End Sub

    Private Sub gvAccType_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvAccType.CustomDrawRowIndicator
        ' Negative row handles are not data rows, so they keep their default indicator; data rows
        ' show 1-based numbers.
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString()
        End If

    End Sub

    Private Sub gvAccType_CustomDrawRowPreview(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowObjectCustomDrawEventArgs) Handles gvAccType.CustomDrawRowPreview

    End Sub
    Private Sub gvAccType_CustomRowFilter(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs) Handles gvAccType.CustomRowFilter

    End Sub

    ''' <summary>
    ''' Rebuilds the account tree for the newly focused type on a background thread; focus changes
    ''' raised while a load or binding is in progress are ignored through loadingAccTree.
    ''' </summary>
    Private Sub gvAccType_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvAccType.FocusedRowChanged


        'Reload the tree list 
        If loadingAccTree = True Then
            Exit Sub
        End If

        Dim atype As Integer

        ' When no data row is focused, this lookup fails and the reload is skipped.
        Try
            atype = gvAccType.GetDataRow(gvAccType.FocusedRowHandle).Item("acctypeid")
        Catch ex As Exception
            Exit Sub
        End Try

        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
        loadingAccTree = True
        Timer1.Enabled = True
        Timer1.Start()

        Dim thread As New System.Threading.Thread(Sub() populateAccChild_Tree(atype))
        thread.Start()
    End Sub

    ''' <summary>
    ''' Drops the account cache so the next tree build refetches it, and reloads the account types
    ''' through the same background and timer path as Load; an error while showing the wait form is
    ''' reported and the refresh continues.
    ''' </summary>
    Private Sub tsBtnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnRefresh.Click

        Try
            SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False, ParentFormState.Locked)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        SplashScreenManager.Default.SetWaitFormDescription("Refreshing Account Codes")

        AccCodeArr = Nothing

        loadingAccTree = True
        Timer1.Enabled = True
        Timer1.Start()

        Dim thread As New System.Threading.Thread(Sub() initilizeAccTree())
        thread.Start()

    End Sub

    ''' <summary>
    ''' Loads the chart of accounts layout from the xreports folder relative to the current
    ''' directory, lets clsReportDB attach its data, and shows a print preview.
    ''' </summary>
    Private Sub tsBtnPrintCOA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnPrintCOA.Click
        Dim Reporting As clsReportDB = New clsReportDB
        Dim reportviewer As DevExpress.XtraReports.UI.XtraReport
        reportviewer = DevExpress.XtraReports.UI.XtraReport.FromFile("xreports\chart of account.repx", True)
        Reporting.setReportDataSource(reportviewer, "", "", Nothing, "")

        Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(reportviewer)
        printTool.ShowPreview()
    End Sub

    ''' <summary>
    ''' Deletes the focused account only when isAccCode_used reports it as not used, then removes it
    ''' from the database, from the cache (first matching uuid) and from the tree, so no reload is
    ''' needed.
    ''' </summary>
    Private Sub tsDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsDelete.Click
        If treeAccList.FocusedNode Is Nothing Then
            Exit Sub
        End If
        Dim accounting As clsAccounting = New clsAccounting(settingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        Dim currnode As TreeListNode = treeAccList.FocusedNode
        Dim newAcc As clsAccounting.accCode = currnode.Item(6)
        Dim selectedCode As String = newAcc.glaccuuid

        If accounting.isAccCode_used(selectedCode) = True Then
            MsgBox("Account code used, cannot delete.")
        Else
            accounting.deleteGLAcc(selectedCode)
            'update the array for quick search
            For lp As Integer = 0 To AccCodeArr.Count - 1
                Dim temp As clsAccounting.accCode = AccCodeArr(lp)
                If temp.glaccuuid = selectedCode Then
                    AccCodeArr.RemoveAt(lp)
                    Exit For
                End If
            Next


            treeAccList.FocusedNode.Remove()
            MsgBox("Account code deleted")
        End If
    End Sub


    ''' <summary>
    ''' Saves in-place edits: reads the Description and Code cells, copies them into the tag record,
    ''' and writes both to glacc with a parameterized update that also sets offline to 2, the same
    ''' value the import's update path uses.
    ''' </summary>
    Private Sub treeAccList_CellValueChanged(ByVal sender As Object, ByVal e As CellValueChangedEventArgs) Handles treeAccList.CellValueChanged

        Dim theNode As TreeListNode = e.Node

        Dim val_code As Object = theNode.Item(0)

        Dim val_glno = theNode.Item(1)
        Dim val_special_type = theNode.Item(2)
        Dim val_open = theNode.Item(3)
        Dim val_total_cr = theNode.Item(4)
        Dim val_total_dr = theNode.Item(5)


        Dim currentItem As clsAccounting.accCode = theNode.Item(6)

        currentItem.accdesc = val_code
        currentItem.GLacc = val_glno

        ' Written back so the tag column keeps the edited values for later handlers.
        theNode.Item(6) = currentItem

        Dim Query As String = "Update glacc set accdesc=@accdesc, GLacc=@glacc, offline=2 where glaccuuid=@glaccuuid"
        Dim cmdd As SqlClient.SqlCommand = getCmd()

        cmdd.Connection.Open()
        cmdd.CommandText = Query
        cmdd.Parameters.AddWithValue("@accdesc", "" & val_code)
        cmdd.Parameters.AddWithValue("@glacc", "" & val_glno)
        cmdd.Parameters.AddWithValue("@glaccuuid", "" & currentItem.glaccuuid)
        cmdd.ExecuteNonQuery()
        cmdd.Connection.Close()

        ' Forces the next tree build to refetch AccCodeArr, since the cached records still hold
        ' the old text.
        acc_updated = True

    End Sub

    ''' <summary>
    ''' Numbers tree rows by visible position, 1-based, so the numbers follow expanding and
    ''' collapsing.
    ''' </summary>
    Private Sub treeAccList_CustomDrawNodeIndicator(ByVal sender As Object, ByVal e As CustomDrawNodeIndicatorEventArgs) Handles treeAccList.CustomDrawNodeIndicator
        Dim treeList As TreeList = TryCast(sender, TreeList)
        Dim indicatorArgs As DevExpress.Utils.Drawing.IndicatorObjectInfoArgs = TryCast(e.ObjectArgs, DevExpress.Utils.Drawing.IndicatorObjectInfoArgs)
        indicatorArgs.DisplayText = (treeList.GetVisibleIndexByNode(e.Node) + 1).ToString()
    End Sub

    ''' <summary>
    ''' Re-reads the configured type id after the dialog closes, so the grid coloring uses the new
    ''' id on its next redraw.
    ''' </summary>
    Private Sub tsBtnPurchaseLedgerSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnPurchaseLedgerSetup.Click
        frmAccPurchaseLedgerSetup.ShowDialog()
        PL_TYPE = WELSALIX3x.getConfigPara("PL_TYPE")
    End Sub

    ''' <summary>
    ''' Same as the purchase ledger button, but for the SL_TYPE setting.
    ''' </summary>
    Private Sub tsBtnSalesLedgerSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBtnSalesLedgerSetup.Click
        frmACCSalesLedger.ShowDialog()
        SL_TYPE = WELSALIX3x.getConfigPara("SL_TYPE")
    End Sub

    ''' <summary>
    ''' The button text doubles as the mode flag: "Edit Mode" means read-only; clicking it switches
    ''' to "Editing" with inverted colors and enables cell editing, which lets
    ''' treeAccList_CellValueChanged save changes.
    ''' </summary>
    Private Sub tsEditMode_Click(sender As Object, e As EventArgs) Handles tsEditMode.Click
        If tsEditMode.Text = "Edit Mode" Then
            tsEditMode.Text = "Editing"
            tsEditMode.BackColor = Color.Black
            tsEditMode.ForeColor = Color.White
            treeAccList.OptionsBehavior.Editable = True
        Else
            tsEditMode.Text = "Edit Mode"
            tsEditMode.BackColor = SystemColors.Control
            tsEditMode.ForeColor = Color.Black
            treeAccList.OptionsBehavior.Editable = False
        End If
    End Sub

    ''' <summary>
    ''' A right-click builds a new context menu with a single Show Ledger item wired to showledger.
    ''' </summary>
    Private Sub treeAccList_MouseClick(sender As Object, e As MouseEventArgs) Handles treeAccList.MouseClick
        If e.Button <> Windows.Forms.MouseButtons.Right Then
            Return
        End If

        Dim PopupMenu As New ContextMenuStrip
        Dim menuItem = PopupMenu.Items.Add("Show Ledger")
        menuItem.Tag = "Reset Columns"
        AddHandler menuItem.Click, AddressOf showledger

        PopupMenu.Show(treeAccList, e.X, e.Y)

    End Sub

    ''' <summary>
    ''' Opens a new general ledger window filtered by the focused account's uuid and type, and runs
    ''' its search before showing it.
    ''' </summary>
    Private Sub showledger()

        Dim theNode As TreeListNode = treeAccList.FocusedNode

        Dim val_code As Object = theNode.Item(0)

        Dim val_glno = theNode.Item(1)
        Dim val_special_type = theNode.Item(2)
        Dim val_open = theNode.Item(3)
        Dim val_total_cr = theNode.Item(4)
        Dim val_total_dr = theNode.Item(5)


        Dim currentItem As clsAccounting.accCode = theNode.Item(6)


        Dim form_generalledger As New frmGeneralLedger
        form_generalledger.find_glaccuuid = currentItem.glaccuuid
        form_generalledger.find_leAcctype = currentItem.acctypeid
        form_generalledger.find_now()
        form_generalledger.Show()

    End Sub

    ''' <summary>
    ''' Writes every account returned by the query below to CSV, using the same six columns that
    ''' tsImport_Click reads back.
    ''' </summary>
    Private Sub tsExport_Click(sender As Object, e As EventArgs) Handles tsExport.Click
        Dim choose As SaveFileDialog = New SaveFileDialog()
        Dim strfilename As String
        strfilename = ""
        Dim SW As System.IO.StreamWriter = Nothing

        choose.InitialDirectory = settingLoc
        choose.Filter = "CSV files (*.csv)|*.CSV"
        choose.FilterIndex = 2
        choose.RestoreDirectory = True

        If choose.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            strfilename = choose.FileName

            Dim headerLine As String
            headerLine = """Acc Code"",""Acc Type Desc"",""Description"",""Opening Balance"",""Balance"",""Parent"""
            Dim tempQuery As String

            ' For each account, the opening balance sums balance over OPENING journal rows,
            ' missing dr and cr values count as 0, and the parent's code comes from a self-join on
            ' parent_code. Grouping by uuid gives one row per account. Accounts with no
            ' datedelete, or a datedelete year below 2000, are included.
            tempQuery = "SELECT max(acctype.acctypecode) as acctypecode, max(acctype.acctypename) as acctypename, max(glacc.accdesc) as accdesc, max(glacc.GLacc) as GLacc , glacc.glaccuuid,SUM( CASE WHEN journaltype = 'OPENING' THEN GL.balance ELSE 0 END  ) AS opening_balance, SUM( coalesce( dr , 0 ) ) AS dr_sum ,  SUM( coalesce( cr , 0 ) ) AS cr_sum, coalesce(max(b.GLacc), '') as parent_glacc FROM glacc INNER JOIN acctype acctype ON glacc.acctypeid = acctype.acctypeid LEFT JOIN generalledger GL ON glacc.glaccuuid = GL.glaccuuid left join glacc b on b.glaccuuid = glacc.parent_code WHERE glacc.companyid='" + WELSALIX3x.companyid + "' AND (glacc.datedelete IS NULL or datepart(year, glacc.datedelete) < 2000) GROUP BY glacc.glaccuuid, glacc.GLacc order by glacc.GLacc"
            tempQuery = t_my_select(tempQuery)

            Dim selectCMD As SqlClient.SqlCommand = getCmd()
            selectCMD.Connection.Open()
            selectCMD.CommandText = tempQuery
            Dim objReader As SqlClient.SqlDataReader = selectCMD.ExecuteReader()
            Do While objReader.Read
                Dim tempfileData As String
                ' Balance is opening plus dr minus cr, rounded to 2 places away from zero; for
                ' example, 100 + 25.125 - 10 = 115.125 becomes 115.13. Every field is wrapped in
                ' double quotes.
                tempfileData = """" & objReader.Item("GLacc") & """," & """" & objReader.Item("acctypename") & """," & """" & objReader.Item("accdesc") & """," & """" & Math.Round(CDec(Val(objReader.Item("opening_balance").ToString)), 2, MidpointRounding.AwayFromZero) & """," & """" & Math.Round(CDec(Val((objReader.Item("opening_balance") + objReader.Item("dr_sum") - objReader.Item("cr_sum")).ToString)), 2, MidpointRounding.AwayFromZero) & """," & """" & objReader.Item("parent_glacc") & """"
                headerLine &= vbCrLf & tempfileData

            Loop
            objReader.Close()
            selectCMD.Connection.Close()

            ' The whole file is built in memory and written in one call, then opened with the
            ' program associated with .csv files.
            SW = New System.IO.StreamWriter(strfilename)

            SW.Write(headerLine)
            SW.Close()

            MsgBox("Data exported to " & strfilename)
            System.Diagnostics.Process.Start(strfilename)

        End If

    End Sub


    ''' <summary>
    ''' Imports accounts from CSV in three phases: parse the file into a table, make sure every
    ''' referenced parent code exists, then insert or update each account. A single connection stays
    ''' open for all statements.
    ''' </summary>
    Private Sub tsImport_Click(sender As Object, e As EventArgs) Handles tsImport.Click
        Dim ofd As OpenFileDialog = New OpenFileDialog()
        ofd.Filter = "CSV files (*.csv)|*.CSV"
        ofd.ShowDialog()

        ' Cancelling the dialog leaves FileName empty, which ends the import.
        If ofd.FileName = "" Then
            Exit Sub
        End If

        Dim cmmd As SqlClient.SqlCommand = getCmd()
        cmmd.Connection.Open()

        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)

        Dim counter As Integer = 1

        Dim filedata As New DataTable
        filedata.Columns.Add("acc_code")
        filedata.Columns.Add("acc_type")
        filedata.Columns.Add("acc_desc")
        filedata.Columns.Add("acc_openbl", GetType(Double))
        filedata.Columns.Add("acc_bal", GetType(Double))
        filedata.Columns.Add("acc_parent")

        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(ofd.FileName)
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(",")
            MyReader.HasFieldsEnclosedInQuotes = True

            While Not MyReader.EndOfData
                SplashScreenManager.Default.SetWaitFormDescription("Reading account code " & counter)
                Try
                    Dim currentRow As String() = MyReader.ReadFields()
                    ' Skips the header row written by tsExport_Click, recognized by its first two
                    ' captions.
                    If currentRow(0) = "Acc Code" And currentRow(1) = "Acc Type Desc" Then
                        Continue While
                    End If

                    'Acc Code,Acc Type Desc,Description,Opening Balance,Balance,Parent

                    Dim tempacc_code As String = Trim(currentRow(0))
                    Dim tempacc_type As String = Trim(currentRow(1))
                    Dim tempacc_desc As String = Trim(currentRow(2))
                    ' Thousands separators are removed before Val, so "1,234.50" becomes 1234.5;
                    ' text that does not start with a number gives 0.
                    Dim tempacc_openbl As Double = Val(Trim(currentRow(3).Replace(",", "")))
                    Dim tempacc_bal As Double = Val(Trim(currentRow(4).Replace(",", "")))
                    Dim tempacc_parent As String = Trim(currentRow(5))

                    Dim temppadded() As String = {tempacc_code, tempacc_type, tempacc_desc, tempacc_openbl, tempacc_bal, tempacc_parent}

                    filedata.Rows.Add(temppadded)

                Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException

                End Try
                ' Malformed lines are skipped without a message but still advance the counter
                ' shown in the wait form.
                counter = counter + 1
            End While
        End Using

        Dim accounting As clsAccounting = New clsAccounting(settingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        counter = 1
        Dim existingAccount As New Dictionary(Of String, String)

        ' Pass 1 resolves each distinct parent code once. When a code does not exist yet, it
        ' creates a bare placeholder account with an empty description, type id 0 and no parent.
        ' The dictionary maps each code to its uuid for pass 2.
        For Each ori_row As DataRow In filedata.Rows
            SplashScreenManager.Default.SetWaitFormDescription("Checking parent account code " & counter & " of " & filedata.Rows.Count.ToString)

            Dim parent_code As String = ori_row.Item("acc_parent")

            If parent_code <> "" AndAlso existingAccount.ContainsKey(parent_code) = False Then
                Dim guid_result As String = accounting.getGLAccuuid(parent_code)

                If guid_result = "" Then
                    Dim newguid As String = Guid.NewGuid.ToString
                    guid_result = newguid
                    Dim query_commad As String = "INSERT INTO glacc(glaccuuid, companyid, GLacc, accdesc, acctypeid, insertby, parent_code, status, offline) values ('" & guid_result & "', '" & WELSALIX3x.companyid & "', @GLacc, '', '0', '" & WELSALIX3x.currentAdminID & "', '', 'ACTIVE', '1');"
                    cmmd.CommandText = query_commad
                    cmmd.Parameters.Clear()
                    cmmd.Parameters.AddWithValue("@GLacc", parent_code)
                    cmmd.ExecuteNonQuery()
                End If

                ' The code is recorded whether it was found or created, so later rows with the
                ' same parent skip the lookup.
                existingAccount.Add(parent_code, guid_result)
            End If
            counter = counter + 1

        Next

        counter = 1
        ' Pass 2 runs only after every parent is known, so a row may come before or after its
        ' parent's own row. A placeholder created in pass 1 is found here by getGLAccuuid when its
        ' own row appears, and it is updated with the real description, type and parent.
        For Each ori_row As DataRow In filedata.Rows

            SplashScreenManager.Default.SetWaitFormDescription("Importing account code " & counter & " of " & filedata.Rows.Count.ToString)

            Dim acc_code As String = ori_row.Item("acc_code")
            Dim acc_type As String = ori_row.Item("acc_type")
            Dim acc_desc As String = ori_row.Item("acc_desc")
            Dim acc_openbl As Double = ori_row.Item("acc_openbl")
            Dim acc_bal As Double = ori_row.Item("acc_bal")
            Dim acc_parent As String = ori_row.Item("acc_parent")

            Dim parent_guid As String = ""

            ' After pass 1, every non-empty parent code is in the dictionary; an empty parent
            ' leaves parent_guid empty, so the account becomes top-level.
            If acc_parent <> "" AndAlso existingAccount.ContainsKey(acc_parent) = True Then
                parent_guid = existingAccount(acc_parent)
            End If


            ' Rows with an empty code are counted but not imported.
            If acc_code <> "" Then
                Dim guid_result As String = accounting.getGLAccuuid(acc_code)

                If guid_result = "" Then
                    Dim newguid As String = Guid.NewGuid.ToString
                    guid_result = newguid
                    Dim query_commad As String = "INSERT INTO glacc(glaccuuid, companyid, GLacc, accdesc, acctypeid, insertby, parent_code, status, offline) values ('" & guid_result & "', '" & WELSALIX3x.companyid & "', @GLacc, @accdesc, @acctypeid, '" & WELSALIX3x.currentAdminID & "', @parent_code, 'ACTIVE', '1');"
                    cmmd.CommandText = query_commad
                    cmmd.Parameters.Clear()
                    cmmd.Parameters.AddWithValue("@GLacc", acc_code)
                    cmmd.Parameters.AddWithValue("@accdesc", "" & acc_desc)
                    ' The type column holds the type's description text, which getAccTypeID
                    ' converts to an id.
                    cmmd.Parameters.AddWithValue("@acctypeid", "" & accounting.getAccTypeID(acc_type))
                    cmmd.Parameters.AddWithValue("@parent_code", "" & parent_guid)
                    cmmd.ExecuteNonQuery()

                    ' A new account also gets one OPENING general ledger row with the file's
                    ' opening balance, the kind of row that the export sums as its opening
                    ' balance.
                    query_commad = "INSERT INTO generalledger(gluuid, companyid, balance, glaccuuid, description, journaltype, refdate, inserton, insertby, offline) values ('" & Guid.NewGuid.ToString & "', '" & WELSALIX3x.companyid & "', '" & acc_openbl.ToString & "', '" & guid_result & "', 'Opening Balance', 'OPENING', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.currentAdminID & "', '1');"
                    cmmd.CommandText = query_commad
                    cmmd.Parameters.Clear()
                    cmmd.ExecuteNonQuery()
                Else

                    ' For an existing account, the description, type and parent are overwritten
                    ' and the status is set to ACTIVE; its code and general ledger rows are left
                    ' as they are.
                    Dim query_commad As String = "update glacc set accdesc = @accdesc, acctypeid = @acctypeid, parent_code = @parent_code, status = 'ACTIVE', offline = '2' where glaccuuid = @glaccuuid and companyid = '" & WELSALIX3x.companyid & "';"
                    cmmd.CommandText = query_commad
                    cmmd.Parameters.Clear()
                    cmmd.Parameters.AddWithValue("@accdesc", "" & acc_desc)
                    cmmd.Parameters.AddWithValue("@acctypeid", "" & accounting.getAccTypeID(acc_type))
                    cmmd.Parameters.AddWithValue("@parent_code", "" & parent_guid)
                    cmmd.Parameters.AddWithValue("@glaccuuid", "" & guid_result)
                    cmmd.ExecuteNonQuery()
                End If


            End If
            counter = counter + 1

        Next
        SplashScreenManager.CloseForm(False)

        cmmd.Connection.Close()

        Dim msg As New frmTopMsgBox
        ' counter - 1 equals the number of parsed rows, including rows skipped for an empty code.
        msg.showMsg((counter - 1) & " account code imported.", True, "Ok", True, "", False, "", False, 1300, False, True)

    End Sub

    ''' <summary>
    ''' Background thread body for Load and Refresh: only the account type table is loaded here, and
    ''' clearing the flag lets Timer1_Tick bind it.
    ''' </summary>
    Private Sub initilizeAccTree()
        splashMessageGlobal = "Caching data..."
        populateAccType_GC()
        loadingAccTree = False
    End Sub

    ''' <summary>
    ''' Runs on the UI thread and polls the flag set by background threads. While loading, it copies
    ''' splashMessageGlobal into the wait form. Once the flag is False, it stops the timer and sets
    ''' the flag again so that binding cannot start another load through FocusedRowChanged. It then
    ''' binds both controls, clears the flag and closes the wait form.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If loadingAccTree = False Then
            Timer1.Stop()
            loadingAccTree = True

            gcAccType.DataSource = accTypeDTGlobal
            ' Only the type name column stays visible, captioned Type.
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvAccType.Columns
                col.Visible = False
                Select Case col.FieldName
                    ' Note: remain column.
                    Case "acctypename"
                        col.Caption = "Type"
                        col.Visible = True
                End Select
            Next

            ' Shows the six value columns and hides tag, mainkey and parentkey; the key and parent
            ' field names turn the flat rows into the hierarchy.
            treeAccList.DataSource = treeListdt
            For Each col As DevExpress.XtraTreeList.Columns.TreeListColumn In treeAccList.Columns
                col.Visible = False
                Select Case col.FieldName
                    ' Note: remain column.
                    Case "Description"
                        col.Visible = True
                        col.Caption = "Description"
                    Case "Code"
                        col.Visible = True
                        col.Caption = "Code"
                    Case "Special_Type"
                        col.Visible = True
                        col.Caption = "Special Type"
                    Case "Opening"
                        col.Visible = True
                        col.Caption = "Opening"
                    Case "Total_CR"
                        col.Visible = True
                        col.Caption = "Total CR"
                    Case "Total_DR"
                        col.Visible = True
                        col.Caption = "Total DR"
                End Select
            Next
            treeAccList.KeyFieldName = "mainkey"
            treeAccList.ParentFieldName = "parentkey"
            loadingAccTree = False
            SplashScreenManager.CloseForm(False)

        Else
            SplashScreenManager.Default.SetWaitFormDescription(splashMessageGlobal)

        End If
    End Sub
End Class
