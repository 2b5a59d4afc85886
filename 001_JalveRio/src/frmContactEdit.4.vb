' Runs the contact editing form's startup, the introducer (upline) tree, the credit history grid
' and the employee assignment grids. On load it adds per-form DataTables to the shared dataset and
' fills credit history and the group-permission combo. It then either builds the tree and selects
' the current contact, or shows the contact directly. The tree is built in two stages:
' populateTreeUpline flattens contacts into an ordered string list whose leading "+" count gives
' the depth, and populateTreeContact turns that list into TreeNodes. Selecting a node changes
' customeruuid and refreshes the views, while dragging a node reparents it and saves the new
' upline.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors.Controls
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.FileIO
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports DevExpress.Data
Imports DevExpress.XtraSplashScreen

Partial Public Class frmContactEdit
    Inherits System.Windows.Forms.Form

#Region "Form Related"

    Private Sub frmContactEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost

        Me.Text = Me.Text & setVersionName(Me.Text)

        If expired Then
            SMSEmailToolStripMenuItem.Visible = False
        End If

        If pos_global_local Then
            tsReadFromMyCard.Visible = False
        End If

        ' Each field always gets a fresh DataTable, but it joins Welsalix3xDataSet only when no
        ' table of that name is already there, so reopening the form does not try to add a second
        ' table with the same name.
        servHistDT = New DataTable("servHist")
        If Not Welsalix3xDataSet.Tables.Contains("servHist") Then
            Welsalix3xDataSet.Tables.Add(servHistDT)
        End If

        agingDT = New DataTable("aging")
        If Not Welsalix3xDataSet.Tables.Contains("aging") Then
            Welsalix3xDataSet.Tables.Add(agingDT)
        End If

        voucherDT = New DataTable("voucher")
        If Not Welsalix3xDataSet.Tables.Contains("voucher") Then
            Welsalix3xDataSet.Tables.Add(voucherDT)
        End If

        altContactDT = New DataTable("altContact")
        If Not Welsalix3xDataSet.Tables.Contains("altContact") Then
            Welsalix3xDataSet.Tables.Add(altContactDT)
        End If

        educationDT = New DataTable("education")
        If Not Welsalix3xDataSet.Tables.Contains("education") Then
            Welsalix3xDataSet.Tables.Add(educationDT)
        End If

        cdrDT = New DataTable("cdr")
        If Not Welsalix3xDataSet.Tables.Contains("cdr") Then
            Welsalix3xDataSet.Tables.Add(cdrDT)
        End If

        servHistTaskDT = New DataTable("servHistTask")
        If Not Welsalix3xDataSet.Tables.Contains("servHistTask") Then
            Welsalix3xDataSet.Tables.Add(servHistTaskDT)
        End If

        appointmentDT = New DataTable("events")
        If Not Welsalix3xDataSet.Tables.Contains("appointment") Then
            Welsalix3xDataSet.Tables.Add(appointmentDT)
        End If

        petDT = New DataTable("pet")
        If Not Welsalix3xDataSet.Tables.Contains("pet") Then
            Welsalix3xDataSet.Tables.Add(petDT)
        End If

        ' Runs before the tree selection below, so the credits grid first shows whatever
        ' customeruuid holds when the form opens.
        populatePrepaidHist()

        Dim dt As New DataTable
        Dim sql = "Select g.grouptitle, g.grouppermissionid From grouppermission g where companyid=" & WELSALIX3x.companyid
        Dim adp As Data.SqlClient.SqlDataAdapter

        adp = getAdp(sql)
        adp.Fill(dt)
        fillingMemGP = True
        cboGrpPerm.DataSource = dt
        cboGrpPerm.DisplayMember = "grouptitle"
        cboGrpPerm.ValueMember = "grouppermissionid"
        ' Clears the selection the binding makes automatically, so the combo stays empty unless
        ' the configured default below matches an entry.
        cboGrpPerm.SelectedIndex = -1
        cboGrpPerm.AutoCompleteSource = AutoCompleteSource.ListItems
        ' A failure while reading or applying the defaultMemGP setting is swallowed, and the combo
        ' is left unselected.
        Try
            cboGrpPerm.SelectedValue = WELSALIX3x.getConfigPara("defaultMemGP")
        Catch ex As Exception

        End Try
        fillingMemGP = False

        If WELSALIXAdmin3x.varShowIntroducerTree Then
            SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
            SplashScreenManager.Default.SetWaitFormDescription("Loading contacts tree...")

            Dim c As New clsContact3x

            ' custArr holds every contact, and both tree-building stages read it: the first for
            ' upline links, the second to attach each node's contact as its Tag.
            custArr = c.getContacts

            treePreload = populateTreeUpline(custArr)

            populateTreeContact()

            ' Checks each root node first, then searches its subtree depth-first with
            ' scanChildNodes. Setting SelectedNode raises AfterSelect, which loads the matched
            ' contact.
            For Each nd As TreeNode In treeContact.Nodes
                Dim ct As clsContact3x.contact = CType(nd.Tag, clsContact3x.contact)

                If ct.customeruuid = customeruuid Then
                    nd.EnsureVisible()
                    treeContact.SelectedNode = nd
                    Exit For
                End If

                If scanChildNodes(nd) Then
                    Exit For
                End If
            Next

            ' No node matched the current customeruuid, so the contact is shown without going
            ' through AfterSelect.
            If treeContact.SelectedNode Is Nothing Then
                displayContact()
            End If

            SplashScreenManager.CloseForm(False)
        Else
            displayContact()
            ' With the tree turned off, the left panel that holds it is hidden.
            scLeft.Panel1Collapsed = True
        End If

    End Sub

    ''' <summary>
    ''' Depth-first search for the node whose contact has the current customeruuid. Each node with
    ''' children is expanded on the way down and collapsed again if its subtree has no match, so
    ''' only the path to the match stays open. Returns True as soon as a match is selected, which
    ''' ends every enclosing loop.
    ''' </summary>
    Private Function scanChildNodes(ByVal nd As TreeNode) As Boolean

        If nd.GetNodeCount(False) > 0 Then
            nd.Expand()

            For Each cnd As TreeNode In nd.Nodes
                Dim ct2 As clsContact3x.contact = CType(cnd.Tag, clsContact3x.contact)

                If ct2.customeruuid = customeruuid Then
                    cnd.EnsureVisible()
                    treeContact.SelectedNode = cnd
                    Return True
                End If

                If scanChildNodes(cnd) Then
                    Return True
                End If
            Next

            nd.Collapse()
        End If

        Return False
    End Function

    ''' <summary>
    ''' Builds TreeNodes from treePreload, where the number of "+" signs in front of "uuid;name" is
    ''' the depth. parnt follows the node that should receive the next entry. Example list "A;Ann",
    ''' "+B;Bob", "++C;Cy", "+D;Dee": A becomes a root and parnt=A; B goes under A and parnt=B; C
    ''' goes under B and parnt steps up to A; D goes under A.
    ''' </summary>
    Private Sub populateTreeContact()
        treeContact.Nodes.Clear()
        treeContact.ImageList = imgCat
        treeContact.SelectedImageIndex = 2

        Dim parnt As TreeNode = Nothing
        Dim strSplit, strParts() As String
        Dim upline As String
        Dim parentLevel As Integer

        For i As Integer = 0 To treePreload.Count - 1
            SplashScreenManager.Default.SetWaitFormDescription("Finalizing contacts tree " & i + 1 & "/" & treePreload.Count & "...")

            strSplit = treePreload(i)

            ' Splitting on "+" gives depth+1 parts, so "++C;Cy" gives 3 parts and a root entry
            ' gives 1. The markers are then stripped to leave "uuid;name".
            strParts = strSplit.Split("+")
            strSplit = strSplit.Replace("+", "")

            Dim nd As New TreeNode
            Dim sp() As String = strSplit.Split(";")

            nd.Name = sp(0)
            nd.Text = sp(1)
            nd.ImageIndex = 1
            nd.SelectedImageIndex = 2

            For Each ct2 As clsContact3x.contact In custArr
                If ct2.customeruuid = sp(0) Then
                    nd.Tag = ct2
                    Exit For
                End If
            Next

            ' Contacts whose member_status is not "Active" are shown in gray.
            For Each ctc As clsContact3x.contact In custArr
                If ctc.customeruuid = nd.Name Then
                    If ctc.member_status = "Active" Then

                    Else
                        nd.ForeColor = Color.Gray
                    End If
                    Exit For
                End If
            Next

            If strParts.Count = 1 Then
                treeContact.Nodes.Add(nd)
            Else
                parnt.Nodes.Add(nd)
                If nd.Parent IsNot Nothing Then
                    Dim p As TreeNode = nd.Parent
                    ' The parent's Name has already been extended the same way, so nested names
                    ' become paths such as "A_B_C". The tree search matches on Tag, not Name.
                    nd.Name = nd.Parent.Name & "_" & nd.Name
                End If
            End If

            ' Compares the next entry's depth with this one. If deeper, this node becomes the
            ' parent. If shallower, parnt moves up one level. If equal, parnt stays the same.
            If i < treePreload.Count - 1 Then
                upline = treePreload(i + 1)
                parentLevel = upline.Split("+").Count

                If parentLevel > strParts.Count Then
                    parnt = nd
                ElseIf parentLevel < strParts.Count Then
                    parnt = parnt.Parent
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Flattens contacts into an ordered list of "+"-prefixed "uuid;name" strings, with each child
    ''' placed right after its parent. It makes up to 21 passes so that children listed before their
    ''' parent in custArr are placed on a later pass. Example: parent "A;Ann" gives child "+B;Bob",
    ''' and "+B;Bob" gives "++C;Cy".
    ''' </summary>
    Public Function populateTreeUpline(ByVal custArr As ArrayList) As ArrayList
        Dim upline As String
        Dim strSplit, thisVal, upperStr As String
        Dim strParts() As String
        Dim brk, brk2, processed As Boolean

        Dim treeG As New ArrayList
        Dim match As Boolean
        Dim idxUpper As Integer

        For loopX = 0 To 20

            ' match records whether any contact was attached under a parent in this pass.
            ' processed records whether any contact was still unplaced at the start of its check.
            match = False
            processed = False

            SplashScreenManager.Default.SetWaitFormDescription("Loading contacts tree level " & loopX + 1 & "...")

            Dim jj As Integer = 0

            For Each ctc As clsContact3x.contact In custArr

                jj += 1

                SplashScreenManager.Default.SetWaitFormDescription("Loading contacts tree level " & loopX + 1 & " - " & ctc.comname_unicode & "(" & jj + 1 & "/" & custArr.Count & ")...")

                Dim cusID As String = ctc.customeruuid
                Dim cusName As String = ctc.name
                Dim code As String = ""
                upline = ctc.uplineuuid


                brk = False
                brk2 = False
                ' A contact counts as already placed when an entry equals its "uuid;name" once the
                ' "+" markers are removed.
                For Each s As String In treeG


                    strSplit = s.Replace("+", "")

                    If strSplit = cusID & ";" & cusName Then

                        brk = True
                        Exit For
                    End If
                Next

                If brk Then

                Else
                    ' Finds the first entry whose uuid equals this contact's uplineuuid.
                    For ii As Integer = 0 To treeG.Count - 1
                        thisVal = treeG(ii)
                        strSplit = thisVal.Replace("+", "")
                        strParts = strSplit.Split(";")
                        If strParts(0) = upline Then


                            brk2 = True
                            upperStr = thisVal
                            idxUpper = ii
                            Exit For
                        End If
                    Next

                    If brk2 Then
                        ' Copies the parent's prefix up to and including its last "+", then adds
                        ' one more. A root parent has no "+", so its child gets a single "+".
                        Dim lastIdx As Integer = upperStr.LastIndexOf("+")
                        Dim PreStr As String = ""
                        If lastIdx > -1 Then
                            PreStr = upperStr.Substring(0, lastIdx + 1)
                        End If

                        Dim strNew As String = PreStr & "+" & cusID & ";" & cusName
                        ' Inserts directly after the parent, so among siblings placed this way,
                        ' the one placed later comes before earlier ones.
                        treeG.Insert(idxUpper + 1, strNew)
                        match = True
                    Else
                        ' Only contacts with an empty upline become roots. A contact whose upline
                        ' is not found yet waits for a later pass.
                        If upline = "" Then

                            Dim strNew As String = cusID & ";" & cusName
                            treeG.Add(strNew)
                        End If
                    End If

                    processed = True
                End If
            Next

            ' Stops once every contact was already placed at the start of this pass.
            If processed = False Then
                Exit For
            End If

            ' After the first pass, a pass that attaches nothing cannot change later passes, so
            ' the loop ends. Contacts whose upline never appears stay out of the tree.
            If match = False And loopX > 0 Then
                Exit For
            End If

        Next

        Return treeG
    End Function

    Private Sub treeContact_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeContact.AfterSelect
        If treeContact.SelectedNode IsNot Nothing Then
            ' Unbinding each grid and clearing its columns makes the next binding rebuild the
            ' columns from the new contact's data.
            gcAltContact.DataSource = Nothing
            gvAltContact.Columns.Clear()
            gcEducation.DataSource = Nothing
            gvEducation.Columns.Clear()
            gcVoucher.DataSource = Nothing
            gvVoucher.Columns.Clear()
            gcAppointment.DataSource = Nothing
            gvAppointment.Columns.Clear()

            gcAssignTo.DataSource = Nothing
            gvAssignTo.Columns.Clear()

            gcMembership.DataSource = Nothing
            gvMembership.Columns.Clear()

            ' Runs before customeruuid changes below, so it works with the contact that is being
            ' left.
            syncServiceHist()
            gcServHist.DataSource = Nothing
            gvServHist.Columns.Clear()

            Dim ct As clsContact3x.contact = CType(treeContact.SelectedNode.Tag, Global.JalveRio.clsContact3x.contact)
            customeruuid = ct.customeruuid
            displayContact()
            ' If the credits tab is already open, its history is reloaded here; otherwise the form
            ' switches to that tab instead of reloading.
            If tcBottom.SelectedTab.Name = "tCredits" Then
                populatePrepaidHist()
            Else

                tcBottom.SelectTab("tCredits")
            End If
        End If
    End Sub

    Private Sub treeContact_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles treeContact.DragDrop
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False) Then
            Dim t As TreeView = CType(sender, TreeView)

            ' ******
            ' Retrieve screen coordinates.
            ' ******
            Dim screenPoint As New Point(e.X, e.Y)

            ' ******
            ' Convert screen to client coordinates for the call to GetNodeAt--
            ' the TreeView.GetNodeAt method takes client coordinates.
            ' ******
            Dim clientPoint As Point = t.PointToClient(screenPoint)

            ' ******
            ' Retrieve the node at the drop location.
            ' ******
            Dim targetNode As TreeNode = CType(sender, TreeView).GetNodeAt(clientPoint)

            ' ******
            ' Retrieve the node that was dragged.
            ' ******
            Dim draggedNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)

            ' The dragged node's Tag holds the contact whose upline is being changed.
            Dim ctc As clsContact3x.contact = CType(draggedNode.Tag, Global.JalveRio.clsContact3x.contact)

            Dim tg As String = ""
            If targetNode Is Nothing Then
                tg = "root"
            Else
                tg = targetNode.Text
            End If

            Dim r As MsgBoxResult = MsgBox("Put " & draggedNode.Text & " under " & tg & " ?", vbOKCancel, "Change Parent")

            If r = vbCancel Then
                Exit Sub
            End If

            ' Dropping on empty space makes the contact a root. An empty upline string is saved,
            ' which matches what populateTreeUpline treats as a root.
            If targetNode Is Nothing Then
                ' Clone copies the node and its subtree, so the dragged contact's descendants move
                ' with it before the original node is removed.
                sender.Nodes.Add(draggedNode.Clone())

                Dim uplineid As String = ""

                Dim newCon As New clsContact3x
                newCon.updateUpline(uplineid, ctc.customeruuid)
                draggedNode.Remove()
            Else

                Dim targetCon As clsContact3x.contact = CType(targetNode.Tag, Global.JalveRio.clsContact3x.contact)


                targetNode.Nodes.Add(draggedNode.Clone())
                targetNode.Expand()

                ' The target node's contact becomes the new upline of the dragged contact.
                Dim uplineid As String = targetCon.customeruuid

                Dim newCon As New clsContact3x

                newCon.updateUpline(uplineid, ctc.customeruuid)

                draggedNode.Remove()
            End If

        End If
    End Sub

    Private Sub treeContact_DragEnter(sender As Object, e As DragEventArgs) Handles treeContact.DragEnter
        ' Every drag over the tree is accepted as a move. The check for a valid target happens in
        ' DragDrop.
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub treeContact_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles treeContact.ItemDrag
        ' Set the drag node and initiate the DragDrop
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub


