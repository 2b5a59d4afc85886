' Builds the SQL pieces for the contact list and hands them to fillContactToGV. search_contact
' turns the saved grid layout into a select list, then adds joins, filters and columns for each
' ticked option box. Shared settings supply the company, branch and current user. An empty
' customeruuid runs the load on a background thread behind a wait form. A given customeruuid runs
' it at once and returns the table.
Imports System.Web.HttpUtility
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.XtraEditors.Repository
Imports JalveRio.ixlaVel.Sale_Model
Imports ixlaVel.Search_Model

Partial Public Class frmContactList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The two transaction pickers bound the day range used when chkTransactionFromTo is ticked.
    ''' The From picker gives the start of its day and the To picker gives the end of its day.
    ''' </summary>
    Friend WithEvents dtpTransTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTransFr As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' The appointment pickers bound the window that each matching event must lie fully inside.
    ''' </summary>
    Friend WithEvents dtpAppointMentTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpAppointMentFr As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' When ticked, the five custom string columns come from customer_custom; when clear, they are
    ''' filled with empty strings.
    ''' </summary>
    Friend WithEvents chkShowCustomFields As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Text searched for anywhere inside a vehicle registration number, but only while
    ''' chkEnableVehicle is ticked.
    ''' </summary>
    Friend WithEvents txtRegNo As System.Windows.Forms.TextBox
    Friend WithEvents chkEnableVehicle As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' With an empty customeruuid the full list is loaded by fillContactToGV on another thread
    ''' and this function returns Nothing. With a customeruuid it returns that contact's row at
    ''' once.
    ''' </summary>
    Private Function search_contact(Optional ByVal customeruuid As String = "") As DataTable
        Dim select_clause As String
        Dim join_clause As String
        Dim where_clause As String
        Dim field_to_select As String
        Dim group_by As String
        ' The saved layout for the contact list grid is a comma-separated list of grid column
        ' names. Each name is "col" followed by a dfield key, as the default list below shows.
        Dim contact_sls As New clsLayoutSetting(SettingLoc)
        Dim savedColumn As String = contact_sls.loadSavedField(clsLayoutSetting.GridName.ContactList)
        Dim columnSelected As String = ""

        ' Age comes from whole months. Take the month boundaries between dob and today, subtract
        ' one, and integer-divide by 12 for years; the remainder gives the months. For example,
        ' 292 boundaries give 291, which is 24 years and 3 months, shown as "24 Year(s)
        ' 3Month(s)". A null dob gives a null age.
        columnSelected = "convert(NVARCHAR(50), (datediff(month, c.dob, getdate()) - 1) / 12) + ' Year(s) ' + convert(NVARCHAR(50), datediff(month, c.dob, getdate()) - 1 - ((datediff(month, c.dob, getdate()) - 1) / 12 * 12)) + 'Month(s)'"

        Dim rtable As DataTable
        ' Each pair maps a grid field key to its SQL select expression. List order sets the column
        ' order of the generated select.
        Dim dfield As New List(Of KeyValuePair(Of String, String))
        dfield.Add(New KeyValuePair(Of String, String)("comname", "c.comname"))
        dfield.Add(New KeyValuePair(Of String, String)("glacc", "coalesce(gl.glacc, '') as glacc"))
        dfield.Add(New KeyValuePair(Of String, String)("address", "(coalesce(c.add1, '') + ' ' + coalesce(c.add2, '') + ' ' + coalesce(c.add3, '') + ' ' + coalesce(c.add4, '')) AS address"))
        dfield.Add(New KeyValuePair(Of String, String)("postcode", "c.postcode"))
        dfield.Add(New KeyValuePair(Of String, String)("city", "c.city"))
        dfield.Add(New KeyValuePair(Of String, String)("state", "c.state"))
        dfield.Add(New KeyValuePair(Of String, String)("customeruuid", "c.customeruuid"))
        dfield.Add(New KeyValuePair(Of String, String)("category_desc", "COALESCE(m.category_desc, '') AS category_desc"))
        dfield.Add(New KeyValuePair(Of String, String)("custom_member_no", "c.custom_member_no"))
        dfield.Add(New KeyValuePair(Of String, String)("membership_category_uuid", "COALESCE(m.membership_category_uuid, '') AS membership_category_uuid"))
        ' The key mobileno is filled from the office_no column, so the grid field name and the
        ' table column differ.
        dfield.Add(New KeyValuePair(Of String, String)("mobileno", "c.office_no AS mobileno"))
        dfield.Add(New KeyValuePair(Of String, String)("office_no2", "c.office_no2"))
        dfield.Add(New KeyValuePair(Of String, String)("office_no3", "c.office_no3"))
        dfield.Add(New KeyValuePair(Of String, String)("fax_no", "c.fax_no"))
        dfield.Add(New KeyValuePair(Of String, String)("remark", "c.remark"))
        dfield.Add(New KeyValuePair(Of String, String)("member_status", "c.member_status"))
        dfield.Add(New KeyValuePair(Of String, String)("member_refno", "c.member_refno"))
        dfield.Add(New KeyValuePair(Of String, String)("startdate", "r.startdate"))
        dfield.Add(New KeyValuePair(Of String, String)("enddate", "r.enddate"))
        dfield.Add(New KeyValuePair(Of String, String)("job_position", "c.job_position"))
        dfield.Add(New KeyValuePair(Of String, String)("job_field", "c.job_field"))
        dfield.Add(New KeyValuePair(Of String, String)("job_company", "c.job_company"))
        dfield.Add(New KeyValuePair(Of String, String)("email", "c.email"))
        dfield.Add(New KeyValuePair(Of String, String)("salutation", "c.salutation"))
        dfield.Add(New KeyValuePair(Of String, String)("contact_person", "c.contact_person"))
        dfield.Add(New KeyValuePair(Of String, String)("ic", "c.ic"))
        dfield.Add(New KeyValuePair(Of String, String)("sex", "c.sex"))
        ' total_spent, aging and bal are constant placeholders here, so the query itself supplies
        ' no real figure for them.
        dfield.Add(New KeyValuePair(Of String, String)("total_spent", "'0' AS total_spent"))
        dfield.Add(New KeyValuePair(Of String, String)("dob", "CONVERT(NVARCHAR(50), c.dob, 106) AS dob"))
        dfield.Add(New KeyValuePair(Of String, String)("age", columnSelected & " AS age"))
        dfield.Add(New KeyValuePair(Of String, String)("credit_balance_decimal", "COALESCE(c.credit_balance_decimal, 0.00) AS credit_balance_decimal"))
        dfield.Add(New KeyValuePair(Of String, String)("fpcuuid", "CASE WHEN coalesce(fc.customeruuid, '') != '' THEN 'Yes' ELSE 'No' END AS fpcuuid"))
        dfield.Add(New KeyValuePair(Of String, String)("datecreation", "CONVERT(NVARCHAR(50), c.datecreation, 20) AS datecreation"))
        dfield.Add(New KeyValuePair(Of String, String)("alternate_email", "'' as alternate_email"))


        dfield.Add(New KeyValuePair(Of String, String)("country", "c.country"))
        dfield.Add(New KeyValuePair(Of String, String)("sourceuuid", "c.sourceuuid"))
        dfield.Add(New KeyValuePair(Of String, String)("add1", "c.add1"))
        dfield.Add(New KeyValuePair(Of String, String)("add2", "c.add2"))
        dfield.Add(New KeyValuePair(Of String, String)("add3", "c.add3"))
        dfield.Add(New KeyValuePair(Of String, String)("webadd", "webadd"))
        dfield.Add(New KeyValuePair(Of String, String)("member_date_elected", "CONVERT(NVARCHAR(50), member_date_elected, 106) AS member_date_elected"))
        ' This single key adds two columns, credit_limit and verbal. A missing credit limit comes
        ' back as -1.
        dfield.Add(New KeyValuePair(Of String, String)("verbal", "coalesce(cc.credit_limit, -1) as credit_limit, coalesce(ct.verbal, '') as verbal"))
        dfield.Add(New KeyValuePair(Of String, String)("customerbrn", "coalesce(customerbrn, '') as customerbrn"))
        dfield.Add(New KeyValuePair(Of String, String)("gstno", "coalesce(gstno, '') as gstno"))
        dfield.Add(New KeyValuePair(Of String, String)("status", "coalesce(c.[status], 'Active') as status"))
        dfield.Add(New KeyValuePair(Of String, String)("nationality", "coalesce(c.[nationality], '') as nationality"))
        dfield.Add(New KeyValuePair(Of String, String)("race", "coalesce(c.[race], '') as race"))
        dfield.Add(New KeyValuePair(Of String, String)("credit_balance_reset_frequency", "coalesce(c.[credit_balance_reset_frequency], '') as credit_balance_reset_frequency"))
        dfield.Add(New KeyValuePair(Of String, String)("credit_balance_reset_value", "coalesce(c.[credit_balance_reset_value], '') as credit_balance_reset_value"))
        dfield.Add(New KeyValuePair(Of String, String)("aging", "0 as aging"))
        dfield.Add(New KeyValuePair(Of String, String)("branch_name", "coalesce(cb.branch_name, '') as branch_name"))
        dfield.Add(New KeyValuePair(Of String, String)("bal", "0 as bal"))
        dfield.Add(New KeyValuePair(Of String, String)("uplineuuid", "coalesce(au.uplineuuid, '') as uplineuuid"))
        dfield.Add(New KeyValuePair(Of String, String)("referreruuid", "coalesce(au.refereruuid, '') as referreruuid"))
        dfield.Add(New KeyValuePair(Of String, String)("recommenderuuid", "coalesce(recommenderuuid, '') as recommenderuuid"))
        dfield.Add(New KeyValuePair(Of String, String)("sponsoruuid", "coalesce(sponsoruuid, '') as sponsoruuid"))
        dfield.Add(New KeyValuePair(Of String, String)("ibo", "coalesce(ibo, '') as ibo"))

        ' With no saved layout, a fixed default set of columns is shown.
        If savedColumn = "" Then
            savedColumn += "colcomname,colcategory_desc,colcustom_member_no,colmobileno,colenddate,coljob_company,colemail,coldob,colcredit_balance_decimal,colContactGroup,colcgm_stopdate,colcustomeruuid"

        End If
        ' The list is wrapped in commas and colcustomeruuid is appended, so the key column is
        ' always selected. The commas also let each lookup match a whole name only; ",colstate,"
        ' cannot match inside a longer column name. This guarantees select_clause is never empty,
        ' which the later blocks rely on when they start their additions with a comma.
        savedColumn = "," & savedColumn & ",colcustomeruuid" & ","

        select_clause = ""
        group_by = ""
        For Each kvpobj As KeyValuePair(Of String, String) In dfield
            ' A single-contact lookup selects every field whatever the layout says. For the list,
            ' fields not in the layout are skipped and their keys are collected in group_by as a
            ' comma list. That list is passed only to the background load; the single-contact call
            ' passes an empty string.
            If savedColumn.Contains(",col" & kvpobj.Key & ",") Or customeruuid <> "" Then
                If select_clause <> "" Then
                    select_clause += ", " & vbNewLine
                End If
                select_clause += kvpobj.Value
            Else
                If group_by <> "" Then group_by += ","
                group_by = group_by + kvpobj.Key
            End If
        Next

        ' Rows whose offline flag is 3 are left out, while a null flag counts as present. Every
        ' query is limited to the current company.
        where_clause = " where (c.offline!=3 or c.offline is null) and c.companyid=" & WELSALIX3x.companyid
        join_clause = ""

        ' The left join combined with qty > 0 keeps only contacts holding a locker quantity. A
        ' contact with several such rows appears once per row.
        If chkThingsLocker.Checked = True Then
            join_clause += " Left Join customer_locker cl On c.customeruuid = cl.customeruuid "
            where_clause += " AND (cl.qty > 0)"

        End If


        ' Dates are compared as style-20 text ("yyyy-mm-dd hh:mi:ss"). Text order matches time
        ' order in that fixed-width format, so the bounds run from the start of the From day to
        ' the last second of the To day.
        If chkTransactionFromTo.Checked = True Then
            where_clause += " AND c.customeruuid in (Select pos.customeruuid from pos where CONVERT(nvarchar(50),pos.transdate, 20) >='" & dtpTransFr.Value.ToString("yyyy-MM-dd 00:00:00") & "' AND CONVERT(nvarchar(50),pos.transdate, 20) <='" & dtpTransTo.Value.ToString("yyyy-MM-dd 23:59:59") & "') "

        End If
        ' An appointment counts only if it starts on or after the From day and ends by the end of
        ' the To day. Events that cross either edge are excluded.
        If chkAppointmentFr.Checked = True Then
            where_clause += " AND c.customeruuid in (Select ev.customeruuid From Events ev where ev.from_date >='" & dtpAppointMentFr.Value.ToString("yyyy-MM-dd 00:00:00") & "' and ev.to_date<='" & dtpAppointMentTo.Value.ToString("yyyy-MM-dd 23:59:59") & "')"
        End If

        ' Keeps contacts with at least one payment of type 1 or 7 whose amount exceeds what has
        ' been paid. A null paid amount counts as 0.00.
        If chkHaveOutStanding.Checked = True Then
            where_clause += " AND c.customeruuid in (Select pos.customeruuid From pos_payment posp Inner Join pos On posp.posuuid = pos.posuuid where posp.amount > COALESCE(posp.paidamount,0.00) and (posp.payment_type = 1 or posp.payment_type = 7))"
        End If
        ' The subquery limits contacts to those with a due date in range. The left join brings
        ' back each matching sale's due date and number, so one contact can appear on several
        ' rows. The service and warranty blocks below follow the same pattern.
        If chkPickupDate.Checked Then
            join_clause += " Left Join pos pck on c.customeruuid = pck.customeruuid and  (CONVERT(nvarchar(50),pck.duedate, 20) >='" & dtppickupfr.Value.ToString("yyyy-MM-dd HH:mm") & "' AND CONVERT(nvarchar(50),pck.duedate, 20) <='" & dtppickupto.Value.ToString("yyyy-MM-dd HH:mm") & "')"
            where_clause += " AND c.customeruuid in (Select pos.customeruuid from pos where" & " CONVERT(nvarchar(50),pos.duedate, 20) >='" & dtppickupfr.Value.ToString("yyyy-MM-dd HH:mm") & "' AND CONVERT(nvarchar(50),pos.duedate, 20) <='" & dtppickupto.Value.ToString("yyyy-MM-dd HH:mm") & "')"
            select_clause += " , pck.duedate, pck.transno as PickTransno "
        Else
            ' Each unticked option still adds its columns as empty strings. This keeps the
            ' result's column names the same whichever boxes are ticked.
            select_clause += " , '' as duedate, '' as PickTransno "
        End If

        If chkServiceDate.Checked = True Then
            join_clause += " Left Join pos psr on c.customeruuid = psr.customeruuid and  (CONVERT(nvarchar(50),psr.servicedate, 20) >='" & dtpservicefr.Value.ToString("yyyy-MM-dd HH:mm") & "' AND CONVERT(nvarchar(50),psr.servicedate, 20) <='" & dtpserviceto.Value.ToString("yyyy-MM-dd HH:mm") & "')"

            where_clause += " AND c.customeruuid in (Select pos.customeruuid from pos where" & " CONVERT(nvarchar(50),pos.servicedate, 20) >='" & dtpservicefr.Value.ToString("yyyy-MM-dd HH:mm") & "' AND CONVERT(nvarchar(50),pos.servicedate, 20) <='" & dtpserviceto.Value.ToString("yyyy-MM-dd HH:mm") & "')"

            select_clause += " , psr.servicedate, psr.transno as SerTransno "
        Else
            select_clause += " , '' as servicedate, '' as SerTransno "
        End If
        If chkWarrantyDate.Checked Then
            join_clause += " Left Join pos pwt on c.customeruuid = pwt.customeruuid and  (CONVERT(nvarchar(50),pwt.warrantydate, 20) >='" & dtpwarrantyfr.Value.ToString("yyyy-MM-dd HH:mm") & "' AND CONVERT(nvarchar(50),pwt.warrantydate, 20) <='" & dtpwarrantyto.Value.ToString("yyyy-MM-dd HH:mm") & "')"

            where_clause += " AND c.customeruuid in (Select pos.customeruuid from pos where" & " CONVERT(nvarchar(50),pos.warrantydate, 20) >='" & dtpwarrantyfr.Value.ToString("yyyy-MM-dd HH:mm") & "' AND CONVERT(nvarchar(50),pos.warrantydate, 20) <='" & dtpwarrantyto.Value.ToString("yyyy-MM-dd HH:mm") & "')"

            select_clause += " , pwt.warrantydate, pwt.transno as WarTransno "
        Else
            select_clause += " , '' as warrantydate, '' as WarTransno "
        End If
        ' The relation filter needs both the relation name and the contact number. Single quotes
        ' are doubled so the text stays inside its SQL string literal.
        If cboRelation.Text <> "" And txtRelationContactNo.Text <> "" Then
            where_clause += " and c.customeruuid IN (select cf.customer_uuid FROM customer_family cf LEFT JOIN customer_family_relation r ON cf.relation_uuid = r.relation_uuid where r.relation_name = '" & cboRelation.Text.Replace("'", "''") & "' and cf.family_contactno = '" & txtRelationContactNo.Text.Replace("'", "''") & "')"
        End If
        field_to_select = ""
        ' field_to_select is set only here, carrying the relation columns as a separate argument
        ' for fillContactToGV. With relations hidden, it stays empty.
        If chkShowRelation.Checked = True Then
            join_clause = join_clause + " LEFT JOIN customer_family cf ON (c.customeruuid = cf.customer_parentuuid AND cf.offline <> 3 and cf.customer_uuid <> '') " & _
                                        " LEFT JOIN customer_family_relation cfr on cf.relation_uuid = cfr.relation_uuid " & _
                                        " LEFT JOIN customer ccc on cf.customer_uuid = ccc.customeruuid "
            field_to_select = ",cf.relation_uuid, cfr.relation_name, ccc.comname as relation_contact_name "
            select_clause += ", cf.relation_uuid, cfr.relation_name, ccc.comname as relation_contact_name "
        Else
            select_clause += " , '' as relation_uuid, '' as relation_name, '' as relation_contact_name "
        End If

        If chkDisplayVoucher.Checked = True Then
            join_clause = join_clause + " left join customer_voucher cv on cv.customeruuid = c.customeruuid "
            ' Val reads the leading number of each box, and an empty box gives 0. A voucher
            ' matches when either its start or its end number falls in the range. Because the
            ' condition sits in the where clause, contacts without vouchers drop out.
            where_clause += " and ((cv.cvoucher_from >= '" & Val(txtVoucherNoStart.Text) & "' and cv.cvoucher_from <= '" & Val(txtVoucherNoEnd.Text) & "') or " & _
                            "(cv.cvoucher_to >= '" & Val(txtVoucherNoStart.Text) & "' and cv.cvoucher_to <= '" & Val(txtVoucherNoEnd.Text) & "')) "
            select_clause += " , cv.cvoucher_from, cv.cvoucher_to "
        Else
            select_clause += " , '' as cvoucher_from, '' as cvoucher_to "
        End If

        If chkShowCustomFields.Checked = True Then
            join_clause += " left join customer_custom custom on custom.customeruuid = c.customeruuid "
            select_clause += " , custom.string1, custom.string2, custom.string3, custom.string4, custom.string5 "
        Else
            select_clause += " , '' as string1, '' as string2, '' as string3, '' as string4, '' as string5 "
        End If

        ' Each linked vehicle yields its own row. The registration text, when given, filters by
        ' substring with quotes doubled.
        If chkEnableVehicle.Checked = True Then
            join_clause += " left join vehicle v on v.customeruuid = c.customeruuid "
            If txtRegNo.Text <> "" Then where_clause += " and v.regno like '%" & txtRegNo.Text.Replace("'", "''") & "%' "
            select_clause += " , v.regno, v.model "
        Else
            select_clause += " , '' as regno, '' as model "
        End If

        ' Group links flagged offline '3' are ignored. A contact in several groups appears once
        ' per group.
        If chkContactListShowGroup.Checked = True Then
            join_clause += "left join customer_group_matrix cgm on cgm.customeruuid = c.customeruuid and (cgm.offline is null or cgm.offline != '3') left join customer_group cg on cg.groupuuid = cgm.groupuuid "
            select_clause += " , coalesce(cg.groupname, '') as ContactGroup, CONVERT(NVARCHAR(50), cgm.stopdate, 106) AS cgm_stopdate, cg.recurrencefee "
        Else
            select_clause += " , '' as ContactGroup, '' as cgm_stopdate, '' as recurrencefee  "
        End If

        ' Only assignments with a non-empty admin id are joined, so caa.usercode is empty for
        ' unassigned contacts.
        If chkContactListShowAssign.Checked = True Then
            join_clause += "left join contact_assignto ca on ca.customeruuid = c.customeruuid and (ca.offline is null or ca.offline != '3') and (ca.adminuuid != '' and ca.adminuuid is not null) left join admin caa on caa.adminuuid = ca.adminuuid "
            select_clause += " , coalesce(caa.usercode, '') as assigned_to "
        Else
            select_clause += " , '' as assigned_to "
        End If

        ' With this setting on, contacts with no branch stay visible alongside those of the
        ' current branch.
        If WELSALIXAdmin3x.varDisplayCurrentBranchCust = True Then where_clause += " and (c.branchuuid is null or c.branchuuid = '' or c.branchuuid = '" & WELSALIX3x.currentBranchUUID & "') "

        'Only Display data which assign to user who login if user's usertype is not admin
        Dim adType As String = WELSALIX3x.getUserTypeFromAdminID(WELSALIX3x.currentAdminID)
        ' Users whose type is not exactly "ADMIN" see only contacts assigned to them through a
        ' live contact_assignto row.
        If adType <> "ADMIN" Then
            where_clause += " and c.customeruuid in (Select ca.customeruuid From contact_assignto ca where ca.adminuuid='" & WELSALIX3x.currentAdminUUID & "' and (ca.offline is null or ca.offline != '3')) "
        End If

        ' The wait form is shown and tLoadingContactList is enabled before the thread starts, so
        ' both are in place before loading begins. The lambda captures the finished clause
        ' strings, and nothing here waits for the thread.
        If customeruuid = "" Then
            SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
            tLoadingContactList.Enabled = True

            Dim thrd1 As New Threading.Thread(Sub() fillContactToGV(field_to_select, join_clause, where_clause, select_clause, group_by, ""))
            thrd1.Start()
        Else
            ' The single-contact path runs on the calling thread with no wait form. It passes an
            ' empty group_by because every field was selected above.
            rtable = fillContactToGV(field_to_select, join_clause, where_clause, select_clause, "", customeruuid)
            Return rtable
        End If
    End Function
End Class
