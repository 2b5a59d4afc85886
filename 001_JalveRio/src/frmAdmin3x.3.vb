' Loads the choice lists for this form's combo boxes and checks fingerprint enrolment. Each
' populate routine builds a DataTable, either from fixed rows (No/Yes, Male/Female) or from a SQL
' query limited to WELSALIX3x.companyid through getAdp. It then binds the table to one combo box
' by named display and value columns and selects the value passed in. populateEmployeeType raises
' the populatingEmployeeType flag while it binds, then fills txtWorkPattern from whatever employee
' type ended up selected. fingerPrintEnrolled runs a scalar query through getCmd, and the username
' box accepts only letters, digits and low control codes.
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports System.Data.SqlClient

Partial Public Class frmAdmin3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cases 1 to 6 bind the _c combo boxes and 7 to 12 bind the _f set, in the same illness order,
    ''' so Asthma is 1 or 7 and AIDS is 6 or 12; any other intType builds the table but binds
    ''' nothing. The illness argument selects a row only if it equals the text "No" or "Yes"
    ''' exactly.
    ''' </summary>
    Private Sub populateIllness(illness As String, intType As Int32)

        Dim tbl As New DataTable
        Dim row() As String

        '   intType: 1- Asthma, 2 - Diabetic, 3-High-blood pressure, 4 - Tuberculosis, 5 - Conulvion, 6 - AIDS

        tbl.Columns.Add("illness", GetType(String))

        ' Rows are added No first, then Yes, and that is the order the combo box lists them.
        row = {"No"}
        tbl.Rows.Add(row)
        row = {"Yes"}
        tbl.Rows.Add(row)

        ' Each case repeats the same five settings on a different control, so a change to how one
        ' list is bound has to be made in all twelve cases.
        Select Case intType
            Case 1
                cboAsthma_c.DataSource = tbl
                cboAsthma_c.DisplayMember = "illness"
                cboAsthma_c.ValueMember = "illness"
                cboAsthma_c.SelectedValue = illness
                cboAsthma_c.AutoCompleteSource = AutoCompleteSource.ListItems
            Case 2
                cboDiabetic_c.DataSource = tbl
                cboDiabetic_c.DisplayMember = "illness"
                cboDiabetic_c.ValueMember = "illness"
                cboDiabetic_c.SelectedValue = illness
                cboDiabetic_c.AutoCompleteSource = AutoCompleteSource.ListItems
            Case 3
                cboHigh_blood_pressure_c.DataSource = tbl
                cboHigh_blood_pressure_c.DisplayMember = "illness"
                cboHigh_blood_pressure_c.ValueMember = "illness"
                cboHigh_blood_pressure_c.SelectedValue = illness
                cboHigh_blood_pressure_c.AutoCompleteSource = AutoCompleteSource.ListItems
            Case 4
                cboTuberculosis_c.DataSource = tbl
                cboTuberculosis_c.DisplayMember = "illness"
                cboTuberculosis_c.ValueMember = "illness"
                cboTuberculosis_c.SelectedValue = illness
                cboTuberculosis_c.AutoCompleteSource = AutoCompleteSource.ListItems
            Case 5
                cboConvultion_c.DataSource = tbl
                cboConvultion_c.DisplayMember = "illness"
                cboConvultion_c.ValueMember = "illness"
                cboConvultion_c.SelectedValue = illness
                cboConvultion_c.AutoCompleteSource = AutoCompleteSource.ListItems
            Case 6
                cboAids_c.DataSource = tbl
                cboAids_c.DisplayMember = "illness"
                cboAids_c.ValueMember = "illness"
                cboAids_c.SelectedValue = illness
                cboAids_c.AutoCompleteSource = AutoCompleteSource.ListItems
            ' From here on, the cases bind the _f controls with the same two-row table layout as
            ' cases 1 to 6.
            Case 7
                cboasthma_f.DataSource = tbl
                cboasthma_f.DisplayMember = "illness"
                cboasthma_f.ValueMember = "illness"
                cboasthma_f.SelectedValue = illness
                cboasthma_f.AutoCompleteSource = AutoCompleteSource.ListItems
            Case 8
                cboDiabetic_f.DataSource = tbl
                cboDiabetic_f.DisplayMember = "illness"
                cboDiabetic_f.ValueMember = "illness"
                cboDiabetic_f.SelectedValue = illness
                cboDiabetic_f.AutoCompleteSource = AutoCompleteSource.ListItems
            Case 9
                cboHigh_blood_pressure_f.DataSource = tbl
                cboHigh_blood_pressure_f.DisplayMember = "illness"
                cboHigh_blood_pressure_f.ValueMember = "illness"
                cboHigh_blood_pressure_f.SelectedValue = illness
                cboHigh_blood_pressure_f.AutoCompleteSource = AutoCompleteSource.ListItems
            Case 10
                cboTuberculosis_f.DataSource = tbl
                cboTuberculosis_f.DisplayMember = "illness"
                cboTuberculosis_f.ValueMember = "illness"
                cboTuberculosis_f.SelectedValue = illness
                cboTuberculosis_f.AutoCompleteSource = AutoCompleteSource.ListItems
            Case 11
                cboConvultion_f.DataSource = tbl
                cboConvultion_f.DisplayMember = "illness"
                cboConvultion_f.ValueMember = "illness"
                cboConvultion_f.SelectedValue = illness
                cboConvultion_f.AutoCompleteSource = AutoCompleteSource.ListItems
            Case 12
                cboAids_f.DataSource = tbl
                cboAids_f.DisplayMember = "illness"
                cboAids_f.ValueMember = "illness"
                cboAids_f.SelectedValue = illness
                cboAids_f.AutoCompleteSource = AutoCompleteSource.ListItems
        End Select
    End Sub

    ''' <summary>
    ''' The parameter has no type, so it arrives as Object and is matched against the "Male" and
    ''' "Female" strings of the value column.
    ''' </summary>
    Private Sub populateSexChild1(sex)

        ' A new table is built on every call and for each of the three child combo boxes. Combo
        ' boxes on one form that share a data source also share a CurrencyManager, so selecting in
        ' one would move the others.
        Dim tbl As New DataTable
        Dim row() As String

        tbl.Columns.Add("sex", GetType(String))

        row = {"Male"}
        tbl.Rows.Add(row)
        row = {"Female"}
        tbl.Rows.Add(row)

        cboSex_Child1.DataSource = tbl
        cboSex_Child1.DisplayMember = "sex"
        cboSex_Child1.ValueMember = "sex"
        cboSex_Child1.SelectedValue = sex
        cboSex_Child1.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    ''' <summary>
    ''' Same as populateSexChild1, but for cboSex_Child2, with its own table.
    ''' </summary>
    Private Sub populateSexChild2(sex)

        Dim tbl As New DataTable
        Dim row() As String

        tbl.Columns.Add("sex", GetType(String))

        row = {"Male"}
        tbl.Rows.Add(row)
        row = {"Female"}
        tbl.Rows.Add(row)

        cboSex_Child2.DataSource = tbl
        cboSex_Child2.DisplayMember = "sex"
        cboSex_Child2.ValueMember = "sex"
        cboSex_Child2.SelectedValue = sex
        cboSex_Child2.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    ''' <summary>
    ''' Same as populateSexChild1, but for cboSex_Child3, with its own table.
    ''' </summary>
    Private Sub populateSexChild3(sex)

        Dim tbl As New DataTable
        Dim row() As String

        tbl.Columns.Add("sex", GetType(String))

        row = {"Male"}
        tbl.Rows.Add(row)
        row = {"Female"}
        tbl.Rows.Add(row)

        cboSex_Child3.DataSource = tbl
        cboSex_Child3.DisplayMember = "sex"
        cboSex_Child3.ValueMember = "sex"
        cboSex_Child3.SelectedValue = sex
        cboSex_Child3.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    ''' <summary>
    ''' Unlike the company lists below, the country query has no companyid filter, so every country
    ''' row is listed, sorted by name, with country_id as the value.
    ''' </summary>
    Private Sub populateCountry(country_id)

        Dim tbl As New DataTable
        Dim sql As String = ""

        sql = "select country_id, country_name from country order by country_name ASC;"

        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.Fill(tbl)
        ' The two columns added after Fill have empty names, so DataTable gives them default
        ' names; the bindings use only country_name and country_id.
        tbl.Columns.Add("", GetType(String))
        tbl.Columns.Add("", GetType(String))

        cboCountry.DataSource = tbl
        cboCountry.DisplayMember = "country_name"
        cboCountry.ValueMember = "country_id"
        cboCountry.SelectedValue = country_id
        cboCountry.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    ''' <summary>
    ''' Runs the same country query as populateCountry but into a separate table, so cboNationality
    ''' and cboCountry keep independent selections.
    ''' </summary>
    Private Sub populateNationality(country_id)

        Dim tbl As New DataTable
        Dim sql As String = ""

        sql = "select country_id, country_name from country order by country_name ASC;"

        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.Fill(tbl)
        tbl.Columns.Add("", GetType(String))
        tbl.Columns.Add("", GetType(String))

        cboNationality.DataSource = tbl
        cboNationality.DisplayMember = "country_name"
        cboNationality.ValueMember = "country_id"
        cboNationality.SelectedValue = country_id
        cboNationality.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    ''' <summary>
    ''' Lists only the inventory locations whose companyid equals the current company, shown by
    ''' locname and keyed by locuuid.
    ''' </summary>
    Private Sub popuInvLocation(ByVal locuuid)

        Dim tbl As New DataTable
        Dim sql As String = ""

        sql = "Select locuuid, locname From inventorylocation where  companyid=@companyid;"

        Dim adp As SqlDataAdapter = getAdp(sql)
        ' If(...) sends an empty string when companyid is Nothing, because SqlClient treats a
        ' parameter whose value is Nothing as not supplied and the query would fail.
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(tbl)
        tbl.Columns.Add("", GetType(String))
        ' Here the second added column is typed Integer, not String; neither added column is
        ' bound.
        tbl.Columns.Add("", GetType(Integer))

        cboDefaultLoc.DataSource = tbl
        cboDefaultLoc.DisplayMember = "locname"
        cboDefaultLoc.ValueMember = "locuuid"
        cboDefaultLoc.SelectedValue = locuuid
        cboDefaultLoc.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    ''' <summary>
    ''' The SELECT lists grouptitle before grouppermissionid, but binding is by column name, so
    ''' column order makes no difference.
    ''' </summary>
    Private Sub populateGroupPerm(ByVal groupPermissionID)

        Dim tbl As New DataTable
        Dim sql As String = ""

        sql = "Select grouptitle, grouppermissionid From grouppermission where  companyid=@companyid;"

        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(tbl)
        tbl.Columns.Add("", GetType(String))
        tbl.Columns.Add("", GetType(Integer))

        cboGroupPerm.DataSource = tbl
        cboGroupPerm.DisplayMember = "grouptitle"
        cboGroupPerm.ValueMember = "grouppermissionid"
        cboGroupPerm.SelectedValue = groupPermissionID
        cboGroupPerm.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    ''' <summary>
    ''' No return type is declared, so the True/False result comes back as Object.
    ''' </summary>
    Private Function fingerPrintEnrolled(ByVal adminuuid As String)

        Dim flag As String
        Dim sql As SqlCommand = getCmd()

        ' ExecuteScalar needs an open connection, so the command's connection is opened here and
        ' closed after the query.
        sql.Connection.Open()
        ' COALESCE turns a NULL adminuuid in a matching row into an empty string, so that case
        ' counts as not enrolled.
        sql.CommandText = "select COALESCE(adminuuid,'') from fingerprint where companyid = @companyid and adminuuid = @adminuuid;"
        sql.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        sql.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        flag = ""
        ' ExecuteScalar returns the first column of the first row, or Nothing when no row matches,
        ' and this overwrites the empty string set just above.
        flag = sql.ExecuteScalar
        sql.Connection.Close()

        ' VB string comparison treats Nothing as "", so both no row and a coalesced empty
        ' adminuuid give False; only a non-empty adminuuid gives True.
        If flag <> "" Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Branches are filtered by the current company, shown by branch_name and keyed by branchuuid.
    ''' </summary>
    Private Sub populateBranch(ByVal branchuuid As String)

        Dim tbl As New DataTable
        Dim sql As String = ""

        sql = "select branchuuid, branch_name from company_branch where companyid=@companyid;"

        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(tbl)
        tbl.Columns.Add("", GetType(String))
        tbl.Columns.Add("", GetType(String))

        cboBranch.DataSource = tbl
        cboBranch.DisplayMember = "branch_name"
        cboBranch.ValueMember = "branchuuid"
        cboBranch.SelectedValue = branchuuid
        cboBranch.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    ''' <summary>
    ''' Sections are filtered by the current company, shown by section_desc and keyed by
    ''' sectionuuid.
    ''' </summary>
    Private Sub populateSection(ByVal sectionuuid As String)

        Dim tbl As New DataTable
        Dim sql As String = ""

        sql = "select sectionuuid, section_desc from section where companyid=@companyid;"

        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(tbl)
        tbl.Columns.Add("", GetType(String))
        tbl.Columns.Add("", GetType(String))

        cboSection.DataSource = tbl
        cboSection.DisplayMember = "section_desc"
        cboSection.ValueMember = "sectionuuid"
        cboSection.SelectedValue = sectionuuid
        cboSection.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    Private Sub populateEmployeeType(ByVal employeeTypeuuid As String)

        ' The flag stays True while DataSource and SelectedValue are assigned, since those
        ' assignments can raise the combo box's selection-change events; it is cleared before the
        ' work pattern lookup below.
        populatingEmployeeType = True
        Dim tbl As New DataTable
        Dim sql As String = ""

        sql = "select employee_type_uuid, employee_type from employee_type where companyid=@companyid;"

        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(tbl)
        tbl.Columns.Add("", GetType(String))
        tbl.Columns.Add("", GetType(String))

        cboEmployeeType.DataSource = tbl
        cboEmployeeType.DisplayMember = "employee_type"
        cboEmployeeType.ValueMember = "employee_type_uuid"
        cboEmployeeType.SelectedValue = employeeTypeuuid
        cboEmployeeType.AutoCompleteSource = AutoCompleteSource.ListItems
        populatingEmployeeType = False

        ' The lookup uses the combo box's actual SelectedValue, not the employeeTypeuuid argument,
        ' so the title shown matches whichever row the binding selected.
        txtWorkPattern.Text = employee3x_cls.getWorkPatternTitle(cboEmployeeType.SelectedValue, WELSALIX3x.companyid)

    End Sub

    ''' <summary>
    ''' Leave approval types for the current company, shown by leave_approval_type and keyed by
    ''' leave_approval_type_uuid.
    ''' </summary>
    Private Sub populateApprovalType(ByVal leave_approval_type_uuid As String)

        Dim tbl As New DataTable
        Dim sql As String = ""

        sql = "select leave_approval_type_uuid, leave_approval_type from leave_approval_type where companyid=@companyid;"

        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(tbl)
        tbl.Columns.Add("", GetType(String))
        tbl.Columns.Add("", GetType(String))

        cboApprovalType.DataSource = tbl
        cboApprovalType.DisplayMember = "leave_approval_type"
        cboApprovalType.ValueMember = "leave_approval_type_uuid"
        cboApprovalType.SelectedValue = leave_approval_type_uuid
        cboApprovalType.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    Private Sub populateWorkPattern(ByVal working_pattern_uuid As String)

        Dim tbl As New DataTable
        Dim sql As String = ""

        ' This table's company column is company_id rather than companyid, but the parameter is
        ' still named @companyid.
        sql = "select emp_work_pttrn_uuid, title from employee_workday_pattern where company_id=@companyid;"

        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(tbl)
        tbl.Columns.Add("", GetType(String))
        tbl.Columns.Add("", GetType(String))

        cboWorkPattern.DataSource = tbl
        cboWorkPattern.DisplayMember = "title"
        cboWorkPattern.ValueMember = "emp_work_pttrn_uuid"
        cboWorkPattern.SelectedValue = working_pattern_uuid
        cboWorkPattern.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    ''' <summary>
    ''' Characters are allowed by code: 48–57 (0–9), 65–90 (A–Z), 97–122 (a–z) and anything at or
    ''' below 8, which includes Backspace. Setting Handled to True drops the key, so '-' (45) or a
    ''' space (32) never reaches the box, while 'a' (97) and Backspace (8) pass through.
    ''' </summary>
    Private Sub txtUsername_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtUsername.KeyPress

        If (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or (Asc(e.KeyChar) >= 65 And Asc(e.KeyChar) <= 90) Or (Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122) Or (Asc(e.KeyChar) <= 8) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

End Class
