' Keeps this contact form's layout across sessions and prepares its data on opening. Window state,
' size and SplitContainer1's splitter distance are saved to the frm_setting row keyed by the form
' name on closing and read back on loading. Load also registers empty named tables in
' Welsalix3xDataSet, calls populatePrepaidHist and fills the group permission combo.
' loadContactTree builds treeContactList from dtContact, and populateTreeChild recursively nests
' each contact under the contact named in its uplineuuid.
Imports JalveRio.SharedFunc
Imports System.Threading
Imports JalveRio.EmailModule
Imports System
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Partial Public Class frmContactEdit4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the current window state, size and splitter distance, updating this form's frm_setting
    ''' row when one exists and inserting one otherwise.
    ''' </summary>
    Private Sub frmContactEdit4x_FormClosing(ByVal sender As Object, _
                                                ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim cmdsave1, cmdload1 As SqlClient.SqlCommand
        Dim dr1 As SqlClient.SqlDataReader
        Dim frmstate As Integer
        Dim frm_name1 As String

        cmdsave1 = DB.getlzcmd()
        cmdsave1.Connection.Open()

        frm_name1 = "frmContactEdit4x"
        ' cmdload1 and cmdsave1 are the same command object, so the reader must be closed before
        ' the command text is reused for the write.
        cmdload1 = cmdsave1

        cmdload1.CommandText = "Select windows_state from frm_setting where frm_name='" & frm_name1 & "'"
        dr1 = cmdload1.ExecuteReader
        ' A matching row means settings were saved before, so they are updated in place; dr1 is
        ' closed first because a SqlClient connection cannot run another command while a reader is
        ' open on it.
        If dr1.Read Then
            frmstate = CType(dr1("windows_state"), Integer)
            dr1.Close()

            cmdsave1.CommandText = "update frm_setting set windows_state='" & WindowState & _
                "',spliter1='" & SplitContainer1.SplitterDistance.ToString & _
                "', frm_width='" & Me.Width & _
                "', frm_height ='" & Me.Height & _
                "' where frm_name='" & frm_name1 & "'"
            cmdsave1.ExecuteNonQuery()

        Else
            dr1.Close()
            ' With no row yet, a new one is inserted with the same four values, so the next Load
            ' finds settings to restore.
            cmdsave1.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, " & _
                "spliter1) values" & _
                " ('" & _
                    frm_name1 & "','" & WindowState & _
                    "','" & Me.Width & _
                    "','" & Me.Height & _
                    "','" & SplitContainer1.SplitterDistance.ToString & "')"

            cmdsave1.ExecuteNonQuery()
        End If

        cmdsave1.Connection.Close()

    End Sub

    ''' <summary>
    ''' Restores the saved layout and hides tsReadFromMyCard when pos_global_local is set. It then
    ''' registers the working tables, loads prepaid history and sets up the group permission combo.
    ''' </summary>
    Private Sub frmContactEdit4x_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text + setVersionName(Me.Text)

        Dim cmdsave, cmdload As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim frmstate As Integer
        Dim frm_name1 As String
        Dim sqlstr As String
        Dim adp As SqlClient.SqlDataAdapter

        cmdsave = DB.getlzcmd()
        cmdsave.Connection.Open()

        frm_name1 = "frmContactEdit4x"

        cmdload = cmdsave
        cmdload.CommandText = "Select windows_state, frm_width, frm_height, " & _
            "spliter1, spliter2 from frm_setting where frm_name='" & frm_name1 & "'"
        dr = cmdload.ExecuteReader
        If dr.Read Then

            frmstate = CType(dr("windows_state"), Integer)
            Me.WindowState = frmstate
            Me.Width = CType(dr("frm_width"), Integer)
            Me.Height = CType(dr("frm_height"), Integer)

            ' Val turns an empty or non-numeric stored value into 0, so the splitter keeps its
            ' designer position unless a positive distance was saved; "250" sets 250, while ""
            ' leaves it as it is.
            If Val(dr("spliter1").ToString) > 0 Then
                Me.SplitContainer1.SplitterDistance = Val(dr("spliter1"))
            End If

        End If
        dr.Close()

        cmdsave.Connection.Close()

        If pos_global_local Then
            tsReadFromMyCard.Visible = False
        End If
        'populate ServiceHistory table
        servHistDT = New DataTable("servHist")
        ' Each table field gets a fresh empty instance, but it is added to the dataset only when
        ' no table of that name is present, so a repeated Load does not hit a duplicate-name
        ' error.
        If Not Welsalix3xDataSet.Tables.Contains("servHist") Then
            Welsalix3xDataSet.Tables.Add(servHistDT)
        End If

        'Populate aging table
        agingDT = New DataTable("aging")
        If Not Welsalix3xDataSet.Tables.Contains("aging") Then
            Welsalix3xDataSet.Tables.Add(agingDT)
        End If

        'Populate voucher table
        voucherDT = New DataTable("voucher")
        If Not Welsalix3xDataSet.Tables.Contains("voucher") Then
            Welsalix3xDataSet.Tables.Add(voucherDT)
        End If


        'Populate altContact table
        altContactDT = New DataTable("altContact")
        If Not Welsalix3xDataSet.Tables.Contains("altContact") Then
            Welsalix3xDataSet.Tables.Add(altContactDT)
        End If


        'Populate education table
        educationDT = New DataTable("education")
        If Not Welsalix3xDataSet.Tables.Contains("education") Then
            Welsalix3xDataSet.Tables.Add(educationDT)
        End If

        'Populate cdr table
        cdrDT = New DataTable("cdr")
        If Not Welsalix3xDataSet.Tables.Contains("cdr") Then
            Welsalix3xDataSet.Tables.Add(cdrDT)
        End If

        'Populate servHistTask table
        servHistTaskDT = New DataTable("servHistTask")
        If Not Welsalix3xDataSet.Tables.Contains("servHistTask") Then
            Welsalix3xDataSet.Tables.Add(servHistTaskDT)
        End If

        'Populate event table
        appointmentDT = New DataTable("events")
        If Not Welsalix3xDataSet.Tables.Contains("appointment") Then
            Welsalix3xDataSet.Tables.Add(appointmentDT)
        End If

        'Populate pet table
        petDT = New DataTable("pet")
        If Not Welsalix3xDataSet.Tables.Contains("pet") Then
            Welsalix3xDataSet.Tables.Add(petDT)
        End If

        populatePrepaidHist()

        Dim grpPermDT As New DataTable
        sqlstr = "Select g.grouptitle, g.grouppermissionid From grouppermission g where companyid=" & WELSALIX3x.companyid
        adp = getAdp(sqlstr)
        adp.Fill(grpPermDT)

        cboGrpPerm.DataSource = grpPermDT
        cboGrpPerm.DisplayMember = "grouptitle"
        cboGrpPerm.ValueMember = "grouppermissionid"
        ' Clearing the selection leaves the combo blank unless the configured default below
        ' matches an item.
        cboGrpPerm.SelectedIndex = -1
        cboGrpPerm.AutoCompleteSource = AutoCompleteSource.ListItems
        ' The default comes from the defaultMemGP configuration value; any exception while
        ' applying it is swallowed, leaving the combo unselected.
        Try
            cboGrpPerm.SelectedValue = WELSALIX3x.getConfigPara("defaultMemGP")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the tree from a fresh dtContact. Root nodes are contacts whose uplineuuid is empty
    ''' or null, sorted by comname, and each root gets its downline from populateTreeChild.
    ''' </summary>
    Sub loadContactTree()
        Dim dr As DataRow()
        Dim treeColComname, treeColId, treeColPhone As TreeListColumn
        Dim i As Integer
        Dim contact As New clsContact3x
        dtContact = contact.getContacts_dt

        ' BeginUpdate and EndUpdate wrap the rebuild so the tree redraws once, after all nodes and
        ' columns are in place.
        treeContactList.BeginUpdate()
        treeContactList.Nodes.Clear()
        treeContactList.Columns.Clear()

        treeContactList.OptionsBehavior.Editable = False

        treeColComname = treeContactList.Columns.Add()
        treeColComname.Caption = "Name"
        treeColComname.Name = "comname"
        treeColComname.VisibleIndex = 0


        treeColPhone = treeContactList.Columns.Add()
        treeColPhone.Caption = "Mobile"
        treeColPhone.Name = "office_no"
        treeColPhone.Visible = True


        ' The hidden customeruuid column carries each node's key, which populateTreeChild reads to
        ' find that node's children.
        treeColId = treeContactList.Columns.Add()
        treeColId.Caption = "customeruuid"
        treeColId.Name = ("customeruuid")
        treeColId.Visible = False


        dr = dtContact.Select("uplineuuid='' or uplineuuid is null", "comname asc")

        For i = 0 To dr.Length - 1
            Dim nd As New DevExpress.XtraTreeList.Nodes.TreeListNode
            Dim parentForRootNodes As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing


            nd = treeContactList.AppendNode(New Object() {dr(i)("comname"), dr(i)("office_no")}, parentForRootNodes)


            nd("comname") = dr(i)("comname")
            nd("office_no") = dr(i)("office_no")
            nd("customeruuid") = dr(i)("customeruuid")

            populateTreeChild(nd)
        Next
        treeContactList.EndUpdate()
    End Sub


    ''' <summary>
    ''' Appends under nd every contact whose uplineuuid equals nd's customeruuid, sorted by name,
    ''' then recurses into each child. For example, if B and C both name A as upline, A gets B and
    ''' C, then B's own downline is added. Recursion stops at contacts with no children.
    ''' </summary>
    Private Sub populateTreeChild(ByRef nd As TreeListNode)
        Dim dr As DataRow()
        Dim key As String
        Dim i As Integer

        key = nd("customeruuid")

        ' The key is embedded in quotes inside the DataTable filter expression, so it is compared
        ' as a string.
        dr = dtContact.Select("uplineuuid='" & key & "'", "comname asc")

        For i = 0 To dr.Length - 1
            Dim ndChild As New DevExpress.XtraTreeList.Nodes.TreeListNode
            ndChild = treeContactList.AppendNode(New Object() {dr(i)("comname"), dr(i)("office_no")}, nd)
            ndChild("comname") = dr(i)("comname")
            ndChild("office_no") = dr(i)("office_no")
            ndChild("customeruuid") = dr(i)("customeruuid")
            populateTreeChild(ndChild)
        Next
    End Sub
End Class
