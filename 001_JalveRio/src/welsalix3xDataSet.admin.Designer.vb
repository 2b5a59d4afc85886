Partial Public Class welsalix3xDataSet

    Public Delegate Sub adminRowChangeEventHandler(ByVal sender As Object, ByVal e As adminRowChangeEvent)

    ''' <summary>The row and the change that the admin table's row events carry.</summary>
    Public Class adminRowChangeEvent
        Inherits Global.System.EventArgs

        Private eventRow As adminRow
        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As adminRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As adminRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    Partial Public Class adminDataTable

        Public ReadOnly Property accommodation_addressColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnaccommodation_address
            End Get
        End Property

        Public ReadOnly Property activeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnactive
            End Get
        End Property

        Public ReadOnly Property add1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnadd1
            End Get
        End Property

        Public ReadOnly Property add2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnadd2
            End Get
        End Property

        Public ReadOnly Property add3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnadd3
            End Get
        End Property

        Public ReadOnly Property addressColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnaddress
            End Get
        End Property

        Public ReadOnly Property adminuuidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnadminuuid
            End Get
        End Property

        Public ReadOnly Property agent_commissionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnagent_commission
            End Get
        End Property

        Public ReadOnly Property allow_max_give_discColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnallow_max_give_disc
            End Get
        End Property

        Public ReadOnly Property annualleaveColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnannualleave
            End Get
        End Property

        Public ReadOnly Property badge_noColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnbadge_no
            End Get
        End Property

        Public ReadOnly Property bank_acc_noColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnbank_acc_no
            End Get
        End Property

        Public ReadOnly Property bank_nameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnbank_name
            End Get
        End Property

        Public ReadOnly Property bloodColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnblood
            End Get
        End Property

        Public ReadOnly Property canrelocateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncanrelocate
            End Get
        End Property

        Public ReadOnly Property cantravelColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncantravel
            End Get
        End Property

        Public ReadOnly Property cityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncity
            End Get
        End Property

        Public ReadOnly Property commentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncomment
            End Get
        End Property

        Public ReadOnly Property companycar_modelColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncompanycar_model
            End Get
        End Property

        Public ReadOnly Property companycar_provided_dateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncompanycar_provided_date
            End Get
        End Property

        Public ReadOnly Property companycar_typeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncompanycar_type
            End Get
        End Property

        Public ReadOnly Property companycar_yearColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncompanycar_year
            End Get
        End Property

        Public ReadOnly Property companyuuidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncompanyuuid
            End Get
        End Property

        Public ReadOnly Property contract_expired_dateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncontract_expired_date
            End Get
        End Property

        Public ReadOnly Property contract_start_dateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncontract_start_date
            End Get
        End Property

        Public ReadOnly Property countryColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncountry
            End Get
        End Property

        Public ReadOnly Property created_byColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncreated_by
            End Get
        End Property

        Public ReadOnly Property created_by_commissionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncreated_by_commission
            End Get
        End Property

        Public ReadOnly Property created_onColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncreated_on
            End Get
        End Property

        Public ReadOnly Property customeruuidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncustomeruuid
            End Get
        End Property

        Public ReadOnly Property dateconfirmColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndateconfirm
            End Get
        End Property

        Public ReadOnly Property datejoinColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndatejoin
            End Get
        End Property

        Public ReadOnly Property dateresignColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndateresign
            End Get
        End Property

        Public ReadOnly Property dateretireColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndateretire
            End Get
        End Property

        Public ReadOnly Property default_replytoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndefault_replyto
            End Get
        End Property

        Public ReadOnly Property dobColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndob
            End Get
        End Property

        Public ReadOnly Property dob_child1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columndob_child1
            End Get
        End Property

        Public ReadOnly Property dob_child2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columndob_child2
            End Get
        End Property

        Public ReadOnly Property dob_child3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columndob_child3
            End Get
        End Property

        Public ReadOnly Property edu_qualificationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnedu_qualification
            End Get
        End Property

        Public ReadOnly Property emer_address1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnemer_address1
            End Get
        End Property

        Public ReadOnly Property emer_mphone1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnemer_mphone1
            End Get
        End Property

        Public ReadOnly Property emer_mphone2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnemer_mphone2
            End Get
        End Property

        Public ReadOnly Property emer_name1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnemer_name1
            End Get
        End Property

        Public ReadOnly Property emer_name2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnemer_name2
            End Get
        End Property

        Public ReadOnly Property emer_phone1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnemer_phone1
            End Get
        End Property

        Public ReadOnly Property emer_phone2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnemer_phone2
            End Get
        End Property

        Public ReadOnly Property emer_relation1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnemer_relation1
            End Get
        End Property

        Public ReadOnly Property emer_relation2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnemer_relation2
            End Get
        End Property

        Public ReadOnly Property employee_type_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnemployee_type_id
            End Get
        End Property

        Public ReadOnly Property epfnoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnepfno
            End Get
        End Property

        Public ReadOnly Property fax_noColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfax_no
            End Get
        End Property

        Public ReadOnly Property fromnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfromname
            End Get
        End Property

        Public ReadOnly Property google_passwordColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columngoogle_password
            End Get
        End Property

        Public ReadOnly Property google_unameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columngoogle_uname
            End Get
        End Property

        Public ReadOnly Property gradeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columngrade
            End Get
        End Property

        Public ReadOnly Property heightColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnheight
            End Get
        End Property

        Public ReadOnly Property home_noColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnhome_no
            End Get
        End Property

        Public ReadOnly Property hub_exclude_own_commissionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnhub_exclude_own_commission
            End Get
        End Property

        Public ReadOnly Property iaccnoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columniaccno
            End Get
        End Property

        Public ReadOnly Property icColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnic
            End Get
        End Property

        Public ReadOnly Property ifaxColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnifax
            End Get
        End Property

        Public ReadOnly Property igroupColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnigroup
            End Get
        End Property

        Public ReadOnly Property incometaxnoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnincometaxno
            End Get
        End Property

        Public ReadOnly Property international_gatewayColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columninternational_gateway
            End Get
        End Property

        Public ReadOnly Property international_gateway_accnoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columninternational_gateway_accno
            End Get
        End Property

        Public ReadOnly Property iphoneColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columniphone
            End Get
        End Property

        Public ReadOnly Property ipolicyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnipolicy
            End Get
        End Property

        Public ReadOnly Property iproviderColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columniprovider
            End Get
        End Property

        Public ReadOnly Property is_employeeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnis_employee
            End Get
        End Property

        Public ReadOnly Property isms_company_useColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnisms_company_use
            End Get
        End Property

        Public ReadOnly Property isms_footerColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnisms_footer
            End Get
        End Property

        Public ReadOnly Property isms_headerColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnisms_header
            End Get
        End Property

        Public ReadOnly Property isms_passwordColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnisms_password
            End Get
        End Property

        Public ReadOnly Property isms_usernameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnisms_username
            End Get
        End Property

        Public ReadOnly Property jobdescColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnjobdesc
            End Get
        End Property

        Public ReadOnly Property jobtitleColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnjobtitle
            End Get
        End Property

        Public ReadOnly Property jobtypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnjobtype
            End Get
        End Property

        Public ReadOnly Property languagesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnlanguages
            End Get
        End Property

        Public ReadOnly Property last_pay_raiseColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnlast_pay_raise
            End Get
        End Property

        Public ReadOnly Property last_payroll_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnlast_payroll_id
            End Get
        End Property

        Public ReadOnly Property leave_approval_type_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnleave_approval_type_id
            End Get
        End Property

        Public ReadOnly Property leaveadjustmentColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnleaveadjustment
            End Get
        End Property

        Public ReadOnly Property login_from_urlColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnlogin_from_url
            End Get
        End Property

        Public ReadOnly Property login_worktimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnlogin_worktime
            End Get
        End Property

        Public ReadOnly Property mail_commissionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmail_commission
            End Get
        End Property

        Public ReadOnly Property mail_delaytimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmail_delaytime
            End Get
        End Property

        Public ReadOnly Property mail_footerColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmail_footer
            End Get
        End Property

        Public ReadOnly Property mail_invoiceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmail_invoice
            End Get
        End Property

        Public ReadOnly Property mail_portColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmail_port
            End Get
        End Property

        Public ReadOnly Property mail_serviceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmail_service
            End Get
        End Property

        Public ReadOnly Property mail_service_optionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmail_service_option
            End Get
        End Property

        Public ReadOnly Property mail_sleeptimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmail_sleeptime
            End Get
        End Property

        Public ReadOnly Property maritalColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmarital
            End Get
        End Property

        Public ReadOnly Property membership_category_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmembership_category_id
            End Get
        End Property

        Public ReadOnly Property mobile_noColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmobile_no
            End Get
        End Property

        Public ReadOnly Property mobile_no2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnmobile_no2
            End Get
        End Property

        Public ReadOnly Property music_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmusic_id
            End Get
        End Property

        Public ReadOnly Property name_child1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnname_child1
            End Get
        End Property

        Public ReadOnly Property name_child2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnname_child2
            End Get
        End Property

        Public ReadOnly Property name_child3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnname_child3
            End Get
        End Property

        Public ReadOnly Property nationalityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnnationality
            End Get
        End Property

        Public ReadOnly Property no_of_childColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnno_of_child
            End Get
        End Property

        Public ReadOnly Property office_noColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnoffice_no
            End Get
        End Property

        Public ReadOnly Property offlineColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnoffline
            End Get
        End Property

        Public ReadOnly Property out_mail_hostColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnout_mail_host
            End Get
        End Property

        Public ReadOnly Property out_mail_portColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnout_mail_port
            End Get
        End Property

        Public ReadOnly Property out_mail_secure_prefixColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnout_mail_secure_prefix
            End Get
        End Property

        Public ReadOnly Property passportnoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpassportno
            End Get
        End Property

        Public ReadOnly Property pay_check_memoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpay_check_memo
            End Get
        End Property

        Public ReadOnly Property pay_frequencyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpay_frequency
            End Get
        End Property

        Public ReadOnly Property pay_fromColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpay_from
            End Get
        End Property

        Public ReadOnly Property photoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnphoto
            End Get
        End Property

        Public ReadOnly Property photo2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnphoto2
            End Get
        End Property

        Public ReadOnly Property photo3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnphoto3
            End Get
        End Property

        Public ReadOnly Property photo4Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnphoto4
            End Get
        End Property

        Public ReadOnly Property photo5Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnphoto5
            End Get
        End Property

        Public ReadOnly Property physicianColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnphysician
            End Get
        End Property

        Public ReadOnly Property physician_contColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnphysician_cont
            End Get
        End Property

        Public ReadOnly Property placeofbirthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnplaceofbirth
            End Get
        End Property

        Public ReadOnly Property prop_comm_ini_valueColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnprop_comm_ini_value
            End Get
        End Property

        Public ReadOnly Property property_commissin_type_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnproperty_commissin_type_id
            End Get
        End Property

        Public ReadOnly Property qualificationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnqualification
            End Get
        End Property

        Public ReadOnly Property raceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnrace
            End Get
        End Property

        Public ReadOnly Property reason_resignColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnreason_resign
            End Get
        End Property

        Public ReadOnly Property religionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnreligion
            End Get
        End Property

        Public ReadOnly Property remarkColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnremark
            End Get
        End Property

        Public ReadOnly Property sales_targetColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsales_target
            End Get
        End Property

        Public ReadOnly Property schoolColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnschool
            End Get
        End Property

        Public ReadOnly Property sexColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsex
            End Get
        End Property

        Public ReadOnly Property sex_child1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnsex_child1
            End Get
        End Property

        Public ReadOnly Property sex_child2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnsex_child2
            End Get
        End Property

        Public ReadOnly Property sex_child3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnsex_child3
            End Get
        End Property

        Public ReadOnly Property sickleaveColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsickleave
            End Get
        End Property

        Public ReadOnly Property skillsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnskills
            End Get
        End Property

        Public ReadOnly Property sms_balanceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsms_balance
            End Get
        End Property

        Public ReadOnly Property smtppasswordColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsmtppassword
            End Get
        End Property

        Public ReadOnly Property smtpserverColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsmtpserver
            End Get
        End Property

        Public ReadOnly Property smtpusernameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsmtpusername
            End Get
        End Property

        Public ReadOnly Property socsonoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsocsono
            End Get
        End Property

        Public ReadOnly Property sp_employerColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsp_employer
            End Get
        End Property

        Public ReadOnly Property sp_employer_addColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsp_employer_add
            End Get
        End Property

        Public ReadOnly Property sp_employer_cityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsp_employer_city
            End Get
        End Property

        Public ReadOnly Property sp_employer_phoneColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsp_employer_phone
            End Get
        End Property

        Public ReadOnly Property sp_employer_postcodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsp_employer_postcode
            End Get
        End Property

        Public ReadOnly Property sp_employer_stateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsp_employer_state
            End Get
        End Property

        Public ReadOnly Property sp_icnoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsp_icno
            End Get
        End Property

        Public ReadOnly Property sp_incometaxnoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsp_incometaxno
            End Get
        End Property

        Public ReadOnly Property sp_nameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsp_name
            End Get
        End Property

        Public ReadOnly Property sp_occupationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsp_occupation
            End Get
        End Property

        Public ReadOnly Property stateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnstate
            End Get
        End Property

        Public ReadOnly Property studyfieldColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnstudyfield
            End Get
        End Property

        Public ReadOnly Property studymajorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnstudymajor
            End Get
        End Property

        Public ReadOnly Property terminate_dateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnterminate_date
            End Get
        End Property

        Public ReadOnly Property transportColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntransport
            End Get
        End Property

        Public ReadOnly Property updated_byColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnupdated_by
            End Get
        End Property

        Public ReadOnly Property updated_onColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnupdated_on
            End Get
        End Property

        Public ReadOnly Property use_defsmtpColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnuse_defsmtp
            End Get
        End Property

        Public ReadOnly Property user_notesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnuser_notes
            End Get
        End Property

        Public ReadOnly Property websiteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnwebsite
            End Get
        End Property

        Public ReadOnly Property weightColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnweight
            End Get
        End Property

        Public ReadOnly Property working_pattern_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnworking_pattern_id
            End Get
        End Property

        Public ReadOnly Property zipColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnzip
            End Get
        End Property

        Friend Sub InitVars()
            Me.columnadmin_id = MyBase.Columns("admin_id")
            Me.columncompany_id = MyBase.Columns("company_id")
            Me.columnusertype = MyBase.Columns("usertype")
            Me.columnusercode = MyBase.Columns("usercode")
            Me.columntitle = MyBase.Columns("title")
            Me.columnusername = MyBase.Columns("username")
            Me.columnfullname = MyBase.Columns("fullname")
            Me.columnothername = MyBase.Columns("othername")
            Me.columnbusiness_name = MyBase.Columns("business_name")
            Me.columnpassword = MyBase.Columns("password")
            Me.columnlast_comm_period = MyBase.Columns("last_comm_period")
            Me.columnuser_level = MyBase.Columns("user_level")
            Me.columnemail = MyBase.Columns("email")
            Me.columnglaccuuid = MyBase.Columns("glaccuuid")
            Me.columnprivilege = MyBase.Columns("privilege")
            Me.columngrouppermissionid = MyBase.Columns("grouppermissionid")
            Me.columnorgchart_units_id_1 = MyBase.Columns("orgchart_units_id_1")
            Me.columnorgchart_units_id_2 = MyBase.Columns("orgchart_units_id_2")
            Me.columnorgchart_units_id_3 = MyBase.Columns("orgchart_units_id_3")
            Me.columneditable = MyBase.Columns("editable")
            Me.columnlastlogin = MyBase.Columns("lastlogin")
            Me.columnbranch = MyBase.Columns("branch")
            Me.columndepartment_id = MyBase.Columns("department_id")
            Me.columnsection_id = MyBase.Columns("section_id")
            Me.columndepartmentuuid = MyBase.Columns("departmentuuid")
            Me.columnsectionuuid = MyBase.Columns("sectionuuid")
            Me.columnemployee_type_id = MyBase.Columns("employee_type_id")
            Me.columnleave_approval_type_id = MyBase.Columns("leave_approval_type_id")
            Me.columnmembership_category_id = MyBase.Columns("membership_category_id")
            Me.columnaddress = MyBase.Columns("address")
            Me.columnmobile_no = MyBase.Columns("mobile_no")
            Me.columnhome_no = MyBase.Columns("home_no")
            Me.columnoffice_no = MyBase.Columns("office_no")
            Me.columnfax_no = MyBase.Columns("fax_no")
            Me.columnic = MyBase.Columns("ic")
            Me.columnremark = MyBase.Columns("remark")
            Me.columnactive = MyBase.Columns("active")
            Me.columndatejoin = MyBase.Columns("datejoin")
            Me.columndateresign = MyBase.Columns("dateresign")
            Me.columnreason_resign = MyBase.Columns("reason_resign")
            Me.columndateconfirm = MyBase.Columns("dateconfirm")
            Me.columndateretire = MyBase.Columns("dateretire")
            Me.columncontract_start_date = MyBase.Columns("contract_start_date")
            Me.columncontract_expired_date = MyBase.Columns("contract_expired_date")
            Me.columnleaveadjustment = MyBase.Columns("leaveadjustment")
            Me.columnannualleave = MyBase.Columns("annualleave")
            Me.columnsickleave = MyBase.Columns("sickleave")
            Me.columncreated_on = MyBase.Columns("created_on")
            Me.columncreated_by = MyBase.Columns("created_by")
            Me.columnupdated_on = MyBase.Columns("updated_on")
            Me.columnupdated_by = MyBase.Columns("updated_by")
            Me.columnno_of_child = MyBase.Columns("no_of_child")
            Me.columnsex = MyBase.Columns("sex")
            Me.columnblood = MyBase.Columns("blood")
            Me.columnphysician = MyBase.Columns("physician")
            Me.columnphysician_cont = MyBase.Columns("physician_cont")
            Me.columnweight = MyBase.Columns("weight")
            Me.columnheight = MyBase.Columns("height")
            Me.columndob = MyBase.Columns("dob")
            Me.columnphoto = MyBase.Columns("photo")
            Me.columnphoto2 = MyBase.Columns("photo2")
            Me.columnphoto3 = MyBase.Columns("photo3")
            Me.columnphoto4 = MyBase.Columns("photo4")
            Me.columnphoto5 = MyBase.Columns("photo5")
            Me.columnmusic_id = MyBase.Columns("music_id")
            Me.columncity = MyBase.Columns("city")
            Me.columnstate = MyBase.Columns("state")
            Me.columnzip = MyBase.Columns("zip")
            Me.columncountry = MyBase.Columns("country")
            Me.columnbank_name = MyBase.Columns("bank_name")
            Me.columnbank_acc_no = MyBase.Columns("bank_acc_no")
            Me.columninternational_gateway = MyBase.Columns("international_gateway")
            Me.columninternational_gateway_accno = MyBase.Columns("international_gateway_accno")
            Me.columnemer_name1 = MyBase.Columns("emer_name1")
            Me.columnemer_address1 = MyBase.Columns("emer_address1")
            Me.columnemer_phone1 = MyBase.Columns("emer_phone1")
            Me.columnemer_mphone1 = MyBase.Columns("emer_mphone1")
            Me.columnemer_relation1 = MyBase.Columns("emer_relation1")
            Me.columnemer_name2 = MyBase.Columns("emer_name2")
            Me.columnemer_phone2 = MyBase.Columns("emer_phone2")
            Me.columnemer_mphone2 = MyBase.Columns("emer_mphone2")
            Me.columnemer_relation2 = MyBase.Columns("emer_relation2")
            Me.columniprovider = MyBase.Columns("iprovider")
            Me.columnipolicy = MyBase.Columns("ipolicy")
            Me.columnigroup = MyBase.Columns("igroup")
            Me.columniaccno = MyBase.Columns("iaccno")
            Me.columniphone = MyBase.Columns("iphone")
            Me.columnifax = MyBase.Columns("ifax")
            Me.columncomment = MyBase.Columns("comment")
            Me.columnmobile_no2 = MyBase.Columns("mobile_no2")
            Me.columnterminate_date = MyBase.Columns("terminate_date")
            Me.columncompanyuuid = MyBase.Columns("companyuuid")
            Me.columnmarital = MyBase.Columns("marital")
            Me.columnjobtype = MyBase.Columns("jobtype")
            Me.columnjobtitle = MyBase.Columns("jobtitle")
            Me.columnjobdesc = MyBase.Columns("jobdesc")
            Me.columncantravel = MyBase.Columns("cantravel")
            Me.columncanrelocate = MyBase.Columns("canrelocate")
            Me.columntransport = MyBase.Columns("transport")
            Me.columnedu_qualification = MyBase.Columns("edu_qualification")
            Me.columnstudyfield = MyBase.Columns("studyfield")
            Me.columnstudymajor = MyBase.Columns("studymajor")
            Me.columnschool = MyBase.Columns("school")
            Me.columngrade = MyBase.Columns("grade")
            Me.columnskills = MyBase.Columns("skills")
            Me.columnlanguages = MyBase.Columns("languages")
            Me.columncustomeruuid = MyBase.Columns("customeruuid")
            Me.columnnationality = MyBase.Columns("nationality")
            Me.columnplaceofbirth = MyBase.Columns("placeofbirth")
            Me.columnrace = MyBase.Columns("race")
            Me.columnreligion = MyBase.Columns("religion")
            Me.columnpassportno = MyBase.Columns("passportno")
            Me.columnepfno = MyBase.Columns("epfno")
            Me.columnsocsono = MyBase.Columns("socsono")
            Me.columnincometaxno = MyBase.Columns("incometaxno")
            Me.columnaccommodation_address = MyBase.Columns("accommodation_address")
            Me.columncompanycar_provided_date = MyBase.Columns("companycar_provided_date")
            Me.columncompanycar_type = MyBase.Columns("companycar_type")
            Me.columncompanycar_model = MyBase.Columns("companycar_model")
            Me.columncompanycar_year = MyBase.Columns("companycar_year")
            Me.columnsp_name = MyBase.Columns("sp_name")
            Me.columnsp_icno = MyBase.Columns("sp_icno")
            Me.columnsp_incometaxno = MyBase.Columns("sp_incometaxno")
            Me.columnsp_occupation = MyBase.Columns("sp_occupation")
            Me.columnsp_employer = MyBase.Columns("sp_employer")
            Me.columnsp_employer_add = MyBase.Columns("sp_employer_add")
            Me.columnsp_employer_city = MyBase.Columns("sp_employer_city")
            Me.columnsp_employer_state = MyBase.Columns("sp_employer_state")
            Me.columnsp_employer_postcode = MyBase.Columns("sp_employer_postcode")
            Me.columnsp_employer_phone = MyBase.Columns("sp_employer_phone")
            Me.columnname_child1 = MyBase.Columns("name_child1")
            Me.columnsex_child1 = MyBase.Columns("sex_child1")
            Me.columndob_child1 = MyBase.Columns("dob_child1")
            Me.columnname_child2 = MyBase.Columns("name_child2")
            Me.columnsex_child2 = MyBase.Columns("sex_child2")
            Me.columndob_child2 = MyBase.Columns("dob_child2")
            Me.columnname_child3 = MyBase.Columns("name_child3")
            Me.columnsex_child3 = MyBase.Columns("sex_child3")
            Me.columndob_child3 = MyBase.Columns("dob_child3")
            Me.columnisms_username = MyBase.Columns("isms_username")
            Me.columnisms_password = MyBase.Columns("isms_password")
            Me.columnisms_header = MyBase.Columns("isms_header")
            Me.columnisms_footer = MyBase.Columns("isms_footer")
            Me.columnadd1 = MyBase.Columns("add1")
            Me.columnadd2 = MyBase.Columns("add2")
            Me.columnadd3 = MyBase.Columns("add3")
            Me.columnwebsite = MyBase.Columns("website")
            Me.columnsmtpserver = MyBase.Columns("smtpserver")
            Me.columnsmtpusername = MyBase.Columns("smtpusername")
            Me.columnsmtppassword = MyBase.Columns("smtppassword")
            Me.columnfromname = MyBase.Columns("fromname")
            Me.columnout_mail_port = MyBase.Columns("out_mail_port")
            Me.columnout_mail_host = MyBase.Columns("out_mail_host")
            Me.columnout_mail_secure_prefix = MyBase.Columns("out_mail_secure_prefix")
            Me.columnmail_port = MyBase.Columns("mail_port")
            Me.columnmail_service = MyBase.Columns("mail_service")
            Me.columnmail_service_option = MyBase.Columns("mail_service_option")
            Me.columnmail_footer = MyBase.Columns("mail_footer")
            Me.columnmail_invoice = MyBase.Columns("mail_invoice")
            Me.columnmail_commission = MyBase.Columns("mail_commission")
            Me.columnmail_sleeptime = MyBase.Columns("mail_sleeptime")
            Me.columnmail_delaytime = MyBase.Columns("mail_delaytime")
            Me.columnuse_defsmtp = MyBase.Columns("use_defsmtp")
            Me.columndefault_replyto = MyBase.Columns("default_replyto")
            Me.columnprop_comm_ini_value = MyBase.Columns("prop_comm_ini_value")
            Me.columnproperty_commissin_type_id = MyBase.Columns("property_commissin_type_id")
            Me.columnsms_balance = MyBase.Columns("sms_balance")
            Me.columnhub_exclude_own_commission = MyBase.Columns("hub_exclude_own_commission")
            Me.columnbadge_no = MyBase.Columns("badge_no")
            Me.columnuser_notes = MyBase.Columns("user_notes")
            Me.columnpay_from = MyBase.Columns("pay_from")
            Me.columnpay_check_memo = MyBase.Columns("pay_check_memo")
            Me.columnpay_frequency = MyBase.Columns("pay_frequency")
            Me.columnlast_payroll_id = MyBase.Columns("last_payroll_id")
            Me.columnworking_pattern_id = MyBase.Columns("working_pattern_id")
            Me.columnlogin_from_url = MyBase.Columns("login_from_url")
            Me.columnlast_pay_raise = MyBase.Columns("last_pay_raise")
            Me.columnqualification = MyBase.Columns("qualification")
            Me.columncreated_by_commission = MyBase.Columns("created_by_commission")
            Me.columnagent_commission = MyBase.Columns("agent_commission")
            Me.columnisms_company_use = MyBase.Columns("isms_company_use")
            Me.columnis_employee = MyBase.Columns("is_employee")
            Me.columngoogle_uname = MyBase.Columns("google_uname")
            Me.columngoogle_password = MyBase.Columns("google_password")
            Me.columnsales_target = MyBase.Columns("sales_target")
            Me.columnlogin_worktime = MyBase.Columns("login_worktime")
            Me.columnoffline = MyBase.Columns("offline")
            Me.columnadminuuid = MyBase.Columns("adminuuid")
            Me.columnallow_max_give_disc = MyBase.Columns("allow_max_give_disc")
            Me.columnallow_max_give_disc_type = MyBase.Columns("allow_max_give_disc_type")
            Me.columnemployee_type_uuid = MyBase.Columns("employee_type_uuid")
            Me.columnleave_approval_type_uuid = MyBase.Columns("leave_approval_type_uuid")
            Me.columnworking_pattern_uuid = MyBase.Columns("working_pattern_uuid")
            Me.columnagent_commission_target = MyBase.Columns("agent_commission_target")
        End Sub
    End Class
End Class
