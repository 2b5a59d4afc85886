' Records leave applications for an admin of the current company, either singly as pending or in
' bulk with a status picked on the form. On load the admin and leave-type combos are filled from
' the database. Picking an admin loads an approval overview, and changing the end date recomputes
' the resume date. Submitting validates through clsLeave, then inserts one leave_apply_history row
' per calendar day from start to end date, all sharing one history id. That id is then passed to
' the approver setup, and the submit-and-print path reuses it to build and preview a printable
' leave form.
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO
Public Class frmLeaveApply
    ''' <summary>
    ''' "Bulk" shows the status combo and lets its text decide the stored status; any other value
    ''' keeps every submitted row at PENDING.
    ''' </summary>
    Public applyMethod As String = "Single"
    ''' <summary>
    ''' When non-empty before the form loads, this admin is preselected and the admin combo is
    ''' locked.
    ''' </summary>
    Public adminuuid As String
    ''' <summary>
    ''' True while the admin combo is being bound, so the SelectedIndexChanged events raised by
    ''' setting DataSource and SelectedValue do not load an overview.
    ''' </summary>
    Private populatingAdminCbo As Boolean = False
    ''' <summary>
    ''' Set once the form starts closing, so the Leave validators stop showing messages and pulling
    ''' focus back during shutdown.
    ''' </summary>
    Private frmClosing As Boolean = False
    ''' <summary>
    ''' Kept as fields because the Leave handlers check typed combo text against these rows after
    ''' binding.
    ''' </summary>
    Dim dtAdmin As DataTable = New DataTable
    Dim dtLeaveType As DataTable = New DataTable
    ''' <summary>
    ''' Captured from the shared A4 receipt printer setting when the form is constructed.
    ''' </summary>
    Private leaveFormPrinter As Drawing.Printing.PrinterSettings = WELSALIXAdmin3x.varReceiptPrinterA4Setting

    Private Sub populateAdmin()
        populatingAdminCbo = True
        Dim cmdText As String
        Dim adpt As SqlClient.SqlDataAdapter

        ' Only admins of the current company are listed; usercode is shown and adminuuid is the
        ' bound value.
        cmdText = "Select admin.usercode, admin.adminuuid From admin where company_id=" & WELSALIX3x.companyid

        adpt = getAdp(cmdText)
        adpt.Fill(dtAdmin)
        cboAdmin.DataSource = dtAdmin
        cboAdmin.DisplayMember = "usercode"
        cboAdmin.ValueMember = "adminuuid"
        ' A preset admin fixes the applicant; otherwise the combo starts with no selection so the
        ' user must choose.
        If adminuuid <> "" Then
            cboAdmin.SelectedValue = adminuuid
            cboAdmin.Enabled = False
        Else
            cboAdmin.SelectedIndex = -1
            cboAdmin.Enabled = True
        End If
        ' From here on, changing the admin selection loads the approval overview.
        populatingAdminCbo = False
    End Sub

    Private Sub populateLeaveType()
        Dim cmdText As String
        Dim adpt As SqlClient.SqlDataAdapter

        ' Leave types are filtered by the same company id as the admins.
        cmdText = "Select leave_type,leavetypeuuid  From leave_type where company_id=" & WELSALIX3x.companyid

        adpt = getAdp(cmdText)
        adpt.Fill(dtLeaveType)
        cboLeave.DataSource = dtLeaveType
        cboLeave.DisplayMember = "leave_type"
        cboLeave.ValueMember = "leavetypeuuid"
        ' Starts with no leave type chosen, so the Leave validator rejects an untouched empty
        ' combo.
        cboLeave.SelectedIndex = -1

    End Sub

    Private Sub frmLeaveApply_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmClosing = True

    End Sub
    Private Sub frmLeaveApply_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Admins are bound before leave types, and "Full Day" is set by text, which the half-day
        ' logic later reads back through SelectedIndex.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        populateAdmin()
        populateLeaveType()
        cboApplyFor.Text = "Full Day"
        dtpDateApply.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtpDateApply.Value = Now

        ' The status selector is visible only in Bulk mode, matching submitLeave, which reads it
        ' only then.
        If applyMethod = "Bulk" Then
            lblLeaveStatus.Visible = True
            cboLeaveStatus.Visible = True
        Else
            lblLeaveStatus.Visible = False
            cboLeaveStatus.Visible = False
        End If
    End Sub

    Private Sub cboApplyFor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboApplyFor.SelectedIndexChanged
        ' Index 1 is treated as the half-day choice; it reveals the half selector, defaulting to
        ' "AM", whose text is stored as the half period.
        If cboApplyFor.SelectedIndex = 1 Then
            cboHalf.Visible = True
            cboHalf.Text = "AM"
        Else
            cboHalf.Visible = False
        End If
    End Sub

    Private Sub dtpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpToDate.ValueChanged
        ' The work-day list defaults to "1,2,3,4,5" and is replaced only when clsLeave returns a
        ' non-empty list for the selected admin. The resume date is recomputed only when the end
        ' date changes, not when the admin or start date changes.
        Dim workDays As String = "1,2,3,4,5"
        Dim linev As clsLeave = New clsLeave
        Dim cs As String
        Dim resumeDay As DateTime
        cs = linev.getEmployeeWorkDays(cboAdmin.SelectedValue)
        If cs <> "" Then
            workDays = cs
        End If
        resumeDay = linev.getDateResumeWork(dtpToDate.Value, workDays)
        dtpResumeDate.Value = resumeDay
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        submitLeave()
    End Sub

    Private Sub cboAdmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAdmin.Leave
        ' Typed text must match some usercode ignoring case; otherwise a message is shown and
        ' focus is forced back to the combo.
        If frmClosing = False Then
            For Each dr As DataRow In dtAdmin.Rows
                If dr("usercode").ToLower = cboAdmin.Text.ToLower Then
                    Return
                End If
            Next
            MsgBox("Invalid admin")
            cboAdmin.Focus()
        End If
    End Sub

    Private Sub cboAdmin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAdmin.SelectedIndexChanged
        ' The approval type of the selected admin decides which overview clsLeave loads into the
        ' grid.
        If populatingAdminCbo = False Then
            Dim leaveApprovalUUID As String
            Dim linev As clsLeave = New clsLeave
            leaveApprovalUUID = linev.getLeaveApprovalTypeUUID(cboAdmin.SelectedValue)
            linev.populateOverview(leaveApprovalUUID, dgwOverview)
        End If

    End Sub

    Private Sub btnAttch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAttch.Click
        ' Only .jpg or .JPG files are accepted; other extensions return without a message.
        OpenFileDlg.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"
        If OpenFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            If OpenFileDlg.FileName <> "" Then
                If Path.GetExtension(OpenFileDlg.FileName) <> ".jpg" And Path.GetExtension(OpenFileDlg.FileName) <> ".JPG" Then
                    Return
                End If
                ' The file is copied into the eleave folder under generalImgPath, and only its
                ' bare name is kept in txtAttch. The opener and the insert rebuild the full path
                ' from it. If the copy throws, txtAttch keeps its previous value.
                Try
                    Dim prodphoto As String = inventory3x_cls.copyPhotoToPOS(OpenFileDlg.FileName, 0, generalImgPath & "\eleave")
                    txtAttch.Text = Path.GetFileName(OpenFileDlg.FileName)
                Catch ex As Exception
                End Try
                Dim filePath As String = generalImgPath & "\eleave\" & txtAttch.Text
            End If
        End If
    End Sub

    Private Sub btnOpenAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenAttach.Click
        ' The attachment is opened with the system's default handler, and only when the file
        ' exists in the eleave folder.
        If System.IO.File.Exists(generalImgPath & "\eleave\" & txtAttch.Text) = True Then
            Process.Start(generalImgPath & "\eleave\" & txtAttch.Text)
        End If
    End Sub

    Private Sub clear()
        ' Runs after a successful submit; the date pickers and btnSubmit.Tag are left as they
        ' were, so the next application starts from the same dates.
        cboAdmin.SelectedIndex = -1
        cboLeave.SelectedIndex = -1
        cboApplyFor.Text = "Full Day"
        txtReason.Text = ""
        txtAttch.Text = ""
        txtRelief.Text = ""
        txtEmergency.Text = ""
        cboLeaveStatus.Text = "Pending"
        cboAdmin.Focus()
    End Sub

    Private Sub cboLeave_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLeave.Leave
        ' Same case-insensitive check as the admin combo, against the loaded leave types.
        If frmClosing = False Then
            For Each dr As DataRow In dtLeaveType.Rows
                If dr("leave_type").ToLower = cboLeave.Text.ToLower Then
                    Return
                End If
            Next
            MsgBox("Invalid leave type")
            cboLeave.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Returns the history id shared by all inserted rows, or "" when clsLeave rejects the
    ''' application and nothing is written.
    ''' </summary>
    Private Function submitLeave() As String
        Dim linev As clsLeave = New clsLeave
        If linev.validateLeaveApplication(cboAdmin.SelectedValue, dtpDateApply.Value, dtpFromDate.Value, dtpToDate.Value, cboHalf.Text, cboLeave.SelectedValue) Then
            Dim tempcmd As SqlClient.SqlCommand = getCmd()
            tempcmd.Connection.Open()
            Dim dtx As DateTime
            Dim empTypeUUID, branchuuid, departmentuuid, sectionuuid, leaveApprovalUUID, leaveHalfPeriod, histuuid As String
            ' A fresh GUID is used unless btnSubmit.Tag holds a value, in which case that value
            ' becomes the history id.
            histuuid = System.Guid.NewGuid.ToString
            If btnSubmit.Tag <> "" Then
                histuuid = btnSubmit.Tag
            End If

            Dim datenow As DateTime = dtpDateApply.Value
            Dim startDate As DateTime = dtpFromDate.Value
            Dim endDate As DateTime = dtpToDate.Value
            Dim resumeDate As DateTime = dtpResumeDate.Value
            Dim datespan As TimeSpan = endDate.Subtract(startDate)

            ' Days counts whole days only. 3 Mar to 5 Mar at equal times gives 2, and the loop
            ' below writes 3 rows. If the start time is later in the day than the end time, one
            ' fewer day is counted.
            Dim leaveDuration As Integer = Val(datespan.Days)
            ' Each row stores -1 for a full day or -0.5 for a half day, together with the half
            ' period ("" for full days).
            Dim dayLength As Decimal = -1
            leaveHalfPeriod = ""
            If cboApplyFor.SelectedIndex = 1 Then
                dayLength = -0.5D
                leaveHalfPeriod = cboHalf.Text

            End If
            empTypeUUID = employee3x_cls.getEmployeeTypeUUID(cboAdmin.SelectedValue)
            branchuuid = employee3x_cls.getBranchUUID(cboAdmin.SelectedValue)
            departmentuuid = employee3x_cls.getDepartmentUUID(cboAdmin.SelectedValue)
            sectionuuid = employee3x_cls.getSectionUUID(cboAdmin.SelectedValue)

            leaveApprovalUUID = linev.getLeaveApprovalTypeUUID(cboAdmin.SelectedValue)
            ' Single mode always stores PENDING with code 1; Bulk mode maps the upper-cased combo
            ' text to a code through clsLeave.leaveStatus.
            Dim eventLeaveStatus As Integer = 1
            Dim strLeaveStatus As String = "PENDING"
            If applyMethod = "Bulk" Then
                strLeaveStatus = cboLeaveStatus.Text.ToUpper
                eventLeaveStatus = linev.leaveStatus(strLeaveStatus)
            End If

            ' All parameters are added once; the loop only overwrites the per-day ones before each
            ' insert on the same open connection.
            tempcmd.Parameters.AddWithValue("@reason", txtReason.Text)
            tempcmd.Parameters.AddWithValue("@relief", txtRelief.Text)
            tempcmd.Parameters.AddWithValue("@emergency", txtEmergency.Text)
            tempcmd.Parameters.AddWithValue("@attachment", txtAttch.Text)
            tempcmd.Parameters.AddWithValue("@histuuid", textValue(histuuid))
            tempcmd.Parameters.AddWithValue("@adminuuid", textValue(cboAdmin.SelectedValue))
            tempcmd.Parameters.AddWithValue("@companyid", textValue(WELSALIX3x.companyid))
            tempcmd.Parameters.AddWithValue("@branchuuid", textValue(branchuuid))
            tempcmd.Parameters.AddWithValue("@departmentuuid", textValue(departmentuuid))
            tempcmd.Parameters.AddWithValue("@sectionuuid", textValue(sectionuuid))
            tempcmd.Parameters.AddWithValue("@emptypeuuid", textValue(empTypeUUID))
            tempcmd.Parameters.AddWithValue("@approvaltypeuuid", textValue(leaveApprovalUUID))
            ' Placeholders filled in per day inside the loop.
            tempcmd.Parameters.AddWithValue("@numericdate", "")
            tempcmd.Parameters.AddWithValue("@daylength", CStr(dayLength))
            tempcmd.Parameters.AddWithValue("@leavedate", "")
            tempcmd.Parameters.AddWithValue("@fromdate", startDate.ToString("yyyy-MM-dd"))
            tempcmd.Parameters.AddWithValue("@todate", endDate.ToString("yyyy-MM-dd"))
            tempcmd.Parameters.AddWithValue("@resumedate", resumeDate.ToString("yyyy-MM-dd"))
            tempcmd.Parameters.AddWithValue("@dateapply", datenow.ToString("yyyy-MM-dd"))
            tempcmd.Parameters.AddWithValue("@halfperiod", textValue(leaveHalfPeriod))
            tempcmd.Parameters.AddWithValue("@leavestatus", CStr(eventLeaveStatus))
            tempcmd.Parameters.AddWithValue("@createddate", "")
            tempcmd.Parameters.AddWithValue("@leavetypeuuid", textValue(cboLeave.SelectedValue))
            tempcmd.Parameters.AddWithValue("@createdby", textValue(WELSALIX3x.currentAdminID))
            tempcmd.Parameters.AddWithValue("@updateddate", "")
            tempcmd.Parameters.AddWithValue("@updatedby", textValue(WELSALIX3x.currentAdminID))

            ' The range includes the end date and covers every calendar day, weekends included.
            ' numeric_date takes DayOfWeek, where Sunday is 0.
            For leaveIndex As Integer = 0 To leaveDuration
                Dim ss As TimeSpan = New TimeSpan(leaveIndex, 0, 0, 0)
                dtx = startDate.Add(ss)
                tempcmd.Parameters("@numericdate").Value = CStr(CInt(dtx.DayOfWeek))
                tempcmd.Parameters("@leavedate").Value = dtx.ToString("yyyy-MM-dd")
                ' Created and updated timestamps are taken separately for each row, so rows of one
                ' application can differ by seconds.
                tempcmd.Parameters("@createddate").Value = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                tempcmd.Parameters("@updateddate").Value = System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
                Dim resumeInsertStr As String = ""
                resumeInsertStr = "insert into leave_apply_history(group_event, histuuid, eventuuid, adminuuid, approvaluuid, refuuid, refuuid2, company_id, user_id, branch_id, departmentuuid, sectionuuid, employee_type_uuid, leave_approval_type_uuid, leave_heading, numeric_date, leave_no_of_day, leave_date, from_date, to_date, leave_resume_date, is_leave_adjustment, is_leave_replacement, is_burn_leave, reason_adjustment, date_apply, leave_time, leave_time_to, leave_day_period, leave_body, leave_status, created_date, leavetypeuuid, relief_person, emergency_contact, reason_reject, leave_attachment, created_by, updated_date, updated_by, event_type_id, offline, branchuuid) values('', '', @histuuid, @adminuuid, '', '', '', @companyid, '', @branchuuid, @departmentuuid, @sectionuuid, @emptypeuuid, @approvaltypeuuid, @reason, @numericdate, @daylength, @leavedate, @fromdate, @todate, @resumedate, 'N', 'N', 'N', '', @dateapply, '', '', @halfperiod, @reason, @leavestatus, @createddate, @leavetypeuuid, @relief, @emergency, '', @attachment, @createdby, @updateddate, @updatedby, '5', '1', @branchuuid);"
                tempcmd.CommandText = resumeInsertStr
                tempcmd.ExecuteNonQuery()
            Next
            ' The approver is set only after all day rows exist, using the same history id and the
            ' status string rather than its code.
            tempcmd.Connection.Close()
            linev.setApproverForLeave(histuuid, leaveApprovalUUID, strLeaveStatus)
            MsgBox("Leave successfully submitted for approval")
            clear()
            Return histuuid
        Else
            Return ""
        End If
    End Function

    Private Shared Function textValue(ByVal value As Object) As String
        ' Concatenating with "" turns Nothing into "" and any other value into its string form, so
        ' no parameter is bound to Nothing.
        Return "" & value
    End Function

    Private Sub btnSubmitPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmitPrint.Click
        Dim histuuid As String
        ' Printing happens only when submitLeave returned a history id, that is, after the rows
        ' were inserted.
        histuuid = submitLeave()
        If histuuid <> "" Then
            Dim optoJobSheetPrinter As clsOptoJobSheetPrinter = New clsOptoJobSheetPrinter(leaveFormPrinter, histuuid)
            Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varJobSheetPrinterSetting)
            ' The HTML form is built from the stored history rows, not from the form's fields. It
            ' is then handed to the shared preview form together with the job sheet printer
            ' settings and print document before being shown modally.
            Dim htmlData As String = rptPrinter.prepareleaveApplicationForm(clsReportPrinter3x.rptType_selection.leave_application_form, histuuid)
            rptPrinter.g_dataToPrint = htmlData

            frmReportPreview.g_dataToPrint = htmlData
            frmReportPreview.printerSetting = WELSALIXAdmin3x.varJobSheetPrinterSetting
            frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
            frmReportPreview.right_align_csv = rptPrinter.right_align_csv
            frmReportPreview.prtPreview.Document = rptPrinter.printDoc
            rptPrinter.print_preview()
            frmReportPreview.ShowDialog()

        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Opens the job sheet form modally; nothing from this form is passed to it.
        frmOptoJobSheet.ShowDialog()

    End Sub
End Class
