' Windows form for stock request and stock issue settings, and for the inventory locations each
' group permission may move stock from or to. On load it reads the prefix, suffix and terms fields
' from branch-level or company-level config, depending on getBranchConfig, and sets the radio
' buttons from Y/N flags; Save writes them back and closes the form. Choosing a group fills four
' lists: the left lists show locations with no live link for that group and direction, and
' stock_cls fills the right lists. The arrow buttons insert or soft-delete a link row, then reload
' both lists for that direction.
Imports System.Data.SqlClient
Imports ixlavel
Public Class frmStockSetting
    Private invoice_cls As New clsInvoice
    ''' <summary>
    ''' Set while populateGroupPerm rebinds the combo, so selection changes raised during binding do
    ''' not trigger location loads.
    ''' </summary>
    Private populatingGroupPermission As Boolean = False
    Dim stock_cls As New clsStock(WELSALIX3x, db_conn)

    ''' <summary>
    ''' Only the five text fields follow the branch choice; the three Y/N flags below are always
    ''' read from company-level config.
    ''' </summary>
    Private Sub frmAccInvoiceSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost
        populateGroupPerm()

        Dim isbranch_config As Boolean = WELSALIX3x.getBranchConfig
        If isbranch_config = True Then
            txtStockRequestPrefix.Text = WELSALIX3x.getConfigPara_branch("SRN_PRE")
            txtStockRequestSuffix.Text = WELSALIX3x.getConfigPara_branch("SRN_SUF")
            txtStockRequestTnC.Text = WELSALIX3x.getConfigPara_branch("SRN_T&C")


            txtStockIssuePrefix.Text = WELSALIX3x.getConfigPara_branch("SI_PRE")
            txtStockIssueSuffix.Text = WELSALIX3x.getConfigPara_branch("SI_SUF")
        Else
            txtStockRequestPrefix.Text = WELSALIX3x.getConfigPara("SRN_PRE")
            txtStockRequestSuffix.Text = WELSALIX3x.getConfigPara("SRN_SUF")
            txtStockRequestTnC.Text = WELSALIX3x.getConfigPara("SRN_T&C")

            txtStockIssuePrefix.Text = WELSALIX3x.getConfigPara("SI_PRE")
            txtStockIssueSuffix.Text = WELSALIX3x.getConfigPara("SI_SUF")
        End If


        ' "N" or a blank value selects issuing without a stock request; any other value, such as
        ' "Y", selects issuing with one. A missing setting therefore falls back to the first
        ' option.
        If WELSALIX3x.getConfigPara("SI_REQ") = "N" Or WELSALIX3x.getConfigPara("SI_REQ") = "" Then
            rbSIWithoutSRN.Checked = True
        Else
            rbSIWithSRN.Checked = True
        End If

        ' Same rule as above: blank or "N" means editable, anything else means read-only.
        If WELSALIX3x.getConfigPara("SI_REQ_READONLY") = "N" Or WELSALIX3x.getConfigPara("SI_REQ_READONLY") = "" Then
            rbSRNPersonEditable.Checked = True
        Else
            rbSRNPersonReadonly.Checked = True
        End If

        If WELSALIX3x.getConfigPara("SI_ISSUE_READONLY") = "N" Or WELSALIX3x.getConfigPara("SI_ISSUE_READONLY") = "" Then
            rbSIPersonEditable.Checked = True
        Else
            rbSIPersonReadonly.Checked = True
        End If


    End Sub

    ''' <summary>
    ''' Each text field is written only when it is non-empty, so clearing a box keeps the stored
    ''' value instead of blanking it.
    ''' </summary>
    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click

        Dim isbranch_config As Boolean = WELSALIX3x.getBranchConfig

        If txtStockRequestPrefix.Text <> "" Then
            If isbranch_config = True Then
                WELSALIX3x.setConfigPara_branch("SRN_PRE", txtStockRequestPrefix.Text)
            Else
                WELSALIX3x.setConfigPara("SRN_PRE", txtStockRequestPrefix.Text)
            End If
        End If
        If txtStockRequestSuffix.Text <> "" Then

            If isbranch_config = True Then
                WELSALIX3x.setConfigPara_branch("SRN_SUF", txtStockRequestSuffix.Text)
            Else
                WELSALIX3x.setConfigPara("SRN_SUF", txtStockRequestSuffix.Text)
            End If
        End If
        If txtStockRequestTnC.Text <> "" Then

            If isbranch_config = True Then
                WELSALIX3x.setConfigPara_branch("SRN_T&C", txtStockRequestTnC.Text)
            Else
                WELSALIX3x.setConfigPara("SRN_T&C", txtStockRequestTnC.Text)
            End If
        End If

        If txtStockIssuePrefix.Text <> "" Then
            If isbranch_config = True Then
                WELSALIX3x.setConfigPara_branch("SI_PRE", txtStockIssuePrefix.Text)
            Else
                WELSALIX3x.setConfigPara("SI_PRE", txtStockIssuePrefix.Text)
            End If
        End If
        If txtStockIssueSuffix.Text <> "" Then
            If isbranch_config = True Then
                WELSALIX3x.setConfigPara_branch("SI_SUF", txtStockIssueSuffix.Text)
            Else
                WELSALIX3x.setConfigPara("SI_SUF", txtStockIssueSuffix.Text)
            End If
        End If


        ' Writes "N" for editable and "Y" for read-only, matching the load rule where "N" or blank
        ' means editable. These flags go to company-level config even when branch config is on.
        If rbSRNPersonEditable.Checked = True Then
            WELSALIX3x.setConfigPara("SI_REQ_READONLY", "N")
        Else
            WELSALIX3x.setConfigPara("SI_REQ_READONLY", "Y")
        End If

        If rbSIPersonEditable.Checked = True Then
            WELSALIX3x.setConfigPara("SI_ISSUE_READONLY", "N")
        Else
            WELSALIX3x.setConfigPara("SI_ISSUE_READONLY", "Y")
        End If

        MsgBox("Setting saved")

        Me.Close()


    End Sub

    ''' <summary>
    ''' Binds the group combo to the current company's groups; a Nothing companyid is sent as "",
    ''' which matches no company.
    ''' </summary>
    Private Sub populateGroupPerm()
        populatingGroupPermission = True
        Dim dt As New DataTable
        Dim sSQL As String = ""

        sSQL = "Select grouptitle, grpPermUUID From grouppermission where  companyid=@companyid;"

        Dim adp As SqlDataAdapter = getAdp(sSQL)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)
        dt.Columns.Add("", GetType(String))
        dt.Columns.Add("", GetType(Integer))

        cboGroupPerm.DataSource = dt
        cboGroupPerm.DisplayMember = "grouptitle"
        cboGroupPerm.ValueMember = "grpPermUUID"
        ' No group is selected after binding, and the location lists are cleared below, so they
        ' stay empty until the user picks a group.
        cboGroupPerm.SelectedIndex = -1
        cboGroupPerm.AutoCompleteSource = AutoCompleteSource.ListItems

        lstLocFrom.DataSource = Nothing
        lstLocTo.DataSource = Nothing
        lstPermLocFrom.DataSource = Nothing
        lstPermLocTo.DataSource = Nothing

        ' Cleared only after binding finishes, so from now on each user selection loads the
        ' location lists.
        populatingGroupPermission = False
    End Sub

    ''' <summary>
    ''' Left-join anti-join: lists company locations with no live 'from' link for the group. Rows
    ''' with offline '3' fail the join condition, so a removed link counts as absent. For example, a
    ''' location linked with offline '1' is hidden; after removal sets offline '3', it appears
    ''' again.
    ''' </summary>
    Private Sub loadInvLocGroupFrom(groupPermissionuuid As String)
        Dim dt As New DataTable
        Dim sSQL As String = ""

        sSQL = "select il.locuuid, il.locname from inventorylocation il " & _
                "left join inventorylocation_groupperm ig on ig.locuuid = il.locuuid and (ig.offline != '3' or ig.offline is null) " & _
                "and direction = 'from' and ig.grpPermUUID = @grpPermUUID " & _
                "where il.companyid = @companyid and ig.grpPermUUID is null and ig.locuuid is null;"

        Dim adp As SqlDataAdapter = getAdp(sSQL)
        ' The group value comes from the combo's current SelectedValue. Concatenating with ""
        ' turns Nothing into "", which matches no link, so every company location is listed.
        adp.SelectCommand.Parameters.AddWithValue("@grpPermUUID", "" & cboGroupPerm.SelectedValue)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)

        lstLocFrom.DataSource = dt
        lstLocFrom.DisplayMember = "locname"
        lstLocFrom.ValueMember = "locuuid"
        lstLocFrom.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Mirror of loadInvLocGroupFrom for the 'to' direction; the two queries differ only in the
    ''' direction literal.
    ''' </summary>
    Private Sub loadInvLocGroupTo(groupPermissionuuid As String)
        Dim dt As New DataTable
        Dim sSQL As String = ""

        sSQL = "select il.locuuid, il.locname from inventorylocation il " & _
                "left join inventorylocation_groupperm ig on ig.locuuid = il.locuuid and (ig.offline != '3' or ig.offline is null) " & _
                "and direction = 'to' and ig.grpPermUUID = @grpPermUUID " & _
                "where il.companyid = @companyid and ig.grpPermUUID is null and ig.locuuid is null;"

        Dim adp As SqlDataAdapter = getAdp(sSQL)
        adp.SelectCommand.Parameters.AddWithValue("@grpPermUUID", "" & cboGroupPerm.SelectedValue)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)

        lstLocTo.DataSource = dt
        lstLocTo.DisplayMember = "locname"
        lstLocTo.ValueMember = "locuuid"
        lstLocTo.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' For each direction, reloads the available list first and then the permitted list through
    ''' stock_cls, keeping the paired lists in step.
    ''' </summary>
    Private Sub cboGroupPerm_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboGroupPerm.SelectedIndexChanged
        If Not populatingGroupPermission Then
            loadInvLocGroupFrom(cboGroupPerm.SelectedValue)
            stock_cls.loadInvLocGroupPermFrom(cboGroupPerm.SelectedValue, lstPermLocFrom, "")
            loadInvLocGroupTo(cboGroupPerm.SelectedValue)
            stock_cls.loadInvLocGroupPermTo(cboGroupPerm.SelectedValue, lstPermLocTo)
        End If
    End Sub

    ''' <summary>
    ''' Inserts a 'from' link for the selected available location, then reloads both lists so the
    ''' location moves from left to right.
    ''' </summary>
    Private Sub btnPermLocFromRight_Click(sender As System.Object, e As System.EventArgs) Handles btnPermLocFromRight.Click
        addInventoryLocPerm(cboGroupPerm.SelectedValue, lstLocFrom.SelectedValue, "from")
        loadInvLocGroupFrom(cboGroupPerm.SelectedValue)
        stock_cls.loadInvLocGroupPermFrom(cboGroupPerm.SelectedValue, lstPermLocFrom, "")
    End Sub

    ''' <summary>
    ''' Soft-deletes the selected permitted 'from' link, then reloads both lists so the location
    ''' returns to the available side.
    ''' </summary>
    Private Sub btnPermLocFromLeft_Click(sender As System.Object, e As System.EventArgs) Handles btnPermLocFromLeft.Click
        removeInventoryLocPerm(cboGroupPerm.SelectedValue, lstPermLocFrom.SelectedValue, "from")
        loadInvLocGroupFrom(cboGroupPerm.SelectedValue)
        stock_cls.loadInvLocGroupPermFrom(cboGroupPerm.SelectedValue, lstPermLocFrom, "")
    End Sub

    Private Sub btnPermLocToRight_Click(sender As System.Object, e As System.EventArgs) Handles btnPermLocToRight.Click
        addInventoryLocPerm(cboGroupPerm.SelectedValue, lstLocTo.SelectedValue, "to")
        loadInvLocGroupTo(cboGroupPerm.SelectedValue)
        stock_cls.loadInvLocGroupPermTo(cboGroupPerm.SelectedValue, lstPermLocTo)
    End Sub

    Private Sub btnPermLocToLeft_Click(sender As System.Object, e As System.EventArgs) Handles btnPermLocToLeft.Click
        removeInventoryLocPerm(cboGroupPerm.SelectedValue, lstPermLocTo.SelectedValue, "to")
        loadInvLocGroupTo(cboGroupPerm.SelectedValue)
        stock_cls.loadInvLocGroupPermTo(cboGroupPerm.SelectedValue, lstPermLocTo)
    End Sub

    ''' <summary>
    ''' Does nothing unless both group and location are non-empty. VB string comparison treats
    ''' Nothing as "", so having no selection also skips the insert.
    ''' </summary>
    Private Sub addInventoryLocPerm(groupPermissionuuid As String, locuuid As String, direction As String)
        If groupPermissionuuid <> "" And locuuid <> "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim str_sql As String = ""
            ' The creation time is inlined as local-time text, not passed as a parameter. Offline
            ' '1' marks the row as live for the queries above.
            str_sql = "insert into inventorylocation_groupperm(companyid, grpPermUUID, locuuid, direction, date_created, offline) " & _
                "values(@companyid, @grpPermUUID, @locuuid, @direction, '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"

            cmd.CommandText = str_sql
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            cmd.Parameters.AddWithValue("@grpPermUUID", groupPermissionuuid)
            cmd.Parameters.AddWithValue("@locuuid", locuuid)
            cmd.Parameters.AddWithValue("@direction", If(direction, ""))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Soft delete: sets offline to '3' on every row matching company, location, group and
    ''' direction, instead of deleting them. The available-location queries then treat the link as
    ''' gone.
    ''' </summary>
    Private Sub removeInventoryLocPerm(groupPermissionuuid As String, locuuid As String, direction As String)
        If groupPermissionuuid <> "" And locuuid <> "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim str_sql As String = ""
            str_sql = "update inventorylocation_groupperm set offline = '3' where companyid = @companyid" & _
                " and locuuid = @locuuid" & _
                " and grpPermUUID = @grpPermUUID" & _
                " and direction = @direction;"

            cmd.CommandText = str_sql
            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            cmd.Parameters.AddWithValue("@locuuid", locuuid)
            cmd.Parameters.AddWithValue("@grpPermUUID", groupPermissionuuid)
            cmd.Parameters.AddWithValue("@direction", If(direction, ""))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub
End Class
