' Builds SQL SELECT text for report and lookup data, runs it, and returns the rows as DataTables
' or DataSets. Most queries come in pairs: a *_SQL function puts together the statement, splicing
' in a caller-supplied whereQ fragment, and a *_DB, *_dt or *_DS function passes that text to
' getAdp and fills a DataTable. The *_DS functions fill several tables with the same filter, add
' them to one DataSet and link them with DataRelations, giving header, detail and sub-detail
' navigation. Several pick-list functions add a blank row so a list can show an empty choice. Rows
' whose offline column is '3' are filtered out almost everywhere.
Imports System.Data.SqlClient
Imports ixlavel.Contacts
Imports ixlavel

Partial Public Class clsReportDB

#Region "Member Consignment"
    ''' <summary>
    ''' Fills four tables in sequence: consignment headers, their detail lines, the serial rows of
    ''' those lines, and the option rows of those lines. It then chains them as header to detail,
    ''' and detail to serial and option, so a report can walk each consignment down to its serials
    ''' and options.
    ''' </summary>
    Private Function getMemberConsignmentDataSet_Single_DS(ByVal whereQ As String) As DataSet
        ' The same whereQ is appended after an existing WHERE condition in all four queries, so it
        ' must start with "and". The only alias all four queries share is mc, so a filter that
        ' names any other alias fails in at least one of them.
        Dim sql As String = getMemberConsignmentList_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(sql)
        Dim dt_memberconsignment As New DataTable("member_consignment")
        adp.Fill(dt_memberconsignment)

        sql = getMemberConsignmentDetailList_SQL(whereQ)
        adp = getAdp(sql)
        Dim dt_memberconsignmentdtl As New DataTable("member_consignmentdtl")

        adp.Fill(dt_memberconsignmentdtl)

        sql = getMemberConsignmentDetailSerial_SQL(whereQ)
        adp = getAdp(sql)
        Dim dt_serial As New DataTable("serial")

        adp.Fill(dt_serial)

        sql = getMemberConsignmentDetailOption_SQL(whereQ)
        adp = getAdp(sql)
        Dim dt_option As New DataTable("option")

        adp.Fill(dt_option)

        ' The four table names differ, which lets them sit together in one DataSet; adding a
        ' second table with a name already in use would throw.
        Dim ds_memberconsignment As New DataSet
        ds_memberconsignment.Tables.Add(dt_memberconsignment)
        ds_memberconsignment.Tables.Add(dt_memberconsignmentdtl)
        ds_memberconsignment.Tables.Add(dt_serial)
        ds_memberconsignment.Tables.Add(dt_option)

        ' This relation keeps its default constraints. On Add it puts a unique constraint on the
        ' header member_consignmentuuid and a foreign key on the detail column. Duplicate header
        ' ids, or a detail id that has no header row, make the Add throw.
        Dim rel_DCD As New DataRelation("member_consignmentdtl",
                                        dt_memberconsignment.Columns("member_consignmentuuid"),
                                        dt_memberconsignmentdtl.Columns("member_consignmentuuid"))

        ' Passing False creates no constraints, so a serial row whose dtluuid matches no detail
        ' line, or a repeated detail id, is kept as an unlinked row instead of raising an error.
        Dim rel_Sri As New DataRelation("Serial",
                                        dt_memberconsignmentdtl.Columns("member_consignmentdtluuid"),
                                        dt_serial.Columns("dtluuid") _
                                        , False)

        ' Links options to detail lines through docuuid, also without constraints. A relation
        ' named "option" can coexist with the table named "option" because relation names and
        ' table names are kept in separate collections.
        Dim rel_opt As New DataRelation("option",
                                        dt_memberconsignmentdtl.Columns("member_consignmentdtluuid"),
                                        dt_option.Columns("docuuid") _
                                         , False)
        ' The relations are added only after every table is in the DataSet, because a
        ' DataRelation's columns must belong to tables in the same DataSet.
        ds_memberconsignment.Relations.Add(rel_DCD)
        ds_memberconsignment.Relations.Add(rel_opt)
        ds_memberconsignment.Relations.Add(rel_Sri)
        Return ds_memberconsignment
    End Function
    Private Function getMemberConsignmentList_SQL(ByVal whereQ As String) As String
        ' Lists consignment headers with the customer name. Because of the left join, a header
        ' whose customer row is missing still appears, with a null comname. Converting to
        ' nvarchar(4000) returns at most 4000 characters of each remark. The whereQ fragment is
        ' inserted between the fixed condition and ORDER BY, so it must begin with "and".
        Dim sql As String = "select mc.member_consignmentuuid, " &
                "mc.member_consignmentno, " &
                "c.comname, " &
                "mc.member_consignmentdate, " &
                "mc.status, " &
                "convert(nvarchar(4000), mc.remark) as remark, " &
                "convert(nvarchar(4000), mc.hidden_remark) as hidden_remark, " &
                "mc.totalamount " &
            "from member_consignment mc " &
            "left join customer c " &
                "on c.customeruuid = mc.customeruuid " &
            "where (mc.offline != '3' or mc.offline is null) " &
            whereQ &
            " order by member_consignmentno desc;"
        ' Only this header query is passed through t_my_select; the detail, serial and option
        ' queries are returned exactly as they were built.
        sql = t_my_select(sql)
        Return sql
    End Function
    ''' <summary>
    ''' Works like the single-consignment DataSet but without the header table. The detail rows form
    ''' the parent table, which is still named "member_consignment", and serials and options hang
    ''' directly off each detail line.
    ''' </summary>
    Private Function getMemberConsignmentDetailList_DB(ByVal whereQ As String) As DataSet
        Dim sql As String = getMemberConsignmentDetailList_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(sql)
        Dim dt_memberconsignment As New DataTable("member_consignment")
        adp.Fill(dt_memberconsignment)

        sql = getMemberConsignmentDetailSerial_SQL(whereQ)
        adp = getAdp(sql)
        Dim dt_serial As New DataTable("serial")

        adp.Fill(dt_serial)


        sql = getMemberConsignmentDetailOption_SQL(whereQ)
        adp = getAdp(sql)
        Dim dt_option As New DataTable("option")

        adp.Fill(dt_option)
        Dim ds_memberconsignment As New DataSet
        ds_memberconsignment.Tables.Add(dt_memberconsignment)
        ds_memberconsignment.Tables.Add(dt_serial)
        ds_memberconsignment.Tables.Add(dt_option)
        ' These two relations keep their default constraints. member_consignmentdtluuid must
        ' therefore be unique in the detail table, and every serial dtluuid and option docuuid
        ' must match a detail row, or the Add throws.
        Dim rel_Sri As New DataRelation("Serial", dt_memberconsignment.Columns("member_consignmentdtluuid"), dt_serial.Columns("dtluuid"))
        Dim rel_opt As New DataRelation("option", dt_memberconsignment.Columns("member_consignmentdtluuid"), dt_option.Columns("docuuid"))
        ds_memberconsignment.Relations.Add(rel_opt)
        ds_memberconsignment.Relations.Add(rel_Sri)
        Return ds_memberconsignment
    End Function
    Private Function getMemberConsignmentDetailList_SQL(ByVal whereQ As String) As String
        ' Each row is one detail line joined back to its header, unit and inventory item. Because
        ' the join is a left join and a null mcd.offline passes the filter, a header with no lines
        ' still produces one row whose mcd columns are null. subtotal and serial_ctrl fall back to
        ' 0 when they are null or no item matches. Rows are ordered by consignment number
        ' descending, then orderno ascending.
        Dim sql As String = "SELECT mcd.member_consignmentuuid, " &
        "mcd.member_consignmentno, " &
        "mcd.orderno, " &
        "mcd.itemdesc, " &
        "mcd.remark, " &
        "mcd.itemuuid, " &
        "mcd.priceuuid, " &
        "mcd.unituuid, " &
        "mcd.locuuid, " &
        "mcd.quantity, " &
        "mcd.price, " &
        "coalesce(mcd.subtotal, 0) as subtotal, " &
        "mcd.balanceuuid, " &
        "mcd.datecreation, " &
        "mcd.insertby, " &
        "mcd.member_consignmentdtluuid, " &
        "mcd.itemcost, " &
        "mcd.itemcode, " &
        "c.comname, " &
        "mc.member_consignmentdate, " &
        "unit.unitname, " &
        "coalesce(inv.serial_ctrl, 0) as serial_ctrl " &
            "from member_consignment mc " &
            "left join customer c on c.customeruuid = mc.customeruuid " &
        "Left Join member_consignmentdtl mcd On mcd.member_consignmentuuid = mc.member_consignmentuuid " &
            "left join unit On mcd.unituuid = unit.unituuid " &
            "left join inventoryitem inv on inv.itemuuid = mcd.itemuuid " &
            "where (mc.offline != '3' or mc.offline is null) " &
            "and (mcd.offline != '3' or mcd.offline is null) " &
            whereQ &
        " order by mc.member_consignmentno desc, orderno asc;"
        Return sql
    End Function
    Private Function getMemberConsignmentDetailSerial_SQL(ByVal whereQ As String) As String
        ' Returns one row per barcode or serial record attached to a consignment detail line. The
        ' "b.serialuuid <> ''" test is not true when serialuuid is null, so lines with no
        ' inventory_barcode match are dropped even though the join is a left join. No mc.offline
        ' filter is applied here, unlike the header and detail queries.
        Dim sql As String = "SELECT mcd.member_consignmentdtluuid, " &
                    "b.serialuuid, b.balanceuuid, " &
                    "b.companyid, " &
                    "b.itemuuid, " &
                    "b.serial, " &
                    "b.mfgcode, " &
                    "b.imei, " &
                    "b.status_2, " &
                    "b.insertion_date, " &
                    "b.updated_date," &
                    "b.pin, " &
                    "b.dtluuid, " &
                    "b.type, " &
                    "b.recvuuid, " &
                    "b.customeruuid, " &
                    "b.activedate, " &
                    "b.expirydate, " &
                    "b.mfg_expirydate, " &
                    "b.mfg_activedate, " &
                    "b.parent_serialuuid, " &
                    "b.remark," &
                    "b.waranty_expirydate, " &
                    "b.insert_by, " &
                    "b.status, " &
                    "b.date_issue " &
                    "from member_consignment mc " &
                    "left join member_consignmentdtl mcd on mcd.member_consignmentuuid = mc.member_consignmentuuid " &
                    "left join inventory_barcode b On mcd.member_consignmentdtluuid = b.dtluuid " &
                    "where (mcd.offline != '3' or mcd.offline is null) " &
                    "and b.serialuuid <> '' " &
                    whereQ &
                " order by mcd.member_consignmentno desc;"
        Return sql
    End Function
    Private Function getMemberConsignmentDetailOption_SQL(ByVal whereQ As String) As String
        ' Starts from doc_option and reaches the detail line through docuuid, then the header
        ' through the detail. An option whose docuuid matches no detail line gets null mcd and mc
        ' columns; the mcd.offline test still passes for it, but any whereQ that compares mc
        ' columns excludes it. Rows are sorted by option_name descending.
        Dim tsql As String = "SELECT opt.option_name, opt.option_price, opt.doc_op_uuid, opt.docuuid, mc.member_consignmentuuid, mcd.member_consignmentdtluuid, opt.itemgroupuuid " &
                  "FROM doc_option opt " &
                  "LEFT JOIN member_consignmentdtl mcd ON mcd.member_consignmentdtluuid = opt.docuuid " &
                  "LEFT JOIN member_consignment mc ON mc.member_consignmentuuid = mcd.member_consignmentuuid " &
                  "LEFT JOIN item_group ig ON ig.itemgroupuuid = opt.itemgroupuuid " &
                  "where (mcd.offline != '3' or mcd.offline is null) " &
                  "and (opt.offline != '3' or opt.offline is null) " &
                  whereQ &
               " order by opt.option_name desc;"
        Return tsql
    End Function

#End Region

#Region "Shipping Method"
    ''' <summary>
    ''' The result is returned by assigning to the function name, which has the same effect as
    ''' Return.
    ''' </summary>
    Private Function getShippingMethod_DB(ByVal whereQ As String) As DataTable
        Dim sql As String = getShippingMethod_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(sql)
        Dim dt_shippingmethod As New DataTable
        adp.Fill(dt_shippingmethod)
        getShippingMethod_DB = dt_shippingmethod
    End Function
    Private Function getShippingMethod_SQL(ByVal whereQ As String) As String
        ' Keeps shipping methods whose datedelete is null or earlier than 1950-01-01 and whose
        ' offline flag is not '3', returning only the id and description.
        Dim sql As String = "Select " &
                "s.shipping_uuid, " &
                "s.description " &
            "From shipping_method s where (s.datedelete < '1950-01-01' or s.datedelete is null) and (s.offline <> '3' or s.offline is null)"
        getShippingMethod_SQL = sql
    End Function
#End Region

#Region "Admin"
    ''' <summary>
    ''' Returns the admin rows as a DataTable with no table name.
    ''' </summary>
    Private Function getAdmin_DB(ByVal whereQ As String) As DataTable
        Dim sql As String = getAdmin_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(sql)
        Dim dt_admin As New DataTable
        adp.Fill(dt_admin)

        Return dt_admin
    End Function
    Private Function getAdmin_SQL(ByVal whereQ As String) As String
        ' Selects the admin columns plus department_desc and two Y/N flags. fp and fp2 are 'Y'
        ' when the matching fingerprint column is non-null. Because the fingerprint join already
        ' requires f.offline <> '3', an admin with no usable fingerprint row still appears, with
        ' fp and fp2 set to 'N'.
        Dim sql As String = "Select " &
        "a.admin_id, " &
        "a.company_id, " &
        "a.usertype, " &
        "a.usercode, " &
        "a.title, " &
        "a.username, " &
        "a.fullname, " &
        "a.othername, " &
        "a.business_name," &
        "a.password, " &
        "a.last_comm_period, " &
        "a.user_level, " &
        "a.email, " &
        "a.glaccuuid, " &
        "a.privilege, " &
        "a.grouppermissionid, " &
        "a.orgchart_units_id_1," &
        "a.orgchart_units_id_2, " &
        "a.orgchart_units_id_3, " &
        "a.editable, " &
        "a.lastlogin, " &
        "a.branch, " &
        "a.department_id, " &
        "a.section_id, " &
        "a.employee_type_id, " &
        "a.leave_approval_type_id, " &
        "a.membership_category_id, " &
        "a.address, " &
        "a.mobile_no, " &
        "a.home_no, " &
        "a.office_no, " &
        "a.fax_no, " &
        "a.ic, " &
        "a.remark," &
        "a.active, " &
        "a.datejoin, " &
        "a.dateresign, " &
        "a.reason_resign, " &
        "a.dateconfirm, " &
        "a.dateretire, " &
        "a.contract_start_date, " &
        "a.contract_expired_date, " &
        "a.leaveadjustment, " &
        "a.annualleave, " &
        "a.sickleave, " &
        "a.created_on, " &
        "a.created_by, " &
        "a.updated_on, " &
        "a.updated_by, " &
        "a.no_of_child, " &
        "a.sex," &
        "a.blood, " &
        "a.physician, " &
        "a.physician_cont, " &
        "a.weight, " &
        "a.height, " &
        "a.dob, " &
        "a.photo, " &
        "a.photo2, " &
        "a.photo3, " &
        "a.photo4, " &
        "a.photo5, " &
        "a.music_id, " &
        "a.city, " &
        "a.state, " &
        "a.zip, " &
        "a.country, " &
        "a.bank_name, " &
        "a.bank_acc_no, " &
        "a.international_gateway, " &
        "a.international_gateway_accno," &
        "a.emer_name1, " &
        "a.emer_address1, " &
        "a.emer_phone1, " &
        "a.emer_mphone1, " &
        "a.emer_relation1, " &
        "a.emer_name2, " &
        "a.emer_phone2, " &
        "a.emer_mphone2," &
        "a.emer_relation2, " &
        "a.iprovider, " &
        "a.ipolicy, " &
        "a.igroup, " &
        "a.iaccno, " &
        "a.iphone, " &
        "a.ifax, " &
        "a.comment, " &
        "a.mobile_no2, " &
        "a.terminate_date, " &
        "a.companyuuid, " &
        "a.marital, " &
        "a.jobtype, " &
        "a.jobtitle, " &
        "a.jobdesc, " &
        "a.cantravel, " &
        "a.canrelocate, " &
        "a.transport, " &
        "a.edu_qualification, " &
        "a.studyfield, " &
        "a.studymajor, " &
        "a.school, " &
        "a.grade, " &
        "a.skills, " &
        "a.languages, " &
        "a.customeruuid, " &
        "a.nationality, " &
        "a.placeofbirth, " &
        "a.race, " &
        "a.religion," &
        "a.passportno, " &
        "a.epfno, " &
        "a.socsono, " &
        "a.incometaxno, " &
        "a.accommodation_address, " &
        "a.companycar_provided_date, " &
        "a.companycar_type, " &
        "a.companycar_model," &
        "a.companycar_year, " &
        "a.sp_name," &
        "a.sp_icno, " &
        "a.sp_incometaxno, " &
        "a.sp_occupation, " &
        "a.sp_employer, " &
        "a.sp_employer_add, " &
        "a.sp_employer_city, " &
        "a.sp_employer_state, " &
        "a.sp_employer_postcode, " &
        "a.sp_employer_phone, " &
        "a.name_child1, " &
        "a.sex_child1, " &
        "a.dob_child1, " &
        "a.name_child2, " &
        "a.sex_child2, " &
        "a.dob_child2, " &
        "a.name_child3, " &
        "a.sex_child3, " &
        "a.dob_child3, " &
        "a.isms_username, " &
        "a.isms_password, " &
        "a.isms_header, " &
        "a.isms_footer, " &
        "a.add1, " &
        "a.add2, " &
        "a.add3, " &
        "a.website, " &
        "a.smtpserver, " &
        "a.smtpusername, " &
        "a.smtppassword, " &
        "a.fromname, " &
        "a.out_mail_port, " &
        "a.out_mail_host, " &
        "a.out_mail_secure_prefix," &
        "a.mail_port, " &
        "a.mail_service, " &
        "a.mail_service_option, " &
        "a.mail_footer, " &
        "a.mail_invoice, " &
        "a.mail_commission, " &
        "a.mail_sleeptime, " &
        "a.mail_delaytime,a.use_defsmtp, " &
        "a.default_replyto, " &
        "a.prop_comm_ini_value, " &
        "a.property_commissin_type_id, " &
        "a.sms_balance, " &
        "a.hub_exclude_own_commission, " &
        "a.badge_no,a.user_notes, " &
        "a.pay_from, " &
        "a.pay_check_memo, " &
        "a.pay_frequency, " &
        "a.last_payroll_id, " &
        "a.working_pattern_id, " &
        "a.login_from_url, " &
        "a.last_pay_raise," &
        "a.qualification, " &
        "a.created_by_commission, " &
        "a.agent_commission, " &
        "a.isms_company_use, " &
        "a.is_employee, " &
        "a.google_uname, " &
        "a.google_password, " &
        "a.sales_target," &
        "a.login_worktime, " &
        "a.adminuuid, " &
        "(Case When f.fingerprint Is Null Then 'N' Else 'Y' End) As fp, " &
        "d.department_desc, " &
        "(Case When f.fingerprint2 Is Null Then 'N' Else 'Y' End) As fp2 " &
        "From admin a " &
            "Left Join fingerprint f On a.adminuuid = f.adminuuid and f.offline <> '3' " &
            "Left Join department d On a.departmentuuid = d.departmentuuid " &
            "Where (f.offline != '3' or f.offline is null)"
        getAdmin_SQL = sql
    End Function
