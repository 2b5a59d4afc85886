' Saves the employee shown on this form when the Save toolbar button is clicked. It validates the
' inputs, turns every date picker into a "yyyy-MM-dd HH:mm:ss" string, and writes the admin row,
' two bank-account rows, a medical check-up row, an education row in customer_detail and, when a
' customer is linked, that customer's member number, all through one opened command. A blank
' form-level adminuuid makes the admin row an insert, and that path assigns adminuuid and admin_id
' so the later steps and the next save use them; a non-blank adminuuid makes it an update. Bank
' rows are tracked through the form-level bankinfouuid1 and bankinfouuid2, while the medical and
' education rows are deleted and re-inserted under admin_id. Failures caught along the way only
' clear a flag that picks the closing message, and WELSALIX3x.ImportAdminOffline is then called
' with adminuuid after the connection is closed.
Imports JalveRio.modGlobals
Imports ixlavel

Partial Public Class frmAdmin3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The checks run in order and the first one that fails returns at once, so no connection is
    ''' opened and nothing is written until every check has passed; only the name and username
    ''' checks move the focus back to the box at fault.
    ''' </summary>
    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        'all the condition perform follow
        'Condition 1: Name cannot blank
        'Condition 2: UserName cannot blank
        'Condition 3: Password and confirm password must same
        'Condition 4: UserName cannot be same to the existed username

        'Condition 1: Name cannot blank
        If Trim(txtName.Text) = "" Then
            ' Trim makes a name made only of spaces count as blank, so "   " becomes "" and is
            ' rejected here just like an empty box.
            MsgBox("Name cannot blank")
            txtName.Focus()
            Exit Sub
        End If

        'Condition 2: UserName cannot blank
        If Trim(txtUsername.Text) = "" Then
            ' The username is trimmed the same way, and the trimmed value is also what gets stored
            ' as usercode on both the insert and the update paths.
            MsgBox("UserName cannot blank")
            txtUsername.Focus()
            Exit Sub
        End If

        'Condition 3: Password and confirm password must same
        If Not txtPassword.Text = txtConPassword.Text Then
            ' The comparison is exact and untrimmed, so "abc" and "abc " differ and stop the save,
            ' while two empty boxes are equal and pass; no focus is moved for this case.
            MsgBox("Password do not match")
            Exit Sub
        End If

        'Condition 4: UserName cannot be same to the existed username
        If Not txtUsernameOri.Text = txtUsername.Text Then
            ' The lookup only runs when the typed username differs from txtUsernameOri, so saving
            ' an employee again under an unchanged username never finds its own row. With original
            ' "amy" and typed "amy" the check is skipped; with typed "bob", selectUsercode is
            ' asked about "bob" and a True answer stops the save. The untrimmed text is passed,
            ' while the trimmed text is what gets stored.
            If WELSALIXAdmin3x_local.selectUsercode(txtUsername.Text) = True Then
                MsgBox("Username existed")
                Exit Sub
            End If
        End If

        ' An empty IC box skips this duplicate check entirely, so any number of employees may be
        ' saved without an IC.
        If Not txtIC.Text = "" Then
            Dim str() As String
            ' The returned array is read at indexes 0 to 2, so it must hold at least three
            ' elements. The IC counts as taken only when elements 0 and 1 are both non-blank and
            ' the trimmed element 2 differs from the trimmed adminuuid, which lets the employee
            ' being edited keep its own IC. For a new employee adminuuid is blank, so any match
            ' whose element 2 is non-blank blocks the save.
            str = employee3x_cls.getAdminUserAndPassViaIC(txtIC.Text)
            If str(0) <> "" And str(1) <> "" And Trim(str(2)) <> Trim(adminuuid) Then
                MsgBox("IC existed")
                Exit Sub
            End If
        End If

        ' As with the IC, an empty badge box skips the duplicate check.
        If Not txtBadgeNo.Text = "" Then
            Dim strBadgeNo() As String
            ' A badge match is excused here by comparing element 0 with the typed username, not by
            ' uuid. A lookup returning "amy" with a non-blank second element passes while "amy" is
            ' typed, and the same result with "bob" typed reports the badge as taken; elements 0
            ' and 1 must both be non-blank for a match to count.
            strBadgeNo = employee3x_cls.getAdminUserAndPassViaBadgeNo(txtBadgeNo.Text)
            If Not txtUsername.Text = strBadgeNo(0) And strBadgeNo(0) <> "" And strBadgeNo(1) <> "" Then
                MsgBox("Badge No. existed")
                Exit Sub
            End If
        End If

        'Condition 10: Username cannot be modified
        If (txtUsernameOri.Text = WELSALIXAdmin3x.getAdminID And Not txtUsernameOri.Text = txtUsername.Text) _
            Or (txtPasswordOri.Text = WELSALIXAdmin3x.getAdminID And Not txtPasswordOri.Text = txtPassword.Text) Then
            ' Reached when txtUsernameOri equals the value from WELSALIXAdmin3x.getAdminID and the
            ' typed username differs from it, or when txtPasswordOri equals that value and the
            ' typed password differs. The original boxes must already hold the loaded values when
            ' Save is clicked for this guard to see a change.
            MsgBox("You cannot modify this user's username and password")
            Exit Sub
        End If

        ' SelectedIndex is -1 when nothing is chosen in the list, even if the list has items, so
        ' the save stops here before any database work.
        If cboEmployeeType.SelectedIndex = -1 Then
            MsgBox("Please select Employee Type")
            Exit Sub
        End If
        If cboApprovalType.SelectedIndex = -1 Then
        End If
        ' getCmd supplies the single command reused by every statement below. Its connection is
        ' opened here and closed only near the end, and each section resets CommandText and clears
        ' Parameters before reuse, so placeholders from one statement do not carry into the next.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        ' These hold dates as strings in the "yyyy-MM-dd HH:mm:ss" form; each one is later
        ' assigned to a DateTime parameter, and ADO.NET converts the text when the command runs.
        Dim dob, datejoin, dateconfirm, contract_expired_date, laststate, dateResign, dateretire, contract_start_date, dob1, dob2, dob3 As String
        ' dateObj is shared by every parse block, but no value carries over from one picker to the
        ' next, because DateTime.TryParse writes its output argument on every call and sets
        ' DateTime.MinValue, year 1, when parsing fails.
        Dim dateObj As Date
        cmd.Connection.Open()

        ' strsql is only used to build the update statements for the admin and bank rows; the
        ' insert statements are assigned straight to CommandText.
        Dim strsql As String = ""

        'Check DOB Format
        Try
            ' The picker text is parsed with the current culture. Text that cannot be parsed gives
            ' year 1, and a date before 1900 fails the same year test, so both store the fallback
            ' "1900-01-01 00:00:00"; a picker showing 15 March 1985 stores "1985-03-15 00:00:00".
            ' The Catch yields the same fallback if anything in the block throws, and the ten
            ' blocks that follow repeat this pattern for their own pickers.
            DateTime.TryParse(dtpDOB.Text, dateObj)
            If dateObj.Year < 1900 Then
                dob = "1900-01-01 00:00:00"
            Else
                dob = dateObj.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception
            dob = "1900-01-01 00:00:00"
        End Try

        'Check Emp' Date Join
        Try
            ' The join date follows the same rule, so an empty or early join date is sent as 1
            ' January 1900 rather than as a null.
            DateTime.TryParse(dtpDateJoin.Text, dateObj)
            If dateObj.Year < 1900 Then
                datejoin = "1900-01-01 00:00:00"
            Else
                datejoin = dateObj.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception
            datejoin = "1900-01-01 00:00:00"
        End Try

        'Check Emp' Date Confirm
        Try
            DateTime.TryParse(dtpDateConfirm.Text, dateObj)
            If dateObj.Year < 1900 Then
                dateconfirm = "1900-01-01 00:00:00"
            Else
                dateconfirm = dateObj.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception
            dateconfirm = "1900-01-01 00:00:00"
        End Try

        'Check Emp' Last Pay Rise
        Try
            ' The last pay raise date is kept in laststate, which later feeds the last_pay_raise
            ' parameter on both the insert and the update.
            DateTime.TryParse(dtpLast_Pay_Raise.Text, dateObj)
            If dateObj.Year < 1900 Then
                laststate = "1900-01-01 00:00:00"
            Else
                laststate = dateObj.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception
            laststate = "1900-01-01 00:00:00"
        End Try

        'Check Emp' Contract Start Date
        Try
            DateTime.TryParse(dtpContract_Start_Date.Text, dateObj)
            If dateObj.Year < 1900 Then
                contract_start_date = "1900-01-01 00:00:00"
            Else
                contract_start_date = dateObj.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception
            contract_start_date = "1900-01-01 00:00:00"
        End Try

        'Check Emp' Contract Expired Date
        Try
            DateTime.TryParse(dtpContract_Expired_Date.Text, dateObj)
            If dateObj.Year < 1900 Then
                contract_expired_date = "1900-01-01 00:00:00"
            Else
                contract_expired_date = dateObj.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception
            contract_expired_date = "1900-01-01 00:00:00"
        End Try

        'Check Emp' Date Resign
        Try
            DateTime.TryParse(dtpDateResign.Text, dateObj)
            If dateObj.Year < 1900 Then
                dateResign = "1900-01-01 00:00:00"
            Else
                dateResign = dateObj.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception
            dateResign = "1900-01-01 00:00:00"
        End Try

        'Check Emp' Date Retire
        Try
            DateTime.TryParse(dtpDateRetire.Text, dateObj)
            If dateObj.Year < 1900 Then
                dateretire = "1900-01-01 00:00:00"
            Else
                dateretire = dateObj.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception
            dateretire = "1900-01-01 00:00:00"
        End Try

        'Check DOB Child
        Try
            ' Each child's birth date gets the same 1900 fallback when empty or unparsable, so a
            ' record with fewer than three children still sends a date for every child slot.
            DateTime.TryParse(dtpDob_Child1.Text, dateObj)
            If dateObj.Year < 1900 Then
                dob1 = "1900-01-01 00:00:00"
            Else
                dob1 = dateObj.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception
            dob1 = "1900-01-01 00:00:00"
        End Try

        'Check DOB Child
        Try
            DateTime.TryParse(dtpDob_Child2.Text, dateObj)
            If dateObj.Year < 1900 Then
                dob2 = "1900-01-01 00:00:00"
            Else
                dob2 = dateObj.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception
            dob2 = "1900-01-01 00:00:00"
        End Try

        'Check DOB Child
        Try
            ' This is the last of the admin-row dates; the graduation date for the education row
            ' is parsed later, inside its own section.
            DateTime.TryParse(dtpDob_Child3.Text, dateObj)
            If dateObj.Year < 1900 Then
                dob3 = "1900-01-01 00:00:00"
            Else
                dob3 = dateObj.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception
            dob3 = "1900-01-01 00:00:00"
        End Try

        ' obj receives the results of the ExecuteScalar calls, the highest admin_id and the
        ' bank-row count, and is compared or added to through late binding.
        Dim obj As Object

        ' allow starts True and each caught failure below sets it False. It only chooses between
        ' the two closing messages and does not stop later steps, so one failed table still lets
        ' the others be written.
        Dim allow As Boolean = True
        ' Now.ToString uses the current culture's default format. This value is only used by the
        ' insert, since the update sets updated_on with getdate() on the server.
        Dim updated_on As String = Now.ToString
        ' adminuuid is form-level state rather than a local, and blank means a new employee. The
        ' new GUID is stored back into it before the insert, so the bank, customer and import
        ' steps below address the new row, and a second Save click on the same form takes the
        ' update branch.
        If Trim(adminuuid) = "" Then 'Add new Employee
            adminuuid = System.Guid.NewGuid().ToString

            ' MAX returns the current highest admin_id, so with 41 as the highest the new employee
            ' gets 42. The result is kept in the form-level admin_id, which the medical and
            ' education sections below use as their key.
            cmd.CommandText = "select max(admin_id) as max_admin_id FROM admin"
            obj = cmd.ExecuteScalar
            admin_id = obj + 1
            ' The column list and the VALUES list are matched by position, so a new column must be
            ' added at the same place in both and be given a parameter declaration and a value
            ' below.
            cmd.CommandText = "INSERT INTO admin " & _
                                "(adminuuid, admin_id, company_id, usercode, username, othername,  ic, passportno,  address,  email,  country, " & _
                                " nationality,  city,  state,  zip,  race,  religion,  sex,  dob,  mobile_no,  home_no,  office_no,  fax_no,  website, " & _
                                " marital,  usertype,  grouppermissionid,  password,  branch,  departmentuuid,  sectionuuid,  jobtitle,  jobdesc, " & _
                                " badge_no,  sales_target,  epfno,  socsono,  incometaxno,  datejoin,  dateconfirm,  last_pay_raise, " & _
                                " contract_start_date,  contract_expired_date,  dateresign,  reason_resign,  dateretire,  active,  allow_max_give_disc, " & _
                                " employee_type_uuid,  leave_approval_type_uuid, user_notes, " & _
                                " emer_name1,  emer_address1,  emer_phone1,  emer_relation1,  sp_name,  sp_icno, " & _
                                " sp_incometaxno,  sp_occupation,  sp_employer,  sp_employer_add,  sp_employer_city,  sp_employer_state,  sp_employer_postcode, " & _
                                " sp_employer_phone,  name_child1,  sex_child1,  dob_child1,  name_child2,  sex_child2,  dob_child2, " & _
                                " name_child3,  sex_child3,  dob_child3,  agent_commission,  agent_commission_target,  updated_by,  updated_on, photo, working_pattern_uuid, allow_max_extra_disc, offline) " & _
                                "values (@adminuuid, @admin_id,  @company_id,  @usercode,  @username,  @othername, @ic,  @passportno,  @address,  @email,  @country, @nationality,  @city,  @state,  @zip,  @race, @religion,  @sex,  @dob,  @mobile_no,  @home_no, @office_no,  @fax_no,  @website,  @marital,  @usertype, @grouppermissionid,  @password,  @branch,  @departmentuuid,  @sectionuuid, " & _
                    "@jobtitle,  @jobdesc,  @badge_no,  @sales_target,  @epfno, @socsono,  @incometaxno,  @datejoin,  @dateconfirm,  @last_pay_raise, @contract_start_date,  @contract_expired_date,  @dateresign,  @reason_resign,  @dateretire, " & _
                    "@active,  @allow_max_give_disc,  @employee_type_uuid,  @leave_approval_type_uuid,  @user_notes, @emer_name1,  @emer_address1,  @emer_phone1,  @emer_relation1,  @sp_name, @sp_icno, " & _
                    " @sp_incometaxno,  @sp_occupation,  @sp_employer,  @sp_employer_add, @sp_employer_city,  @sp_employer_state,  @sp_employer_postcode, " & _
                    " @sp_employer_phone,  @name_child1, @sex_child1,  @dob_child1,  @name_child2,  @sex_child2,  @dob_child2, " & _
                    "@name_child3,  @sex_child3,  @dob_child3,  @agent_commission,  @agent_commission_target,  @updated_by, @updated_on, @photo, @working_pattern_uuid, @allow_max_extra_disc, @offline);"

                ' t_my_param is called once for each placeholder, with its name, a SqlDbType and a
                ' number, and Prepare runs only after all of them are added; the names must match
                ' the @names in the statement text exactly.
                cmd.Parameters.Clear()
                t_my_param(cmd, "@adminuuid", SqlDbType.NVarChar, 40)
                t_my_param(cmd, "@admin_id", SqlDbType.Int, 0)
                t_my_param(cmd, "@company_id", SqlDbType.Int, 0)
                t_my_param(cmd, "@usercode", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@username", SqlDbType.NVarChar, 200)
                t_my_param(cmd, "@othername", SqlDbType.NVarChar, 255)
                t_my_param(cmd, "@ic", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@passportno", SqlDbType.NVarChar, 255)
                t_my_param(cmd, "@address", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@email", SqlDbType.NVarChar, 200)
                t_my_param(cmd, "@country", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@nationality", SqlDbType.NVarChar, 11)
                t_my_param(cmd, "@city", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@state", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@zip", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@race", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@religion", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sex", SqlDbType.NVarChar, 10)
                t_my_param(cmd, "@dob", SqlDbType.DateTime, 0)
                t_my_param(cmd, "@mobile_no", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@home_no", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@office_no", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@fax_no", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@website", SqlDbType.NVarChar, 255)
                t_my_param(cmd, "@marital", SqlDbType.NVarChar, 255)
                t_my_param(cmd, "@usertype", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@grouppermissionid", SqlDbType.Int, 0)
                t_my_param(cmd, "@password", SqlDbType.NVarChar, 200)
                t_my_param(cmd, "@branch", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@departmentuuid", SqlDbType.NVarChar, 40)
                t_my_param(cmd, "@sectionuuid", SqlDbType.NVarChar, 40)
                t_my_param(cmd, "@jobtitle", SqlDbType.NVarChar, 255)
                t_my_param(cmd, "@jobdesc", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@badge_no", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sales_target", SqlDbType.Float, 0)
                t_my_param(cmd, "@epfno", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@socsono", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@incometaxno", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@datejoin", SqlDbType.DateTime, 0)
                t_my_param(cmd, "@dateconfirm", SqlDbType.DateTime, 0)
                t_my_param(cmd, "@last_pay_raise", SqlDbType.DateTime, 0)
                t_my_param(cmd, "@contract_start_date", SqlDbType.DateTime, 0)
                t_my_param(cmd, "@contract_expired_date", SqlDbType.DateTime, 0)
                t_my_param(cmd, "@dateresign", SqlDbType.DateTime, 0)
                t_my_param(cmd, "@reason_resign", SqlDbType.NVarChar, 255)
                t_my_param(cmd, "@dateretire", SqlDbType.DateTime, 0)
                t_my_param(cmd, "@active", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@allow_max_give_disc", SqlDbType.Float, 0)
                t_my_param(cmd, "@employee_type_uuid", SqlDbType.NVarChar, 40)
                t_my_param(cmd, "@leave_approval_type_uuid", SqlDbType.NVarChar, 40)
                t_my_param(cmd, "@user_notes", SqlDbType.NVarChar, 255)
                t_my_param(cmd, "@emer_name1", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@emer_address1", SqlDbType.NVarChar, 255)
                t_my_param(cmd, "@emer_phone1", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@emer_relation1", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sp_name", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sp_icno", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sp_incometaxno", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sp_occupation", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sp_employer", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sp_employer_add", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sp_employer_city", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sp_employer_state", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sp_employer_postcode", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sp_employer_phone", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@name_child1", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sex_child1", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@dob_child1", SqlDbType.DateTime, 0)
                t_my_param(cmd, "@name_child2", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sex_child2", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@dob_child2", SqlDbType.DateTime, 0)
                t_my_param(cmd, "@name_child3", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@sex_child3", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@dob_child3", SqlDbType.DateTime, 0)
                t_my_param(cmd, "@agent_commission", SqlDbType.Float, 0)
                t_my_param(cmd, "@agent_commission_target", SqlDbType.Int, 0)
                t_my_param(cmd, "@updated_by", SqlDbType.NVarChar, 50)
                t_my_param(cmd, "@updated_on", SqlDbType.DateTime, 0)
                t_my_param(cmd, "@photo", SqlDbType.NVarChar, 100)
                t_my_param(cmd, "@working_pattern_uuid", SqlDbType.NVarChar, 40)
                t_my_param(cmd, "@allow_max_extra_disc", SqlDbType.Float, 0)
                t_my_param(cmd, "@offline", SqlDbType.Int, 0)

                ' Values are assigned only after Prepare, by looking each parameter up by name.
                ' Looking up a name that was not declared above raises an exception at that line.
                cmd.Prepare()

                cmd.Parameters("@adminuuid").Value = adminuuid
                ' Val turns admin_id into a Double before it goes to the Int parameter, so the new
                ' number computed from MAX above is the one stored.
                cmd.Parameters("@admin_id").Value = Val(admin_id)
                ' Here the company id comes from WELSALIXAdmin3x.getCompanyID, while the bank rows
                ' and the medical and education rows below write WELSALIX3x.companyid.
                cmd.Parameters("@company_id").Value = WELSALIXAdmin3x.getCompanyID()
                cmd.Parameters("@usercode").Value = Trim(txtUsername.Text)
                cmd.Parameters("@username").Value = txtName.Text
                cmd.Parameters("@othername").Value = txtNickName.Text
                cmd.Parameters("@ic").Value = txtIC.Text
                cmd.Parameters("@passportno").Value = txtPassport.Text
                cmd.Parameters("@address").Value = txtAddress.Text
                cmd.Parameters("@email").Value = txtEmail.Text
                ' SelectedValue is passed as it stands on this path, whereas the update path wraps
                ' the same combos in Convert.ToString.
                cmd.Parameters("@country").Value = cboCountry.SelectedValue
                cmd.Parameters("@nationality").Value = cboNationality.SelectedValue
                cmd.Parameters("@city").Value = txtTown.Text
                cmd.Parameters("@state").Value = txtState.Text
                cmd.Parameters("@zip").Value = txtPostCode.Text
                cmd.Parameters("@race").Value = txtRace.Text
                cmd.Parameters("@religion").Value = txtReligion.Text
                cmd.Parameters("@sex").Value = cboSex.Text
                ' The date strings prepared above, fallback values included, go into DateTime
                ' parameters, so a missing birth date is stored as 1 January 1900.
                cmd.Parameters("@dob").Value = dob
                cmd.Parameters("@mobile_no").Value = txtHandPhone.Text
                cmd.Parameters("@home_no").Value = txtHomePhone.Text
                cmd.Parameters("@office_no").Value = txtOfficePhone.Text
                cmd.Parameters("@fax_no").Value = txtFaxNo.Text
                cmd.Parameters("@website").Value = txtWebSite.Text
                cmd.Parameters("@marital").Value = cboMaritalStatus.Text
                cmd.Parameters("@usertype").Value = cboUserType.SelectedValue
                cmd.Parameters("@grouppermissionid").Value = cboGroupPerm.SelectedValue
                cmd.Parameters("@password").Value = txtPassword.Text
                cmd.Parameters("@branch").Value = cboBranch.SelectedValue
                cmd.Parameters("@departmentuuid").Value = cboDepartment.SelectedValue
                cmd.Parameters("@sectionuuid").Value = cboSection.SelectedValue
                cmd.Parameters("@jobtitle").Value = txtJobTitle.Text
                cmd.Parameters("@jobdesc").Value = txtJobDesc.Text
                cmd.Parameters("@badge_no").Value = txtBadgeNo.Text
                ' Val reads the leading number and stops at the first character it cannot use, so
                ' "1500" gives 1500, "1,500" gives 1 and a blank box gives 0.
                cmd.Parameters("@sales_target").Value = Val(txtSalesTarget.Text)
                cmd.Parameters("@epfno").Value = txtEPFNo.Text
                cmd.Parameters("@socsono").Value = txtSocso.Text
                cmd.Parameters("@incometaxno").Value = txtIncomeTax.Text
                cmd.Parameters("@datejoin").Value = datejoin
                cmd.Parameters("@dateconfirm").Value = dateconfirm
                cmd.Parameters("@last_pay_raise").Value = laststate
                cmd.Parameters("@contract_start_date").Value = contract_start_date
                cmd.Parameters("@contract_expired_date").Value = contract_expired_date
                cmd.Parameters("@dateresign").Value = dateResign
                cmd.Parameters("@reason_resign").Value = txtReason_Resign.Text
                cmd.Parameters("@dateretire").Value = dateretire
                ' The active column takes the displayed text of the employment status combo, not
                ' its SelectedValue.
                cmd.Parameters("@active").Value = cboEmploymentStat.Text
                cmd.Parameters("@allow_max_give_disc").Value = Val(txtAllow_max_give_disc.Text)
                cmd.Parameters("@employee_type_uuid").Value = cboEmployeeType.SelectedValue
                ' The approval type is sent even when nothing is selected, because the
                ' SelectedIndex test for this combo above has no effect on the flow.
                cmd.Parameters("@leave_approval_type_uuid").Value = cboApprovalType.SelectedValue
                cmd.Parameters("@user_notes").Value = txtNotes.Text
                cmd.Parameters("@emer_name1").Value = txtEmer_Name1.Text
                cmd.Parameters("@emer_address1").Value = txtEmer_Address1.Text
                cmd.Parameters("@emer_phone1").Value = txtEmer_Phone1.Text
                cmd.Parameters("@emer_relation1").Value = txtEmer_Relation1.Text
                cmd.Parameters("@sp_name").Value = txtSp_Name.Text
                cmd.Parameters("@sp_icno").Value = txtSp_Icno.Text
                cmd.Parameters("@sp_incometaxno").Value = txtSp_Incometaxno.Text
                cmd.Parameters("@sp_occupation").Value = txtSp_Occupation.Text
                cmd.Parameters("@sp_employer").Value = txtSp_Employer.Text
                cmd.Parameters("@sp_employer_add").Value = txtSp_Employer_Add.Text
                cmd.Parameters("@sp_employer_city").Value = txtSp_Employer_City.Text
                cmd.Parameters("@sp_employer_state").Value = txtSp_Employer_State.Text
                cmd.Parameters("@sp_employer_postcode").Value = txtSp_Employer_Postcode.Text
                cmd.Parameters("@sp_employer_phone").Value = txtSp_Employer_Phone.Text
                cmd.Parameters("@name_child1").Value = txtName_Child1.Text
                cmd.Parameters("@sex_child1").Value = cboSex_Child1.Text
                cmd.Parameters("@dob_child1").Value = dob1
                cmd.Parameters("@name_child2").Value = txtName_Child2.Text
                cmd.Parameters("@sex_child2").Value = cboSex_Child2.Text
                cmd.Parameters("@dob_child2").Value = dob2
                cmd.Parameters("@name_child3").Value = txtName_Child3.Text
                cmd.Parameters("@sex_child3").Value = cboSex_Child3.Text
                cmd.Parameters("@dob_child3").Value = dob3
                cmd.Parameters("@agent_commission").Value = Val(txtAgentComm.Text)
                cmd.Parameters("@agent_commission_target").Value = Val(txtAgentCommTarget.Text)
                cmd.Parameters("@updated_by").Value = WELSALIX3x.currentAdminID
                cmd.Parameters("@updated_on").Value = updated_on
                cmd.Parameters("@photo").Value = txtImage.Text
                ' The work pattern uuid comes from the combo's SelectedValue, like the other uuid
                ' columns on this path.
                cmd.Parameters("@working_pattern_uuid").Value = cboWorkPattern.SelectedValue
                cmd.Parameters("@allow_max_extra_disc").Value = Val(txtMaxAllowExtraDisc.Text)
                ' Every row this handler writes has offline set to 2, on the insert and update
                ' paths alike.
                cmd.Parameters("@offline").Value = 2

                ' This insert is not wrapped in a Try, so a failure here leaves the handler at
                ' once and none of the later tables are written.
                cmd.ExecuteNonQuery()

            Else

                ' The update rewrites every editable column of the row whose adminuuid matches and
                ' leaves adminuuid, admin_id and company_id untouched; updated_on comes from the
                ' server's getdate() instead of the local clock, and offline is written as the
                ' literal '2'.
                strsql = "update admin set " & _
                            "usercode = @usercode," & _
                            "username = @username," & _
                            "othername = @othername," & _
                            "ic = @ic," & _
                            "passportno = @passportno," & _
                            "address = @address," & _
                            "email = @email," & _
                            "country = @country," & _
                            "nationality = @nationality," & _
                            "city = @city," & _
                            "state = @state," & _
                            "zip = @zip," & _
                            "race = @race," & _
                            "religion = @religion," & _
                            "sex = @sex," & _
                            "dob = @dob," & _
                            "mobile_no = @mobile_no," & _
                            "home_no = @home_no," & _
                            "office_no = @office_no," & _
                            "fax_no = @fax_no," & _
                            "website = @website," & _
                            "marital = @marital," & _
                            "usertype = @usertype," & _
                            "grouppermissionid = @grouppermissionid," & _
                            "password = @password," & _
                            "branch = @branch," & _
                            "departmentuuid = @departmentuuid," & _
                            "sectionuuid = @sectionuuid," & _
                            "jobtitle = @jobtitle," & _
                            "jobdesc = @jobdesc," & _
                            "badge_no = @badge_no," & _
                            "sales_target = @sales_target," & _
                            "epfno = @epfno," & _
                            "socsono = @socsono," & _
                            "incometaxno = @incometaxno," & _
                            "datejoin = @datejoin," & _
                            "dateconfirm = @dateconfirm," & _
                            "last_pay_raise = @last_pay_raise," & _
                            "contract_start_date = @contract_start_date," & _
                            "contract_expired_date = @contract_expired_date," & _
                            "dateresign = @dateresign," & _
                            "reason_resign = @reason_resign," & _
                            "dateretire = @dateretire," & _
                            "active = @active," & _
                            "allow_max_give_disc = @allow_max_give_disc," & _
                            "employee_type_uuid = @employee_type_uuid," & _
                            "leave_approval_type_uuid =@leave_approval_type_uuid," & _
                            "user_notes = @user_notes," & _
                            "emer_name1 = @emer_name1," & _
                            "emer_address1 = @emer_address1," & _
                            "emer_phone1 = @emer_phone1," & _
                            "emer_relation1 = @emer_relation1," & _
                            "sp_name = @sp_name," & _
                            "sp_icno = @sp_icno," & _
                            "sp_incometaxno = @sp_incometaxno," & _
                            "sp_occupation = @sp_occupation," & _
                            "sp_employer = @sp_employer," & _
                            "sp_employer_add = @sp_employer_add," & _
                            "sp_employer_city = @sp_employer_city," & _
                            "sp_employer_state = @sp_employer_state," & _
                            "sp_employer_postcode = @sp_employer_postcode," & _
                            "sp_employer_phone = @sp_employer_phone," & _
                            "name_child1 = @name_child1," & _
                            "sex_child1 = @sex_child1," & _
                            "dob_child1 = @dob_child1," & _
                            "name_child2 = @name_child2," & _
                            "sex_child2 = @sex_child2," & _
                            "dob_child2 = @dob_child2," & _
                            "name_child3 = @name_child3," & _
                            "sex_child3 = @sex_child3," & _
                            "dob_child3 = @dob_child3," & _
                            "agent_commission = @agent_commission," & _
                            "agent_commission_target = @agent_commission_target," & _
                            "photo = @photo," & _
                            "working_pattern_uuid = @working_pattern_uuid," & _
                            "allow_max_extra_disc = @allow_max_extra_disc," & _
                            "updated_by = @updated_by," & _
                            "updated_on = getdate()," & _
                            "offline = '2' " & _
                            "where adminuuid = @adminuuid;"

                ' The built statement is passed through t_my_insert, and its return value, not the
                ' original text, becomes the command text.
                strsql = t_my_insert(strsql)
                cmd.CommandText = strsql

                ' This path uses AddWithValue, so each parameter's type is inferred from its .NET
                ' value: strings become NVarChar and Val results become Float. The order of the
                ' Add calls does not matter, since SQL Server matches parameters by name.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@usercode", Trim(txtUsername.Text))
                cmd.Parameters.AddWithValue("@username", txtName.Text)
                cmd.Parameters.AddWithValue("@othername", txtNickName.Text)
                cmd.Parameters.AddWithValue("@ic", txtIC.Text)
                cmd.Parameters.AddWithValue("@passportno", txtPassport.Text)
                cmd.Parameters.AddWithValue("@address", txtAddress.Text)
                cmd.Parameters.AddWithValue("@email", txtEmail.Text)
                ' Convert.ToString turns a Nothing SelectedValue into an empty string, so a combo
                ' with no selection writes "" here.
                cmd.Parameters.AddWithValue("@country", Convert.ToString(cboCountry.SelectedValue))
                cmd.Parameters.AddWithValue("@nationality", Convert.ToString(cboNationality.SelectedValue))
                cmd.Parameters.AddWithValue("@city", txtTown.Text)
                cmd.Parameters.AddWithValue("@state", txtState.Text)
                cmd.Parameters.AddWithValue("@zip", txtPostCode.Text)
                cmd.Parameters.AddWithValue("@race", txtRace.Text)
                cmd.Parameters.AddWithValue("@religion", txtReligion.Text)
                cmd.Parameters.AddWithValue("@sex", cboSex.Text)
                cmd.Parameters.AddWithValue("@dob", dob)
                cmd.Parameters.AddWithValue("@mobile_no", txtHandPhone.Text)
                cmd.Parameters.AddWithValue("@home_no", txtHomePhone.Text)
                cmd.Parameters.AddWithValue("@office_no", txtOfficePhone.Text)
                cmd.Parameters.AddWithValue("@fax_no", txtFaxNo.Text)
                cmd.Parameters.AddWithValue("@website", txtWebSite.Text)
                cmd.Parameters.AddWithValue("@marital", cboMaritalStatus.Text)
                cmd.Parameters.AddWithValue("@usertype", Convert.ToString(cboUserType.SelectedValue))
                cmd.Parameters.AddWithValue("@grouppermissionid", Convert.ToString(cboGroupPerm.SelectedValue))
                cmd.Parameters.AddWithValue("@password", txtPassword.Text)
                cmd.Parameters.AddWithValue("@branch", Convert.ToString(cboBranch.SelectedValue))
                cmd.Parameters.AddWithValue("@departmentuuid", Convert.ToString(cboDepartment.SelectedValue))
                cmd.Parameters.AddWithValue("@sectionuuid", Convert.ToString(cboSection.SelectedValue))
                cmd.Parameters.AddWithValue("@jobtitle", txtJobTitle.Text)
                cmd.Parameters.AddWithValue("@jobdesc", txtJobDesc.Text)
                cmd.Parameters.AddWithValue("@badge_no", txtBadgeNo.Text)
                ' Unlike the insert, the sales target, the maximum give discount and the agent
                ' commission are sent as raw text, and the server converts them; the commission
                ' target and the extra discount still go through Val.
                cmd.Parameters.AddWithValue("@sales_target", txtSalesTarget.Text)
                cmd.Parameters.AddWithValue("@epfno", txtEPFNo.Text)
                cmd.Parameters.AddWithValue("@socsono", txtSocso.Text)
                cmd.Parameters.AddWithValue("@incometaxno", txtIncomeTax.Text)
                cmd.Parameters.AddWithValue("@datejoin", datejoin)
                cmd.Parameters.AddWithValue("@dateconfirm", dateconfirm)
                cmd.Parameters.AddWithValue("@last_pay_raise", laststate)
                cmd.Parameters.AddWithValue("@contract_start_date", contract_start_date)
                cmd.Parameters.AddWithValue("@contract_expired_date", contract_expired_date)
                cmd.Parameters.AddWithValue("@dateresign", dateResign)
                cmd.Parameters.AddWithValue("@reason_resign", txtReason_Resign.Text)
                cmd.Parameters.AddWithValue("@dateretire", dateretire)
                cmd.Parameters.AddWithValue("@active", cboEmploymentStat.Text)
                cmd.Parameters.AddWithValue("@allow_max_give_disc", txtAllow_max_give_disc.Text)
                cmd.Parameters.AddWithValue("@employee_type_uuid", Convert.ToString(cboEmployeeType.SelectedValue))
                cmd.Parameters.AddWithValue("@leave_approval_type_uuid", Convert.ToString(cboApprovalType.SelectedValue))
                cmd.Parameters.AddWithValue("@user_notes", txtNotes.Text)
                cmd.Parameters.AddWithValue("@emer_name1", txtEmer_Name1.Text)
                cmd.Parameters.AddWithValue("@emer_address1", txtEmer_Address1.Text)
                cmd.Parameters.AddWithValue("@emer_phone1", txtEmer_Phone1.Text)
                cmd.Parameters.AddWithValue("@emer_relation1", txtEmer_Relation1.Text)
                cmd.Parameters.AddWithValue("@sp_name", txtSp_Name.Text)
                cmd.Parameters.AddWithValue("@sp_icno", txtSp_Icno.Text)
                cmd.Parameters.AddWithValue("@sp_incometaxno", txtSp_Incometaxno.Text)
                cmd.Parameters.AddWithValue("@sp_occupation", txtSp_Occupation.Text)
                cmd.Parameters.AddWithValue("@sp_employer", txtSp_Employer.Text)
                cmd.Parameters.AddWithValue("@sp_employer_add", txtSp_Employer_Add.Text)
                cmd.Parameters.AddWithValue("@sp_employer_city", txtSp_Employer_City.Text)
                cmd.Parameters.AddWithValue("@sp_employer_state", txtSp_Employer_State.Text)
                cmd.Parameters.AddWithValue("@sp_employer_postcode", txtSp_Employer_Postcode.Text)
                cmd.Parameters.AddWithValue("@sp_employer_phone", txtSp_Employer_Phone.Text)
                cmd.Parameters.AddWithValue("@name_child1", txtName_Child1.Text)
                cmd.Parameters.AddWithValue("@sex_child1", cboSex_Child1.Text)
                cmd.Parameters.AddWithValue("@dob_child1", dob1)
                cmd.Parameters.AddWithValue("@name_child2", txtName_Child2.Text)
                cmd.Parameters.AddWithValue("@sex_child2", cboSex_Child2.Text)
                cmd.Parameters.AddWithValue("@dob_child2", dob2)
                cmd.Parameters.AddWithValue("@name_child3", txtName_Child3.Text)
                cmd.Parameters.AddWithValue("@sex_child3", cboSex_Child3.Text)
                cmd.Parameters.AddWithValue("@dob_child3", dob3)
                cmd.Parameters.AddWithValue("@agent_commission", txtAgentComm.Text)
                cmd.Parameters.AddWithValue("@agent_commission_target", Val(txtAgentCommTarget.Text))
                cmd.Parameters.AddWithValue("@photo", txtImage.Text)
                cmd.Parameters.AddWithValue("@working_pattern_uuid", Convert.ToString(cboWorkPattern.SelectedValue))
                cmd.Parameters.AddWithValue("@allow_max_extra_disc", Val(txtMaxAllowExtraDisc.Text))
                cmd.Parameters.AddWithValue("@updated_by", Convert.ToString(JalveRio.modGlobals.WELSALIX3x.currentAdminID))
                ' The key parameter is added last, for the WHERE clause; on this path adminuuid is
                ' the value already loaded for the employee being edited.
                cmd.Parameters.AddWithValue("@adminuuid", adminuuid)

                Try
                    ' A failed update only clears allow, and the bank, medical and education
                    ' sections still run against the same adminuuid and admin_id.
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    allow = False
                End Try

            End If

            'bank info
If bankinfouuid1 = "" Or bankinfouuid2 = "" Then
    ' If either stored bank uuid is blank, every bank row for this employee is deleted, so the
    ' count below is zero and both accounts are inserted fresh. For a new employee both uuids are
    ' blank, so this removes nothing and leads straight to the insert; when both are set, the
    ' existing rows are kept and updated in place.
    cmd.CommandText = "DELETE FROM employee_bank_info where adminuuid = '" & adminuuid & "'"
    cmd.ExecuteNonQuery()
End If

' The count picks insert or update: 0 inserts two new rows, and any other count updates the two
' rows named by bankinfouuid1 and bankinfouuid2.
cmd.CommandText = "select count(bankinfouuid) as reccnt FROM employee_bank_info where adminuuid = '" & adminuuid & "'"
obj = cmd.ExecuteScalar
If obj = 0 Then 'insert bank account
    cmd.CommandText = "INSERT INTO employee_bank_info (bankinfouuid, company_id,adminuuid,bank_name,bank_account_no,bank_account_name,bank_account_type,created_by,offline) " & _
" VALUES (@bankinfouuid, @company_id,@adminuuid,@bank_name,@bank_account_no,@bank_account_name,@bank_account_type,@created_by,@offline)"
    ' The prepared insert is executed twice, once for each account, and only the values change
    ' between the two runs.
    cmd.Parameters.Clear()
    t_my_param(cmd, "@bankinfouuid", SqlDbType.NVarChar, 40)
    t_my_param(cmd, "@company_id", SqlDbType.Int, 0)
    t_my_param(cmd, "@adminuuid", SqlDbType.NVarChar, 40)
    t_my_param(cmd, "@bank_name", SqlDbType.NVarChar, 50)
    t_my_param(cmd, "@bank_account_no", SqlDbType.NVarChar, 50)
    t_my_param(cmd, "@bank_account_name", SqlDbType.NVarChar, 50)
    t_my_param(cmd, "@bank_account_type", SqlDbType.NVarChar, 100)
    t_my_param(cmd, "@created_by", SqlDbType.Int, 0)
    t_my_param(cmd, "@offline", SqlDbType.Int, 0)

    cmd.Prepare()

    ' The new GUID is written back to the form-level field before the insert, so a later save on
    ' the same form sees both uuids set and takes the update branch. The field keeps the GUID even
    ' when the insert fails.
    bankinfouuid1 = System.Guid.NewGuid.ToString
    cmd.Parameters("@bankinfouuid").Value = bankinfouuid1
    cmd.Parameters("@company_id").Value = WELSALIX3x.companyid
    cmd.Parameters("@adminuuid").Value = adminuuid
    cmd.Parameters("@bank_name").Value = txtBankName1.Text
    cmd.Parameters("@bank_account_no").Value = txtBankAccNo1.Text
    cmd.Parameters("@bank_account_name").Value = txtBankAccName1.Text
    cmd.Parameters("@bank_account_type").Value = txtBankAccType1.Text
    cmd.Parameters("@created_by").Value = WELSALIX3x.currentAdminID
    cmd.Parameters("@offline").Value = 2

    Try
        cmd.ExecuteNonQuery()
    Catch ex As Exception
        allow = False
    End Try

    ' The second account reuses the prepared command and the same parameters with its own new
    ' GUID.
    bankinfouuid2 = System.Guid.NewGuid.ToString
    cmd.Parameters("@bankinfouuid").Value = bankinfouuid2
    cmd.Parameters("@company_id").Value = WELSALIX3x.companyid
    cmd.Parameters("@adminuuid").Value = adminuuid
    cmd.Parameters("@bank_name").Value = txtBankName2.Text
    cmd.Parameters("@bank_account_no").Value = txtBankAccNo2.Text
    cmd.Parameters("@bank_account_name").Value = txtBankAccName2.Text
    cmd.Parameters("@bank_account_type").Value = txtBankAccType2.Text
    cmd.Parameters("@created_by").Value = WELSALIX3x.currentAdminID
    cmd.Parameters("@offline").Value = 2

    Try
        cmd.ExecuteNonQuery()
    Catch ex As Exception
        allow = False
    End Try
Else
    ' Each account is updated by its own uuid, so each statement touches at most one row; only the
    ' bank name is trimmed. If a uuid names no row, the update changes nothing and raises no
    ' error, so allow stays True.
    strsql = "update employee_bank_info set bank_name = @bank_name,bank_account_no = @bank_account_no,bank_account_name = @bank_account_name,bank_account_type = @bank_account_type,offline = '2' where bankinfouuid = @bankinfouuid;"
    cmd.CommandText = strsql
    cmd.Parameters.Clear()
    cmd.Parameters.AddWithValue("@bank_name", Trim(txtBankName1.Text))
    cmd.Parameters.AddWithValue("@bank_account_no", txtBankAccNo1.Text)
    cmd.Parameters.AddWithValue("@bank_account_name", txtBankAccName1.Text)
    cmd.Parameters.AddWithValue("@bank_account_type", txtBankAccType1.Text)
    ' Convert.ToString makes sure a string reaches the WHERE clause even if the field holds
    ' Nothing, which then matches no row.
    cmd.Parameters.AddWithValue("@bankinfouuid", Convert.ToString(bankinfouuid1))
    Try
        cmd.ExecuteNonQuery()
    Catch ex As Exception
        allow = False
    End Try

    strsql = "update employee_bank_info set bank_name = @bank_name,bank_account_no = @bank_account_no,bank_account_name = @bank_account_name,bank_account_type = @bank_account_type,offline = '2' where bankinfouuid = @bankinfouuid;"
    cmd.CommandText = strsql
    cmd.Parameters.Clear()
    cmd.Parameters.AddWithValue("@bank_name", Trim(txtBankName2.Text))
    cmd.Parameters.AddWithValue("@bank_account_no", txtBankAccNo2.Text)
    cmd.Parameters.AddWithValue("@bank_account_name", txtBankAccName2.Text)
    cmd.Parameters.AddWithValue("@bank_account_type", txtBankAccType2.Text)
    cmd.Parameters.AddWithValue("@bankinfouuid", Convert.ToString(bankinfouuid2))
    Try
        cmd.ExecuteNonQuery()
    Catch ex As Exception
        allow = False
    End Try
End If

'medical_check_up
cmd.CommandText = "DELETE FROM medical_check_up WHERE company_id = '" & WELSALIXAdmin3x.getCompanyID & "' AND customer_id = '" & admin_id & "'"
cmd.ExecuteNonQuery()

' As with the admin insert, the column list and the VALUES list are paired by position, and every
' placeholder needs a matching t_my_param declaration and value assignment below.
cmd.CommandText = "INSERT INTO medical_check_up " & _
         "(clinic_id, customer_id, " & _
         "company_id, " & _
         "Height, " & _
         "vision_l, " & _
         "vision_r, " & _
         "aided_l, " & _
         "aided_r, " & _
         "hearing, " & _
         "nasal_pharynx, " & _
         "cervical_glands, " & _
         "cardio, " & _
         "pr, " & _
         "weight, " & _
         "colour_vision, " & _
         "skin, " & _
         "thyroid, " & _
         "liver, " & _
         "blood_pressure, " & _
         "central_nervous_system, " & _
         "respiratory_system, " & _
         "digestive_system, " & _
         "relevent_medical_history, " & _
         "surgical_history, " & _
         "relevant_family_medical_history, " & _
         "allegies, " & _
         "doctor_remark, " & _
         "asthma_c, " & _
         "asthma_f, " & _
         "diabetic_c, " & _
         "diabetic_f, " & _
         "high_blood_pressure_c, " & _
         "high_blood_pressure_f, " & _
         "tuberculosis_c, " & _
         "tuberculosis_f, " & _
         "convultion_c, " & _
         "convultion_f, " & _
         "aids_c, " & _
         "aids_f, " & _
         "other_c, " & _
         "other_f, " & _
         "created_by, " & _
         "created_on, " & _
         "updated_by, " & _
         "updated_on, " & _
         "offline) " & _
   "VALUES ( " & _
           "@clinic_id, " & _
           "@customer_id, " & _
           "@company_id, " & _
           "@height, " & _
           "@vision_l, " & _
           "@vision_r, " & _
           "@aided_l, " & _
           "@aided_r, " & _
           "@hearing, " & _
           "@nasal_pharynx, " & _
           "@cervical_glands, " & _
           "@cardio, " & _
           "@pr, " & _
           "@weight, " & _
           "@colour_vision, " & _
           "@skin, " & _
           "@thyroid, " & _
           "@liver, " & _
           "@blood_pressure, " & _
           "@central_nervous_system, " & _
           "@respiratory_system, " & _
           "@digestive_system, " & _
           "@relevent_medical_history, " & _
           "@surgical_history, " & _
           "@relevant_family_medical_history, " & _
           "@allegies, " & _
           "@doctor_remark, " & _
           "@asthma_c, " & _
           "@asthma_f, " & _
           "@diabetic_c, " & _
           "@diabetic_f, " & _
           "@high_blood_pressure_c, " & _
           "@high_blood_pressure_f, " & _
           "@tuberculosis_c, " & _
           "@tuberculosis_f, " & _
           "@convultion_c, " & _
           "@convultion_f, " & _
           "@aids_c, " & _
           "@aids_f, " & _
           "@other_c, " & _
           "@other_f, " & _
           "@created_by, " & _
           "@created_on, " & _
           "@updated_by, " & _
           "@updated_on, " & _
           "@offline) "

' The parameters cleared here belong to the bank statements; the medical insert declares its own
' set before Prepare.
cmd.Parameters.Clear()
t_my_param(cmd, "@clinic_id", SqlDbType.Int, 0)
t_my_param(cmd, "@customer_id", SqlDbType.Int, 0)
t_my_param(cmd, "@company_id", SqlDbType.Int, 0)
t_my_param(cmd, "@height", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@vision_l", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@vision_r", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@aided_l", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@aided_r", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@hearing", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@nasal_pharynx", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@cervical_glands", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@cardio", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@pr", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@weight", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@colour_vision", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@skin", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@thyroid", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@liver", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@blood_pressure", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@central_nervous_system", SqlDbType.NVarChar, 255)
t_my_param(cmd, "@respiratory_system", SqlDbType.NVarChar, 255)
t_my_param(cmd, "@digestive_system", SqlDbType.NVarChar, 255)
t_my_param(cmd, "@relevent_medical_history", SqlDbType.NVarChar, 255)
t_my_param(cmd, "@surgical_history", SqlDbType.NVarChar, 255)
t_my_param(cmd, "@relevant_family_medical_history", SqlDbType.NVarChar, 255)
t_my_param(cmd, "@allegies", SqlDbType.NVarChar, 255)
' doctor_remark is declared as NText instead of the NVarChar used for the other text fields.
t_my_param(cmd, "@doctor_remark", SqlDbType.NText, 1000)
t_my_param(cmd, "@asthma_c", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@asthma_f", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@diabetic_c", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@diabetic_f", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@high_blood_pressure_c", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@high_blood_pressure_f", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@tuberculosis_c", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@tuberculosis_f", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@convultion_c", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@convultion_f", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@aids_c", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@aids_f", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@other_c", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@other_f", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@created_by", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@created_on", SqlDbType.DateTime, 0)
t_my_param(cmd, "@updated_by", SqlDbType.NVarChar, 50)
t_my_param(cmd, "@updated_on", SqlDbType.DateTime, 0)
t_my_param(cmd, "@offline", SqlDbType.Int, 0)

cmd.Prepare()

' clinic_id and company_id both receive the company id, and customer_id receives admin_id, which
' ties this row to the employee's numeric id rather than to adminuuid.
cmd.Parameters("@clinic_id").Value = WELSALIX3x.companyid
cmd.Parameters("@customer_id").Value = admin_id
cmd.Parameters("@company_id").Value = WELSALIX3x.companyid
cmd.Parameters("@height").Value = txtHeight.Text
cmd.Parameters("@vision_l").Value = txtVision_l.Text
cmd.Parameters("@vision_r").Value = txtVision_r.Text
cmd.Parameters("@aided_l").Value = txtAided_l.Text
cmd.Parameters("@aided_r").Value = txtAided_r.Text
cmd.Parameters("@hearing").Value = txtHearing.Text
cmd.Parameters("@nasal_pharynx").Value = txtNasal_pharynx.Text
cmd.Parameters("@cervical_glands").Value = txtCervical_Glands.Text
cmd.Parameters("@cardio").Value = txtCardio.Text
cmd.Parameters("@pr").Value = txtPr.Text
cmd.Parameters("@weight").Value = txtWeight.Text
cmd.Parameters("@colour_vision").Value = txtColour_vision.Text
cmd.Parameters("@skin").Value = txtSkin.Text
cmd.Parameters("@thyroid").Value = txtThyroid.Text
cmd.Parameters("@liver").Value = txtLiver.Text
cmd.Parameters("@blood_pressure").Value = txtBlood_Pressure.Text
cmd.Parameters("@central_nervous_system").Value = txtCentral_Nervous_System.Text
cmd.Parameters("@respiratory_system").Value = txtRespiratory_System.Text
cmd.Parameters("@digestive_system").Value = txtDigestive_System.Text
cmd.Parameters("@relevent_medical_history").Value = txtRelevent_Medical_History.Text
cmd.Parameters("@surgical_history").Value = txtSurgical_History.Text
cmd.Parameters("@relevant_family_medical_history").Value = txtRelevant_Family_Medical_History.Text
cmd.Parameters("@allegies").Value = txtAllegies.Text

' Free-text remarks and the history fields are stored as typed, while the condition fields just
' below take the displayed text of their combos.
cmd.Parameters("@doctor_remark").Value = txtDoctor_Remark.Text
cmd.Parameters("@asthma_c").Value = cboAsthma_c.Text
cmd.Parameters("@asthma_f").Value = cboasthma_f.Text
cmd.Parameters("@diabetic_c").Value = cboDiabetic_c.Text
cmd.Parameters("@diabetic_f").Value = cboDiabetic_f.Text
cmd.Parameters("@high_blood_pressure_c").Value = cboHigh_blood_pressure_c.Text
cmd.Parameters("@high_blood_pressure_f").Value = cboHigh_blood_pressure_f.Text
cmd.Parameters("@tuberculosis_c").Value = cboTuberculosis_c.Text
cmd.Parameters("@tuberculosis_f").Value = cboTuberculosis_f.Text
cmd.Parameters("@convultion_c").Value = cboConvultion_c.Text
cmd.Parameters("@convultion_f").Value = cboConvultion_f.Text
cmd.Parameters("@aids_c").Value = cboAids_c.Text
cmd.Parameters("@aids_f").Value = cboAids_f.Text
cmd.Parameters("@other_c").Value = txtOther_c.Text
cmd.Parameters("@other_f").Value = txtOther_f.Text
cmd.Parameters("@created_by").Value = admin_id
' Today has no time part, so created_on and updated_on both become the current date at 00:00:00.
' Because the row is recreated on every save, created_on shows the date of the latest save, and
' created_by and updated_by both hold admin_id.
cmd.Parameters("@created_on").Value = Today.ToString("yyyy-MM-dd HH:mm:ss")
cmd.Parameters("@updated_by").Value = admin_id
cmd.Parameters("@updated_on").Value = Today.ToString("yyyy-MM-dd HH:mm:ss")
cmd.Parameters("@offline").Value = 2

Try
    ' A failed medical insert only clears allow; the delete above has already run, so the employee
    ' is left with no medical row until the next successful save.
    cmd.ExecuteNonQuery()
Catch ex As Exception
    allow = False
End Try

'customer_detail
cmd.CommandText = "DELETE FROM customer_detail WHERE companyid = '" & WELSALIXAdmin3x.getCompanyID & "' AND customeruuid = '" & admin_id & "'"
' Education details follow the same delete-then-insert pattern, keyed by companyid and
' customeruuid = admin_id, and the same company-id pairing as for the medical row applies.
cmd.ExecuteNonQuery()

cmd.CommandText = "INSERT INTO customer_detail " & _
  "(companyid," & _
  "customeruuid," & _
  "edu_hs_graduate," & _
  "edu_graduated_date," & _
  "edu_school_name," & _
  "edu_date_attend, " & _
  "edu_date_left, " & _
  "edu_hs_major, " & _
  "edu_hs_result, " & _
  "edu_intend_major1, " & _
  "edu_plan, " & _
  "edu_degree_plan, " & _
  "edu_intend_major2, " & _
  "edu_eng_training, " & _
  "edu_eng_year," & _
  "offline) " & _
"VALUES (@companyid, " & _
        "@customeruuid, " & _
        "@edu_hs_graduate, " & _
        "@edu_graduated_date, " & _
        "@edu_school_name," & _
        "@edu_date_attend, " & _
        "@edu_date_left, " & _
        "@edu_hs_major, " & _
        "@edu_hs_result, " & _
        "@edu_intend_major1, " & _
        "@edu_plan, " & _
        "@edu_degree_plan, " & _
        "@edu_intend_major2, " & _
        "@edu_eng_training, " & _
        "@edu_eng_year, " & _
        "@offline)"

cmd.Parameters.Clear()

t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
' customeruuid is declared NVarChar, so the numeric admin_id is stored as text, which matches the
' quoted comparison used by the delete above.
t_my_param(cmd, "@customeruuid", SqlDbType.NVarChar, 200)
t_my_param(cmd, "@edu_hs_graduate", SqlDbType.NVarChar, 255)
t_my_param(cmd, "@edu_graduated_date", SqlDbType.DateTime, 0)
t_my_param(cmd, "@edu_school_name", SqlDbType.NVarChar, 80)
t_my_param(cmd, "@edu_date_attend", SqlDbType.Int, 0)
t_my_param(cmd, "@edu_date_left", SqlDbType.Int, 0)
t_my_param(cmd, "@edu_hs_major", SqlDbType.NVarChar, 80)
t_my_param(cmd, "@edu_hs_result", SqlDbType.NVarChar, 80)
t_my_param(cmd, "@edu_intend_major1", SqlDbType.NVarChar, 80)
t_my_param(cmd, "@edu_plan", SqlDbType.NVarChar, 80)
t_my_param(cmd, "@edu_degree_plan", SqlDbType.NVarChar, 80)
t_my_param(cmd, "@edu_intend_major2", SqlDbType.NVarChar, 80)
t_my_param(cmd, "@edu_eng_training", SqlDbType.NVarChar, 80)
t_my_param(cmd, "@edu_eng_year", SqlDbType.Int, 0)
t_my_param(cmd, "@offline", SqlDbType.Int, 0)

cmd.Prepare()

'Check Education Graduated Date
Dim dt_edu_graduated_date As String
' Uses the same parse-and-fallback rule as the earlier date blocks. It runs after Prepare because
' only a value is needed at this point.
Try
    DateTime.TryParse(dtpEdu_graduated_date.Text, dateObj)
    If dateObj.Year < 1900 Then
        dt_edu_graduated_date = "1900-01-01 00:00:00"
    Else
        dt_edu_graduated_date = dateObj.ToString("yyyy-MM-dd HH:mm:ss")
    End If

Catch ex As Exception
    dt_edu_graduated_date = "1900-01-01 00:00:00"
End Try
cmd.Parameters("@companyid").Value = WELSALIX3x.companyid
' The numeric admin_id is assigned to the text parameter, so 42 is stored as "42".
cmd.Parameters("@customeruuid").Value = admin_id
cmd.Parameters("@edu_hs_graduate").Value = cboEdu_hs_graduate.Text
cmd.Parameters("@edu_graduated_date").Value = dt_edu_graduated_date
cmd.Parameters("@edu_school_name").Value = txtEdu_school_name.Text
' The attend, left and English-year fields go through Val into Int parameters, so "2010" stores
' 2010 and a blank box stores 0.
cmd.Parameters("@edu_date_attend").Value = Val(txtEdu_date_attend.Text)
cmd.Parameters("@edu_date_left").Value = Val(txtEdu_date_left.Text)
cmd.Parameters("@edu_hs_major").Value = txtEdu_hs_major.Text
cmd.Parameters("@edu_hs_result").Value = txtEdu_hs_result.Text
cmd.Parameters("@edu_intend_major1").Value = txtEdu_intend_major1.Text
cmd.Parameters("@edu_plan").Value = txtEdu_plan.Text
cmd.Parameters("@edu_degree_plan").Value = cboEdu_degree_plan.Text
cmd.Parameters("@edu_intend_major2").Value = txtEdu_intend_major2.Text
cmd.Parameters("@edu_eng_training").Value = cboEdu_eng_training.Text
cmd.Parameters("@edu_eng_year").Value = Val(txtEdu_eng_year.Text)
cmd.Parameters("@offline").Value = 2

Try
    cmd.ExecuteNonQuery()
Catch ex As Exception
    allow = False
End Try

'customer
Dim strcustomeruuid As String = WELSALIX3x.getcustomeruuidviaadminuuid(adminuuid)

' When WELSALIX3x.getcustomeruuidviaadminuuid returns a linked customer, that customer's member
' number is set to the badge number; an empty result leaves the customer table untouched. This
' update has no Try, so an exception here ends the handler before any result message is shown.
If strcustomeruuid <> "" Then
    cmd.CommandText = "update customer set " & _
                      "custom_member_no = @custom_member_no, " & _
                      "offline = '2' " & _
                      "where customeruuid = @customeruuid;"
    cmd.Parameters.Clear()
    cmd.Parameters.AddWithValue("@custom_member_no", txtBadgeNo.Text)
    cmd.Parameters.AddWithValue("@customeruuid", strcustomeruuid)
    cmd.ExecuteNonQuery()
End If

' allow is False when any statement inside a Try failed, even if the admin row itself was saved,
' so "failed" can follow a partial save.
If allow = True Then
    MsgBox("Employee saved")
Else
    MsgBox("Employee save failed")
End If

' The connection opened before the date parsing is closed here, once every section has run.
cmd.Connection.Close()
' ImportAdminOffline receives adminuuid after the connection is closed and whatever the value of
' allow, so it runs after a failed save as well.
WELSALIX3x.ImportAdminOffline(adminuuid)
    End Sub

End Class
