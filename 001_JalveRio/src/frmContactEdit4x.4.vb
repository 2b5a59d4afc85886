' Lets a user browse contacts in a tree and view the focused contact's details, lookups and
' history grids. When the form is shown, loadContactTree runs, every lookup editor is filled from
' its table on one reused command, and then the contact in selectedCustomeruuid is focused and
' displayed; an empty uuid sets the form up for a new contact. The form-level fields
' selectedCustomeruuid, selectedCustomerName, name_ori and shown_bool carry state between
' handlers. Focus changes are ignored until shown_bool is set. After that, each focus change
' stores the node's uuid, redisplays the contact and reloads every related grid in a fixed order.
Imports ixlavel
Imports ixlavel.Contacts
Imports ixlavel.tsql_mysql
Partial Public Class frmContactEdit4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the Credits grid with the selected customer's credit transactions in the current
    ''' company, newest first. Left joins keep a credit row even when it has no matching sale, item
    ''' or admin, and adjustby falls back to 'System' when no admin username is found.
    ''' </summary>
    Private Sub populatePrepaidHist()
        Dim dt As New DataTable
        Dim str = "select cct.credit, i.itemcode, cct.insertdate, cct.transtype, COALESCE(username,'System') as adjustby, " &
                " p.transno" &
                ", cct.remark" &
                " from cust_credit_trans cct" &
                " left join pos p on p.posuuid = cct.refuuid" &
                " left join inventoryitem i on i.itemuuid = cct.itemuuid" &
                " left join admin a on a.adminuuid = cct.giver_uuid" &
                " where cct.companyid = @companyid and cct.customeruuid = @customeruuid" &
                " order by cct.insertdate desc;"

        Dim _adp = getAdp(str)
        ' If(x, "") passes an empty string rather than Nothing, so both parameters always hold a
        ' string value; an empty uuid filters on customeruuid = ''.
        _adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        _adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(selectedCustomeruuid, ""))
        _adp.Fill(dt)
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

        ' Every column starts hidden and out of the customization form, so only the six fields
        ' named below appear; adjustby is fetched but is not in the list, so it stays hidden.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvCredits.Columns
            With col
                .Visible = False
                .OptionsColumn.ShowInCustomizationForm = False
                Select Case col.FieldName
                    Case "credit"
                        .Visible = True
                        .Caption = "Credit"
                        ' Clearing first matters because this runs on every focus change; without
                        ' it each call would add another Sum summary to the same column.
                        .Summary.Clear()
                        .Summary.Add(DevExpress.Data.SummaryItemType.Sum)

                    Case "itemcode"
                        .Visible = True
                        .Caption = "Itemcode"
                    Case "insertdate"
                        .Visible = True
                        .Caption = "Date"
                    Case "transtype"
                        .Visible = True
                        .Caption = "Type"
                    Case "transno"
                        .Visible = True
                        .Caption = "Reference"
                    Case "remark"
                        .Visible = True
                        .Caption = "Remark"
                End Select
            End With
        Next
    End Sub

    Private Sub frmContactEdit4x_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' Puts the splitter at three fifths of the tab control's width, e.g. a width of 1001 gives
        ' 1001 / 5 * 3 = 600.6, which CInt rounds to 601.
        splitMain.SplitterDistance = CInt(XtraTabControl1.Width / 5 * 3)
    End Sub

    Private Sub frmContactEdit4x_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' The tree must be loaded first, because the code at the end of this handler searches its
        ' nodes for the contact to focus.
        Call loadContactTree()

        Dim str As String

        '======================================= membership category ====================================
        Dim cmd = getCmd()
        ' The same command object serves every lookup below, with its connection opened before and
        ' closed after each reader is loaded into its own DataTable.
        cmd.Connection.Open()
        ' In SQL, offline != 3 is not true for a NULL offline, so rows with a NULL flag are
        ' dropped here, unlike the debtor code and term queries, which add "or offline is null".
        str = "Select m.membership_category_uuid, m.category_desc " &
           "From membership_category m where m.offline!=3"
        cmd.CommandText = str
        Dim Reader = cmd.ExecuteReader()

        Dim dt As New DataTable
        dt.Load(Reader)
        cmd.Connection.Close()

        ' The editor shows DisplayMember and stores ValueMember. PopulateColumns creates a column
        ' per table field, and the loop below hides all but the descriptive one; NullText "" shows
        ' a blank cell for a null value.
        With repoMemCat
            .DataSource = dt
            .DisplayMember = "category_desc"
            .ValueMember = "membership_category_uuid"
            .PopulateColumns()
            .Properties.NullText = ""
        End With

        For Each col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In repoMemCat.Columns
            With col
                .Visible = False
                Select Case col.FieldName
                    Case "category_desc"
                        .Caption = "Category"
                        .Visible = True
                End Select
            End With
        Next

        '======================================= lead source ====================================
        cmd.Connection.Open()
        str = "Select c.sourceuuid, c.mycall_source " &
           "From crm_my_calls_source c where c.offline!=3"
        cmd.CommandText = str
        Reader = cmd.ExecuteReader()

        Dim dtB As New DataTable
        dtB.Load(Reader)
        cmd.Connection.Close()

        With repoSource
            .DataSource = dtB
            .DisplayMember = "mycall_source"
            .ValueMember = "sourceuuid"
            .PopulateColumns()
            .Properties.NullText = ""
        End With

        For Each col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In repoSource.Columns
            With col
                .Visible = False
                Select Case col.FieldName
                    Case "mycall_source"
                        .Caption = "Source"
                        .Visible = True
                End Select
            End With
        Next

        '======================================= country ====================================
        cmd.Connection.Open()
        str = "select country_id, country_name from country order by country_name"
        cmd.CommandText = str
        Reader = cmd.ExecuteReader()

        Dim dt0 As New DataTable
        dt0.Load(Reader)
        cmd.Connection.Close()

        With repoCountry
            .DataSource = dt0
            .DisplayMember = "country_name"
            ' Country uses country_name for both display and value, so the stored value is the
            ' name text; country_id is fetched but never stored.
            .ValueMember = "country_name"
            .PopulateColumns()
            .Properties.NullText = ""
        End With

        For Each col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In repoCountry.Columns
            With col
                .Visible = False
                Select Case col.FieldName
                    Case "country_name"
                        .Caption = "Country"
                        .Visible = True
                End Select
            End With
        Next
        '======================================================debtorcode========================================================================

        Dim dt_debtorcode As New DataTable
        ' String + concatenation builds the label, e.g. "3000" and "Trade Debtors" give "3000 -
        ' Trade Debtors". The @companyid parameter added here stays on the shared command, and the
        ' later term and branch queries depend on it, so it must be added before them.
        str = "select glaccuuid, GLacc as AccountCode, GLacc + ' - ' + accdesc as Description from glacc where companyid = @companyid and status = 'ACTIVE' and (offline != 3 or offline is null);"
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Connection.Open()
        cmd.CommandText = str
        Reader = cmd.ExecuteReader()
        dt_debtorcode.Load(Reader)
        cmd.Connection.Close()

        Dim nr As DataRow
        ' A "<<new>>" row is inserted at index 0 so it is the first choice in the dropdown; the
        ' same "<<new>>" text is written into row11 when displayContact prepares a new contact.
        nr = dt_debtorcode.NewRow
        nr("glaccuuid") = "<<new>>"
        nr("AccountCode") = "<<new>>"
        nr("Description") = "<<new>>"
        dt_debtorcode.Rows.InsertAt(nr, 0)

        With repoDebtorCodeGrid
            .DataSource = dt_debtorcode
            .DisplayMember = "Description"
            .ValueMember = "glaccuuid"
            .PopulateViewColumns()
            .PopupFormSize = New System.Drawing.Size(500, 0)
            .NullText = ""
        End With

        For Each col As DevExpress.XtraGrid.Columns.GridColumn In repoDebtorCodeGrid.View.Columns
            With col
                .Visible = False
                Select Case col.FieldName
                    Case "AccountCode"
                        .Caption = "Account Code"
                        .Visible = True
                    Case "Description"
                        .Caption = "Description"
                        .Visible = True
                End Select
            End With
        Next

        '======================================= term ====================================

        cmd.Connection.Open()
        ' The offline flag is compared with the string '3' here, and NULL offline rows are kept.
        str = "select custtermuuid, verbal from customerterms where companyid = @companyid and (offline <> '3' or offline is null);"
        cmd.CommandText = str
        Reader = cmd.ExecuteReader()

        Dim dt2 As New DataTable
        dt2.Load(Reader)
        cmd.Connection.Close()

        With repoTerm
            .DataSource = dt2
            .DisplayMember = "verbal"
            .ValueMember = "custtermuuid"
            .PopulateColumns()
            .Properties.NullText = ""
        End With

        For Each col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In repoTerm.Columns
            With col
                .Visible = False
                Select Case col.FieldName
                    Case "verbal"
                        .Caption = "Term"
                        .Visible = True
                End Select
            End With
        Next

        '======================================= member status ====================================
        cmd.Connection.Open()
        ' No company or offline filter is applied, so every member status is listed. The stored
        ' value is status_desc, the same text that is shown.
        str = "Select m.status_name, m.status_desc " &
            "From member_status m "
        cmd.CommandText = str
        Reader = cmd.ExecuteReader()

        Dim dt3 As New DataTable
        dt3.Load(Reader)
        cmd.Connection.Close()

        With repoStatus
            .DataSource = dt3
            .DisplayMember = "status_desc"
            .ValueMember = "status_desc"
            .PopulateColumns()
            .Properties.NullText = ""
        End With

        For Each col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In repoStatus.Columns
            With col
                .Visible = False
                Select Case col.FieldName
                    Case "status_desc"
                        .Caption = "Status"
                        .Visible = True
                End Select
            End With
        Next

        '======================================= branch status ====================================
        cmd.Connection.Open()
        ' Branches are limited to the current company through the @companyid parameter added for
        ' the debtor code query.
        str = "select branchuuid, branch_name from company_branch where companyid = @companyid;"
        cmd.CommandText = str
        Reader = cmd.ExecuteReader()

        Dim dt4 As New DataTable
        dt4.Load(Reader)
        cmd.Connection.Close()

        With repoBranch
            .DataSource = dt4
            .DisplayMember = "branch_name"
            .ValueMember = "branchuuid"
            .PopulateColumns()
            .Properties.NullText = ""
        End With

        For Each col As DevExpress.XtraEditors.Controls.LookUpColumnInfo In repoBranch.Columns
            With col
                .Visible = False
                Select Case col.FieldName
                    Case "branch_name"
                        .Caption = "branch_name"
                        .Visible = True
                End Select
            End With
        Next

        'select specific contact if tag value has customeruuid in it. purpose is to focus after add new contact
        If selectedCustomeruuid <> "" Then
            ' Only top-level nodes are searched. If none matches the uuid, displayContact is not
            ' called here at all.
            For Each node As DevExpress.XtraTreeList.Nodes.TreeListNode In treeContactList.Nodes
                If node.Item("customeruuid") = selectedCustomeruuid Then
                    treeContactList.FocusedNode = node
                    displayContact(selectedCustomeruuid)
                    Exit For
                End If
            Next
        Else
            ' With an empty uuid, displayContact takes its new-contact path and fills in the
            ' defaults.
            displayContact(selectedCustomeruuid)
        End If

        ' Set last so that FocusedNodeChanged, which can fire while the tree loads or while
        ' FocusedNode is set above, skips its full reload until the lookups are ready.
        shown_bool = True
    End Sub

    Private Sub treeContactList_CustomDrawNodeIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.CustomDrawNodeIndicatorEventArgs) Handles treeContactList.CustomDrawNodeIndicator
        Dim tl As DevExpress.XtraTreeList.TreeList = CType(sender, DevExpress.XtraTreeList.TreeList)
        Dim StarOI As DevExpress.Utils.Drawing.IndicatorObjectInfoArgs = CType(e.ObjectArgs, DevExpress.Utils.Drawing.IndicatorObjectInfoArgs)
        ' Shows a 1-based position in the row indicator, e.g. the first visible node shows "1".
        StarOI.DisplayText = (tl.GetVisibleIndexByNode(e.Node) + 1).ToString()
    End Sub

    ''' <summary>
    ''' Used when no existing contact is shown: update and delete are disabled, and only the current
    ''' credit box is cleared.
    ''' </summary>
    Public Sub clearTextBox()
        tsBtnUpdate.Enabled = False
        tsBtnDelete.Enabled = False
        txtCurrentCredit.Text = ""
    End Sub

    ''' <summary>
    ''' Loads the contact through selectContact and binds the same table to both property grids.
    ''' selectedCustomerName is taken from the first row's comname only when a row exists and the
    ''' uuid is not empty.
    ''' </summary>
    Public Sub displayContact(ByVal customeruuid As String)
        Dim dttopic As DataTable
        dttopic = selectContact(customeruuid)

        If dttopic.Rows.Count > 0 And customeruuid <> "" Then
            selectedCustomerName = dttopic.AsEnumerable.ElementAtOrDefault(0).Item("comname")
        End If

        vcontact.DataSource = dttopic
        vcontact.RefreshDataSource()

        vContact2.DataSource = dttopic
        vContact2.RefreshDataSource()

        btnPhoto.Tag = ""

        Dim clsFrm As New clsContact3x
        Dim struct_contact3x As New struct_contact

        If customeruuid = "" Then
            tsBtnRelation.Enabled = False
            clearTextBox()
            'default add contact by current branch
            If WELSALIXAdmin3x.varDisplayCurrentBranchCust = True And struct_contact3x.branchuuid = "" Then
                struct_contact3x.branchuuid = WELSALIX3x.currentBranchUUID
                vcontact.SetCellValue(vcontact.Rows("row16"), 0, WELSALIX3x.currentBranchUUID)
            End If

            ' A new contact is given "<<new>>" in row11, status "Active" and "-1" in row17, and
            ' the method returns before the permission check and the summary boxes.
            vcontact.SetCellValue(vcontact.Rows("row11").GetRowProperties(0), 0, "<<new>>")
            vcontact.SetCellValue(vcontact.Rows("rowSourceStatus").GetRowProperties(1), 0, "Active")

            vContact2.SetCellValue(vContact2.Rows("row17"), 0, "-1")

            Exit Sub
        End If

        ' When the restricting permission is set, a password dialog asks for authorization. If it
        ' is still not authenticated, an auto-closing message is shown for 1300 ms and the form
        ' closes.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_view_contact_in_detail) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_view_contact_in_detail
            frmPassword3x.ShowDialog()
        End If

        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_view_contact_in_detail) Then
            Dim frm = New frmTopMsgBox
            frm.Label1.Text = "You do not have permission to view contact."
            frm.Label1.Visible = True
            frm.Timer_autooff.Interval = 1300
            frm.Timer_autooff.Enabled = True
            frm.ShowDialog()
            Close()
            Exit Sub
        End If

        struct_contact3x = populatePGVtoStruct()

        ' Keeps the contact's name as loaded, taken from the struct that populatePGVtoStruct
        ' returns.
        name_ori = struct_contact3x.name

        displaytxtbox(customeruuid)

    End Sub

    ''' <summary>
    ''' Enables update and delete, then fills the summary boxes, the latest task info and the photo.
    ''' It has no Return, so its value is always Nothing.
    ''' </summary>
    Public Function displaytxtbox(customeruuid As String) As Object
        tsBtnUpdate.Enabled = True
        tsBtnDelete.Enabled = True

        displayLatestTaskInfo(customeruuid)

        Dim cms_pos_contact As New struct_contact

        cms_pos_contact = populatePGVtoStruct()
        ' checkCompulsoryField is run on the struct read from the grids, with True as its flag,
        ' before any box is filled.
        checkCompulsoryField(cms_pos_contact, True)

        txtName.Text = cms_pos_contact.name
        txtPhone.Text = cms_pos_contact.phone1
        txtCredit.Text = cms_pos_contact.credit_limit.ToString
        txtMemberCategory.Text = cms_pos_contact.membership_category
        txtMemberFr.Text = CStr(cms_pos_contact.memberActiveFr)
        txtMemberTo.Text = CStr(cms_pos_contact.memberActiveTo)

        txtLastPurchase.Text = getContactLastTransDate(customeruuid)
        txtCurrentCredit.Text = runningReceipt3x.getDebitSum(customeruuid).ToString

        ' The default picture is chosen by sex and then replaced by the stored file under
        ' generalImgPath\customer when picPath is set. Any exception, such as a missing file or a
        ' Nothing picPath failing on ToString, falls back to the male image.
        Try
            btnPhoto.Tag = cms_pos_contact.picPath.ToString
            If cms_pos_contact.sex = "Female" Then
                picContact.Image = My.Resources.female256
            Else
                picContact.Image = My.Resources.male256
            End If

            If cms_pos_contact.picPath <> "" Then
                picContact.Image = Image.FromFile(generalImgPath & "\customer\" & cms_pos_contact.picPath)
            End If
        Catch ex As Exception
            picContact.Image = My.Resources.male256
        End Try
    End Function

    ''' <summary>
    ''' Returns the newest date across the customer's sales and invoices. UNION merges both lists,
    ''' dropping duplicate number and date pairs, and the outer query keeps the top row by date.
    ''' </summary>
    Public Function getContactLastTransDate(ByVal customeruuid As String) As String
        'find max transdate
        Dim transDate As Date
        Dim str As String
        Dim cmd = getCmd()
        cmd.Connection.Open()
        str = "" &
               "select top(1) * from (" &
               "Select pos.transno as num, pos.transdate as dt From pos " &
               " Where pos.customeruuid = @customeruuid " &
               "UNION " &
               "Select invoice.quoteno as num, invoice.invoicedate as dt From invoice where invoice.customeruuid = @customeruuid)z order by dt DESC"
        ' The T-SQL-style text is passed through t_my_select before it is run.
        str = t_my_select(str)
        cmd.CommandText = str
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        Dim Reader = cmd.ExecuteReader

        Try
            ' A read failure, such as a DBNull date, is swallowed and leaves transDate at its last
            ' value.
            While Reader.Read
                transDate = Reader("dt")
            End While
        Catch ex As Exception

        End Try

        cmd.Connection.Close()

        ' With no rows, transDate keeps the Date default and the result is "0001-01-01 00:00:00";
        ' otherwise it looks like "2020-05-01 14:30:00".
        Return transDate.ToString("yyyy-MM-dd HH:mm:ss")
    End Function

    Private Sub treeContactList_FocusedNodeChanged(sender As Object, e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles treeContactList.FocusedNodeChanged
        ' Events raised before the Shown handler finishes are ignored, so the reload below runs
        ' only once the lookups exist.
        If shown_bool = False Then Exit Sub

        Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode = treeContactList.FocusedNode
        If node Is Nothing Then Exit Sub

        ' The focused node's uuid becomes the form-wide selection that populatePrepaidHist and the
        ' other loaders read.
        selectedCustomeruuid = CStr(node.Item("customeruuid"))

        ' The contact is displayed first and then each related grid is reloaded in turn for the
        ' same customer.
        Call displayContact(selectedCustomeruuid)
        populatePrepaidHist()
        populateMembership()
        populateAdmin()
        populateAppointments()
        populateAssignTo()
        populateSrvcHist("")
        populateAltAddressDgw()
        populateEducationDgw()
        populateVoucherDgw()
        populateCDR()
        populateContactGroup()
        populate_groupPayment()
    End Sub

End Class