#End Region

#Region "PO"
    ''' <summary>
    ''' Returns PO ids and numbers for the filter, for example for a lookup list.
    ''' </summary>
    Private Function getPO_DB(whereQ As String) As DataTable
        Dim sql As String = getPO_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(sql)
        Dim dt As New DataTable
        adp.Fill(dt)
        Return dt
    End Function
    Private Function getPO_SQL(whereQ As String) As String
        ' whereQ comes after the offline condition, so callers add their conditions starting with
        ' "and".
        Dim sql As String = "select pouuid, pono from po " &
            "where (po.offline != '3' or po.offline is null) " &
            whereQ &
            ";"
        Return sql
    End Function
#End Region

#Region "Quotation"
    ''' <summary>
    ''' Assembles the data for one quotation printout: receipt header, quotation header, detail
    ''' lines, vehicle documents and a footer row holding a text form of the total. The quotation,
    ''' detail, vehicle and footer queries all receive the same whereQ, so they describe the same
    ''' quotations.
    ''' </summary>
    Private Function getQuotationDataSet_Single_DS(ByVal whereQ As String) As DataSet
        Dim sql As String = getQuotation_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(sql)
        Dim dt_quotation As New DataTable("quotation")
        adp.Fill(dt_quotation)
        ' Only the first quotation row gets the address fallback; any other rows keep whatever
        ' address the join returned.
        If dt_quotation.Rows.Count > 0 Then
            Dim custaddruuid As String = dt_quotation(0)("custaddruuid").ToString
            ' A null custaddruuid reads as "" through ToString, so quotations with no linked
            ' customer_address row take their address from the customer contact record instead.
            If custaddruuid = "" Then
                Dim addr As String
                Dim custContact As struct_contact = contact_dll.selectContact(dt_quotation(0)("customeruuid").ToString, False)
                dt_quotation(0)("address1") = custContact.add1
                dt_quotation(0)("address2") = custContact.add2
                ' address3 joins add3, add4, postcode, city and state with ", ", skipping empty
                ' parts. For example, add3 "", add4 "Lot 5", postcode "10000", city "" and state
                ' "North" give "Lot 5, 10000, North".
                addr = custContact.add3
                If custContact.add4 <> "" Then
                    If addr <> "" Then
                        addr &= ", "
                    End If
                    addr &= custContact.add4
                End If
                If custContact.postcode <> "" Then
                    If addr <> "" Then
                        addr &= ", "
                    End If
                    addr &= custContact.postcode
                End If
                If custContact.city <> "" Then
                    If addr <> "" Then
                        addr &= ", "
                    End If
                    addr &= custContact.city
                End If
                If custContact.state <> "" Then
                    If addr <> "" Then
                        addr &= ", "
                    End If
                    addr &= custContact.state
                End If
                dt_quotation(0)("address3") = addr
            End If
        End If
        ' The table actually used is the one returned by getReceiptHeader(""), so its name and
        ' columns come from that call, not from this declaration.
        Dim dt_po_sapp As New DataTable("posheader")
        dt_po_sapp = getReceiptHeader("")

        sql = getQuotationDetail_SQL(whereQ)
        adp = getAdp(sql)
        Dim dt_quotation_detail As New DataTable("quotation_detail")
        adp.Fill(dt_quotation_detail)

        ' Vehicle rows are linked back to the quotation through their refuuid column.
        sql = getVehicleDocuments_SQL(whereQ)
        adp = getAdp(sql)
        Dim dt_vehicle As New DataTable("vehicle")
        adp.Fill(dt_vehicle)

        Dim dt_packinglist_footer As New DataTable("footer")
        ' As with the header table, the table kept here is the one getQuotationFooter builds,
        ' named quotation_footer.
        dt_packinglist_footer = getQuotationFooter(whereQ)

        Dim DS_PackingList As New DataSet
        DS_PackingList.Tables.Add(dt_po_sapp)
        DS_PackingList.Tables.Add(dt_quotation)
        DS_PackingList.Tables.Add(dt_quotation_detail)
        DS_PackingList.Tables.Add(dt_vehicle)
        DS_PackingList.Tables.Add(dt_packinglist_footer)
        ' This relation enforces constraints. quoteuuid must be unique in the quotation rows, and
        ' every detail quoteuuid must be present there. The detail query selects q.quoteuuid
        ' through its own join, which keeps the two tables consistent when both use the same
        ' whereQ.
        Dim rel_DCD As New DataRelation("quotatioindtl", dt_quotation.Columns("quoteuuid"), dt_quotation_detail.Columns("quoteuuid"))
        ' No constraints here, so vehicle rows whose refuuid matches no quotation are kept rather
        ' than making the Add fail.
        Dim rel_vc As New DataRelation("vehicle", dt_quotation.Columns("quoteuuid"), dt_vehicle.Columns("refuuid"), False)
        DS_PackingList.Relations.Add(rel_DCD)
        DS_PackingList.Relations.Add(rel_vc)
        Return DS_PackingList
    End Function
    Private Function getQuotation_DB(whereQ As String) As DataTable
        Dim sql As String = getQuotation_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(sql)
        Dim dt As New DataTable
        adp.Fill(dt)
        Return dt
    End Function
    Private Function getQuotation_SQL(whereQ As String) As String
        ' '' as No adds an empty column for the report to fill. Customer, address, staff, currency
        ' and status fields are coalesced to '' so the report receives empty strings instead of
        ' nulls. q.custaddruuid stays uncoalesced, and the caller relies on its null value to
        ' choose the contact-address fallback.
        Dim sql As String = "select '' as No, " &
                "q.quoteno, " &
                "q.quotedate, " &
                "q.attn, " &
                "coalesce(c.comname, '') as comname, " &
                "coalesce(ca.address1, '') as address1, " &
                "coalesce(ca.address2, '') as address2, " &
                "coalesce(ca.address3, '') as address3, " &
                "coalesce(ca.phone, '') as phone, " &
                "coalesce(ca.email, '') as email, " &
                "coalesce(a.username, '') as salesperson, " &
                "coalesce(a.mobile_no, '') as salesperson_mobile_no, " &
                "coalesce(b.username, '') as preparedby, " &
                "coalesce(cu.code, '') as code, " &
                "q.totalamount, " &
                "q.rounding_value, " &
                "q.tax, " &
                "q.termcon, " &
                "coalesce(c.add1, '') as caddress1, " &
                "coalesce(c.office_no, '') as cphone, " &
                "coalesce(c.email, '') as cemail, " &
                "q.custaddruuid, " &
                "coalesce(statusname, '') as statusname, " &
                "coalesce(backcolor, '') as backcolor, " &
                "q.quoteuuid, " &
                "coalesce(q.invoice_no, '') as invoice_no, " &
                "q.expiry_date, " &
                "coalesce(ca.fax, '') as fax, " &
                "coalesce(c.fax_no, '') as cfax, " &
                "q.note, " &
                "q.custaddruuid, " &
                "q.customeruuid " &
           "from quotation q " &
           "left join customer c on c.customeruuid = q.customeruuid " &
           "left join customer_address ca on ca.custaddruuid = q.custaddruuid " &
           "left join admin a on a.admin_id = q.personid " &
           "left join admin b on b.admin_id = q.insertby " &
           "left join currencies cu on cu.currencies_uuid = q.currenciesuuid " &
           "left join quotationstatus qs on qs.statusuuid = q.statusuuid " &
           "where (q.offline != '3' or q.offline is null) " &
            whereQ &
            ";"
        Return sql
    End Function
    Private Function getQuotationDetail_SQL(whereQ As String) As String
        ' One row per quotation line with item code and unit name. Because of the left join, a
        ' quotation with no lines still yields one row carrying only quoteuuid. Lines whose
        ' offline value is 3 are excluded.
        Dim sql As String = "select i.itemcode, " &
            "qd.itemdesc, " &
            "qd.itemqty, " &
            "coalesce(u.unitname, '') as unitname, " &
            "qd.itemprice, " &
            "qd.tax_amount, " &
            "qd.tax_type, " &
            "qd.tax_value, " &
            "qd.up_net, " &
            "qd.discount, " &
            "qd.discounttype, " &
            "qd.remark, " &
            "q.quoteuuid " &
            "from quotation q " &
            "left join quotationdetail qd on qd.quoteuuid = q.quoteuuid " &
            "left join inventoryitem i on i.itemuuid = qd.itemuuid " &
            "left join unit u on u.unituuid = qd.unituuid " &
            "where (qd.offline is null or qd.offline <> 3) " &
            whereQ &
            ";"
        Return sql
    End Function
    ''' <summary>
    ''' Produces a one-row, one-column table holding the text form of the quotation total.
    ''' </summary>
    Private Function getQuotationFooter(whereQ As String) As DataTable
        Dim dt_footer As New DataTable("quotation_footer")
        dt_footer.Columns.Add("quotation_total_text")

        ' Uses the same whereQ as the quotation query, so the amount read belongs to the same
        ' quotation.
        Dim sql As String = "select q.totalamount from quotation q where (q.offline != '3' or q.offline is null) " &
            whereQ &
            ";"

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = sql
        Dim rd_quotation As SqlDataReader = cmd.ExecuteReader()
        ' Each row read overwrites totalamount, so the value kept comes from the last row
        ' returned; with no rows it stays 0. Val turns a null, which reads as "", into 0 and
        ' "1234.5" into 1234.5.
        Dim totalamount As Double = 0
        While rd_quotation.Read()
            totalamount = Val(rd_quotation("totalamount").ToString)
        End While
        rd_quotation.Close()
        cmd.Connection.Close()
        ' The number is passed to Converter with the English style, and the string from Convert
        ' becomes the single cell of the footer row.
        Dim convertor_final As New Converter(totalamount, Converter.ConvertStyle.English)
        Dim totalamount_text As String = convertor_final.Convert()
        Dim row As String() = {totalamount_text}
        dt_footer.Rows.Add(row)
        Return dt_footer
    End Function
