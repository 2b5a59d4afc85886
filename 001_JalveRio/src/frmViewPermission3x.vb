' Lets an administrator view and change which menu functions each group permission grants for the
' current company, and export a per-admin permission table to CSV. Clicking a group in gvGroupPerm
' lists the admins in that group and loads the first admin's active functions into the gvPerm grid
' and a fixed set of checkboxes. btnEdit then writes the selected grid rows and every checkbox
' back to grouppermission_function. Rows there are never deleted: the offline column is set to '1'
' on insert, '2' when granted again and '3' when revoked, and every read skips rows marked '3'.
Imports DevExpress.XtraGrid
Imports System.Data.SqlClient
Imports Ionic.Zip
Imports DevExpress.Utils
Imports System.IO
Imports DevExpress.XtraPrinting

Public Class frmViewPermission3x
    Private Sub frmViewPermission_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' TopMost follows the shared admin setting before the group list is loaded, which is the
        ' only data the form fetches on open.
        TopMost = WELSALIXAdmin3x.varTopMost
        populateGroupPerm()
    End Sub

    Dim populatingAdmin As Boolean = False
    Public selectedAdminuuid As String = ""


    ''' <summary>
    ''' Returns usercode and adminuuid for the current company's admins, limited to one group when a
    ''' positive ID is given, or to every admin with any group otherwise.
    ''' </summary>
    Private Function populateAdmin(Optional ByVal groupPermissionID = "0") As DataTable
        Dim sSQLAppend As String = ""
        ' Val decides the branch: the click handler passes 7 and gets "grouppermissionid =
        ' @grouppermissionid" with 7 bound, while the default "0" or any non-numeric text gives
        ' Val 0 and the catch-all clause.
        If Val(groupPermissionID) > 0 Then
            sSQLAppend = " grouppermissionid = @grouppermissionid "
        Else
            sSQLAppend = " grouppermissionid > '0' "
        End If

        Dim dt As DataTable = New DataTable
        Dim sql As String = "Select usercode, adminuuid From admin where " & sSQLAppend & " And company_id=@companyid;"
        Dim da = getAdp(sql)
        ' The parameter is added in both branches; the catch-all clause simply does not reference
        ' it.
        da.SelectCommand.Parameters.AddWithValue("@grouppermissionid", CStr(groupPermissionID))
        da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        da.Fill(dt)
        populateAdmin = dt
    End Function


    ''' <summary>
    ''' Fills the read-only group grid with the current company's groups, with an auto-filter row
    ''' for searching by title.
    ''' </summary>
    Private Sub populateGroupPerm()
        Dim dt As DataTable = New DataTable
        Dim sql As String = "Select grouptitle, grouppermissionid From grouppermission where companyid=@companyid;"
        Dim da = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        da.Fill(dt)

        gcGroupPerm.DataSource = dt
        gcGroupPerm.RefreshDataSource()
        gvGroupPerm.ViewCaption = "Group Permission"
        gvGroupPerm.OptionsBehavior.Editable = False
        gvGroupPerm.RefreshData()
        gvGroupPerm.OptionsView.ShowAutoFilterRow = True
        ' Every column is hidden and kept out of the customization form, then only grouptitle is
        ' shown again. grouppermissionid stays in the bound rows so the click and update handlers
        ' can read it from the focused row.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvGroupPerm.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "grouptitle"
                    col.Visible = True
                    col.Caption = "Group Permission"
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Saves the permission editor for the focused group: selected grid rows first, then one write
    ''' per checkbox, then a reload so the screen shows what the database now holds.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        'update group permission settings
        Dim drr As DataRow = gvGroupPerm.GetFocusedDataRow
        ' A focused group row is required, since its grouppermissionid is the key for every write
        ' below.
        Dim grouppermissionid As Integer = drr("grouppermissionid")

        'multi items update
        If gvPerm.SelectedRowsCount > 0 Then
            For i As Integer = 0 To gvPerm.SelectedRowsCount - 1
                Dim drvw As DataRow = gvPerm.GetDataRow(gvPerm.GetSelectedRows(i))
                If drvw("Access") Then
                    updateGroupPermission(drvw("functionID"), "1", grouppermissionid)
                Else
                    updateGroupPermission(drvw("functionID"), "0", grouppermissionid)
                End If
            Next
        End If
        ' Each checkbox is written in both states, so unticking one revokes its function even if
        ' it was never granted.
        If chkSync.Checked Then
            updateGroupPermission(WELSALIX3x.perm_Sync_Button, "1", grouppermissionid)
        Else
            updateGroupPermission(WELSALIX3x.perm_Sync_Button, "0", grouppermissionid)
        End If
        If chkReceipt.Checked Then
            updateGroupPermission(WELSALIX3x.perm_Receipt_button, "1", grouppermissionid)
        Else
            updateGroupPermission(WELSALIX3x.perm_Receipt_button, "0", grouppermissionid)
        End If
        If chkPTCash.Checked Then
            updateGroupPermission(WELSALIX3x.perm_disable_petty_cash_button, "1", grouppermissionid)
        Else
            updateGroupPermission(WELSALIX3x.perm_disable_petty_cash_button, "0", grouppermissionid)
        End If
        If chkContact.Checked Then
            updateGroupPermission(WELSALIX3x.perm_disable_contact_button, "1", grouppermissionid)
        Else
            updateGroupPermission(WELSALIX3x.perm_disable_contact_button, "0", grouppermissionid)
        End If
        If chkStock.Checked Then
            ' chkStock uses a literal function ID instead of a shared constant.
            ' populatePermFuncPOS matches the same literal, so both places must change together.
            updateGroupPermission("201207181549", "1", grouppermissionid)
        Else
            updateGroupPermission("201207181549", "0", grouppermissionid)
        End If
        If chkOpenDrawer.Checked Then
            updateGroupPermission(WELSALIX3x.perm_Open_Cash_Drawer, "1", grouppermissionid)
        Else
            updateGroupPermission(WELSALIX3x.perm_Open_Cash_Drawer, "0", grouppermissionid)
        End If
        If chkCamera.Checked Then
            updateGroupPermission(WELSALIX3x.perm_disable_camera_button, "1", grouppermissionid)
        Else
            updateGroupPermission(WELSALIX3x.perm_disable_camera_button, "0", grouppermissionid)
        End If
        If chkAppt.Checked Then
            updateGroupPermission(WELSALIX3x.perm_disable_appointment_button, "1", grouppermissionid)
        Else
            updateGroupPermission(WELSALIX3x.perm_disable_appointment_button, "0", grouppermissionid)
        End If
        If chkLayout.Checked Then
            updateGroupPermission(WELSALIX3x.perm_disable_layout_button, "1", grouppermissionid)
        Else
            updateGroupPermission(WELSALIX3x.perm_disable_layout_button, "0", grouppermissionid)
        End If
        If chkISMS.Checked Then
            updateGroupPermission(WELSALIX3x.perm_isms, "1", grouppermissionid)
        Else
            updateGroupPermission(WELSALIX3x.perm_isms, "0", grouppermissionid)
        End If
        If chkAttn.Checked Then
            updateGroupPermission(WELSALIX3x.perm_disable_attendance_button, "1", grouppermissionid)
        Else
            updateGroupPermission(WELSALIX3x.perm_disable_attendance_button, "0", grouppermissionid)
        End If
        If chkAlert.Checked Then
            updateGroupPermission(WELSALIX3x.perm_disable_view_alert, "1", grouppermissionid)
        Else
            updateGroupPermission(WELSALIX3x.perm_disable_view_alert, "0", grouppermissionid)
        End If
        If chkSplitPayment.Checked Then
            updateGroupPermission(WELSALIX3x.perm_disable_split_payment_button, "1", grouppermissionid)
        Else
            updateGroupPermission(WELSALIX3x.perm_disable_split_payment_button, "0", grouppermissionid)
        End If
        If chkPrinting.Checked Then
            updateGroupPermission(WELSALIX3x.perm_disable_printing_button, "1", grouppermissionid)
        Else
            updateGroupPermission(WELSALIX3x.perm_disable_printing_button, "0", grouppermissionid)
        End If
        If chkOperation.Checked Then
            updateGroupPermission(WELSALIX3x.perm_disable_operation_button, "1", grouppermissionid)
        Else
            updateGroupPermission(WELSALIX3x.perm_disable_operation_button, "0", grouppermissionid)
        End If
        MsgBox("Group permission updated")
        ' The grid and checkboxes are rebuilt from the first admin in the affected-user list,
        ' because functions are read through an admin's group. A group with no admins gets no
        ' reload.
        If gvUserAffect.RowCount > 0 Then
            populatePermFuncPOS(gvUserAffect.GetRowCellValue(0, "adminuuid"))
        End If
    End Sub
    ''' <summary>
    ''' Grants or revokes one function for one group with the state-marker scheme. It returns True
    ''' when the statement ran and False on any database error.
    ''' </summary>
    Private Function updateGroupPermission(ByVal functionID As Object, ByVal permission As Object, ByVal groupPermissionID As Object) As Boolean
        Dim permExisted As Boolean = checkPermissionExisted(functionID, groupPermissionID)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sSQL As String = ""
        ' Example: granting a function with no row inserts it with offline '1'. Granting it again
        ' after a revoke finds the '3' row and sets it to '2', which makes it active again.
        ' function_allow is only written on insert.
        If permission = "1" Then
            If Not permExisted Then
                sSQL = "Insert Into grouppermission_function(companyid, grouppermissionid, functionid, function_allow, offline) Values(@companyid, @grouppermissionid, @functionid, '1', '1');"
            Else
                sSQL = "Update grouppermission_function set offline = '2' where companyid = @companyid And grouppermissionid = @grouppermissionid And functionid = @functionid;"
            End If
        ElseIf permission = "0" Then
            ' Revoking marks the row '3' rather than deleting it. If no row exists the update
            ' matches nothing and no row is created.
            sSQL = "Update grouppermission_function set offline = '3' where companyid = @companyid And grouppermissionid = @grouppermissionid And functionid = @functionid;"
        End If
        cmd.CommandText = sSQL
        cmd.Parameters.AddWithValue("@companyid", WELSALIXAdmin3x.getCompanyID)
        cmd.Parameters.AddWithValue("@grouppermissionid", CStr(groupPermissionID))
        cmd.Parameters.AddWithValue("@functionid", CStr(functionID))

        ' A value other than "1" or "0" leaves the SQL empty, so ExecuteNonQuery throws and the
        ' catch returns False. Either way the connection is closed afterwards.
        Try
            cmd.ExecuteNonQuery()

            updateGroupPermission = True
        Catch ex As Exception
            updateGroupPermission = False
        End Try
        cmd.Connection.Close()
    End Function
    ''' <summary>
    ''' Reports whether any grouppermission_function row exists for the company, group and function
    ''' pair, whatever its offline state. A revoked row therefore counts as existing.
    ''' </summary>
    Private Function checkPermissionExisted(ByVal functionID As Object, ByVal groupPermissionID As Object) As Boolean
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select count(*) from grouppermission_function where companyid = @companyid and grouppermissionid = @grouppermissionid and functionid = @functionid;"
        cmd.Parameters.AddWithValue("@companyid", WELSALIXAdmin3x.getCompanyID)
        cmd.Parameters.AddWithValue("@grouppermissionid", CStr(groupPermissionID))
        cmd.Parameters.AddWithValue("@functionid", CStr(functionID))
        Dim count As String = ""
        count = cmd.ExecuteScalar
        cmd.Connection.Close()
        ' The scalar count is compared as text, so any count other than "0", duplicates included,
        ' means the row exists.
        If count = "0" Then
            checkPermissionExisted = False
        Else
            checkPermissionExisted = True
        End If
    End Function

    ''' <summary>
    ''' Builds a table with one row per label and one column per admin, then saves it as a
    ''' timestamped CSV in a folder the user picks.
    ''' </summary>
    Private Sub btnExportAllPerm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportAllPerm.Click
        Dim cmd1 As SqlCommand = getCmd()
        cmd1.Connection.Open()
        ' A second command is opened because reader1 stays open while each admin's functions are
        ' read through cmd2.
        Dim cmd2 As SqlCommand = getCmd()
        cmd2.Connection.Open()
        Dim sql As String = ""
        Dim menudt As DataTable = New DataTable
        sql = "Select function_name, functionid From admin_menu_function where menu_id=425 order by function_name"
        Dim da = getAdp(sql)
        da.Fill(menudt)

        ' Column 0 holds the labels: row 0 "Admin", row 1 "Group Permission", then one row per
        ' menu-425 function in name order. Each admin's values go in column colIndex of the same
        ' rows.
        Dim dataAdmin As DataTable = New DataTable
        dataAdmin.Columns.Add()
        dataAdmin.Rows.Add("Admin")
        dataAdmin.Rows.Add("Group Permission")
        For Each row As DataRow In menudt.Rows
            dataAdmin.Rows.Add(row("function_name"))
        Next

        Dim colIndex As Integer = 1
        sql = "Select adminuuid From admin where company_id=@companyid;"
        cmd1.CommandText = sql
        cmd1.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim reader1 As SqlDataReader = cmd1.ExecuteReader
        Dim adminuuid As String
        Dim usercode As String
        Do While reader1.Read
            adminuuid = reader1("adminuuid").ToString
            dataAdmin.Columns.Add()
            ' Filtering on gp.offline in WHERE drops the rows the left join leaves null. An admin
            ' whose group has no active functions therefore returns no rows.
            cmd2.CommandText = "Select gp.functionid as funcid, f.function_name, a.grouppermissionid, a.usercode From admin a Left Join grouppermission_function gp On a.grouppermissionid = gp.grouppermissionid Left Join admin_menu_function f On gp.functionid = f.functionid Where a.adminuuid = @adminuuid And gp.offline <> '3';"
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@adminuuid", adminuuid)
            Dim funcid As String = ""
            Dim grouppermissionid As String = ""
            Dim counter As Integer
            Dim reader2 As SqlDataReader = cmd2.ExecuteReader
            usercode = ""
            grouppermissionid = ""
            Do While reader2.Read
                If funcid = "" Then
                    funcid = reader2("funcid").ToString
                Else
                    funcid &= "," & reader2("funcid").ToString
                End If
                usercode = reader2("usercode").ToString
                grouppermissionid = reader2("grouppermissionid").ToString
            Loop
            reader2.Close()
            ' No rows means usercode stays empty, and the admin is skipped. The column already
            ' added stays blank, and because colIndex does not advance, the next admin writes into
            ' it.
            If usercode = "" Then
                GoTo Nextone
            End If
            Dim funcList() As String = Split(funcid, ",", -1)
            Dim field As String = usercode
            dataAdmin(0).Item(colIndex) = field
            ' The group title is looked up from the last row's grouppermissionid. Every row read
            ' belongs to the same admin, so they all share one group.
            Dim groupPermission As String = employee3x_cls.getGroupPermissionFromID(grouppermissionid)
            dataAdmin(1).Item(colIndex) = groupPermission
            counter = 2
            For Each row As DataRow In menudt.Rows
                Dim functionid As String
                Dim Exist As Boolean
                functionid = ""
                Try
                    functionid = row("functionid").ToString
                Catch ex As Exception

                End Try
                ' Function IDs are matched as exact strings against the comma-joined list, so
                ' "Yes" appears only for IDs with an active row in the admin's group.
                Exist = funcList.Contains(functionid)
                Dim perm As String = "No"
                If Exist Then
                    perm = "Yes"
                End If
                dataAdmin(counter).Item(colIndex) = perm
                counter += 1
            Next
            colIndex += 1
Nextone:
        Loop
        reader1.Close()
        cmd1.Connection.Close()
        cmd2.Connection.Close()

        Dim strData As String = ""
        For Each row As DataRow In dataAdmin.Rows
            strData &= String.Join(",", row.ItemArray) & vbNewLine
        Next
        If folderDlg.ShowDialog = DialogResult.OK Then
            ' The file name is "permission_" plus the current time formatted as yyyyMMddHHmmss, so
            ' repeated exports do not overwrite each other.
            Dim strFileName As String = "permission_" & Date.Now().ToString("yyyyMMddHHmmss") & ".csv"
            Dim objWriter As System.IO.StreamWriter = Nothing
            objWriter = New System.IO.StreamWriter(folderDlg.SelectedPath & "\" & strFileName)

            ' Write the Comma Separated Values to the File
            objWriter.Write(strData)

            'Close the File Stream
            objWriter.Close()
        End If
        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "All permission exported.", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    ''' <summary>
    ''' Shows which admins belong to the clicked group and loads that group's permissions into the
    ''' editor.
    ''' </summary>
    Private Sub gvGroupPerm_RowCellClick(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles gvGroupPerm.RowCellClick
        'populate admin based on the selected grouppermissionid
        Dim drr As DataRow = gvGroupPerm.GetFocusedDataRow
        Dim grouppermissionid As Integer = drr("grouppermissionid")

        Dim dt As DataTable = populateAdmin(grouppermissionid)
        gcUserAffect.DataSource = dt.DefaultView
        gcUserAffect.RefreshDataSource()
        gvUserAffect.RefreshData()
        ' The usercode column is captioned "Menu" and filters by substring.
        gvUserAffect.Columns("usercode").Width = 250
        gvUserAffect.Columns("usercode").Caption = "Menu"
        gvUserAffect.Columns("usercode").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvUserAffect.Columns("adminuuid").Visible = False

        ' Clearing the columns lets the grid create a fresh column set for the DataTable bound in
        ' populatePermFuncPOS.
        gvPerm.Columns.Clear()

        ' The group's functions are read through its first admin. If the group has no admins,
        ' gvPerm stays empty and the checkboxes keep their earlier values.
        If gvUserAffect.RowCount > 0 Then
            populatePermFuncPOS(gvUserAffect.GetRowCellValue(0, "adminuuid"))
        End If
        btnEdit.Text = "Update"
    End Sub

    ''' <summary>
    ''' Reads the active functions of the admin's group, then walks every menu-425 function.
    ''' Functions that have a dedicated checkbox set that checkbox; all the others become grid rows
    ''' of name, Access flag and hidden functionID. btnEdit reads those rows back.
    ''' </summary>
    Public Sub populatePermFuncPOS(ByVal adminuuid As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sAppend As String = ""
        cmd.CommandText = "Select gp.functionid as funcid, f.function_name, a.grouppermissionid From admin a Left Join grouppermission_function gp On a.grouppermissionid = gp.grouppermissionid Left Join admin_menu_function f On gp.functionid = f.functionid Where a.adminuuid = @adminuuid And gp.offline <> '3';"
        cmd.Parameters.AddWithValue("@adminuuid", adminuuid)
        Dim funcid As String = ""
        Dim reader1 As SqlDataReader = cmd.ExecuteReader
        Do While reader1.Read
            If funcid = "" Then
                funcid = reader1("funcid").ToString
            Else
                funcid &= "," & reader1("funcid").ToString
            End If
        Loop
        reader1.Close()
        Dim dt As DataTable = New DataTable
        ' The IDs are gathered into one comma-joined string and split again, so each lookup below
        ' is an exact array match.
        Dim funcList() As String = Split(funcid, ",", -1)
        dt.Columns.Add("Menu")
        dt.Columns.Add("Access", GetType(Boolean))
        dt.Columns.Add("functionID")

        ' The same command is reused after reader1 closes. The leftover @adminuuid parameter is
        ' simply not referenced, and sAppend adds nothing.
        cmd.CommandText = "Select function_name, functionid From admin_menu_function where menu_id=425 " & sAppend & " order by function_name"
        Dim reader2 As SqlDataReader = cmd.ExecuteReader
        Dim counter As Integer = 1
        Do While reader2.Read
            Dim listAvailable() As String
            Dim Exist As Boolean
            Dim functionid As String = ""
            Try
                functionid = reader2("functionid").ToString
            Catch ex As Exception
            End Try
            Exist = funcList.Contains(functionid)
            ' The checkbox IDs must be the same ones btnEdit writes, or a checkbox would show one
            ' function and save another.
            If WELSALIX3x.perm_Sync_Button = functionid Then
                chkSync.Checked = Exist
            ElseIf WELSALIX3x.perm_Receipt_button = functionid Then
                chkReceipt.Checked = Exist
            ElseIf WELSALIX3x.perm_disable_petty_cash_button = functionid Then
                chkPTCash.Checked = Exist
            ElseIf WELSALIX3x.perm_disable_contact_button = functionid Then
                chkContact.Checked = Exist
            ElseIf functionid = "201207181549" Then
                chkStock.Checked = Exist
            ElseIf WELSALIX3x.perm_Open_Cash_Drawer = functionid Then
                chkOpenDrawer.Checked = Exist
            ElseIf WELSALIX3x.perm_disable_camera_button = functionid Then
                chkCamera.Checked = Exist
            ElseIf WELSALIX3x.perm_disable_appointment_button = functionid Then
                chkAppt.Checked = Exist
            ElseIf WELSALIX3x.perm_disable_layout_button = functionid Then
                chkLayout.Checked = Exist
            ElseIf WELSALIX3x.perm_isms = functionid Then
                chkISMS.Checked = Exist
            ElseIf WELSALIX3x.perm_disable_attendance_button = functionid Then
                chkAttn.Checked = Exist
            ElseIf WELSALIX3x.perm_disable_view_alert = functionid Then
                chkAlert.Checked = Exist
            ElseIf WELSALIX3x.perm_disable_split_payment_button = functionid Then
                chkSplitPayment.Checked = Exist
            ElseIf WELSALIX3x.perm_disable_printing_button = functionid Then
                chkPrinting.Checked = Exist
            ElseIf WELSALIX3x.perm_disable_operation_button = functionid Then
                chkOperation.Checked = Exist
            Else
                ' The row is built as a string array, so Exist becomes "True" or "False" and is
                ' converted back to Boolean by the Access column.
                listAvailable = {reader2("function_name").ToString, Exist, functionid}
                dt.Rows.Add(listAvailable)
                counter += 1
            End If
        Loop
        reader2.Close()
        cmd.Connection.Close()
        ' Only Access can be edited; Menu is read-only and functionID is hidden but still read on
        ' save.
        gcPerm.DataSource = dt.DefaultView
        gcPerm.RefreshDataSource()
        gvPerm.RefreshData()
        gvPerm.Columns("Menu").Width = 250
        gvPerm.Columns("Menu").Caption = "Menu"
        gvPerm.Columns("Menu").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvPerm.Columns("Menu").OptionsColumn.AllowEdit = False
        gvPerm.Columns("Access").Width = 60
        gvPerm.Columns("Access").Caption = "Access"
        gvPerm.Columns("Access").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvPerm.Columns("Access").OptionsColumn.AllowEdit = True
        gvPerm.Columns("functionID").Visible = False
    End Sub
    Private Sub gvPerm_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvPerm.CustomDrawRowIndicator
        ' Data rows are numbered from 1 in the indicator. Negative handles, which are not data
        ' rows, keep their default text.
        If e.RowHandle > -1 Then e.Info.DisplayText = e.RowHandle + 1
    End Sub
    Private Sub gvPerm_RowClick(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvPerm.RowClick
        ' Clicking a row adds it to the selection, so btnEdit will save its Access value.
        gvPerm.SelectRow(e.RowHandle)
    End Sub
End Class
