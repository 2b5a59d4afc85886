Partial Public Class welsalix3xDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class adminDataTable
        Inherits Global.System.Data.TypedTableBase(Of adminRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnadmin_id = New Global.System.Data.DataColumn("admin_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnadmin_id)
            Me.columncompany_id = New Global.System.Data.DataColumn("company_id", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncompany_id)
            Me.columnusertype = New Global.System.Data.DataColumn("usertype", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnusertype)
            Me.columnusercode = New Global.System.Data.DataColumn("usercode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnusercode)
            Me.columntitle = New Global.System.Data.DataColumn("title", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntitle)
            Me.columnusername = New Global.System.Data.DataColumn("username", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnusername)
            Me.columnfullname = New Global.System.Data.DataColumn("fullname", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfullname)
            Me.columnothername = New Global.System.Data.DataColumn("othername", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnothername)
            Me.columnbusiness_name = New Global.System.Data.DataColumn("business_name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnbusiness_name)
            Me.columnpassword = New Global.System.Data.DataColumn("password", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpassword)
            Me.columnlast_comm_period = New Global.System.Data.DataColumn("last_comm_period", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnlast_comm_period)
            Me.columnuser_level = New Global.System.Data.DataColumn("user_level", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnuser_level)
            Me.columnemail = New Global.System.Data.DataColumn("email", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnemail)
            Me.columnglaccuuid = New Global.System.Data.DataColumn("glaccuuid", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnglaccuuid)
            Me.columnprivilege = New Global.System.Data.DataColumn("privilege", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnprivilege)
            Me.columngrouppermissionid = New Global.System.Data.DataColumn("grouppermissionid", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columngrouppermissionid)
            Me.columnorgchart_units_id_1 = New Global.System.Data.DataColumn("orgchart_units_id_1", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnorgchart_units_id_1)
            Me.columnorgchart_units_id_2 = New Global.System.Data.DataColumn("orgchart_units_id_2", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnorgchart_units_id_2)
            Me.columnorgchart_units_id_3 = New Global.System.Data.DataColumn("orgchart_units_id_3", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnorgchart_units_id_3)
            Me.columneditable = New Global.System.Data.DataColumn("editable", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columneditable)
            Me.columnlastlogin = New Global.System.Data.DataColumn("lastlogin", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnlastlogin)
            Me.columnbranch = New Global.System.Data.DataColumn("branch", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnbranch)
            Me.columndepartment_id = New Global.System.Data.DataColumn("department_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndepartment_id)
            Me.columnsection_id = New Global.System.Data.DataColumn("section_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsection_id)
            Me.columndepartmentuuid = New Global.System.Data.DataColumn("departmentuuid", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndepartmentuuid)
            Me.columnsectionuuid = New Global.System.Data.DataColumn("sectionuuid", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsectionuuid)
            Me.columnemployee_type_id = New Global.System.Data.DataColumn("employee_type_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnemployee_type_id)
            Me.columnleave_approval_type_id = New Global.System.Data.DataColumn("leave_approval_type_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnleave_approval_type_id)
            Me.columnmembership_category_id = New Global.System.Data.DataColumn("membership_category_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmembership_category_id)
            Me.columnaddress = New Global.System.Data.DataColumn("address", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnaddress)
            Me.columnmobile_no = New Global.System.Data.DataColumn("mobile_no", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmobile_no)
            Me.columnhome_no = New Global.System.Data.DataColumn("home_no", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnhome_no)
            Me.columnoffice_no = New Global.System.Data.DataColumn("office_no", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnoffice_no)
            Me.columnfax_no = New Global.System.Data.DataColumn("fax_no", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfax_no)
            Me.columnic = New Global.System.Data.DataColumn("ic", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnic)
            Me.columnremark = New Global.System.Data.DataColumn("remark", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnremark)
            Me.columnactive = New Global.System.Data.DataColumn("active", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnactive)
            Me.columndatejoin = New Global.System.Data.DataColumn("datejoin", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndatejoin)
            Me.columndateresign = New Global.System.Data.DataColumn("dateresign", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndateresign)
            Me.columnreason_resign = New Global.System.Data.DataColumn("reason_resign", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnreason_resign)
            Me.columndateconfirm = New Global.System.Data.DataColumn("dateconfirm", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndateconfirm)
            Me.columndateretire = New Global.System.Data.DataColumn("dateretire", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndateretire)
            Me.columncontract_start_date = New Global.System.Data.DataColumn("contract_start_date", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncontract_start_date)
            Me.columncontract_expired_date = New Global.System.Data.DataColumn("contract_expired_date", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncontract_expired_date)
            Me.columnleaveadjustment = New Global.System.Data.DataColumn("leaveadjustment", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnleaveadjustment)
            Me.columnannualleave = New Global.System.Data.DataColumn("annualleave", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnannualleave)
            Me.columnsickleave = New Global.System.Data.DataColumn("sickleave", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsickleave)
            Me.columncreated_on = New Global.System.Data.DataColumn("created_on", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncreated_on)
            Me.columncreated_by = New Global.System.Data.DataColumn("created_by", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncreated_by)
            Me.columnupdated_on = New Global.System.Data.DataColumn("updated_on", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnupdated_on)
            Me.columnupdated_by = New Global.System.Data.DataColumn("updated_by", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnupdated_by)
            Me.columnno_of_child = New Global.System.Data.DataColumn("no_of_child", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnno_of_child)
            Me.columnsex = New Global.System.Data.DataColumn("sex", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsex)
            Me.columnblood = New Global.System.Data.DataColumn("blood", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnblood)
            Me.columnphysician = New Global.System.Data.DataColumn("physician", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnphysician)
            Me.columnphysician_cont = New Global.System.Data.DataColumn("physician_cont", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnphysician_cont)
            Me.columnweight = New Global.System.Data.DataColumn("weight", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnweight)
            Me.columnheight = New Global.System.Data.DataColumn("height", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnheight)
            Me.columndob = New Global.System.Data.DataColumn("dob", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndob)
            Me.columnphoto = New Global.System.Data.DataColumn("photo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnphoto)
            Me.columnphoto2 = New Global.System.Data.DataColumn("photo2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnphoto2)
            Me.columnphoto3 = New Global.System.Data.DataColumn("photo3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnphoto3)
            Me.columnphoto4 = New Global.System.Data.DataColumn("photo4", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnphoto4)
            Me.columnphoto5 = New Global.System.Data.DataColumn("photo5", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnphoto5)
            Me.columnmusic_id = New Global.System.Data.DataColumn("music_id", GetType(Long), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmusic_id)
            Me.columncity = New Global.System.Data.DataColumn("city", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncity)
            Me.columnstate = New Global.System.Data.DataColumn("state", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnstate)
            Me.columnzip = New Global.System.Data.DataColumn("zip", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnzip)
            Me.columncountry = New Global.System.Data.DataColumn("country", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncountry)
            Me.columnbank_name = New Global.System.Data.DataColumn("bank_name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnbank_name)
            Me.columnbank_acc_no = New Global.System.Data.DataColumn("bank_acc_no", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnbank_acc_no)
            Me.columninternational_gateway = New Global.System.Data.DataColumn("international_gateway", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columninternational_gateway)
            Me.columninternational_gateway_accno = New Global.System.Data.DataColumn("international_gateway_accno", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columninternational_gateway_accno)
            Me.columnemer_name1 = New Global.System.Data.DataColumn("emer_name1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnemer_name1)
            Me.columnemer_address1 = New Global.System.Data.DataColumn("emer_address1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnemer_address1)
            Me.columnemer_phone1 = New Global.System.Data.DataColumn("emer_phone1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnemer_phone1)
            Me.columnemer_mphone1 = New Global.System.Data.DataColumn("emer_mphone1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnemer_mphone1)
            Me.columnemer_relation1 = New Global.System.Data.DataColumn("emer_relation1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnemer_relation1)
            Me.columnemer_name2 = New Global.System.Data.DataColumn("emer_name2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnemer_name2)
            Me.columnemer_phone2 = New Global.System.Data.DataColumn("emer_phone2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnemer_phone2)
            Me.columnemer_mphone2 = New Global.System.Data.DataColumn("emer_mphone2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnemer_mphone2)
            Me.columnemer_relation2 = New Global.System.Data.DataColumn("emer_relation2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnemer_relation2)
            Me.columniprovider = New Global.System.Data.DataColumn("iprovider", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columniprovider)
            Me.columnipolicy = New Global.System.Data.DataColumn("ipolicy", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnipolicy)
            Me.columnigroup = New Global.System.Data.DataColumn("igroup", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnigroup)
            Me.columniaccno = New Global.System.Data.DataColumn("iaccno", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columniaccno)
            Me.columniphone = New Global.System.Data.DataColumn("iphone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columniphone)
            Me.columnifax = New Global.System.Data.DataColumn("ifax", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnifax)
            Me.columncomment = New Global.System.Data.DataColumn("comment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncomment)
            Me.columnmobile_no2 = New Global.System.Data.DataColumn("mobile_no2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmobile_no2)
            Me.columnterminate_date = New Global.System.Data.DataColumn("terminate_date", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnterminate_date)
            Me.columncompanyuuid = New Global.System.Data.DataColumn("companyuuid", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncompanyuuid)
            Me.columnmarital = New Global.System.Data.DataColumn("marital", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmarital)
            Me.columnjobtype = New Global.System.Data.DataColumn("jobtype", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnjobtype)
            Me.columnjobtitle = New Global.System.Data.DataColumn("jobtitle", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnjobtitle)
            Me.columnjobdesc = New Global.System.Data.DataColumn("jobdesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnjobdesc)
            Me.columncantravel = New Global.System.Data.DataColumn("cantravel", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncantravel)
            Me.columncanrelocate = New Global.System.Data.DataColumn("canrelocate", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncanrelocate)
            Me.columntransport = New Global.System.Data.DataColumn("transport", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columntransport)
            Me.columnedu_qualification = New Global.System.Data.DataColumn("edu_qualification", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnedu_qualification)
            Me.columnstudyfield = New Global.System.Data.DataColumn("studyfield", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnstudyfield)
            Me.columnstudymajor = New Global.System.Data.DataColumn("studymajor", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnstudymajor)
            Me.columnschool = New Global.System.Data.DataColumn("school", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnschool)
            Me.columngrade = New Global.System.Data.DataColumn("grade", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columngrade)
            Me.columnskills = New Global.System.Data.DataColumn("skills", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnskills)
            Me.columnlanguages = New Global.System.Data.DataColumn("languages", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnlanguages)
            Me.columncustomeruuid = New Global.System.Data.DataColumn("customeruuid", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncustomeruuid)
            Me.columnnationality = New Global.System.Data.DataColumn("nationality", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnnationality)
            Me.columnplaceofbirth = New Global.System.Data.DataColumn("placeofbirth", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnplaceofbirth)
            Me.columnrace = New Global.System.Data.DataColumn("race", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnrace)
            Me.columnreligion = New Global.System.Data.DataColumn("religion", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnreligion)
            Me.columnpassportno = New Global.System.Data.DataColumn("passportno", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpassportno)
            Me.columnepfno = New Global.System.Data.DataColumn("epfno", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnepfno)
            Me.columnsocsono = New Global.System.Data.DataColumn("socsono", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsocsono)
            Me.columnincometaxno = New Global.System.Data.DataColumn("incometaxno", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnincometaxno)
            Me.columnaccommodation_address = New Global.System.Data.DataColumn("accommodation_address", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnaccommodation_address)
            Me.columncompanycar_provided_date = New Global.System.Data.DataColumn("companycar_provided_date", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncompanycar_provided_date)
            Me.columncompanycar_type = New Global.System.Data.DataColumn("companycar_type", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncompanycar_type)
            Me.columncompanycar_model = New Global.System.Data.DataColumn("companycar_model", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncompanycar_model)
            Me.columncompanycar_year = New Global.System.Data.DataColumn("companycar_year", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncompanycar_year)
            Me.columnsp_name = New Global.System.Data.DataColumn("sp_name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsp_name)
            Me.columnsp_icno = New Global.System.Data.DataColumn("sp_icno", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsp_icno)
            Me.columnsp_incometaxno = New Global.System.Data.DataColumn("sp_incometaxno", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsp_incometaxno)
            Me.columnsp_occupation = New Global.System.Data.DataColumn("sp_occupation", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsp_occupation)
            Me.columnsp_employer = New Global.System.Data.DataColumn("sp_employer", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsp_employer)
            Me.columnsp_employer_add = New Global.System.Data.DataColumn("sp_employer_add", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsp_employer_add)
            Me.columnsp_employer_city = New Global.System.Data.DataColumn("sp_employer_city", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsp_employer_city)
            Me.columnsp_employer_state = New Global.System.Data.DataColumn("sp_employer_state", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsp_employer_state)
            Me.columnsp_employer_postcode = New Global.System.Data.DataColumn("sp_employer_postcode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsp_employer_postcode)
            Me.columnsp_employer_phone = New Global.System.Data.DataColumn("sp_employer_phone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsp_employer_phone)
            Me.columnname_child1 = New Global.System.Data.DataColumn("name_child1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnname_child1)
            Me.columnsex_child1 = New Global.System.Data.DataColumn("sex_child1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsex_child1)
            Me.columndob_child1 = New Global.System.Data.DataColumn("dob_child1", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndob_child1)
            Me.columnname_child2 = New Global.System.Data.DataColumn("name_child2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnname_child2)
            Me.columnsex_child2 = New Global.System.Data.DataColumn("sex_child2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsex_child2)
            Me.columndob_child2 = New Global.System.Data.DataColumn("dob_child2", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndob_child2)
            Me.columnname_child3 = New Global.System.Data.DataColumn("name_child3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnname_child3)
            Me.columnsex_child3 = New Global.System.Data.DataColumn("sex_child3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsex_child3)
            Me.columndob_child3 = New Global.System.Data.DataColumn("dob_child3", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndob_child3)
            Me.columnisms_username = New Global.System.Data.DataColumn("isms_username", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnisms_username)
            Me.columnisms_password = New Global.System.Data.DataColumn("isms_password", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnisms_password)
            Me.columnisms_header = New Global.System.Data.DataColumn("isms_header", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnisms_header)
            Me.columnisms_footer = New Global.System.Data.DataColumn("isms_footer", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnisms_footer)
            Me.columnadd1 = New Global.System.Data.DataColumn("add1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnadd1)
            Me.columnadd2 = New Global.System.Data.DataColumn("add2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnadd2)
            Me.columnadd3 = New Global.System.Data.DataColumn("add3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnadd3)
            Me.columnwebsite = New Global.System.Data.DataColumn("website", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnwebsite)
            Me.columnsmtpserver = New Global.System.Data.DataColumn("smtpserver", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsmtpserver)
            Me.columnsmtpusername = New Global.System.Data.DataColumn("smtpusername", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsmtpusername)
            Me.columnsmtppassword = New Global.System.Data.DataColumn("smtppassword", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsmtppassword)
            Me.columnfromname = New Global.System.Data.DataColumn("fromname", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfromname)
            Me.columnout_mail_port = New Global.System.Data.DataColumn("out_mail_port", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnout_mail_port)
            Me.columnout_mail_host = New Global.System.Data.DataColumn("out_mail_host", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnout_mail_host)
            Me.columnout_mail_secure_prefix = New Global.System.Data.DataColumn("out_mail_secure_prefix", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnout_mail_secure_prefix)
            Me.columnmail_port = New Global.System.Data.DataColumn("mail_port", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmail_port)
            Me.columnmail_service = New Global.System.Data.DataColumn("mail_service", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmail_service)
            Me.columnmail_service_option = New Global.System.Data.DataColumn("mail_service_option", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmail_service_option)
            Me.columnmail_footer = New Global.System.Data.DataColumn("mail_footer", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmail_footer)
            Me.columnmail_invoice = New Global.System.Data.DataColumn("mail_invoice", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmail_invoice)
            Me.columnmail_commission = New Global.System.Data.DataColumn("mail_commission", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmail_commission)
            Me.columnmail_sleeptime = New Global.System.Data.DataColumn("mail_sleeptime", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmail_sleeptime)
            Me.columnmail_delaytime = New Global.System.Data.DataColumn("mail_delaytime", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmail_delaytime)
            Me.columnuse_defsmtp = New Global.System.Data.DataColumn("use_defsmtp", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnuse_defsmtp)
            Me.columndefault_replyto = New Global.System.Data.DataColumn("default_replyto", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndefault_replyto)
            Me.columnprop_comm_ini_value = New Global.System.Data.DataColumn("prop_comm_ini_value", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnprop_comm_ini_value)
            Me.columnproperty_commissin_type_id = New Global.System.Data.DataColumn("property_commissin_type_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnproperty_commissin_type_id)
            Me.columnsms_balance = New Global.System.Data.DataColumn("sms_balance", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsms_balance)
            Me.columnhub_exclude_own_commission = New Global.System.Data.DataColumn("hub_exclude_own_commission", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnhub_exclude_own_commission)
            Me.columnbadge_no = New Global.System.Data.DataColumn("badge_no", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnbadge_no)
            Me.columnuser_notes = New Global.System.Data.DataColumn("user_notes", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnuser_notes)
            Me.columnpay_from = New Global.System.Data.DataColumn("pay_from", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpay_from)
            Me.columnpay_check_memo = New Global.System.Data.DataColumn("pay_check_memo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpay_check_memo)
            Me.columnpay_frequency = New Global.System.Data.DataColumn("pay_frequency", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpay_frequency)
            Me.columnlast_payroll_id = New Global.System.Data.DataColumn("last_payroll_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnlast_payroll_id)
            Me.columnworking_pattern_id = New Global.System.Data.DataColumn("working_pattern_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnworking_pattern_id)
            Me.columnlogin_from_url = New Global.System.Data.DataColumn("login_from_url", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnlogin_from_url)
            Me.columnlast_pay_raise = New Global.System.Data.DataColumn("last_pay_raise", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnlast_pay_raise)
            Me.columnqualification = New Global.System.Data.DataColumn("qualification", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnqualification)
            Me.columncreated_by_commission = New Global.System.Data.DataColumn("created_by_commission", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columncreated_by_commission)
            Me.columnagent_commission = New Global.System.Data.DataColumn("agent_commission", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnagent_commission)
            Me.columnisms_company_use = New Global.System.Data.DataColumn("isms_company_use", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnisms_company_use)
            Me.columnis_employee = New Global.System.Data.DataColumn("is_employee", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnis_employee)
            Me.columngoogle_uname = New Global.System.Data.DataColumn("google_uname", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columngoogle_uname)
            Me.columngoogle_password = New Global.System.Data.DataColumn("google_password", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columngoogle_password)
            Me.columnsales_target = New Global.System.Data.DataColumn("sales_target", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsales_target)
            Me.columnlogin_worktime = New Global.System.Data.DataColumn("login_worktime", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnlogin_worktime)
            Me.columnoffline = New Global.System.Data.DataColumn("offline", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnoffline)
            Me.columnadminuuid = New Global.System.Data.DataColumn("adminuuid", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnadminuuid)
            Me.columnallow_max_give_disc = New Global.System.Data.DataColumn("allow_max_give_disc", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnallow_max_give_disc)
            Me.columnallow_max_give_disc_type = New Global.System.Data.DataColumn("allow_max_give_disc_type", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnallow_max_give_disc_type)
            Me.columnemployee_type_uuid = New Global.System.Data.DataColumn("employee_type_uuid", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnemployee_type_uuid)
            Me.columnleave_approval_type_uuid = New Global.System.Data.DataColumn("leave_approval_type_uuid", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnleave_approval_type_uuid)
            Me.columnworking_pattern_uuid = New Global.System.Data.DataColumn("working_pattern_uuid", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnworking_pattern_uuid)
            Me.columnagent_commission_target = New Global.System.Data.DataColumn("agent_commission_target", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnagent_commission_target)
            Me.columncompany_id.MaxLength = 50
            Me.columnusertype.MaxLength = 50
            Me.columnusercode.MaxLength = 50
            Me.columntitle.MaxLength = 20
            Me.columnusername.MaxLength = 200
            Me.columnfullname.MaxLength = 255
            Me.columnothername.MaxLength = 255
            Me.columnbusiness_name.MaxLength = 200
            Me.columnpassword.MaxLength = 200
            Me.columnemail.MaxLength = 200
            Me.columnglaccuuid.MaxLength = 200
            Me.columnprivilege.MaxLength = 536870911
            Me.columneditable.MaxLength = 3
            Me.columnbranch.MaxLength = 50
            Me.columndepartmentuuid.MaxLength = 40
            Me.columnsectionuuid.MaxLength = 40
            Me.columnaddress.MaxLength = 255
            Me.columnmobile_no.MaxLength = 50
            Me.columnhome_no.MaxLength = 50
            Me.columnoffice_no.MaxLength = 50
            Me.columnfax_no.MaxLength = 50
            Me.columnic.MaxLength = 50
            Me.columnremark.MaxLength = 255
            Me.columnactive.MaxLength = 20
            Me.columnreason_resign.MaxLength = 255
            Me.columncreated_by.MaxLength = 50
            Me.columnupdated_by.MaxLength = 50
            Me.columnsex.MaxLength = 10
            Me.columnblood.MaxLength = 10
            Me.columnphysician.MaxLength = 50
            Me.columnphysician_cont.MaxLength = 25
            Me.columnweight.MaxLength = 10
            Me.columnheight.MaxLength = 10
            Me.columnphoto.MaxLength = 100
            Me.columnphoto2.MaxLength = 100
            Me.columnphoto3.MaxLength = 100
            Me.columnphoto4.MaxLength = 100
            Me.columnphoto5.MaxLength = 100
            Me.columncity.MaxLength = 50
            Me.columnstate.MaxLength = 50
            Me.columnzip.MaxLength = 50
            Me.columncountry.MaxLength = 50
            Me.columnbank_name.MaxLength = 255
            Me.columnbank_acc_no.MaxLength = 255
            Me.columninternational_gateway.MaxLength = 255
            Me.columninternational_gateway_accno.MaxLength = 255
            Me.columnemer_name1.MaxLength = 50
            Me.columnemer_address1.MaxLength = 255
            Me.columnemer_phone1.MaxLength = 50
            Me.columnemer_mphone1.MaxLength = 50
            Me.columnemer_relation1.MaxLength = 50
            Me.columnemer_name2.MaxLength = 50
            Me.columnemer_phone2.MaxLength = 50
            Me.columnemer_mphone2.MaxLength = 50
            Me.columnemer_relation2.MaxLength = 50
            Me.columniprovider.MaxLength = 50
            Me.columnipolicy.MaxLength = 50
            Me.columnigroup.MaxLength = 50
            Me.columniaccno.MaxLength = 50
            Me.columniphone.MaxLength = 50
            Me.columnifax.MaxLength = 50
            Me.columncomment.MaxLength = 50
            Me.columnmobile_no2.MaxLength = 50
            Me.columncompanyuuid.MaxLength = 255
            Me.columnmarital.MaxLength = 255
            Me.columnjobtype.MaxLength = 50
            Me.columnjobtitle.MaxLength = 255
            Me.columnjobdesc.MaxLength = 255
            Me.columncantravel.MaxLength = 50
            Me.columncanrelocate.MaxLength = 10
            Me.columntransport.MaxLength = 10
            Me.columnedu_qualification.MaxLength = 25
            Me.columnstudyfield.MaxLength = 50
            Me.columnstudymajor.MaxLength = 50
            Me.columnschool.MaxLength = 50
            Me.columngrade.MaxLength = 10
            Me.columnskills.MaxLength = 255
            Me.columnlanguages.MaxLength = 255
            Me.columncustomeruuid.MaxLength = 255
            Me.columnnationality.MaxLength = 11
            Me.columnplaceofbirth.MaxLength = 50
            Me.columnrace.MaxLength = 50
            Me.columnreligion.MaxLength = 50
            Me.columnpassportno.MaxLength = 255
            Me.columnepfno.MaxLength = 50
            Me.columnsocsono.MaxLength = 50
            Me.columnincometaxno.MaxLength = 50
            Me.columnaccommodation_address.MaxLength = 255
            Me.columncompanycar_type.MaxLength = 255
            Me.columncompanycar_model.MaxLength = 255
            Me.columncompanycar_year.MaxLength = 255
            Me.columnsp_name.MaxLength = 50
            Me.columnsp_icno.MaxLength = 50
            Me.columnsp_incometaxno.MaxLength = 50
            Me.columnsp_occupation.MaxLength = 50
            Me.columnsp_employer.MaxLength = 50
            Me.columnsp_employer_add.MaxLength = 50
            Me.columnsp_employer_city.MaxLength = 50
            Me.columnsp_employer_state.MaxLength = 50
            Me.columnsp_employer_postcode.MaxLength = 50
            Me.columnsp_employer_phone.MaxLength = 50
            Me.columnname_child1.MaxLength = 50
            Me.columnsex_child1.MaxLength = 50
            Me.columnname_child2.MaxLength = 50
            Me.columnsex_child2.MaxLength = 50
            Me.columnname_child3.MaxLength = 50
            Me.columnsex_child3.MaxLength = 50
            Me.columnisms_username.MaxLength = 50
            Me.columnisms_password.MaxLength = 50
            Me.columnisms_header.MaxLength = 255
            Me.columnisms_footer.MaxLength = 255
            Me.columnadd1.MaxLength = 255
            Me.columnadd2.MaxLength = 255
            Me.columnadd3.MaxLength = 255
            Me.columnwebsite.MaxLength = 255
            Me.columnsmtpserver.MaxLength = 255
            Me.columnsmtpusername.MaxLength = 255
            Me.columnsmtppassword.MaxLength = 255
            Me.columnfromname.MaxLength = 255
            Me.columnout_mail_port.MaxLength = 255
            Me.columnout_mail_host.MaxLength = 255
            Me.columnout_mail_secure_prefix.MaxLength = 255
            Me.columnmail_port.MaxLength = 50
            Me.columnmail_service.MaxLength = 50
            Me.columnmail_service_option.MaxLength = 50
            Me.columnmail_footer.MaxLength = 255
            Me.columnmail_invoice.MaxLength = 255
            Me.columnmail_commission.MaxLength = 255
            Me.columndefault_replyto.MaxLength = 255
            Me.columnhub_exclude_own_commission.MaxLength = 1
            Me.columnbadge_no.MaxLength = 50
            Me.columnuser_notes.MaxLength = 255
            Me.columnpay_from.MaxLength = 80
            Me.columnpay_check_memo.MaxLength = 80
            Me.columnpay_frequency.MaxLength = 5
            Me.columnlogin_from_url.MaxLength = 255
            Me.columnqualification.MaxLength = 255
            Me.columngoogle_uname.MaxLength = 100
            Me.columngoogle_password.MaxLength = 50
            Me.columnadminuuid.MaxLength = 40
            Me.columnallow_max_give_disc_type.MaxLength = 100
            Me.columnemployee_type_uuid.MaxLength = 40
            Me.columnleave_approval_type_uuid.MaxLength = 40
            Me.columnworking_pattern_uuid.MaxLength = 40
        End Sub
        
    End Class
    
End Class