#End Region

#Region "Unit"
    ''' <summary>
    ''' whereQ is appended straight after FROM unit u, so the caller must supply the whole clause,
    ''' including the WHERE keyword; an empty string returns every unit.
    ''' </summary>
    Public Function getUnit_dt(ByVal whereQ As String) As DataTable
        Dim sql As String = "SELECT u.unitname, u.unituuid FROM unit u " + whereQ
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.Fill(dt)
        Return dt
    End Function
#End Region

#Region "Member Cat"
    Public Function getMemberCat_dt() As DataTable
        Dim dt As New DataTable
        ' The company filter is built by concatenating WELSALIX3x.companyid into the SQL text.
        Dim adp As SqlDataAdapter = getAdp("Select membership_category_uuid, category_desc, companyid, status From membership_category where companyid=" & WELSALIX3x.companyid)
        adp.Fill(dt)
        ' Appends a blank last row. Only the first two columns, uuid and description, receive "";
        ' companyid and status stay DBNull.
        dt.Rows.Add("", "")
        Return dt
    End Function
#End Region

#Region "Reccurence Action"
    Public Function getRecurrAction_dt(ByVal whereQ As String) As DataTable
        Dim sql As String = "select act_desc, recurr_actuuid From recurrence_action " + whereQ
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.Fill(dt)
        Return dt
    End Function

