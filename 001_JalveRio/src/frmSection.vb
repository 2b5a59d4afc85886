' A Windows form for maintaining the current company's sections, each linked to a department. On
' load it registers a "section" table in the shared dataset, then fills the grid from the section
' table and the department combo from the department table. Both queries filter by company and
' skip rows whose offline flag is '3'. Clicking a grid row copies its id, description and
' department into the edit controls. The save, update and delete buttons then write to the
' database and reload the grid, and deletion only sets offline to '3'.
Imports DevExpress.XtraGrid.Columns
Imports System.Data.SqlClient

Public Class frmSection
    ''' <summary>
    ''' These flags are set True while the grid or the combo is being refilled and reset to False
    ''' afterwards.
    ''' </summary>
    Private populatingSection As Boolean = False
    Private populatingDepartment As Boolean = False
    ''' <summary>
    ''' This is the id of the section last clicked or last inserted, and an empty string means none.
    ''' Update and delete act on this id, and populateSection refocuses its row after a reload.
    ''' </summary>
    Private selectedSectionuuid As String = ""
    ''' <summary>
    ''' The grid reads this same instance through the dataset, so filling it in place refreshes what
    ''' the grid shows.
    ''' </summary>
    Private sectionDT As New DataTable

    Private Sub frmLeaveApprovalSet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        sectionDT = New DataTable("section")

        ' If a different table named "section" already exists, populateSection later removes it
        ' and puts sectionDT in its place.
        If Not Welsalix3xDataSet.Tables.Contains("section") Then
            Welsalix3xDataSet.Tables.Add(sectionDT)
        End If

        populateSection()
        populateDepartmentCbo()
    End Sub