#End Region

    ''' <summary>
    ''' Loads the current customeruuid's credit transactions, newest first. adjustby falls back to
    ''' 'System' when no admin row joins on giver_uuid. Single quotes in the ids are doubled before
    ''' being placed in the SQL text.
    ''' </summary>
    Private Sub populatePrepaidHist()
        Dim dt As New DataTable
        Dim sql = "select cct.credit, i.itemcode, cct.insertdate, cct.transtype, COALESCE(username,'System') as adjustby,  p.transno, " &
                 "cct.remark " &
                 "from cust_credit_trans cct " &
                 "left join pos p on p.posuuid = cct.refuuid " &
                 "left join inventoryitem i on i.itemuuid = cct.itemuuid " &
                 "left join admin a on a.adminuuid = cct.giver_uuid " &
                 "where cct.companyid = '" & Replace(WELSALIX3x.companyid, "'", "''") & "' and cct.customeruuid = '" & Replace(customeruuid, "'", "''") & "' " &
                 "order by cct.insertdate desc;"
        Dim adp As Data.SqlClient.SqlDataAdapter

        adp = getAdp(sql)
        adp.Fill(dt)
        dt.TableName = "admin"
        gcCredits.DataSource = dt
        gcCredits.RefreshDataSource()
        gcCredits.UseEmbeddedNavigator = False

        gvCredits.RefreshData()

        With gvCredits
            .OptionsBehavior.Editable = False
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Credits"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
        End With

        Dim col As GridColumn

        ' Every column starts hidden and out of the customization form, and only the listed fields
        ' are shown again with captions.
        For Each col In gvCredits.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "credit"
                    col.Visible = True
                    col.Caption = "Credit"
                    col.Summary.Clear()
                    ' Adds a footer sum, so the grid shows the credit total of the listed
                    ' transactions.
                    col.Summary.Add(DevExpress.Data.SummaryItemType.Sum)
                Case "itemcode"
                    col.Visible = True
                    col.Caption = "Itemcode"
                Case "insertdate"
                    col.Visible = True
                    col.Caption = "Date"
                Case "transtype"
                    col.Visible = True
                    col.Caption = "Type"
                Case "transno"
                    col.Visible = True
                    col.Caption = "Reference"
                Case "remark"
                    col.Visible = True
                    col.Caption = "Remark"
            End Select
        Next
    End Sub

    'AssignTo
    Private Sub includeAdmin()
        ' Moves each selected employee into the assign-to table, recording the current admin as
        ' insertby, then removes the assigned people from the employee list.
        Dim dt As DataTable = gcEmployee.DataSource
        Dim idx As Integer
        Dim drEmp, drAss As DataRow
        Dim dtAss As DataTable

        ' Employee rows are removed only after this loop, in excludeAdmin, so the selected row
        ' handles stay valid while rows are added.
        For Each idx In gvEmployee.GetSelectedRows
            drEmp = gvEmployee.GetDataRow(idx)

            dtAss = gcAssignTo.DataSource
            drAss = dtAss.NewRow
            drAss("adminuuid") = drEmp("adminuuid")
            drAss("insertby") = WELSALIX3x.currentAdminID
            dtAss.Rows.Add(drAss)
        Next

        excludeAdmin()
    End Sub

    ''' <summary>
    ''' Removes from the employee table every employee who already has a live row in the assign-to
    ''' table. Both grids must already be bound to DataTables. RemoveAt detaches the employee row
    ''' instead of marking it deleted.
    ''' </summary>
    Private Sub excludeAdmin()
        Dim dtAssignTo As DataTable = gcAssignTo.DataSource
        Dim drEmp As DataRow
        For Each drAss As DataRow In dtAssignTo.Rows
            ' Reading a field of a deleted DataRow throws, so deleted assignments are skipped.
            If drAss.RowState = DataRowState.Deleted Then

            Else
                Dim dtEmp As DataTable = gcEmployee.DataSource
                For i As Integer = 0 To dtEmp.Rows.Count - 1
                    drEmp = dtEmp.Rows(i)
                    ' If either adminuuid is DBNull, the search for this assignment stops without
                    ' removing anything.
                    If IsDBNull(drAss("adminuuid")) Or IsDBNull(drEmp("adminuuid")) Then
                        Exit For
                    End If

                    If drAss("adminuuid") = drEmp("adminuuid") Then
                        ' Only the first matching row is removed, and the loop ends at once, so
                        ' the shifted indexes are never used.
                        dtEmp.Rows.RemoveAt(i)
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads the company's employees whose offline value is null or not 3, sorted by username, into
    ''' a read-only grid that shows four columns.
    ''' </summary>
    Private Sub populateAdmin()
        Dim dt As New DataTable
        Dim sql = "Select a.username, a.admin_id, a.company_id, a.fullname, a.departmentuuid, a.sectionuuid, a.employee_type_uuid, d.department_desc,s.section_desc, a.adminuuid " &
                 "From admin a " &
                 "Left Join department d On d.departmentuuid = a.departmentuuid " &
                 "Left Join section s On s.sectionuuid = a.sectionuuid " &
                 "where a.company_id='" & Replace(WELSALIX3x.companyid, "'", "''") & "' and (a.offline!=3 or a.offline is null) order by a.username;"
        Dim adp As Data.SqlClient.SqlDataAdapter

        adp = getAdp(sql)
        adp.Fill(dt)
        dt.TableName = "admin"
        gcEmployee.DataSource = dt
        gcEmployee.RefreshDataSource()
        gcEmployee.UseEmbeddedNavigator = False

        gvEmployee.RefreshData()

        With gvEmployee
            .OptionsBehavior.Editable = False
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Employees"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
        End With

        Dim col As GridColumn

        For Each col In gvEmployee.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "username"
                    col.Visible = True
                    col.Caption = "Username"
                Case "fullname"
                    col.Visible = True
                    col.Caption = "Fullname"
                Case "department_desc"
                    col.Visible = True
                    col.Caption = "Department"
                Case "section_desc"
                    col.Visible = True
                    col.Caption = "Section"

            End Select
        Next

        ' Removes employees who are already in the assign-to grid, so each person appears in only
        ' one of the two lists. This expects gcAssignTo to be bound first.
        excludeAdmin()
    End Sub

End Class