#End Region

#Region "Reccurence Payment Type"
    Public Function getRecurrPaymentType_dt(ByVal whereQ As String) As DataTable
        ' As in getUnit_dt, whereQ must carry its own WHERE keyword. The statement is then passed
        ' through t_my_select.
        Dim sql As String = "Select payment_type_id, [name] From payment_type " + whereQ
        sql = t_my_select(sql)
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.Fill(dt)
        ' The integer 0 becomes the string "0" in this String array. ItemArray then converts it
        ' back to the id column's type, giving a first row with id 0 and an empty name ahead of
        ' the queried rows.
        Dim data As String() = {0, ""}
        Dim dr = dt.NewRow()
        dr.ItemArray = data
        dt.Rows.InsertAt(dr, 0)
        Return dt
    End Function

#End Region

    ''' <summary>
    ''' Returns one row per item and selling unit, taken from the item price table.
    ''' </summary>
    Private Function getUnit_DB(ByVal whereQ As String) As DataTable
        Dim sql As String = getUnit_SQL(whereQ)
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.Fill(dt)
        Return dt
    End Function
    Private Function getUnit_SQL(ByVal whereQ As String) As String
        ' whereQ sits between the join and GROUP BY, so it must be a full WHERE clause or empty.
        ' Grouping by item and unit with MAX gives one row per pair; when an item has several
        ' prices in the same unit, the highest priceuuid is the one kept.
        Dim sql As String = "SELECT max(u.unitname) as unitname , u.unituuid, max(p.priceuuid) as priceuuid, p.itemuuid FROM itemprice p LEFT JOIN unit u ON u.unituuid = p.selling_unit " + whereQ + " group by p.itemuuid, u.unituuid "
        Return sql
    End Function

    Private Function getTaxCodeList_DB(ByVal whereQ As String) As DataTable
        Dim sql As String = getTaxCodeList_SQL(whereQ)
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.Fill(dt)
        Return dt
    End Function
    Private Function getTaxCodeList_SQL(ByVal whereQ As String) As String
        ' Returns every tax code with its type and percentage as a fixed statement.
        Dim sql As String = "select taxcodeid, listing_type, countrycode, taxcodeuuid, taxcode, taxcodedesc, taxtype, taxpercentage from taxcode"
        Return sql
    End Function

#Region "Item Serial no"
    Private Function getItemSerial_DB(ByVal whereQ As String) As DataTable
        Dim sql As String = getItemSerial_SQL(whereQ)
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.Fill(dt)
        Return dt
    End Function

    Private Function getItemSerial_SQL(ByVal whereQ As String) As String
        ' Returns barcode or serial rows with their item code; an unmatched item leaves itemcode
        ' null because of the left join.
        Dim sql As String = "SELECT b.serialuuid, b.balanceuuid, " _
            & "b.companyid, " _
            & "b.itemuuid, " _
            & "b.serial, " _
            & "b.mfgcode, " _
            & "b.imei, " _
            & "b.status_2, " _
            & "b.dtluuid, " _
            & "b.recvuuid, " _
            & "i.itemcode, " _
            & "b.activedate, " _
            & "b.expirydate, " _
            & "b.mfg_expirydate, " _
            & "b.mfg_activedate, " _
            & "b.waranty_expirydate, " _
            & "b.status, " _
            & "b.date_issue, " _
            & "b.insertion_date " _
            & "FROM inventory_barcode b " _
            & "LEFT JOIN inventoryitem i ON i.itemuuid = b.itemuuid "
        Return sql
    End Function

#End Region

#Region "Vendor Aging"
    ''' <summary>
    ''' Builds the vendor aging DataSet: vendors, their unpaid bills, and a one-row date table.
    ''' Bills are linked to vendors for grouping in the report.
    ''' </summary>
    Private Function getVendorAgingReport_DS(ByVal whereQ As String) As DataSet
        Dim sql As String = getVendorList_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(sql)
        Dim dt_vendor As New DataTable("vendor")
        adp.Fill(dt_vendor)

        ' Adds the outstanding-balance test, keeping only bills whose total minus paid amount is
        ' positive; nulls count as 0. For example, total 500 and paid 500 is dropped, while total
        ' 500 and paid 200 is kept.
        whereQ &= " and coalesce(totalamount, 0) - coalesce(paidamount, 0) > 0 "
        ' The vendor filter is written against vendor_uuid, but the bill query names the column
        ' vendoruuid. The rename lets one whereQ serve both queries; for example, " and
        ' vendor_uuid = 'x'" becomes " and vendoruuid = 'x'".
        whereQ = whereQ.Replace("vendor_uuid", "vendoruuid")

        sql = getVendorBill_SQL(whereQ)
        adp = getAdp(sql)
        Dim dt_vendorbill As New DataTable("vendorbill")
        adp.Fill(dt_vendorbill)

        Dim dt_daterange As New DataTable("dateFromTo")
        dt_daterange.Columns.Add("From")
        dt_daterange.Columns.Add("To")

        ' From and To both receive the current local time as yyyy-MM-dd HH:mm:ss text.
        dt_daterange.Rows.Add(Date.Now.ToString("yyyy-MM-dd HH:mm:ss"), Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))

        Dim ds_vendorbill As New DataSet
        ds_vendorbill.Tables.Add(dt_vendor)
        ds_vendorbill.Tables.Add(dt_vendorbill)
        ds_vendorbill.Tables.Add(dt_daterange)

        ' Created without constraints, so a bill whose vendoruuid is '' or names a vendor not in
        ' the first table is still kept.
        Dim rel_vendvendbill As New DataRelation("vend_vendbill",
                                                 dt_vendor.Columns("vendor_uuid"),
                                                 dt_vendorbill.Columns("vendoruuid") _
                                                 , False)
        ds_vendorbill.Relations.Add(rel_vendvendbill)

        Return ds_vendorbill
    End Function
#End Region
#Region "Vendor Bill"
    ''' <summary>
    ''' Returns bills for a pick list with a blank entry in the first position.
    ''' </summary>
    Private Function getVendorBillList_DB(ByVal whereQ As String) As DataTable
        Dim sql As String = getVendorBill_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(sql)
        Dim dt_vendorbill As New DataTable("vendorbill")
        adp.Fill(dt_vendorbill)

        ' The blank row sets only billuuid and invoiceno to "". Every other column stays DBNull,
        ' even where the SQL coalesces values for real rows.
        Dim row = dt_vendorbill.NewRow
        row("billuuid") = ""
        row("invoiceno") = ""
        dt_vendorbill.Rows.InsertAt(row, 0)
        Return dt_vendorbill
    End Function

    ''' <summary>
    ''' Builds the DataSet for one vendor bill printout: receipt header, the bill, its ledger lines
    ''' and a footer. The first bill row supplies the bill id and account that select the ledger
    ''' lines.
    ''' </summary>
    Private Function getVendorBill_Single_DS(ByVal whereQ As String) As DataSet
        Dim sql As String = getVendorBill_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(sql)
        Dim dt_vendorbill As New DataTable("vendorbill")
        adp.Fill(dt_vendorbill)
        Dim vbill_uuid As String = ""
        Dim vbill_glaccuuid As String = ""
        ' If no bill matches, both values stay "". getVendorBill_dtl_single_SQL then switches to
        ' its fixed alternative query instead of one built from the bill.
        If dt_vendorbill.Rows.Count > 0 Then
            Dim row = dt_vendorbill.Rows(0)
            vbill_uuid = row("billuuid")
            vbill_glaccuuid = row("glaccuuid")
        End If
        Dim dt_po_sapp As New DataTable("posheader")
        dt_po_sapp = getReceiptHeader("")

        sql = getVendorBill_dtl_single_SQL(vbill_uuid, vbill_glaccuuid)
        adp = getAdp(sql)
        Dim dt_vendorbill_dtl As New DataTable("vendorbill_dtl")
        adp.Fill(dt_vendorbill_dtl)

        Dim dt_vendorsheetitem_footer As New DataTable("footer")
        ' getVendorBillFooter receives the caller's whereQ, not the bill id read above.
        dt_vendorsheetitem_footer = getVendorBillFooter(whereQ)
        Dim DS_vendorsheetitem As New DataSet
        DS_vendorsheetitem.Tables.Add(dt_po_sapp)
        DS_vendorsheetitem.Tables.Add(dt_vendorbill)
        DS_vendorsheetitem.Tables.Add(dt_vendorbill_dtl)
        DS_vendorsheetitem.Tables.Add(dt_vendorsheetitem_footer)
        ' No constraints are created, so ledger lines are kept even when their refuuid does not
        ' match a bill row in this table.
        Dim rel_DCD As New DataRelation("vend_venddtl",
                                        dt_vendorbill.Columns("billuuid"),
                                        dt_vendorbill_dtl.Columns("refuuid"),
                                        False)
        DS_vendorsheetitem.Relations.Add(rel_DCD)
        Return DS_vendorsheetitem
    End Function

    Private Function getVendorBill_SQL(ByVal whereQ As String) As String
        ' The WHERE starts with 1=1 so every whereQ can begin with "and". Most bill fields are
        ' coalesced to '' or 0, and datedelete to 1900-1-1, so the reports see no nulls in these
        ' columns. vendorcode comes from the joined vendor row and is '' when none matches.
        Dim sql As String = "Select v.billuuid, v.companyid, v.branchuuid, v.pino, COALESCE(v.pouuid,'') as pouuid, COALESCE(v.invoiceno, '') as invoiceno, COALESCE(v.refno2,'') as refno2, COALESCE(v.importdeclarationno,'') as importdeclarationno, COALESCE(v.dono,'') as dono, COALESCE(v.vendoruuid,'') as vendoruuid, v.invoicedate, v.duedate,COALESCE(v.description,'') as description, COALESCE(v.hidden_remark,'') as hidden_remark,COALESCE(v.totalamount,0) as totalamount, COALESCE(v.paidamount,0) as paidamount,COALESCE(v.status,'') as status, COALESCE(v.glaccuuid,'') as glaccuuid, COALESCE(v.termid,'') as termid,COALESCE(v.ap_invoice,'') as ap_invoice,COALESCE(v.datedelete,'1900-1-1') as datedelete, v.datecreation, v.dateupdate, COALESCE(v.insertby,'') as insertby, COALESCE(v.updateby,'') as updateby, COALESCE(v.currency_id,'') as currency_id, COALESCE(v.currencies_uuid,'') as currencies_uuid, coalesce(vendorcode, '') as vendorcode From vendorbill v left join vendor vd on vd.vendor_uuid = v.vendoruuid where 1=1 " + whereQ
        sql = t_my_select(sql)
        Return sql
    End Function
    Private Function getVendorBill_dtl_single_SQL(ByVal billuuid As String, ByVal vbill_glaccuuid As String) As String
        ' Lists the ledger lines of one bill with their tax details, leaving out lines posted to
        ' the bill's own account and tax rows whose tax account equals the line's account. dr is
        ' recomputed as uprice times qty. Single quotes in both values are doubled, so O'Neil is
        ' embedded as 'O''Neil' and stays inside the literal.
        Dim sql As String = "Select gl.gluuid, gl.glaccuuid, g.GLacc, g.accdesc, gl.refuuid, gl.itemuuid, i.itemcode, i.itemdesc," _
        & "gl.qty, gl.uprice, (gl.uprice * gl.qty) as dr, gl.description," _
        & " glt.gltaxglaccuuid, glt.gltaxcodeuuid, glt.gltaxtype,coalesce(glt.gltaxamount, 0) as gltaxamount, coalesce(glt.gltaxvalue, 0) as gltaxvalue," _
        & " tg.glaccuuid As taxgl, tg.accdesc As tax_accdesc, t.taxcodeuuid as taxcode, (gl.dr +  glt.gltaxvalue) as total, t.taxcodeuuid" _
        & " From generalledger gl" _
        & " Left Join generalledger_taxdtl glt On glt.glrefuuid = gl.gluuid" _
        & " Left Join inventoryitem i On i.itemuuid = gl.itemuuid" _
        & " Left Join glacc g On g.glaccuuid = gl.glaccuuid" _
        & " Left Join glacc tg On tg.glaccuuid = glt.gltaxglaccuuid" _
        & " Left Join taxcode t On t.taxcodeuuid = glt.gltaxcodeuuid" _
        & " where gl.refuuid = '" & Replace(billuuid, "'", "''") & "' and gl.glaccuuid != '" & Replace(vbill_glaccuuid, "'", "''") & "'" _
        & " AND ( glt.gltaxglaccuuid is NULL or glt.gltaxglaccuuid != gl.glaccuuid) and (gl.offline != '3' or gl.offline is null);"
        ' This branch runs only when both values are empty, which is the case when no bill row was
        ' found. It replaces the statement with a fixed query that uses '1' as the reference and
        ' account instead of empty strings.
        If billuuid = "" And vbill_glaccuuid = "" Then
            sql = "Select gl.gluuid, gl.glaccuuid, g.GLacc, g.accdesc, gl.refuuid, gl.itemuuid, i.itemcode, i.itemdesc," _
            & "gl.qty, gl.uprice, gl.dr, gl.description," _
            & " glt.gltaxglaccuuid, glt.gltaxcodeuuid, glt.gltaxtype,glt.gltaxamount, glt.gltaxvalue," _
            & " tg.GLacc As taxgl, tg.accdesc As tax_accdesc, t.taxcode, gl.dr + glt.gltaxamount as total, t.taxcodeuuid" _
            & " From generalledger gl" _
            & " Left Join generalledger_taxdtl glt On glt.glrefuuid = gl.gluuid" _
            & " Left Join inventoryitem i On i.itemuuid = gl.itemuuid" _
            & " Left Join glacc g On g.glaccuuid = gl.glaccuuid" _
            & " Left Join glacc tg On tg.GLacc = glt.gltaxglaccuuid" _
            & " Left Join taxcode t On t.taxcodeuuid = glt.gltaxcodeuuid" _
            & " where gl.refuuid = '1' and gl.glaccuuid != '1'" _
            & " and ( glt.gltaxglaccuuid is NULL or glt.gltaxglaccuuid != gl.glaccuuid) and (gl.offline != '3' or gl.offline is null);"
        End If
        ' Whichever statement was chosen, it is passed through t_my_select before being returned.
        sql = t_my_select(sql)
        Return sql
    End Function
#End Region


End Class
