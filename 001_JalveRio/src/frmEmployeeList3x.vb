Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports System.Windows
Imports DevExpress.XtraGrid.Views.Grid


''' <summary>
''' Employee list screen. It filters admin rows of the current company, duplicates or edits a
''' selected employee, and handles fingerprint enroll, verify and removal. Most actions work on the
''' focused grid row and reload the list afterwards.
''' </summary>
Public Class frmEmployeeList3x

    Public adminuuid As String
    Private selectedUsername As String
    Public connected As Boolean

    Private Sub frmEmployeeList3x_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The app setting replaces the TopMost value set in the designer.
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Me.Text = Me.Text + setVersionName(Me.Text)
        ' The initial load shows only employees whose active value matches this status.
        cboEmploymentStat.Text = "ACTIVE"
        populateEmployee()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the search controls. Each non-empty filter appends one "and"
    ''' condition after the company condition, so the conditions always combine with AND.
    ''' </summary>
    Private Sub populateEmployee()
        ''this is to populate gcEmp
        Dim dataTbl As DataTable

        Dim scmd As SqlCommand = getCmd()

        ' The connection stays open from here until after the grid columns are configured.
        scmd.Connection.Open()

        Dim sqlStr As String
        sqlStr = ""

        ' LIKE with the value passed as a parameter gives a substring match. Any % or _ typed into
        ' the box still act as wildcards.
        If Not txtNickName.Text = "" Then
            sqlStr += " and a.othername like '%' + @othername + '%' "
            scmd.Parameters.AddWithValue("@othername", txtNickName.Text)
        End If

        If Not txtIcPassport.Text = "" Then
            sqlStr += " and a.ic like '%' + @ic + '%' "
            scmd.Parameters.AddWithValue("@ic", txtIcPassport.Text)
        End If

        ' With no selection, SelectedItem is Nothing, which compares equal to "" here. A cleared
        ' box therefore adds no user-type condition.
        If cboUserType.SelectedItem <> "" Then
            sqlStr = sqlStr & " and a.usertype = @usertype"
            scmd.Parameters.AddWithValue("@usertype", cboUserType.SelectedItem)

        End If

        ' f.fingerprint is tested after the join, so "No" matches both employees with no
        ' fingerprint row and those whose only row has offline '3'. The items come from resources,
        ' so only items reading exactly "Yes" or "No" add a condition. Any other selection, or
        ' none, leaves the fingerprint filter off.
        If cboFingerPrint.SelectedItem = "Yes" Then
            sqlStr += " and f.fingerprint is not null "

        ElseIf cboFingerPrint.SelectedItem = "No" Then
            sqlStr += " and f.fingerprint is null "

        End If

        ' Load sets this to ACTIVE and btnReset does not clear it. The status filter stays in
        ' force after a reset.
        If cboEmploymentStat.Text <> "" Then
            sqlStr += " and a.active = @active "
            scmd.Parameters.AddWithValue("@active", cboEmploymentStat.Text)
        End If

        ' Fingerprint rows with offline = '3' are excluded in the join. Such an employee therefore
        ' shows FPrint 'N' and ZKfp '', exactly as if no fingerprint row existed. The clear and
        ' delete buttons rely on this, since they only set offline = '3'. Department is a left
        ' join, so employees without one still appear with an empty department_desc.
        scmd.CommandText = "Select " +
                                "a.admin_id, " +
                                "a.company_id, " +
                                "a.usertype, " +
                                "a.usercode, " +
                                "a.title, " +
                                "a.username, " +
                                "a.fullname, " +
                                "a.othername, " +
                                "a.business_name," +
                                "a.password, " +
                                "a.last_comm_period, " +
                                "a.user_level, " +
                                "a.email, " +
                                "a.glaccuuid, " +
                                "a.privilege, " +
                                "a.grouppermissionid, " +
                                "a.orgchart_units_id_1," +
                                "a.orgchart_units_id_2, " +
                                "a.orgchart_units_id_3, " +
                                "a.editable, " +
                                "a.lastlogin, " +
                                "a.branch, " +
                                "a.department_id, " +
                                "a.section_id, " +
                                "a.employee_type_id, " +
                                "a.leave_approval_type_id, " +
                                "a.membership_category_id, " +
                                "a.address, " +
                                "a.mobile_no, " +
                                "a.home_no, " +
                                "a.office_no, " +
                                "a.fax_no, " +
                                "a.ic, " +
                                "a.remark," +
                                "a.active, " +
                                "a.datejoin, " +
                                "a.dateresign, " +
                                "a.reason_resign, " +
                                "a.dateconfirm, " +
                                "a.dateretire, " +
                                "a.contract_start_date, " +
                                "a.contract_expired_date, " +
                                "a.leaveadjustment, " +
                                "a.annualleave, " +
                                "a.sickleave, " +
                                "a.created_on, " +
                                "a.created_by, " +
                                "a.updated_on, " +
                                "a.updated_by, " +
                                "a.no_of_child, " +
                                "a.sex," +
                                "a.blood, " +
                                "a.physician, " +
                                "a.physician_cont, " +
                                "a.weight, " +
                                "a.height, " +
                                "a.dob, " +
                                "a.photo, " +
                                "a.photo2, " +
                                "a.photo3, " +
                                "a.photo4, " +
                                "a.photo5, " +
                                "a.music_id, " +
                                "a.city, " +
                                "a.state, " +
                                "a.zip, " +
                                "a.country, " +
                                "a.bank_name, " +
                                "a.bank_acc_no, " +
                                "a.international_gateway, " +
                                "a.international_gateway_accno," +
                                "a.emer_name1, " +
                                "a.emer_address1, " +
                                "a.emer_phone1, " +
                                "a.emer_mphone1, " +
                                "a.emer_relation1, " +
                                "a.emer_name2, " +
                                "a.emer_phone2, " +
                                "a.emer_mphone2," +
                                "a.emer_relation2, " +
                                "a.iprovider, " +
                                "a.ipolicy, " +
                                "a.igroup, " +
                                "a.iaccno, " +
                                "a.iphone, " +
                                "a.ifax, " +
                                "a.comment, " +
                                "a.mobile_no2, " +
                                "a.terminate_date, " +
                                "a.companyuuid, " +
                                "a.marital, " +
                                "a.jobtype, " +
                                "a.jobtitle, " +
                                "a.jobdesc, " +
                                "a.cantravel, " +
                                "a.canrelocate, " +
                                "a.transport, " +
                                "a.edu_qualification, " +
                                "a.studyfield, " +
                                "a.studymajor, " +
                                "a.school, " +
                                "a.grade, " +
                                "a.skills, " +
                                "a.languages, " +
                                "a.customeruuid, " +
                                "a.nationality, " +
                                "a.placeofbirth, " +
                                "a.race, " +
                                "a.religion," +
                                "a.passportno, " +
                                "a.epfno, " +
                                "a.socsono, " +
                                "a.incometaxno, " +
                                "a.accommodation_address, " +
                                "a.companycar_provided_date, " +
                                "a.companycar_type, " +
                                "a.companycar_model," +
                                "a.companycar_year, " +
                                "a.sp_name," +
                                "a.sp_icno, " +
                                "a.sp_incometaxno, " +
                                "a.sp_occupation, " +
                                "a.sp_employer, " +
                                "a.sp_employer_add, " +
                                "a.sp_employer_city, " +
                                "a.sp_employer_state, " +
                                "a.sp_employer_postcode, " +
                                "a.sp_employer_phone, " +
                                "a.name_child1, " +
                                "a.sex_child1, " +
                                "a.dob_child1, " +
                                "a.name_child2, " +
                                "a.sex_child2, " +
                                "a.dob_child2, " +
                                "a.name_child3, " +
                                "a.sex_child3, " +
                                "a.dob_child3, " +
                                "a.isms_username, " +
                                "a.isms_password, " +
                                "a.isms_header, " +
                                "a.isms_footer, " +
                                "a.add1, " +
                                "a.add2, " +
                                "a.add3, " +
                                "a.website, " +
                                "a.smtpserver, " +
                                "a.smtpusername, " +
                                "a.smtppassword, " +
                                "a.fromname, " +
                                "a.out_mail_port, " +
                                "a.out_mail_host, " +
                                "a.out_mail_secure_prefix," +
                                "a.mail_port, " +
                                "a.mail_service, " +
                                "a.mail_service_option, " +
                                "a.mail_footer, " +
                                "a.mail_invoice, " +
                                "a.mail_commission, " +
                                "a.mail_sleeptime, " +
                                "a.mail_delaytime," +
                                "a.use_defsmtp, " +
                                "a.default_replyto, " +
                                "a.prop_comm_ini_value, " +
                                "a.property_commissin_type_id, " +
                                "a.sms_balance, " +
                                "a.hub_exclude_own_commission, " +
                                "a.badge_no," +
                                "a.user_notes, " +
                                "a.pay_from, " +
                                "a.pay_check_memo, " +
                                "a.pay_frequency, " +
                                "a.last_payroll_id, " +
                                "a.working_pattern_id, " +
                                "a.login_from_url, " +
                                "a.last_pay_raise," +
                                "a.qualification, " +
                                "a.created_by_commission, " +
                                "a.agent_commission, " +
                                "a.isms_company_use, " +
                                "a.is_employee, " +
                                "a.google_uname, " +
                                "a.google_password, " +
                                "a.sales_target," +
                                "a.login_worktime, " +
                                "a.adminuuid, " +
                                "(Case When f.fingerprint Is Null Then 'N' Else 'Y' End) As FPrint, " +
                                "d.department_desc, " +
                                "(Case When f.fingerprint2 Is Null Then 'N' Else 'Y' End) As FPrint2, " +
                                "coalesce(f.fingerprintstr, '') As ZKfp, " +
                                "coalesce(f.fingerprintstr2, '') As ZKfp2 " +
                            "From admin a " +
                            "Left Join fingerprint f On a.adminuuid = f.adminuuid and f.offline <> '3' " +
                            "Left Join department d On a.departmentuuid = d.departmentuuid " +
                            "Where a.company_id = @companyid and (f.offline != '3' or f.offline is null) " + sqlStr
        ' Prefixing "" turns companyid into a string, so the parameter is never Nothing. An unset
        ' companyid becomes an empty string.
        scmd.Parameters.AddWithValue("@companyid", "" & WELSALIX3x.companyid)

        Dim reader As Object = Nothing

        reader = scmd.ExecuteReader

        dataTbl = New DataTable
        ' The DataTable takes every row from the reader. The grid then creates one column per
        ' selected field.
        dataTbl.Load(reader)
        gcEmp.DataSource = dataTbl

        With gvEmp
            ' Every column is hidden and removed from the customization form first, and then only
            ' the cases below are shown again. A new column added to the Select stays hidden
            ' unless a case is added for it. All columns use Contains for the auto-filter row.
            For Each col As GridColumn In .Columns

                col.Visible = False
                col.OptionsColumn.ShowInCustomizationForm = False
                col.OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

                Select Case col.FieldName
                    Case "username"
                        col.Caption = "Username"
                        col.Visible = True
                        col.OptionsColumn.AllowMove = False
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "othername"
                        col.Caption = "Othername"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "department_desc"
                        col.Caption = "Department"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "mobile_no"
                        col.Caption = "Mobile No."
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "email"
                        col.Caption = "Email"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "usercode"
                        col.Caption = "Usercode"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "FPrint"
                        col.Caption = "Fingerprint"
                        col.Visible = True
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "FPrint2"
                        col.Caption = "Fingerprint 2"
                        ' FPrint2, ZKfp and ZKfp2 start hidden but stay in the customization form,
                        ' so a user can show them.
                        col.Visible = False
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "ZKfp"
                        col.Caption = "ZKfp"
                        col.Visible = False
                        col.OptionsColumn.ShowInCustomizationForm = True
                    Case "ZKfp2"
                        col.Caption = "ZKfp2"
                        col.Visible = False
                        col.OptionsColumn.ShowInCustomizationForm = True
                End Select

            Next
        End With

        scmd.Connection.Close()

        ' When the result has no rows, there is no focused row and reading it throws. The catch
        ' then leaves adminuuid at its previous value.
        Try
            Dim selectedRow As DataRow
            selectedRow = gvEmp.GetFocusedDataRow

            adminuuid = selectedRow("adminuuid")

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnEnroll_Click(sender As Object, e As EventArgs)

        ' Each guarded action stops here with a message when the online account is flagged
        ' expired.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' Enrollment is refused while fingerprint login is on, because that feature holds the
        ' device.
        If WELSALIXAdmin3x.varFingerPrint_loginUse Then
            MsgBox("Please stop the Finger Print Login at setting before enrollment. The device is being used by the login feature.")
            Return
        End If

        Dim drow As DataRow
        drow = gvEmp.GetFocusedDataRow

        frmFPenroll.adminuuid = drow("adminuuid")
        frmFPenroll.ShowDialog()

        Call populateEmployee()
    End Sub

    Private Sub btnFPCapture_Click(sender As Object, e As EventArgs)
        frmFPCapture.ShowDialog()
    End Sub

    Private Sub btnVerify_Click(sender As Object, e As EventArgs)
        Dim drow As DataRow

        drow = gvEmp.GetFocusedDataRow

        frmFPVerify3x.adminuuid = drow("adminuuid")
        frmFPVerify3x.ShowDialog()
    End Sub

    Private Sub tsBtnFPCapture_Click(sender As Object, e As EventArgs) Handles tsBtnFPCapture.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        frmFPCapture.ShowDialog()
    End Sub

    ''' <summary>
    ''' Removing all fingerprints needs three things in order: the account not expired, the "delete
    ''' all employee fingerprint" permission, and an OK confirmation.
    ''' </summary>
    Private Sub tsBtnFpClear_Click(sender As Object, e As EventArgs) Handles tsBtnFpClear.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        'check the password
        frmPassword3x.permission_authenticated = False
        frmPassword3x.permission_to_verify = ""
        frmPassword3x.permission_to_verify2 = "delete all employee fingerprint"

        frmPassword3x.ShowDialog()

        If frmPassword3x.permission_authenticated = False Then
            Exit Sub
        End If


        Dim ans As MsgBoxResult
        ans = MsgBox("Confirm clear all fingerprints?", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Update")

        ' Cancel stops here. OK continues to the update of every fingerprint row.
        If ans = vbCancel Then Exit Sub

        Dim scmd As SqlCommand = getCmd()
        scmd.Connection.Open()

        ' There is no where clause. Every row in the fingerprint table is marked offline '3',
        ' whatever the company or employee.
        scmd.CommandText = "update fingerprint set offline = '3';"

        scmd.ExecuteNonQuery()

        scmd.Connection.Close()

        Call populateEmployee()

    End Sub

    Private Sub tsBtnFPVerify_Click(sender As Object, e As EventArgs) Handles tsBtnFPVerify.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim drow As DataRow
        drow = gvEmp.GetFocusedDataRow

        ' Only 'Y' opens verification. A fingerprint marked offline '3' reads as 'N', so a cleared
        ' or deleted fingerprint cannot be verified until it is enrolled again.
        If drow("FPrint") = "Y" Then
            frmFPVerify3x.adminuuid = drow("adminuuid")
            frmFPVerify3x.ShowDialog()
        Else
            MsgBox("Please enroll finger print for this user first.")
        End If

    End Sub

    Private Sub tsBtnFPEnroll_Click(sender As Object, e As EventArgs) Handles tsBtnFPEnroll.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' This is the same device check as btnEnroll_Click, and it must run before the enroll
        ' dialog opens.
        If WELSALIXAdmin3x.varFingerPrint_loginUse Then
            MsgBox("Please stop the Finger Print Login at setting before enrollment. The device is being used by the login feature.")
            Return
        End If

        Dim drow As DataRow
        drow = gvEmp.GetFocusedDataRow

        frmFPenroll.adminuuid = drow("adminuuid")
        frmFPenroll.ShowDialog()

        populateEmployee()
    End Sub

    ''' <summary>
    ''' The add button duplicates the focused employee instead of creating a blank one.
    ''' </summary>
    Private Sub tsBtnAdd_Click(sender As Object, e As EventArgs) Handles tsBtnAdd.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ''duplicate user
        Dim drow As DataRow

        drow = gvEmp.GetFocusedDataRow
        adminuuid = drow("adminuuid")
        selectedUsername = drow("username")

        ' An empty adminuuid skips the duplicate entirely and shows a message.
        If adminuuid <> "" Then
            If MsgBox("Are you sure you want to duplicate user '" + selectedUsername + "'?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return

            ' The id is read on its own connection before the insert opens a separate one.
            Dim newadmin_id As Integer = GetNextAdminID()

            ''create new adminuuid
            Dim newadminuuid As String
            Dim newGuid As Guid
            newGuid = Guid.NewGuid()

            ' The GUID string becomes the copy's adminuuid and is written into the insert as a
            ' quoted literal.
            newadminuuid = newGuid.ToString()


            '' open connection
            Dim scmd As SqlCommand = getCmd()
            scmd.Connection.Open()

            Dim dup_usercode As String = ""
            ' This fills the usercode, title and username slots, so the copy keeps the title and
            ' gets a suffixed code and name. Example: username cashier1 becomes cashier1_copy.
            ' Duplicating the same user twice produces the same suffixed values both times.
            dup_usercode = "usercode + '_copy', title, username + '_copy', "

            ' The Select list is matched to the column list by position only. Add or remove a
            ' column in both lists at the same place, or values land in the wrong columns. Most
            ' columns are copied from the source row. The exceptions are admin_id (from
            ' GetNextAdminID), created_on and updated_on (getdate()), offline (1), adminuuid (the
            ' new GUID), and the three columns in dup_usercode.
            scmd.CommandText = "insert into admin (" +
                "admin_id , " +
                "company_id, " +
                "usertype, " +
                "usercode, " +
                "title, " +
                "username, " +
                "fullname, " +
                "othername, " +
                "business_name, " +
                "password, " +
                "last_comm_period, " +
                "user_level, " +
                "email , " +
                "glaccuuid, " +
                "privilege, " +
                "grouppermissionid, " +
                "orgchart_units_id_1, " +
                "orgchart_units_id_2, " +
                "orgchart_units_id_3, " +
                "editable, " +
                "lastlogin, " +
                "branch , " +
                "department_id, " +
                "section_id, " +
                "departmentuuid, " +
                "sectionuuid, " +
                "employee_type_id, " +
                "leave_approval_type_id, " +
                "membership_category_id, " +
                "address , " +
                "mobile_no, " +
                "home_no, " +
                "office_no, " +
                "fax_no, " +
                "ic, " +
                "remark, " +
                "active, " +
                "datejoin, " +
                "dateresign, " +
                "reason_resign, " +
                "dateconfirm, " +
                "dateretire, " +
                "contract_start_date , " +
                "contract_expired_date, " +
                "leaveadjustment, " +
                "annualleave, " +
                "sickleave, " +
                "created_on, " +
                "created_by, " +
                "updated_on, " +
                "updated_by, " +
                "no_of_child, " +
                "sex , " +
                "blood, " +
                "physician, " +
                "physician_cont, " +
                "weight, " +
                "height, " +
                "dob, " +
                "photo, " +
                "photo2, " +
                "photo3, " +
                "photo4, " +
                "photo5, " +
                "music_id, " +
                "city, " +
                "state, " +
                "zip, " +
                "country , " +
                "bank_name, " +
                "bank_acc_no, " +
                "international_gateway, " +
                "international_gateway_accno, " +
                "emer_name1, " +
                "emer_address1, " +
                "emer_phone1, " +
                "emer_mphone1 , " +
                "emer_relation1, " +
                "emer_name2, " +
                "emer_phone2, " +
                "emer_mphone2, " +
                "emer_relation2, " +
                "iprovider, " +
                "ipolicy, " +
                "igroup, " +
                "iaccno, " +
                "iphone, " +
                "ifax, " +
                "comment , " +
                "mobile_no2, " +
                "terminate_date, " +
                "companyuuid, " +
                "marital, " +
                "jobtype, " +
                "jobtitle, " +
                "jobdesc, " +
                "cantravel, " +
                "canrelocate, " +
                "transport, " +
                "edu_qualification , " +
                "studyfield, " +
                "studymajor, " +
                "school, " +
                "grade, " +
                "skills, " +
                "languages, " +
                "customeruuid, " +
                "nationality, " +
                "placeofbirth, " +
                "race, " +
                "religion, " +
                "passportno , " +
                "epfno, " +
                "socsono, " +
                "incometaxno, " +
                "accommodation_address, " +
                "companycar_provided_date, " +
                "companycar_type, " +
                "companycar_model, " +
                "companycar_year , " +
                "sp_name, " +
                "sp_icno, " +
                "sp_incometaxno, " +
                "sp_occupation, " +
                "sp_employer, " +
                "sp_employer_add, " +
                "sp_employer_city, " +
                "sp_employer_state, " +
                "sp_employer_postcode , " +
                "sp_employer_phone, " +
                "name_child1, " +
                "sex_child1, " +
                "dob_child1, " +
                "name_child2, " +
                "sex_child2, " +
                "dob_child2, " +
                "name_child3, " +
                "sex_child3, " +
                "dob_child3 , " +
                "isms_username, " +
                "isms_password, " +
                "isms_header, " +
                "isms_footer, " +
                "add1, " +
                "add2, " +
                "add3, " +
                "website, " +
                "smtpserver, " +
                "smtpusername, " +
                "smtppassword, " +
                "fromname , " +
                "out_mail_port, " +
                "out_mail_host, " +
                "out_mail_secure_prefix, " +
                "mail_port, " +
                "mail_service, " +
                "mail_service_option, " +
                "mail_footer, " +
                "mail_invoice , " +
                "mail_commission, " +
                "mail_sleeptime, " +
                "mail_delaytime, " +
                "use_defsmtp, " +
                "default_replyto, " +
                "prop_comm_ini_value, " +
                "property_commissin_type_id , " +
                "sms_balance, " +
                "hub_exclude_own_commission, " +
                "badge_no, " +
                "user_notes, " +
                "pay_from, " +
                "pay_check_memo, " +
                "pay_frequency, " +
                "last_payroll_id, " +
                "working_pattern_id , " +
                "login_from_url, " +
                "last_pay_raise, " +
                "qualification, " +
                "created_by_commission, " +
                "agent_commission, " +
                "isms_company_use, " +
                "is_employee, " +
                "google_uname , " +
                "google_password, " +
                "sales_target, " +
                "login_worktime, " +
                "offline, " +
                "adminuuid, " +
                "allow_max_give_disc, " +
                "allow_max_give_disc_type, " +
                "employee_type_uuid , " +
                "leave_approval_type_uuid, " +
                "working_pattern_uuid, " +
                "agent_commission_target, " +
                "allow_max_extra_disc " +
                ") Select " +
                CStr(newadmin_id) +
                ", company_id, usertype, " +
                dup_usercode +
                "fullname, " +
                "othername, " +
                "business_name, " +
                "password, " +
                "last_comm_period, " +
                "user_level, " +
                "email , " +
                "glaccuuid, " +
                "privilege, " +
                "grouppermissionid, " +
                "orgchart_units_id_1, " +
                "orgchart_units_id_2, " +
                "orgchart_units_id_3, " +
                "editable, " +
                "lastlogin, " +
                "branch , " +
                "department_id, " +
                "section_id, " +
                "departmentuuid, " +
                "sectionuuid, " +
                "employee_type_id, " +
                "leave_approval_type_id, " +
                "membership_category_id, " +
                "address , " +
                "mobile_no, " +
                "home_no, " +
                "office_no, " +
                "fax_no, " +
                "ic, " +
                "remark, " +
                "active, " +
                "datejoin, " +
                "dateresign, " +
                "reason_resign, " +
                "dateconfirm, " +
                "dateretire, " +
                "contract_start_date , " +
                "contract_expired_date, " +
                "leaveadjustment, " +
                "annualleave, " +
                "sickleave, " +
                "getdate(), " +
                "created_by, " +
                "getdate(), " +
                "updated_by, " +
                "no_of_child, " +
                "sex , " +
                "blood, " +
                "physician, " +
                "physician_cont, " +
                "weight, " +
                "height, " +
                "dob, " +
                "photo, " +
                "photo2, " +
                "photo3, " +
                "photo4, " +
                "photo5, " +
                "music_id, " +
                "city, " +
                "state, " +
                "zip, " +
                "country , " +
                "bank_name, " +
                "bank_acc_no, " +
                "international_gateway, " +
                "international_gateway_accno, " +
                "emer_name1, " +
                "emer_address1, " +
                "emer_phone1, " +
                "emer_mphone1 , " +
                "emer_relation1, " +
                "emer_name2, " +
                "emer_phone2, " +
                "emer_mphone2, " +
                "emer_relation2, " +
                "iprovider, " +
                "ipolicy, " +
                "igroup, " +
                "iaccno, " +
                "iphone, " +
                "ifax, " +
                "comment , " +
                "mobile_no2, " +
                "terminate_date, " +
                "companyuuid, " +
                "marital, " +
                "jobtype, " +
                "jobtitle, " +
                "jobdesc, " +
                "cantravel, " +
                "canrelocate, " +
                "transport, " +
                "edu_qualification , " +
                "studyfield, " +
                "studymajor, " +
                "school, " +
                "grade, " +
                "skills, " +
                "languages, " +
                "customeruuid, " +
                "nationality, " +
                "placeofbirth, " +
                "race, " +
                "religion, " +
                "passportno , " +
                "epfno, " +
                "socsono, " +
                "incometaxno, " +
                "accommodation_address, " +
                "companycar_provided_date, " +
                "companycar_type, " +
                "companycar_model, " +
                "companycar_year , " +
                "sp_name, " +
                "sp_icno, " +
                "sp_incometaxno, " +
                "sp_occupation, " +
                "sp_employer, " +
                "sp_employer_add, " +
                "sp_employer_city, " +
                "sp_employer_state, " +
                "sp_employer_postcode , " +
                "sp_employer_phone, " +
                "name_child1, " +
                "sex_child1, " +
                "dob_child1, " +
                "name_child2, " +
                "sex_child2, " +
                "dob_child2, " +
                "name_child3, " +
                "sex_child3, " +
                "dob_child3 , " +
                "isms_username, " +
                "isms_password, " +
                "isms_header, " +
                "isms_footer, " +
                "add1, " +
                "add2, " +
                "add3, " +
                "website, " +
                "smtpserver, " +
                "smtpusername, " +
                "smtppassword, " +
                "fromname , " +
                "out_mail_port, " +
                "out_mail_host, " +
                "out_mail_secure_prefix, " +
                "mail_port, " +
                "mail_service, " +
                "mail_service_option, " +
                "mail_footer, " +
                "mail_invoice , " +
                "mail_commission, " +
                "mail_sleeptime, " +
                "mail_delaytime, " +
                "use_defsmtp, " +
                "default_replyto, " +
                "prop_comm_ini_value, " +
                "property_commissin_type_id , " +
                "sms_balance, " +
                "hub_exclude_own_commission, " +
                "badge_no, " +
                "user_notes, " +
                "pay_from, " +
                "pay_check_memo, " +
                "pay_frequency, " +
                "last_payroll_id, " +
                "working_pattern_id , " +
                "login_from_url, " +
                "last_pay_raise, " +
                "qualification, " +
                "created_by_commission, " +
                "agent_commission, " +
                "isms_company_use, " +
                "is_employee, " +
                "google_uname , " +
                "google_password, " +
                "sales_target, " +
                "login_worktime, " +
                "1, '" + CStr(newadminuuid) + "', " +
                "allow_max_give_disc, " +
                "allow_max_give_disc_type, " +
                "employee_type_uuid , " +
                "leave_approval_type_uuid, " +
                "working_pattern_uuid, " +
                "agent_commission_target, " +
                "allow_max_extra_disc  " +
                "FROM admin " +
                " " +
                "Where adminuuid = '" + CStr(adminuuid) + "' "

            ' The statement executed is whatever t_my_insert returns for the text built above, not
            ' that text verbatim. Keep the insert in a form that call accepts.
            scmd.CommandText = ixlavel.tsql_mysql.t_my_insert(scmd.CommandText)

            scmd.ExecuteNonQuery()

            ''import to offline
            WELSALIX3x.ImportAdminOfflineAdd(adminuuid, newadminuuid)

            Call populateEmployee()

        Else
            MsgBox("No Admin selected")

        End If

    End Sub

    Private Sub tsbtnEdit_Click(sender As Object, e As EventArgs) Handles tsbtnEdit.Click

        Dim selectedRow As DataRow = gvEmp.GetFocusedDataRow

        ' The admin whose usercode matches getAdminID cannot be edited here unless the app is in
        ' offline mode. gvEmp_DoubleClick repeats this check, so change both together.
        If selectedRow("usercode") = WELSALIXAdmin3x.getAdminID() And Not WELSALIXAdmin3x.varOfflineMode Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Admin used for sync cannont be modified, please update online.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        EditEmployee()

    End Sub

    Private Sub EditEmployee()
        ''edit employee
        Dim drow As DataRow
        drow = gvEmp.GetFocusedDataRow


        adminuuid = drow("adminuuid")

        If adminuuid <> "" Then
            frmAdmin3x.adminuuid = adminuuid
            ' The list is reloaded after the editor closes, so the changes show and adminuuid is
            ' re-read from the new focus.
            frmAdmin3x.ShowDialog()
            Call populateEmployee()
        Else
            MsgBox("No Admin selected")

        End If
    End Sub

    ''' <summary>
    ''' Opens permissions for the focused employee, but only when its adminuuid is not empty.
    ''' </summary>
    Private Sub tsbtnPermission_Click(sender As Object, e As EventArgs) Handles tsbtnPermission.Click

        Dim selectedRow As DataRow
        selectedRow = gvEmp.GetFocusedDataRow

        adminuuid = selectedRow("adminuuid")

        If adminuuid <> "" Then

            frmPerm3x.adminuuid = adminuuid
            frmPerm3x.ShowDialog()
        Else
            MsgBox("No Admin selected")

        End If

    End Sub

    Private Sub tsGroupPermission_Click(sender As Object, e As EventArgs) Handles tsGroupPermission.Click
        ''check if permission listing is opened
        For Each f As Form In System.Windows.Forms.Application.OpenForms
            If TypeOf f Is frmViewPermission3x Then
                f.Activate()
                Exit Sub
            End If
        Next
        frmViewPermission3x.ShowDialog()

    End Sub

    ''' <summary>
    ''' Removing one employee's fingerprint needs the account not expired, the "delete employee
    ''' fingerprint" permission, and an OK confirmation.
    ''' </summary>
    Private Sub tsBtnFpDelete_Click(sender As Object, e As EventArgs) Handles tsBtnFpDelete.Click
        Dim drow = gvEmp.GetFocusedDataRow

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        'check the password
        frmPassword3x.permission_authenticated = False
        frmPassword3x.permission_to_verify = ""
        frmPassword3x.permission_to_verify2 = "delete employee fingerprint"

        frmPassword3x.ShowDialog()

        If frmPassword3x.permission_authenticated = False Then
            Exit Sub
        End If


        Dim ans As MsgBoxResult
        ans = MsgBox("Confirm delete " & drow("username") & " fingerprint?", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Update")

        If ans = vbCancel Then Exit Sub


        ' This runs after both the password check and the confirmation. Cancelling either one
        ' leaves the fingerprint rows unchanged.
        Dim scmd As SqlCommand = getCmd()
        scmd.Connection.Open()

        ' This marks only this employee's fingerprint rows, and the list then treats them as
        ' absent. The rows themselves are kept.
        scmd.CommandText = "update fingerprint set offline = '3' where adminuuid = @adminuuid;"
        scmd.Parameters.AddWithValue("@adminuuid", drow("adminuuid"))

        scmd.ExecuteNonQuery()

        scmd.Connection.Close()

        Call populateEmployee()

    End Sub

    ''' <summary>
    ''' Returns one more than the highest admin_id in the admin table, across all companies.
    ''' </summary>
    Private Function GetNextAdminID() As Integer
        ' open connection
        Dim scmd As SqlCommand = getCmd()
        scmd.Connection.Open()

        ' This runs only after a row has been focused, so admin is not empty and Max is not NULL.
        ' Example: if the highest admin_id is 57, this returns 58.
        scmd.CommandText = "select  Max(admin_id) + 1 from admin"

        Dim nextAdminId As Integer
        nextAdminId = scmd.ExecuteScalar()

        ''close connection
        scmd.Connection.Close()

        Return nextAdminId
    End Function
    ''' <summary>
    ''' Search applies all current filter values in one query.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Call populateEmployee()
    End Sub

    ''' <summary>
    ''' Clears the name, IC and the two combo filters, but not employment status, then reloads.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        txtNickName.Clear()
        txtIcPassport.Clear()
        cboUserType.SelectedIndex = -1
        cboFingerPrint.SelectedIndex = -1
        Call populateEmployee()

    End Sub

    ''' <summary>
    ''' Employee detail report for the focused row. It does nothing when that row's adminuuid is
    ''' empty.
    ''' </summary>
    Private Sub IndividualEmployeeToolStripMenuItem_Click(sender As Object, e As EventArgs)
        '' employee detail report
        Dim drow As DataRow
        drow = gvEmp.GetFocusedDataRow

        Dim selectedUUID As String
        selectedUUID = drow("adminuuid")

        If selectedUUID <> "" Then

            ''report
            frmReportOption.loadReport(frmReportOption.reportName.employee_info, False, Now, Now, "")
            ' adminuuid is set after loadReport and before showReport, so the report opens for the
            ' focused employee.
            frmReportOption.adminuuid = selectedUUID
            frmReportOption.showReport(Me)

        End If
    End Sub

    Private Sub EmployeeListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles EmployeeListToolStripMenuItem1.Click
        ' This uses the adminuuid field, not the focused row. It holds whichever employee was last
        ' read by populateEmployee or by a toolbar action.
        If adminuuid <> "" Then

            ''report
            frmReportOption.loadReport(frmReportOption.reportName.employee_list, False, Now, Now, "")
            frmReportOption.adminuuid = adminuuid
            frmReportOption.showReport(Me)

        End If
    End Sub

    ''' <summary>
    ''' Employee detail report for the focused row. It does nothing when that row's adminuuid is
    ''' empty.
    ''' </summary>
    Private Sub IndividualEmployeeToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles IndividualEmployeeToolStripMenuItem1.Click
        '' employee detail report
        Dim drow As DataRow
        drow = gvEmp.GetFocusedDataRow

        Dim selectedUUID As String
        selectedUUID = drow("adminuuid")

        If selectedUUID <> "" Then

            ''report
            frmReportOption.loadReport(frmReportOption.reportName.employee_info, False, Now, Now, "")
            frmReportOption.adminuuid = selectedUUID
            frmReportOption.showReport(Me)

        End If
    End Sub

    Private Sub DepartmentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DepartmentToolStripMenuItem.Click

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        frmDepartment.ShowDialog()
    End Sub

    Private Sub EmployeeTypeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmployeeTypeToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        frmEmployeeType3x.ShowDialog()
    End Sub

    Private Sub dgwEmployee_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        EditEmployee()
    End Sub

    Private Sub frmEmployeeList3x_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Try
            ' The splitter is pinned at 163 on every resize. SplitContainer throws when the
            ' distance does not fit the current size, for example while minimized, and the catch
            ' ignores that.
            Me.SplitContainer1.SplitterDistance = 163
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FPEnrollToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FPEnrollToolStripMenuItem.Click
    End Sub

    Private Sub FPVerificationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FPVerificationToolStripMenuItem.Click
    End Sub

    Private Sub SendToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SendToolStripMenuItem.Click

    End Sub

    Public Function GetMachineNumber() As Integer
        ' This always returns 1.
        Dim iMachineNum As Integer = 1
        Return iMachineNum
    End Function

    Private Sub ExportToExcelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToExcelToolStripMenuItem.Click

    End Sub

    Private Sub DeviceListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeviceListToolStripMenuItem.Click
    End Sub


    Private Sub gcEmp_Click(sender As Object, e As EventArgs) Handles gcEmp.Click

    End Sub

    Private Sub gvEmp_CustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs) Handles gvEmp.CustomDrawRowIndicator
        ' Negative handles belong to special rows such as the auto-filter row, which keep their
        ' default indicator. Data rows show a 1-based number, so handle 0 shows "1".
        ' IndicatorWidth 50 in the designer leaves room for these numbers.
        If (e.RowHandle > -1) Then
            e.Info.DisplayText = CStr((e.RowHandle + 1))
        End If
    End Sub

    Private Sub gvEmp_DoubleClick(sender As Object, e As EventArgs) Handles gvEmp.DoubleClick

        Dim selectedRow As DataRow = gvEmp.GetFocusedDataRow

        ' This is the same guard as tsbtnEdit_Click. EditEmployee itself does not check, so every
        ' caller that opens the editor needs this test.
        If selectedRow("usercode") = WELSALIXAdmin3x.getAdminID() And Not WELSALIXAdmin3x.varOfflineMode Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Admin used for sync cannont be modified, please update online.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        EditEmployee()

    End Sub
End Class
