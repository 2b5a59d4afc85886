' Code behind the contact editor's tab pages, grids and toolbar actions, all working on the
' contact object shown in the pgcContact property grid and on per-tab DataTables keyed by
' customeruuid and WELSALIX3x.companyid. Entering a tab reloads its grid, and edits stay in memory
' until the matching sync method passes that DataTable to GenerateSQL.syncDatatable_database. Card
' reads and photo picks write into the same selected contact object, then reassign it and refresh
' the grid. The name, passport, mobile and email text boxes mirror their property grid rows in
' both directions, and focus checks stop an edit from echoing back to its source.
Imports System.IO
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmContactEdit
    Inherits System.Windows.Forms.Form


    '*********************************
    '* tsReadFromMyCard
    '* reading MET/IC card
    '*********************************

    Private Sub ThreadProc()
        ' Reads an identity card into a MyKadDetails instance and, only when readFromCard reports
        ' success, copies its fields into the contact being edited.
        Dim k As MyKadDetails        'Create instances of the class and structure
        Dim m As New MyKadReader

        k = New MyKadDetails

        'Attempt to read a MyKad card.
        If (m.readFromCard(k, True)) Then
            Dim contactinfo As New ixlavel.contact_info
            ' Edits go to the property grid's current selected object, so the card data replaces
            ' the values of the contact on screen.
            contactinfo = pgcContact.SelectedObject

            contactinfo.name = k.name
            ' The card's ic number is stored in the passport field, the same field
            ' checkCompulsoryField tests when IC is compulsory.
            contactinfo.passport = k.ic
            contactinfo.dob = k.dob
            contactinfo.gender = k.gender
            contactinfo.nationality = k.citizen
            contactinfo.race = k.race
            contactinfo.address = k.address
            contactinfo.postcode = k.postcode
            contactinfo.city = k.city
            contactinfo.state = k.state

            Dim img As Byte() = Nothing
            img = k.photo
            contactinfo.photo = (img)
            contactinfo.photoPath = k.photoPath

            ' Reassigning the object and calling Refresh makes the grid redraw with the new
            ' values.
            pgcContact.SelectedObject = contactinfo
            pgcContact.Refresh()

        End If

        ' Runs whether or not the read succeeded, so the read button is enabled again even after a
        ' failed read.
        tsReadFromMyCard.Enabled = True
    End Sub

    ''' <summary>
    ''' Reloads the education grid from customer_education for the current customer and company,
    ''' skipping rows whose offline flag is '3'; runs on every entry to the Education tab.
    ''' </summary>
    Private Sub populateEducationDgw()
        Dim sql As String = "select education_uuid, institute_name, year_start, year_end, grade, certification from customer_education where companyid = @companyid and customeruuid = @customeruuid and (offline != '3' or offline is null);"
        ' Rows and columns are both cleared so Fill rebuilds the schema from the query; any
        ' unsaved edits in educationDT are discarded here.
        educationDT.Clear()
        educationDT.TableName = "customer_education"
        educationDT.Columns.Clear()
        ' The grid is detached before the table is refilled and is bound again afterwards.
        gcEducation.DataSource = Nothing
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
        adp.Fill(educationDT)


        ' Binding goes through the customer_education table of Welsalix3xDataSet, the same name
        ' given to educationDT above.
        gcEducation.DataSource = Welsalix3xDataSet.Tables("customer_education").DefaultView
        gcEducation.RefreshDataSource()
        gvEducation.RefreshData()
        gcEducation.UseEmbeddedNavigator = True
        gvEducation.RefreshData()
        ' Configure visual FieldName
        With gvEducation
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = "Education"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False
            ' Removing before adding keeps a single RowDeleting subscription, because this method
            ' runs each time the tab is entered.
            RemoveHandler .RowDeleting, AddressOf RowDeletingAltAddr
            AddHandler .RowDeleting, AddressOf RowDeletingAltAddr
        End With
        Dim col As DevExpress.XtraGrid.Columns.GridColumn

        ' Every column is hidden and kept out of the customization form first, so only the five
        ' fields listed below become visible, and any other column returned by the query stays
        ' hidden.
        For Each col In gvEducation.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "education_uuid"
                    col.Visible = False
                    col.Caption = "education_uuid"

                Case "institute_name"
                    col.Visible = True
                    col.Caption = "Institute"

                Case "year_start"
                    col.Visible = True
                    col.Caption = "Year Start"
                    ' Both year columns use a full date format string.
                    col.DisplayFormat.FormatString = "yyyy-MM-dd"

                Case "year_end"
                    col.Visible = True
                    col.Caption = "Year End"
                    col.DisplayFormat.FormatString = "yyyy-MM-dd"
                Case "grade"
                    col.Visible = True
                    col.Caption = "Grade"
                Case "certification"
                    col.Visible = True
                    col.Caption = "Certification"
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Shows the completed flag as text: a cell value of "1" displays "Yes", any other value
    ''' displays "No".
    ''' </summary>
    Private Sub gvPurchaseHistory_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
        ' Negative handles belong to group rows and the new item row, which are left as they are.
        If e.RowHandle > -1 Then
            Select Case e.Column.FieldName
                Case "completed"
                    e.DisplayText = If(e.CellValue = "1", "Yes", "No")
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Gives each img cell a stretched, centred picture editor so byte data shows as an image;
    ''' NullText of "" leaves empty cells blank.
    ''' </summary>
    Private Sub gvPurchaseHistory_CustomRowCellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs)
        If e.RowHandle > -1 Then
            Select Case e.Column.FieldName
                Case "img"
                    Dim repositoryPictureEdit1 As New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
                    repositoryPictureEdit1.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
                    repositoryPictureEdit1.PictureAlignment = System.Drawing.ContentAlignment.MiddleCenter
                    repositoryPictureEdit1.NullText = ""
                    e.RepositoryItem = repositoryPictureEdit1

            End Select
        End If
    End Sub


    ''' <summary>
    ''' Appends a unit to the aging value, so a cell holding 30 displays "30 Days".
    ''' </summary>
    Private Sub gvAging_CustomDrawCell(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
        If e.RowHandle > -1 Then
            Select Case e.Column.FieldName
                Case "aging"
                    e.DisplayText = e.CellValue.ToString + " Days"
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Draws 1-based row numbers in the indicator column of the five grids listed, so handle 0
    ''' shows "1".
    ''' </summary>
    Private Sub gvAging_CustomDrawRowIndicator(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvAltContact.CustomDrawRowIndicator, gvServHist.CustomDrawRowIndicator, gvVoucher.CustomDrawRowIndicator, gvEducation.CustomDrawRowIndicator, gvCDR.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub
    ''' <summary>
    ''' Returns 1 if any required field is empty and 0 otherwise, highlighting each empty required
    ''' row in pink and clearing the highlight on filled ones.
    ''' </summary>
    Private Function checkCompulsoryField(contactpgv As ixlavel.contact_info, supressMsgBox As Boolean) As Integer

        checkCompulsoryField = 0
        Dim message As String = ""

        ' Name is checked on every call; an empty name sets the result to 1 and highlights the row
        ' but adds no line to the message.
        If contactpgv.name = "" Then
            pgcContact.Rows.Item("vgName").Appearance.Options.UseBackColor = True
            pgcContact.Rows.Item("vgName").Appearance.BackColor = Color.Pink
            checkCompulsoryField = 1
        Else
            pgcContact.Rows.Item("vgName").Appearance.Options.UseBackColor = False
        End If

        ' Mobile, passport and address are only required when the matching WELSALIXAdmin3x setting
        ' is True; otherwise their row colour is left untouched.
        If WELSALIXAdmin3x.varContactCompulMobilePhone = True Then
            If contactpgv.phone1 = "" Then
                message += "* Mobile phone is compulsory" & vbCrLf
                pgcContact.Rows.Item("vgPhone1").Appearance.Options.UseBackColor = True
                pgcContact.Rows.Item("vgPhone1").Appearance.BackColor = Color.Pink
                checkCompulsoryField = 1
            Else
                pgcContact.Rows.Item("vgPhone1").Appearance.Options.UseBackColor = False
            End If
        End If


        If WELSALIXAdmin3x.varContactCompulIC = True Then
            If contactpgv.passport = "" Then
                message += "* Passport is compulsory" & vbCrLf
                pgcContact.Rows.Item("vgPassport").Appearance.Options.UseBackColor = True
                pgcContact.Rows.Item("vgPassport").Appearance.BackColor = Color.Pink
                checkCompulsoryField = 1
            Else
                pgcContact.Rows.Item("vgPassport").Appearance.Options.UseBackColor = False
            End If
        End If


        If WELSALIXAdmin3x.varContactCompulAddress = True Then
            If contactpgv.address = "" Then
                message += "* Address is compulsory" & vbCrLf
                pgcContact.Rows.Item("vgAddress").Appearance.Options.UseBackColor = True
                pgcContact.Rows.Item("vgAddress").Appearance.BackColor = Color.Pink
                checkCompulsoryField = 1
            Else
                pgcContact.Rows.Item("vgAddress").Appearance.Options.UseBackColor = False
            End If
        End If
        ' Example: empty name and empty mobile with mobile compulsory returns 1 and, unless
        ' supressMsgBox is True, shows a box containing only the mobile line.
        If checkCompulsoryField = 1 And supressMsgBox = False Then
            MsgBox(message)
        End If


    End Function


    '*************************************
    '* tsAging
    '* show product aging
    '*************************************

    Private Sub tsAging_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsAging.Click
        ' Hands the current customer to the default frmAging instance before showing it modally.
        My.Forms.frmAging.selectedcustomeruuid = customeruuid
        My.Forms.frmAging.ShowDialog()
    End Sub

    ''' <summary>
    ''' Handles the two context buttons on the photo: one loads a JPEG into the contact, the other
    ''' opens the stored photo file.
    ''' </summary>
    Private Sub contactPhoto_ContextButtonClick(ByVal sender As Object, ByVal e As DevExpress.Utils.ContextItemClickEventArgs) Handles contactPhoto.ContextButtonClick

        Select Case e.Item.Name
            Case "cbtnGetImage"
                OpenFileDlg.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"

                If OpenFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If Not OpenFileDlg.FileName = "" Then
                        ' Only the extensions ".jpg" and ".JPG" pass; any other spelling, such as
                        ' ".Jpg", returns with no message.
                        If Not Path.GetExtension(OpenFileDlg.FileName) = ".jpg" And Not Path.GetExtension(OpenFileDlg.FileName) = ".JPG" Then
                            Return
                        End If
                        ' Any exception in this block is caught and ignored, so a failed load
                        ' shows nothing to the user.
                        Try
                            Dim contactinfo As New ixlavel.contact_info
                            contactinfo = pgcContact.SelectedObject
                            Dim img As Byte() = Nothing

                            ' The photo bytes and the source file path are both kept, so the view
                            ' button can later open the original file.
                            img = inventory3x_cls.ConvertImageFiletoBytes(OpenFileDlg.FileName)
                            contactinfo.photo = (img)
                            contactinfo.photoPath = OpenFileDlg.FileName
                            pgcContact.SelectedObject = contactinfo
                            pgcContact.Refresh()
                        Catch ex As Exception

                        End Try
                    End If
                End If
            Case "cbtnViewImage"
                Dim contactinfo As New ixlavel.contact_info
                contactinfo = pgcContact.SelectedObject
                ' The file is opened with its default program only if the stored path still exists
                ' on disk.
                If File.Exists(contactinfo.photoPath) Then
                    System.Diagnostics.Process.Start(contactinfo.photoPath)
                End If

        End Select
    End Sub


    ''' <summary>
    ''' Each sync method builds a column-to-value dictionary scoped to the current customer and
    ''' company and passes it, with the target table and its key column, to
    ''' GenerateSQL.syncDatatable_database.
    ''' </summary>
    Private Sub syncVoucher()
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()

        Dim w As New Dictionary(Of String, String)
        w.Add("customeruuid", customeruuid)
        w.Add("companyid", WELSALIX3x.companyid)

        GenerateSQL.syncDatatable_database(voucherDT, "customer_voucher", cmd, w, "cvoucheruuid", True)
    End Sub

    Private Sub syncAssign()
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()

        Dim w As New Dictionary(Of String, String)
        w.Add("customeruuid", customeruuid)
        w.Add("companyid", WELSALIX3x.companyid)
        ' The assignment sync also records the current admin under insertby.
        w.Add("insertby", WELSALIX3x.currentAdminID)

        GenerateSQL.syncDatatable_database(gcAssignTo.DataSource, "contact_assignto", cmd, w, "contactuuid", True)
    End Sub

    Private Sub syncAppointment()
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()

        Dim w As New Dictionary(Of String, String)
        w.Add("customeruuid", customeruuid)
        ' The events table uses company_id rather than companyid, and the current admin goes into
        ' appointment_assign_by.
        w.Add("company_id", WELSALIX3x.companyid)
        w.Add("appointment_assign_by", WELSALIX3x.currentAdminID)

        GenerateSQL.syncDatatable_database(appointmentDT, "events", cmd, w, "events_uuid", True)
    End Sub


    Private Sub syncMembership()
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()

        Dim w As New Dictionary(Of String, String)
        w.Add("customeruuid", customeruuid)
        w.Add("companyid", WELSALIX3x.companyid)

        ' dt refers to the grid's own DataTable, so removing the column changes the bound table
        ' itself, not a copy.
        Dim dt As DataTable = gcMembership.DataSource
        If Not IsNothing(dt) Then
            ' The auto_calc_end_date column is dropped before the table goes to the
            ' recurrence_item sync.
            If dt.Columns.Contains("auto_calc_end_date") Then
                dt.Columns.Remove("auto_calc_end_date")
            End If
        End If

        GenerateSQL.syncDatatable_database(dt, "recurrence_item", cmd, w, "recurrence_item_uuid", True)
    End Sub

    Private Sub syncEducation()
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()

        Dim w As New Dictionary(Of String, String)
        w.Add("customeruuid", customeruuid)
        w.Add("companyid", WELSALIX3x.companyid)

        GenerateSQL.syncDatatable_database(educationDT, "customer_education", cmd, w, "education_uuid", True)
    End Sub

    Private Sub syncCustAddress()
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()

        Dim w As New Dictionary(Of String, String)
        w.Add("customeruuid", customeruuid)
        w.Add("companyid", WELSALIX3x.companyid)

        GenerateSQL.syncDatatable_database(altContactDT, "customer_address", cmd, w, "custaddruuid", True)
    End Sub

    Private Sub syncServiceHist()
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()

        Dim w As New Dictionary(Of String, String)
        w.Add("customeruuid", customeruuid)
        w.Add("companyid", WELSALIX3x.companyid)

        GenerateSQL.syncDatatable_database(servHistDT, "contacthistory", cmd, w, "histuuid", True)
    End Sub

    ''' <summary>
    ''' Each tab reloads its data whenever it is entered.
    ''' </summary>
    Private Sub tEducation_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tEducation.Enter
        populateEducationDgw()
    End Sub


    Private Sub tAltAddress_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tAltAddress.Enter
        populateAltAddressDgw()
    End Sub


    Private Sub tVoucher_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tVoucher.Enter
        populateVoucherDgw()
    End Sub

    ''' <summary>
    ''' An expired account blocks group editing; after the group dialog closes, the group list is
    ''' reloaded to show changes.
    ''' </summary>
    Private Sub BtnEditGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEditGroup.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Return
        End If

        My.Forms.frmContactGroup.ShowDialog()
        populateContactGroup()
    End Sub

    Private Sub tCustGroup_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tCustGroup.Enter
        populateContactGroup()
    End Sub

    Private Sub tCallRecords_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tCallRecords.Enter
        populateCDR()
    End Sub

    Private Sub tAppointment_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tAppointment.Enter
        populateAppointments()
    End Sub

    ''' <summary>
    ''' Saves appointments only; other tabs keep their edits until their own sync method runs.
    ''' </summary>
    Private Sub BtnSaveEvents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaveEvents.Click
        syncAppointment()
        MessageBox.Show("Data saved")
    End Sub

    Private Sub btnCalendar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalendar.Click
        ' Returns quietly when the appointment module check fails.
        If SN3x.checkModule("appointment", False) = False Then Return
        Dim calendar As New frmNewCalendar

        calendar.ShowDialog()
        populateAppointments()
    End Sub

    ''' <summary>
    ''' Loads both the assigned list and the employee list, which btnExcludeAdmin moves rows
    ''' between.
    ''' </summary>
    Private Sub tAssignTo_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tAssignTo.Enter
        populateAssignTo()
        populateAdmin()
    End Sub

    Private Sub btnIncludeAdmin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIncludeAdmin.Click
        includeAdmin()
    End Sub

    ''' <summary>
    ''' Moves the focused admin from the assigned grid back to the employee grid by reading their
    ''' details from the database and adding them to gcEmployee's DataTable.
    ''' </summary>
    Private Sub btnExcludeAdmin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcludeAdmin.Click
        Dim row As DataRow = gvAssignTo.GetFocusedDataRow
        If row Is Nothing Then Return

        ' adminuuid must be read before the row is deleted at the end, since the delete uses the
        ' same focused handle.
        Dim adminuuid As String = row("adminuuid")

        ' Admins whose offline flag is 3 are excluded, and the department and section joins are
        ' left joins so an admin without either still returns a row.
        Dim strSQL As String = "Select a.username, a.admin_id, a.company_id, a.fullname, a.departmentuuid, a.sectionuuid, a.employee_type_uuid, " & _
            "d.department_desc,s.section_desc, a.adminuuid " & _
            "From admin a " & _
            "Left Join department d On d.departmentuuid = a.departmentuuid " & _
            "Left Join section s On s.sectionuuid = a.sectionuuid where a.company_id=@companyid and a.adminuuid=@adminuuid " & _
            "and (a.offline!=3 or a.offline is null) order by a.username;"

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.CommandText = strSQL
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@adminuuid", adminuuid)
        cmd.Connection.Open()

        Dim rdr As SqlClient.SqlDataReader
        rdr = cmd.ExecuteReader

        While rdr.Read
            ' gcEmployee's DataTable must already contain all ten column names written below, or
            ' assigning a value throws.
            Dim dt As DataTable = gcEmployee.DataSource
            Dim r As DataRow = dt.NewRow
            r("username") = rdr("username")
            r("admin_id") = rdr("admin_id")
            r("company_id") = rdr("company_id")
            r("fullname") = rdr("fullname")
            r("departmentuuid") = rdr("departmentuuid")
            r("sectionuuid") = rdr("sectionuuid")
            r("employee_type_uuid") = rdr("employee_type_uuid")
            r("department_desc") = rdr("department_desc")
            r("section_desc") = rdr("section_desc")
            r("adminuuid") = rdr("adminuuid")

            dt.Rows.Add(r)
        End While
        rdr.Close()
        cmd.Connection.Close()

        ' The assigned row is deleted even when the query returned no admin, in which case nothing
        ' is added to the employee list.
        gvAssignTo.DeleteRow(gvAssignTo.FocusedRowHandle)
    End Sub

    Private Sub tCredits_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tCredits.Enter
        populatePrepaidHist()
    End Sub

    Private Sub tMembership_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tMembership.Enter
        populateMembership()
        ' Scrolls the property grid so the row at index 27 is the top visible row when this tab
        ' opens.
        pgcContact.TopVisibleRowIndex = 27
    End Sub

    Private Sub tService_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tService.Enter
        ' An empty string is passed as the argument to populateSrvcHist.
        populateSrvcHist("")
    End Sub

    ''' <summary>
    ''' Only typing by the user, while the box has focus, is pushed to the grid row; text set by
    ''' code does not write back.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        If txtName.Focused Then
            pgcContact.SetCellValue(pgcContact.Rows("vgName"), 1, txtName.Text)
        End If

    End Sub

    ''' <summary>
    ''' Copies grid edits into the matching text box unless that box has focus, so text typed in a
    ''' box and pushed to the grid is not written back into the box itself.
    ''' </summary>
    Private Sub pgcContact_CellValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraVerticalGrid.Events.CellValueChangedEventArgs) Handles pgcContact.CellValueChanging
        If e.Row.Name = "vgName" And txtName.Focused = False Then
            txtName.Text = e.Value
        ElseIf e.Row.Name = "vgPassport" And txtICPassport.Focused = False Then
            txtICPassport.Text = e.Value
        ElseIf e.Row.Name = "vgPhone1" And txtMobile.Focused = False Then
            txtMobile.Text = e.Value
        ElseIf e.Row.Name = "vgEmail" And txtEmail.Focused = False Then
            txtEmail.Text = e.Value
        End If
    End Sub


    ''' <summary>
    ''' Same one-way rule as txtName: only a focused box pushes its text to the passport row.
    ''' </summary>
    Private Sub txtICPassport_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtICPassport.TextChanged
        If txtICPassport.Focused Then
            pgcContact.SetCellValue(pgcContact.Rows("vgPassport"), 1, txtICPassport.Text)
        End If
    End Sub

    ''' <summary>
    ''' Pushes the mobile text to the vgPhone1 row only while the box is focused.
    ''' </summary>
    Private Sub txtMobile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMobile.TextChanged
        If txtMobile.Focused Then
            pgcContact.SetCellValue(pgcContact.Rows("vgPhone1"), 1, txtMobile.Text)
        End If
    End Sub

    ''' <summary>
    ''' Pushes the email text to the vgEmail row only while the box is focused.
    ''' </summary>
    Private Sub txtEmail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmail.TextChanged
        If txtEmail.Focused Then
            pgcContact.SetCellValue(pgcContact.Rows("vgEmail"), 1, txtEmail.Text)
        End If
    End Sub

End Class
