' Shows one employee or admin record on a form, either loaded from the database or set to defaults
' for a new entry. On load, ClearFields empties every input first. If adminuuid is set,
' populateAdminInfo then fills the form from the admin, employee_bank_info, medical_check_up and
' customer_detail tables. Otherwise the lookup combos are bound with default selections. Each
' lookup combo is bound to a small in-memory DataTable whose single column is both display and
' value, and the stored value is selected through SelectedValue. populateAdminInfo keeps the admin
' reader open while the other queries run, so each query uses its own command and connection.
Partial Public Class frmAdmin3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' TopMost follows the shared WELSALIXAdmin3x.varTopMost setting. Clearing always runs before
    ''' either fill path, so values left from a previous record cannot show through where the fill
    ''' path leaves a field alone.
    ''' </summary>
    Private Sub frmAdmin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ClearFields()
        ' A non-empty adminuuid means an existing record to edit. An empty one means a new record,
        ' so only defaults are applied.
        If adminuuid <> "" Then
            populateAdminInfo()
        Else
            ' New records default country and nationality to "MY", user type to "EMPLOYEE" and
            ' fingerprint to unregistered. The empty-string calls leave those combos with no
            ' selected item, because "" matches none of their rows.
            populateCountry("MY")
            populateNationality("MY")
            populateSex("")
            populateMaritalStatus("")
            populateUserType("EMPLOYEE")
            populateGroupPerm(0)
            ' The group permission and branch combos are forced to their first item after binding,
            ' whatever the value passed in selected.
            cboGroupPerm.SelectedIndex = 0
            lblFingerPrint.Text = "Fingerprint is not registered."

            populateBranch("")
            cboBranch.SelectedIndex = 0
            employee3x_cls.populateDepartment("", cboDepartment)
            populateSection("")
            popuInvLocation("")
            populateEmployeeType("")
            populateApprovalType("")
            populateWorkPattern("")

            populateSexChild1("")
            populateSexChild2("")
            populateSexChild3("")
        End If
        populateCboYear()
        ' Whichever path ran, the year, month and day combos are set from the current date as
        ' text. For example, on the ninth of March the month and day show "3" and "9", without
        ' leading zeros.
        cboYear.Text = Now.Year.ToString
        cboRunMonth.Text = Now.Month.ToString
        cboRunDay.Text = Now.Day.ToString
    End Sub

    ''' <summary>
    ''' Resetting the employment status to index 0 here also matters later: populateAdminInfo leaves
    ''' that index untouched when the stored status is not one of its four known words.
    ''' </summary>
    Private Sub ClearFields()
        'ClearFields() just clear all fields at the form only not in the database
        txtName.Text = ""
        txtNickName.Text = ""
        txtIC.Text = ""
        txtPassport.Text = ""
        txtAddress.Text = ""
        txtEmail.Text = ""
        cboCountry.SelectedItem = -1
        cboNationality.SelectedItem = -1
        txtTown.Text = ""
        txtState.Text = ""
        txtPostCode.Text = ""
        txtRace.Text = ""
        txtReligion.Text = ""
        cboSex.SelectedItem = -1
        txtHandPhone.Text = ""
        txtHomePhone.Text = ""
        txtOfficePhone.Text = ""
        txtFaxNo.Text = ""
        txtWebSite.Text = ""
        cboMaritalStatus.SelectedItem = -1
        txtImage.Text = ""
        cboUserType.SelectedItem = -1
        cboGroupPerm.SelectedItem = -1
        txtUsername.Text = ""
        txtUsernameOri.Text = ""
        txtPassword.Text = ""
        txtPasswordOri.Text = ""
        txtConPassword.Text = ""
        ' The fingerprint label starts at the unregistered text. populateAdminInfo replaces it
        ' only for an existing record, using the result of fingerprintEnrolled.
        lblFingerPrint.Text = "Fingerprint is not registered."

        txtAllow_max_give_disc.Text = ""

        cboBranch.SelectedIndex = -1
        cboDepartment.SelectedIndex = -1
        cboSection.SelectedIndex = -1
        txtJobTitle.Text = ""
        txtJobDesc.Text = ""
        txtBadgeNo.Text = ""
        txtSalesTarget.Text = ""
        cboEmploymentStat.SelectedIndex = 0

        txtEPFNo.Text = ""
        txtSocso.Text = ""
        txtIncomeTax.Text = ""
        txtReason_Resign.Text = ""
        txtNotes.Text = ""

        ' Emptying the bank info ids marks both bank slots as unfilled. populateAdminInfo sets
        ' them again only when matching employee_bank_info rows exist.
        bankinfouuid1 = ""
        txtBankName1.Text = ""
        txtBankAccName1.Text = ""
        txtBankAccNo1.Text = ""
        txtBankAccType1.Text = ""

        bankinfouuid2 = ""
        txtBankName2.Text = ""
        txtBankAccName2.Text = ""
        txtBankAccNo2.Text = ""
        txtBankAccType2.Text = ""

        txtEmer_Name1.Text = ""
        txtEmer_Address1.Text = ""
        txtEmer_Phone1.Text = ""
        txtEmer_Relation1.Text = ""

        txtSp_Name.Text = ""
        txtSp_Icno.Text = ""
        txtSp_Incometaxno.Text = ""
        txtSp_Occupation.Text = ""
        txtSp_Employer.Text = ""
        txtSp_Employer_Add.Text = ""
        txtSp_Employer_City.Text = ""
        txtSp_Employer_State.Text = ""
        txtSp_Employer_Postcode.Text = ""
        txtSp_Employer_Phone.Text = ""

        txtName_Child1.Text = ""
        cboSex_Child1.SelectedIndex = -1
        txtName_Child2.Text = ""
        cboSex_Child2.SelectedIndex = -1
        txtName_Child3.Text = ""
        cboSex_Child3.SelectedIndex = -1

        txtHeight.Text = ""
        txtVision_l.Text = ""
        txtVision_r.Text = ""
        txtColour_vision.Text = ""
        txtSkin.Text = ""
        txtThyroid.Text = ""
        txtLiver.Text = ""
        txtDigestive_System.Text = ""
        txtWeight.Text = ""
        txtAided_l.Text = ""
        txtAided_r.Text = ""
        txtHearing.Text = ""
        txtNasal_pharynx.Text = ""
        txtCervical_Glands.Text = ""
        txtBlood_Pressure.Text = ""
        txtCentral_Nervous_System.Text = ""
        txtRespiratory_System.Text = ""
        txtCardio.Text = ""
        txtPr.Text = ""
        txtAllegies.Text = ""
        txtRelevent_Medical_History.Text = ""
        txtSurgical_History.Text = ""
        txtRelevant_Family_Medical_History.Text = ""
        cboAsthma_c.SelectedItem = -1
        cboasthma_f.SelectedItem = -1
        cboDiabetic_c.SelectedItem = -1
        cboDiabetic_f.SelectedItem = -1
        cboHigh_blood_pressure_c.SelectedItem = -1
        cboHigh_blood_pressure_f.SelectedItem = -1
        cboTuberculosis_c.SelectedItem = -1
        cboTuberculosis_f.SelectedItem = -1
        cboConvultion_c.SelectedItem = -1
        cboConvultion_f.SelectedItem = -1
        cboAids_c.SelectedItem = -1
        cboAids_f.SelectedItem = -1
        txtEdu_school_name.Text = ""
        txtEdu_date_attend.Text = ""
        txtEdu_date_left.Text = ""
        txtEdu_hs_major.Text = ""
        txtEdu_hs_result.Text = ""
        txtEdu_intend_major1.Text = ""
        txtEdu_plan.Text = ""
        txtEdu_intend_major2.Text = ""
        txtEdu_eng_year.Text = ""

        ' Both grids lose their rows, so a record shown earlier leaves no leave-policy or
        ' transaction lines behind.
        dgwLeavePolicy.Rows.Clear()
        dgwTransaction.Rows.Clear()

    End Sub

    ''' <summary>
    ''' Each list is cleared before the fixed years are added, so calling this again does not
    ''' duplicate entries. cboYear and cboRunYear receive the same twelve years.
    ''' </summary>
    Private Sub populateCboYear()
        cboYear.Items.Clear()
        cboYear.Items.Add("2010")
        cboYear.Items.Add("2011")
        cboYear.Items.Add("2012")
        cboYear.Items.Add("2013")
        cboYear.Items.Add("2014")
        cboYear.Items.Add("2015")
        cboYear.Items.Add("2016")
        cboYear.Items.Add("2017")
        cboYear.Items.Add("2018")
        cboYear.Items.Add("2019")
        cboYear.Items.Add("2020")
        cboYear.Items.Add("2021")

        cboRunYear.Items.Clear()
        cboRunYear.Items.Add("2010")
        cboRunYear.Items.Add("2011")
        cboRunYear.Items.Add("2012")
        cboRunYear.Items.Add("2013")
        cboRunYear.Items.Add("2014")
        cboRunYear.Items.Add("2015")
        cboRunYear.Items.Add("2016")
        cboRunYear.Items.Add("2017")
        cboRunYear.Items.Add("2018")
        cboRunYear.Items.Add("2019")
        cboRunYear.Items.Add("2020")
        cboRunYear.Items.Add("2021")
    End Sub

    Private Sub populateAdminInfo()
        ' Three commands are opened up front, each with its own connection. The admin reader must
        ' stay open on its row while the bank and medical readers run, and a connection normally
        ' serves one open reader at a time.
        Dim objCmd1 As SqlClient.SqlCommand = getCmd()
        objCmd1.Connection.Open()
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd2.Connection.Open()
        Dim cmd3 As SqlClient.SqlCommand = getCmd()
        cmd3.Connection.Open()

        ' The admin row is matched on both the current company id and adminuuid.
        objCmd1.CommandText = "select * from admin where company_id = @company_id and adminuuid = @adminuuid;"
        objCmd1.Parameters.AddWithValue("@company_id", WELSALIXAdmin3x.getCompanyID())
        objCmd1.Parameters.AddWithValue("@adminuuid", adminuuid)
        Dim dbRead1 As SqlClient.SqlDataReader = objCmd1.ExecuteReader
        ' Read moves the reader onto the first matching row. Every later dbRead1 lookup in this
        ' method reads that same row, including those made after the other queries.
        dbRead1.Read()
        ' admin_id from this row is the key the medical_check_up and customer_detail queries match
        ' on, as customer_id and customeruuid. It must therefore be set before those queries run.
        admin_id = dbRead1("admin_id").ToString
        txtName.Text = dbRead1("username").ToString
        txtNickName.Text = dbRead1("othername").ToString
        txtIC.Text = dbRead1("ic").ToString
        txtPassport.Text = dbRead1("passportno").ToString
        txtAddress.Text = dbRead1("address").ToString
        txtEmail.Text = dbRead1("email").ToString
        populateCountry(dbRead1("country").ToString)
        populateNationality(dbRead1("nationality").ToString)
        txtTown.Text = dbRead1("city").ToString
        txtState.Text = dbRead1("state").ToString
        txtPostCode.Text = dbRead1("zip").ToString
        txtRace.Text = dbRead1("race").ToString
        txtReligion.Text = dbRead1("religion").ToString
        populateSex(dbRead1("sex").ToString)
        dtpDOB.Text = dbRead1("dob").ToString
        txtHandPhone.Text = dbRead1("mobile_no").ToString
        txtHomePhone.Text = dbRead1("home_no").ToString
        txtOfficePhone.Text = dbRead1("office_no").ToString
        txtFaxNo.Text = dbRead1("fax_no").ToString
        txtWebSite.Text = dbRead1("website").ToString
        populateMaritalStatus(dbRead1("marital").ToString)

        txtImage.Text = dbRead1("photo").ToString
        ' The picture box loads its image from the stored photo path once ImageLocation is set.
        picEmpImage.ImageLocation = txtImage.Text

        populateUserType(dbRead1("usertype").ToString)
        populateGroupPerm(dbRead1("grouppermissionid").ToString)
        ' The Ori text boxes keep the username and password as loaded, beside the editable boxes.
        ' The confirm box starts equal to the password, so both password fields match straight
        ' after loading.
        txtUsername.Text = dbRead1("usercode").ToString
        txtUsernameOri.Text = dbRead1("usercode").ToString
        txtPassword.Text = dbRead1("password").ToString
        txtPasswordOri.Text = dbRead1("password").ToString
        txtConPassword.Text = dbRead1("password").ToString
        If fingerPrintEnrolled(adminuuid) = True Then
            lblFingerPrint.Text = "Fingerprint is registered."
        Else
            lblFingerPrint.Text = "Fingerprint is not registered."
        End If

        txtAllow_max_give_disc.Text = dbRead1("allow_max_give_disc").ToString
        populateBranch(dbRead1("branch").ToString)
        employee3x_cls.populateDepartment(dbRead1("departmentuuid").ToString, cboDepartment)
        populateSection(dbRead1("sectionuuid").ToString)
        txtJobTitle.Text = dbRead1("jobtitle").ToString
        txtJobDesc.Text = dbRead1("jobdesc").ToString
        txtBadgeNo.Text = dbRead1("badge_no").ToString
        txtSalesTarget.Text = dbRead1("sales_target").ToString
        ' The stored status text picks the combo index: ACTIVE 0, INACTIVE 1, SUSPENDED 2,
        ' TERMINATED 3. Any other text, for example an empty value, keeps index 0 from
        ' ClearFields.
        If dbRead1("active").ToString = "ACTIVE" Then
            cboEmploymentStat.SelectedIndex = 0
        ElseIf dbRead1("active").ToString = "INACTIVE" Then
            cboEmploymentStat.SelectedIndex = 1
        ElseIf dbRead1("active").ToString = "SUSPENDED" Then
            cboEmploymentStat.SelectedIndex = 2
        ElseIf dbRead1("active").ToString = "TERMINATED" Then
            cboEmploymentStat.SelectedIndex = 3
        End If
        txtEPFNo.Text = dbRead1("epfno").ToString
        txtSocso.Text = dbRead1("socsono").ToString
        txtIncomeTax.Text = dbRead1("incometaxno").ToString
        dtpDateJoin.Text = dbRead1("datejoin").ToString
        dtpDateConfirm.Text = dbRead1("dateconfirm").ToString
        dtpLast_Pay_Raise.Text = dbRead1("last_pay_raise").ToString
        dtpContract_Start_Date.Text = dbRead1("contract_start_date").ToString
        dtpContract_Expired_Date.Text = dbRead1("contract_expired_date").ToString
        dtpDateResign.Text = dbRead1("dateresign").ToString
        txtReason_Resign.Text = dbRead1("reason_resign").ToString
        dtpDateRetire.Text = dbRead1("dateretire").ToString
        populateEmployeeType(dbRead1("employee_type_uuid").ToString)

        populateApprovalType(dbRead1("leave_approval_type_uuid").ToString)

        txtNotes.Text = dbRead1("user_notes").ToString

        'For Working Pattern
        populateWorkPattern(dbRead1("working_pattern_uuid").ToString)

        'For Bank Information 1
        cmd2.CommandText = "select * from employee_bank_info where company_id = @company_id and adminuuid = @adminuuid;"
        cmd2.Parameters.AddWithValue("@company_id", WELSALIXAdmin3x.getCompanyID())
        cmd2.Parameters.AddWithValue("@adminuuid", adminuuid)
        Dim dbRead2 As SqlClient.SqlDataReader = cmd2.ExecuteReader

        ' count numbers the bank rows as they are read. Only rows 1 and 2 have form slots.
        Dim count As Integer = 1

        ' Rows 1 and 2 fill bank slots 1 and 2. A third or later row only increments count and is
        ' not shown. With no rows, both slots keep their cleared values and empty ids. The query
        ' has no ORDER BY, so the server's row order decides which account lands in which slot.
        While (dbRead2.Read())

            If count = 1 Then
                bankinfouuid1 = dbRead2("bankinfouuid").ToString
                txtBankName1.Text = dbRead2("bank_name").ToString
                txtBankAccName1.Text = dbRead2("bank_account_name").ToString
                txtBankAccNo1.Text = dbRead2("bank_account_no").ToString
                txtBankAccType1.Text = dbRead2("bank_account_type").ToString
            End If

            If count = 2 Then
                bankinfouuid2 = dbRead2("bankinfouuid").ToString
                txtBankName2.Text = dbRead2("bank_name").ToString
                txtBankAccName2.Text = dbRead2("bank_account_name").ToString
                txtBankAccNo2.Text = dbRead2("bank_account_no").ToString
                txtBankAccType2.Text = dbRead2("bank_account_type").ToString
            End If

            count = count + 1

        End While

        'For Family, Emergency and Spouse
        txtEmer_Name1.Text = dbRead1("emer_name1").ToString
        txtEmer_Address1.Text = dbRead1("emer_address1").ToString
        txtEmer_Phone1.Text = dbRead1("emer_phone1").ToString
        txtEmer_Relation1.Text = dbRead1("emer_relation1").ToString
        txtSp_Name.Text = dbRead1("sp_name").ToString
        txtSp_Icno.Text = dbRead1("sp_icno").ToString
        txtSp_Incometaxno.Text = dbRead1("sp_incometaxno").ToString
        txtSp_Occupation.Text = dbRead1("sp_occupation").ToString
        txtSp_Employer.Text = dbRead1("sp_employer").ToString
        txtSp_Employer_Add.Text = dbRead1("sp_employer_add").ToString
        txtSp_Employer_City.Text = dbRead1("sp_employer_city").ToString
        txtSp_Employer_State.Text = dbRead1("sp_employer_state").ToString
        txtSp_Employer_Postcode.Text = dbRead1("sp_employer_postcode").ToString
        txtSp_Employer_Phone.Text = dbRead1("sp_employer_phone").ToString

        txtName_Child1.Text = dbRead1("name_child1").ToString
        populateSexChild1(dbRead1("sex_child1").ToString)
        dtpDob_Child1.Text = dbRead1("dob_child1").ToString
        txtName_Child2.Text = dbRead1("name_child2").ToString
        populateSexChild2(dbRead1("sex_child2").ToString)
        dtpDob_Child2.Text = dbRead1("dob_child2").ToString
        txtName_Child3.Text = dbRead1("name_child3").ToString
        populateSexChild3(dbRead1("sex_child3").ToString)
        dtpDob_Child3.Text = dbRead1("dob_child3").ToString

        'For Medical History
        cmd3.CommandText = "SELECT * FROM medical_check_up WHERE company_id = @company_id AND customer_id = @customer_id"
        cmd3.Parameters.AddWithValue("@company_id", WELSALIXAdmin3x.getCompanyID())
        cmd3.Parameters.AddWithValue("@customer_id", admin_id)
        Dim dbRead3 As SqlClient.SqlDataReader = cmd3.ExecuteReader
        ' Every row read overwrites the same text boxes, so with several check-up rows the last
        ' one returned is what shows. With none, the fields stay as ClearFields left them.
        While dbRead3.Read()
            txtHeight.Text = dbRead3.Item("height").ToString
            txtVision_l.Text = dbRead3.Item("vision_l").ToString
            txtVision_r.Text = dbRead3.Item("vision_r").ToString
            txtColour_vision.Text = dbRead3.Item("colour_vision").ToString
            txtSkin.Text = dbRead3.Item("skin").ToString
            txtThyroid.Text = dbRead3.Item("thyroid").ToString
            txtLiver.Text = dbRead3.Item("liver").ToString
            txtDigestive_System.Text = dbRead3.Item("digestive_system").ToString
            txtWeight.Text = dbRead3.Item("weight").ToString
            txtAided_l.Text = dbRead3.Item("aided_l").ToString
            txtAided_r.Text = dbRead3.Item("aided_r").ToString
            txtHearing.Text = dbRead3.Item("hearing").ToString
            txtNasal_pharynx.Text = dbRead3.Item("nasal_pharynx").ToString
            txtCervical_Glands.Text = dbRead3.Item("cervical_glands").ToString
            txtBlood_Pressure.Text = dbRead3.Item("blood_pressure").ToString
            txtCentral_Nervous_System.Text = dbRead3.Item("central_nervous_system").ToString
            txtRespiratory_System.Text = dbRead3.Item("respiratory_system").ToString
            txtCardio.Text = dbRead3.Item("cardio").ToString
            txtPr.Text = dbRead3.Item("pr").ToString
            txtAllegies.Text = dbRead3.Item("allegies").ToString
            txtRelevent_Medical_History.Text = dbRead3.Item("relevent_medical_history").ToString
            txtSurgical_History.Text = dbRead3.Item("surgical_history").ToString
            txtRelevant_Family_Medical_History.Text = dbRead3.Item("relevant_family_medical_history").ToString
            ' Each illness column goes to populateIllness with a number. The _c columns use 1 to 6
            ' and the _f columns use 7 to 12, in the same illness order: asthma, diabetic, high
            ' blood pressure, tuberculosis, convultion, aids.
            populateIllness(dbRead3.Item("asthma_c").ToString, 1)
            populateIllness(dbRead3.Item("diabetic_c").ToString, 2)
            populateIllness(dbRead3.Item("high_blood_pressure_c").ToString, 3)
            populateIllness(dbRead3.Item("tuberculosis_c").ToString, 4)
            populateIllness(dbRead3.Item("convultion_c").ToString, 5)
            populateIllness(dbRead3.Item("aids_c").ToString, 6)
            populateIllness(dbRead3.Item("asthma_f").ToString, 7)
            populateIllness(dbRead3.Item("diabetic_f").ToString, 8)
            populateIllness(dbRead3.Item("high_blood_pressure_f").ToString, 9)
            populateIllness(dbRead3.Item("tuberculosis_f").ToString, 10)
            populateIllness(dbRead3.Item("convultion_f").ToString, 11)
            populateIllness(dbRead3.Item("aids_f").ToString, 12)

        End While

        ' This fourth command gets its own connection, opened only now, because the admin reader
        ' is still open and needed afterwards.
        Dim cmd4 As SqlClient.SqlCommand = getCmd()
        cmd4.Connection.Open()
        cmd4.CommandText = "SELECT * FROM customer_detail WHERE companyid = @companyid AND customeruuid = @customeruuid"
        cmd4.Parameters.AddWithValue("@companyid", WELSALIXAdmin3x.getCompanyID())
        cmd4.Parameters.AddWithValue("@customeruuid", admin_id)

        Dim dbread4 As SqlClient.SqlDataReader = cmd4.ExecuteReader
        ' Only the first customer_detail row is used. Without a row, populateGraduate,
        ' populateDegreePlan and populateEngClass are not called, and the education text boxes
        ' keep their cleared values.
        If dbread4.Read() Then

            populateGraduate(dbread4("edu_hs_graduate").ToString)
            dtpEdu_graduated_date.Text = dbread4("edu_graduated_date").ToString
            txtEdu_school_name.Text = dbread4("edu_school_name").ToString
            txtEdu_date_attend.Text = dbread4("edu_date_attend").ToString
            txtEdu_date_left.Text = dbread4("edu_date_left").ToString
            txtEdu_hs_major.Text = dbread4("edu_hs_major").ToString
            txtEdu_hs_result.Text = dbread4("edu_hs_result").ToString
            txtEdu_intend_major1.Text = dbread4("edu_intend_major1").ToString
            txtEdu_plan.Text = dbread4("edu_plan").ToString
            populateDegreePlan(dbread4("edu_degree_plan").ToString)
            txtEdu_intend_major2.Text = dbread4("edu_intend_major2").ToString
            populateEngClass(dbread4("edu_eng_training").ToString)
            txtEdu_eng_year.Text = dbread4("edu_eng_year").ToString

        End If
        ' The customer_detail connection can close here because the remaining agent and discount
        ' fields come from dbRead1, not dbread4.
        cmd4.Connection.Close()
        txtAgentComm.Text = dbRead1("agent_commission").ToString

        txtAgentCommTarget.Text = dbRead1("agent_commission_target").ToString
        txtMaxAllowExtraDisc.Text = dbRead1("allow_max_extra_disc").ToString

        ' The admin connection closes only after its last fields are read just above. Closing it
        ' earlier would close dbRead1 while those reads still need it.
        objCmd1.Connection.Close()
        cmd2.Connection.Close()
        cmd3.Connection.Close()

    End Sub

    ''' <summary>
    ''' The list always holds ADMIN, EMPLOYEE and NON-SPECIFIED, in that order. Because display and
    ''' value share the usertype column, the stored text is matched as it is.
    ''' </summary>
    Private Sub populateUserType(ByVal userType As Object)
        Dim dt As New DataTable
        dt.Columns.Add("usertype", GetType(String))

        Dim data As String() = {"ADMIN"}
        dt.Rows.Add(data)
        data = {"EMPLOYEE"}
        dt.Rows.Add(data)
        data = {"NON-SPECIFIED"}
        dt.Rows.Add(data)

        cboUserType.DataSource = dt
        cboUserType.DisplayMember = "usertype"
        cboUserType.ValueMember = "usertype"
        ' A value not in the list, such as an empty string, finds no row, so the combo ends with
        ' no selection instead of an error.
        cboUserType.SelectedValue = userType
        cboUserType.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Binds the four marital statuses. Passing the stored text selects the matching row, for
    ''' example "Married" selects index 1, while any other text leaves nothing selected.
    ''' </summary>
    Private Sub populateMaritalStatus(ByVal marital As Object)
        Dim dt As New DataTable
        dt.Columns.Add("marital", GetType(String))

        Dim data As String() = {"Single"}
        dt.Rows.Add(data)
        data = {"Married"}
        dt.Rows.Add(data)
        data = {"Divorced"}
        dt.Rows.Add(data)
        data = {"Widow/Widower"}
        dt.Rows.Add(data)

        cboMaritalStatus.DataSource = dt
        cboMaritalStatus.DisplayMember = "marital"
        cboMaritalStatus.ValueMember = "marital"
        cboMaritalStatus.SelectedValue = marital
        cboMaritalStatus.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Binds Male and Female. The empty string passed for a new record leaves the combo with no
    ''' selection.
    ''' </summary>
    Private Sub populateSex(ByVal sex As Object)
        Dim dt As New DataTable
        dt.Columns.Add("sex", GetType(String))

        Dim data As String() = {"Male"}
        dt.Rows.Add(data)
        data = {"Female"}
        dt.Rows.Add(data)

        cboSex.DataSource = dt
        cboSex.DisplayMember = "sex"
        cboSex.ValueMember = "sex"
        cboSex.SelectedValue = sex
        cboSex.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' Binds No and Yes for the high-school graduate combo. It is only called when a
    ''' customer_detail row is found, and the stored value then picks the row.
    ''' </summary>
    Private Sub populateGraduate(ByVal graduate As Object)
        Dim dt As New DataTable
        dt.Columns.Add("graduate", GetType(String))

        Dim data As String() = {"No"}
        dt.Rows.Add(data)
        data = {"Yes"}
        dt.Rows.Add(data)

        cboEdu_hs_graduate.DataSource = dt
        cboEdu_hs_graduate.DisplayMember = "graduate"
        cboEdu_hs_graduate.ValueMember = "graduate"
        cboEdu_hs_graduate.SelectedValue = graduate
        cboEdu_hs_graduate.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Same No/Yes binding for the degree plan combo, with DegreePlan used as both display and
    ''' value column.
    ''' </summary>
    Private Sub populateDegreePlan(ByVal DegreePlan As Object)
        Dim dt As New DataTable
        dt.Columns.Add("DegreePlan", GetType(String))

        Dim data As String() = {"No"}
        dt.Rows.Add(data)
        data = {"Yes"}
        dt.Rows.Add(data)
        cboEdu_degree_plan.DataSource = dt
        cboEdu_degree_plan.DisplayMember = "DegreePlan"
        cboEdu_degree_plan.ValueMember = "DegreePlan"
        cboEdu_degree_plan.SelectedValue = DegreePlan
        cboEdu_degree_plan.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' Same No/Yes binding for the English training combo, selecting the stored edu_eng_training
    ''' value when it matches.
    ''' </summary>
    Private Sub populateEngClass(ByVal EngClass As Object)
        Dim dt As New DataTable
        dt.Columns.Add("EngClass", GetType(String))

        Dim data As String() = {"No"}
        dt.Rows.Add(data)
        data = {"Yes"}
        dt.Rows.Add(data)
        cboEdu_eng_training.DataSource = dt
        cboEdu_eng_training.DisplayMember = "EngClass"
        cboEdu_eng_training.ValueMember = "EngClass"
        cboEdu_eng_training.SelectedValue = EngClass
        cboEdu_eng_training.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

End Class