#Region "Populate"
    Private Sub populateSection()
        populatingSection = True
        Me.gcSection.DataSource = Nothing
        gvSection.Columns.Clear()

        ' The table is swapped so that the binding made later in this method reads sectionDT, the
        ' table filled here.
        If Welsalix3xDataSet.Tables.Contains("section") Then
            Welsalix3xDataSet.Tables.Remove("section")
            Welsalix3xDataSet.Tables.Add(sectionDT)
        End If

        Dim strSql As String = ""
        strSql = "select sectionuuid, section_desc, departmentuuid from section where companyid = @companyid and (offline != '3' or offline is null);"
        Dim adp As SqlDataAdapter = getAdp(strSql)
        ' A Nothing companyid becomes an empty string, so the query then matches only rows whose
        ' companyid is empty.
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        ' The table has no primary key, so Fill would append rows to the old ones unless the table
        ' is cleared first.
        sectionDT.Clear()
        adp.Fill(sectionDT)

        gcSection.DataSource = Welsalix3xDataSet.Tables("section").DefaultView

        Me.gcSection.RefreshDataSource()
        Me.gvSection.RefreshData()

        gvSection.OptionsView.ShowAutoFilterRow = True

        ' The earlier Columns.Clear means columns are regenerated from the data source, so the
        ' layout must run after binding. The column names it uses must match the select list.
        layoutSection()

        If selectedSectionuuid <> "" Then
            ' This scans rows in their current grid order, including any auto-filter, and compares
            ' trimmed ids. If no row matches, the focus stays where it was.
            For i = 0 To Me.gvSection.RowCount - 1
                If Trim(gvSection.GetDataRow(i)("sectionuuid").ToString) = selectedSectionuuid Then
                    gvSection.FocusedRowHandle = i
                    Exit For
                End If
            Next
        End If
        populatingSection = False
    End Sub

    Private Sub layoutSection()
        Me.gvSection.Columns("sectionuuid").Visible = False
        Me.gvSection.Columns("sectionuuid").OptionsColumn.ShowInCustomizationForm = False

        Me.gvSection.Columns("departmentuuid").Visible = False
        Me.gvSection.Columns("departmentuuid").OptionsColumn.ShowInCustomizationForm = False

        Me.gvSection.Columns("section_desc").Width = 100
        Me.gvSection.Columns("section_desc").Caption = "Section"
        Me.gvSection.Columns("section_desc").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
    End Sub

    Private Sub populateDepartmentCbo(Optional departmentuuid As String = "")
        populatingDepartment = True

        Dim strSql As String = "select departmentuuid, department_desc from department where companyid = @companyid and (offline != '3' or offline is null);"
        Dim adp As SqlDataAdapter = getAdp(strSql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        Dim dt As New DataTable
        adp.Fill(dt)

        cboDepartment.DataSource = dt
        cboDepartment.DisplayMember = "department_desc"
        cboDepartment.ValueMember = "departmentuuid"
        ' The optional id preselects a department, and the Load call passes none.
        cboDepartment.SelectedValue = departmentuuid
        cboDepartment.AutoCompleteSource = AutoCompleteSource.ListItems

        populatingDepartment = False
    End Sub

#End Region

#Region "buttons"
    Private Sub btnSaveSection_Click(sender As Object, e As EventArgs) Handles btnSaveSection.Click
        ' Each of the three buttons stops here, before opening a connection.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim strSql As String = ""

        ' The id is generated on the client so that it can be kept in selectedSectionuuid and its
        ' row refocused after the reload.
        Dim sectionuuid As String = System.Guid.NewGuid.ToString()
        ' New rows get offline '1', updated rows '2' and deleted rows '3', and the reads hide only
        ' '3'.
        strSql = "insert into section(sectionuuid, companyid, section_desc, departmentuuid, status, offline) values(@sectionuuid, @companyid, @section_desc, @departmentuuid, " & "'Active', '1');"
        cmd.CommandText = strSql
        cmd.Parameters.AddWithValue("@sectionuuid", sectionuuid)
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@section_desc", txtSection.Text)
        ' With no department chosen, SelectedValue is Nothing and an empty string is stored.
        cmd.Parameters.AddWithValue("@departmentuuid", If(cboDepartment.SelectedValue, "").ToString())

        Try
            cmd.ExecuteNonQuery()
            MsgBox("Section inserted")
        Catch ex As Exception
            MsgBox("Section insert failed")
        End Try

        cmd.Connection.Close()
        selectedSectionuuid = sectionuuid
        populateSection()
    End Sub

    Private Sub btnUpdateSection_Click(sender As Object, e As EventArgs) Handles btnUpdateSection.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim strSql As String = ""

        strSql = "update section set section_desc = @section_desc, departmentuuid = @departmentuuid, offline = '2' where sectionuuid = @sectionuuid;"
        cmd.CommandText = strSql
        cmd.Parameters.AddWithValue("@section_desc", txtSection.Text)
        cmd.Parameters.AddWithValue("@departmentuuid", If(cboDepartment.SelectedValue, "").ToString())
        ' If no row has been clicked, this id is empty and the update matches only a section whose
        ' id is empty.
        cmd.Parameters.AddWithValue("@sectionuuid", selectedSectionuuid)

        Try
            cmd.ExecuteNonQuery()
            MsgBox("Section updated")
        Catch ex As Exception
            MsgBox("Section update failed")
        End Try

        cmd.Connection.Close()
        populateSection()
    End Sub

    Private Sub btnDeleSection_Click(sender As Object, e As EventArgs) Handles btnDeleSection.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim strSql As String = ""
        Dim iResults As Integer

        ' The same command is reused for the soft delete, so the @sectionuuid parameter added here
        ' also serves that later update. The count comes back as an Object and is converted to
        ' Integer.
        strSql = "select count(sectionuuid) from admin where sectionuuid = @sectionuuid and (offline != '3' or offline is null);"
        cmd.CommandText = strSql
        cmd.Parameters.AddWithValue("@sectionuuid", selectedSectionuuid)
        iResults = cmd.ExecuteScalar
        If iResults > 0 Then
            MsgBox("Section is in use and cannot be deleted")
        Else
            strSql = "update Section set offline = '3' where sectionuuid = @sectionuuid;"
            cmd.CommandText = strSql

            Try
                cmd.ExecuteNonQuery()
                MsgBox("Section deleted")
                ' The reload runs only when the update succeeds. The deleted id stays in
                ' selectedSectionuuid but is no longer in the grid, so no row is refocused.
                populateSection()
                txtSection.Text = ""
            Catch ex As Exception
                MsgBox("Section delete failed")
            End Try
        End If

        cmd.Connection.Close()
    End Sub

#End Region

    Private Sub GridControl1_Click(sender As Object, e As EventArgs) Handles gcSection.Click
        ' Any click on the grid control raises this handler, so the check skips the case where no
        ' row is selected. Only the first selected row is read.
        If gvSection.SelectedRowsCount > 0 Then
            selectedSectionuuid = gvSection.GetDataRow(gvSection.GetSelectedRows(0))("sectionuuid").ToString
            txtSection.Text = gvSection.GetDataRow(gvSection.GetSelectedRows(0))("section_desc").ToString
            cboDepartment.SelectedValue = gvSection.GetDataRow(gvSection.GetSelectedRows(0))("departmentuuid").ToString
        End If
    End Sub

End Class
