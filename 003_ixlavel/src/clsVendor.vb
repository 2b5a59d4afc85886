' Reads and writes vendor records for the current company through SqlClient commands and adapters
' taken from db, using the company id, current user, branch and configuration values held by
' welsalix3x. A vendor spans three tables linked by vendor_uuid: vendor, vendor_contacts and
' vendor_order_contacts. save and update write all three, and getVendor, getVendorContact and
' getVendorOrderContact read each one back into its own structure. Every row carries an offline
' flag: inserts write '1', updates write '2', and '3' marks a row that the queries here skip as
' deleted. saveGlAcc creates a GL account from the PL_* configuration keys and returns its
' glaccuuid, which is the kind of value save and update store in the vendor's glaccuuid column.
' Each method opens and closes its own connection rather than sharing one.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class clsVendor
    ''' <summary>
    ''' Source of companyid, currentAdminID, currentAdminUUID, currentBranchUUID and getConfigPara;
    ''' it is set once by the constructor.
    ''' </summary>
    Private welsalix3x As WelsalixOnline
    ''' <summary>
    ''' Supplies a fresh SqlCommand (getCmd) or SqlDataAdapter (getAdp) for each operation; every
    ''' method opens and closes the connection it receives.
    ''' </summary>
    Private db As dbComm

    ''' <summary>
    ''' A Nothing value becomes "", so the parameters built here are always strings and never
    ''' DBNull. Fields left unset in a structure are therefore stored as empty strings rather than
    ''' NULL.
    ''' </summary>
    Private Sub addParam(ByVal cmd As SqlCommand, ByVal name As String, ByVal value As String)
        cmd.Parameters.AddWithValue(name, If(value, ""))
    End Sub

#Region "Select"
    'strWhereQ like "and blaba=id"
    ' The address is the synced vendor's payadd, else the street address of its contact (a vendor saved here
    ' keeps its address in vendor_contacts only).
    Public Function selectVendor(ByVal whereq As String) As String
        ' The whereq text is appended directly after the company filter, so it must begin with
        ' "and" (for example " and v.vendorcode like 'A%'") and must not contain a group by or
        ' order by clause.
        Dim sql As String = ""
        ' The joins to contacts, terms, GL accounts and items can give several rows per vendor;
        ' grouping by vendor_uuid and vendorcode with max() on every other column folds them back
        ' to one row per vendor. payadd takes the vendor's own payadd unless it is empty, then
        ' falls back to the contact street address, then to "". A terminateddate that is null or
        ' at the 1900 sentinel fails the check against 2010-01-01 and is shown as "". A real date
        ' is shown in style 20 form, yyyy-mm-dd hh:mi:ss.
        sql = "Select  v.vendor_uuid, " & _
              "max(glacc.GLacc) as GLacc, " & _
              "v.vendorcode, " & _
              " coalesce(max(v.payfname),'') as payfname, " & _
              "max(c.pay_contactname) as pay_contactname, " & _
              "coalesce(nullif(max(v.payadd),''), max(c.street_add), '') as payadd, " & _
              "max(c.mobile_no) as mobile_no, " & _
              "max(c.phone_no) as phone_no, " & _
              "max(c.fax) as fax, " & _
              "max(c.email) as email, " & _
              "coalesce(max(vt.verbal), '') as verbal, " & _
              "CASE WHEN max(v.approved) = '1' THEN 'Yes' WHEN max(v.approved) = '0' THEN 'No' ELSE '' END AS approved, " & _
              " CASE WHEN coalesce(max(v.terminateddate), '1900-01-01 00:00:00') > '2010-01-01 00:00:00' THEN convert(NVARCHAR(50), max(v.terminateddate), 20) ELSE '' END AS terminateddate, " & _
              "max(c.pay_salutation) as pay_salutation, " & _
              " max(v.paycity) as paycity, max(v.paystate) as paystate, max(v.paypostcode) as paypostcode, max(v.paycountry) as paycountry, max(v.paywebadd) as paywebadd, " & _
              "max(taxid) as taxid, max(brn) as brn " & _
              "From vendor v " & _
              "Left Join vendorterms vt " & _
              "On vt.termuuid = v.vendortermsuuid " & _
              "Left Join vendor_contacts c " & _
              "On v.vendor_uuid = c.vendor_uuid " & _
              "Left Join glacc " & _
              "On v.glaccuuid = glacc.glaccuuid " & _
              "Left Join vendor_item " & _
              "On v.vendor_uuid = vendor_item.vendoruuid " & _
              " and (vendor_item.offline <> '3' or vendor_item.offline is null)" & _
              "LEFT Join inventoryitem " & _
              "On vendor_item.itemuuid = inventoryitem.itemuuid " & _
              " where v.companyid=" & _
              welsalix3x.companyid & whereq & " and (v.offline <> '3' or v.offline is null) group by v.vendor_uuid, v.vendorcode order by v.vendorcode;"
        ' The finished statement passes through tsql_mysql.t_my_select, and that result, not the
        ' raw text, is returned for the caller to run.
        sql = tsql_mysql.t_my_select(sql)
        Return sql
    End Function
#End Region

#Region "Populate"
    ''' <summary>
    ''' Binds the whole country table to cbo, shown by name and keyed by country_id. It then selects
    ''' either the given stored id or, when the value is empty, the company's own country.
    ''' </summary>
    Public Sub populateCountryCbo(ByVal cbo As ComboBox, ByVal value As String)
        Dim sql As String = ""
        sql = "select country_id, country_name from country order by country_name"
        Dim adp As SqlDataAdapter = db.getAdp(sql)
        Dim dt As New DataTable
        adp.Fill(dt)
        cbo.DataSource = dt
        cbo.DisplayMember = "country_name"
        cbo.ValueMember = "country_id"
        ' Setting SelectedValue only works after DataSource, DisplayMember and ValueMember are
        ' set, because the combo looks the value up in the bound ValueMember column.
        If value <> "" Then
            ' The stored country is the id as text and the list's country_id a number: Mono's list control
            ' matches a value of the same type only (.NET's DataView converts it), so the id is passed as a number.
            cbo.SelectedValue = CInt(Val(value))
        Else
            'SET DEFAULT BY COMPANY COUNTRY
            Dim cmd As SqlCommand = db.getCmd
            ' The default country is read only when no value was given. It is the company's
            ' companycountry, and the join to country keeps it only if that id exists in the
            ' country table.
            cmd.Connection.Open()
            sql = "Select country_id from companyinfo c, country ctr where c.companycountry = ctr.country_id and companyid = @companyid"
            cmd.CommandText = sql
            addParam(cmd, "@companyid", welsalix3x.companyid)
            Dim countryid As Object = cmd.ExecuteScalar
            ' ExecuteScalar returns Nothing when the company has no matching country. In that case
            ' the combo keeps whatever selection binding gave it.
            If countryid IsNot Nothing Then
                cbo.SelectedValue = cmd.ExecuteScalar
            End If
            cmd.Connection.Close()
        End If
    End Sub
#End Region

#Region "INSERT"

    ''' <summary>
    ''' Builds the account code from PL_PRE and PL_CODE, inserts it into glacc unless that code
    ''' already exists for the company, then writes the next code back to PL_CODE. For example, with
    ''' PL_PRE "PL" and PL_CODE "0041", account "PL0041" is created. The returned uuid is generated
    ''' before the existence check, so it is returned whether or not a row was inserted.
    ''' </summary>
    Public Function saveGlAcc(ByVal vendorCode As String, ByVal parentAccCode As String) As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()

        Dim glacc_code As String = welsalix3x.getConfigPara("PL_CODE")
        Dim glacc_pre As String = welsalix3x.getConfigPara("PL_PRE")
        Dim acc_type As String = welsalix3x.getConfigPara("PL_TYPE")
        Dim acc_freeze As String = welsalix3x.getConfigPara("PL_FREEZE")
        Dim parent_code As String = welsalix3x.getConfigPara("PL_PARENT")
        Dim convert_status As Integer = 0
        ' PL_FREEZE set to "on" keeps PL_CODE where it is, so the step is 0. Any other value,
        ' including "", gives a step of 1.
        If acc_freeze <> "on" Then
            convert_status = 1
        Else
            convert_status = 0
        End If

        Dim sql As String = ""
        sql = "SELECT count(*) FROM glacc WHERE companyid = @companyid AND GLacc = @glacc;"
        cmd.CommandText = sql
        addParam(cmd, "@companyid", welsalix3x.companyid)
        addParam(cmd, "@glacc", glacc_pre & glacc_code)
        ' The count covers this company's glacc rows only, so the same code may exist under
        ' another companyid.
        Dim count As Integer = cmd.ExecuteScalar
        Dim glaccuuid As String = System.Guid.NewGuid.ToString
        ' The new account's description is the vendor code, its ledgerfor is fixed to 'PL', and
        ' its type and parent come from PL_TYPE and PL_PARENT.
        If count < 1 Then
            sql = "INSERT INTO glacc (glaccuuid,companyid,GLacc,accdesc,acctypeid,ledgerfor,parent_code,insertby,offline) values (@glaccuuid,@companyid,@glacc,@accdesc,@acctypeid,'PL',@parent_code,@insertby,'1');"
            cmd.CommandText = sql
            ' Parameters are cleared because the insert reuses names from the count query and
            ' needs its own full set.
            cmd.Parameters.Clear()
            addParam(cmd, "@glaccuuid", glaccuuid)
            addParam(cmd, "@companyid", welsalix3x.companyid)
            addParam(cmd, "@glacc", glacc_pre & glacc_code)
            addParam(cmd, "@accdesc", vendorCode)
            addParam(cmd, "@acctypeid", acc_type)
            addParam(cmd, "@parent_code", parent_code)
            addParam(cmd, "@insertby", welsalix3x.currentAdminID)
            cmd.ExecuteNonQuery()
        Else
            WelsalixOnline.clsTopMostMessageBox.Show("", "Account code existed, please update next account code number manually and update vendor.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        'update glacc in config
        Dim newAccCode As Integer = Val(glacc_code) + convert_status
        Dim glacc As String = newAccCode.ToString.PadLeft(glacc_code.Length, "0")

        ' This update runs even when the insert was skipped because the code already existed, so
        ' PL_CODE still advances by the step.
        sql = "UPDATE configuration SET configuration_value = @value, offline = '2' WHERE companyid = @companyid AND configuration_key = 'PL_CODE'"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        addParam(cmd, "@value", glacc)
        addParam(cmd, "@companyid", welsalix3x.companyid)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        Return glaccuuid

    End Function

    ''' <summary>
    ''' Holds one vendor row as save and update write it and getVendor reads it. approved,
    ''' noreturnaccepted and terminated map to '1' or '0' text columns. terms holds a vendorterms
    ''' termuuid, and glaccuuid holds a glacc uuid.
    ''' </summary>
    Public Structure vendor
        Dim vendorCode As String
        Dim salutation As String
        Dim personInCharge As String
        Dim approved As Boolean
        Dim terms As String
        Dim glaccuuid As String
        Dim noreturnaccepted As Boolean
        Dim lead As String
        Dim vendoruuid As String
        Dim ApproveReason As String
        Dim remark As String
        Dim taxID As String
        Dim terminateReason As String
        Dim terminated As Boolean
        Dim parentAccCode As String
        Dim brn As String
        ''' <summary>
        ''' Written and read as a date only, yyyy-MM-dd. getVendor fills it from a 1900-01-01
        ''' sentinel when the column is null.
        ''' </summary>
        Dim dategststatusverified As DateTime
    End Structure

    ''' <summary>
    ''' Holds one vendor_contacts row. vendorCode goes to pay_compname, personInCharge to
    ''' pay_contactname, and vcuuid carries the row's vduuid when read back.
    ''' </summary>
    Public Structure vendorContact
        Dim phone As String
        Dim fax As String
        Dim email As String
        Dim mobile As String
        Dim address1 As String
        Dim address2 As String
        Dim address3 As String
        Dim city As String
        Dim state As String
        Dim postcode As String
        Dim country As String
        Dim vendoruuid As String
        Dim web As String
        Dim vendorCode As String
        Dim salutation As String
        Dim personInCharge As String
        Dim vcuuid As String
    End Structure

    ''' <summary>
    ''' Holds one vendor_order_contacts row. orderCompanyName and orderName go to order_compname and
    ''' order_contactname, and vocuuid carries the row's vdouuid when read back.
    ''' </summary>
    Public Structure vendorOrderContact
        Dim vendoruuid As String
        Dim orderPhone As String
        Dim orderFax As String
        Dim orderEmail As String
        Dim orderMobile As String
        Dim orderAddress1 As String
        Dim orderAddress2 As String
        Dim orderAddress3 As String
        Dim orderCity As String
        Dim orderState As String
        Dim orderPostcode As String
        Dim orderCountry As String
        Dim orderWeb As String
        Dim orderCompanyName As String
        Dim orderName As String
        Dim vocuuid As String
    End Structure

    ''' <summary>
    ''' Inserts a new vendor under a freshly generated vendor_uuid, then adds its contact and
    ''' order-contact rows, and returns that uuid. Each of the three inserts runs on its own
    ''' command, so a failure in a later insert leaves the earlier rows in place.
    ''' </summary>
    Public Function save(ByVal v As vendor, ByVal vc As vendorContact, ByVal voc As vendorOrderContact) As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()

        Dim app_value As Integer = 0
        If v.approved = True Then app_value = 1

        Dim nonaccept As Integer = 0
        If v.noreturnaccepted = True Then nonaccept = 1

        Dim sql As String = ""

        Dim vendoruuid As String = System.Guid.NewGuid.ToString
        ' paycomname receives the same @vendorcode value as vendorcode. Payment type, bank
        ' account, paynon, shipping method, bill description and customer account start as fixed
        ' empty or zero values. branchuuid is the current branch.
        sql = "INSERT INTO vendor(companyid,vendorcode,paycomname,paysalutation,payfname,paymenttype,bankacc,approved,insertby,vendortermsuuid,glaccuuid,paynon,noreturnaccepted,leadtime,defaultshippingmethod,defaultbilldesc,customeracc,vendor_uuid,reason_approved,vendor_desc,taxid,terminatereason,adminuuid,datecreation,insertdate,brn,dategststatusverified,branchuuid,offline) values(@companyid,@vendorcode,@vendorcode,@paysalutation,@payfname,'','',@approved,@insertby,@vendortermsuuid,@glaccuuid,'0',@noreturnaccepted,@leadtime,'0','','',@vendor_uuid,@reason_approved,@vendor_desc,@taxid,@terminatereason,@adminuuid,@datecreation,@insertdate,@brn,@dategststatusverified,@branchuuid,'1');"
        cmd.CommandText = sql
        addParam(cmd, "@companyid", welsalix3x.companyid)
        addParam(cmd, "@vendorcode", v.vendorCode)
        addParam(cmd, "@paysalutation", v.salutation)
        addParam(cmd, "@payfname", v.personInCharge)
        addParam(cmd, "@approved", CStr(app_value))
        addParam(cmd, "@insertby", welsalix3x.currentAdminID)
        addParam(cmd, "@vendortermsuuid", v.terms)
        addParam(cmd, "@glaccuuid", v.glaccuuid)
        addParam(cmd, "@noreturnaccepted", CStr(nonaccept))
        addParam(cmd, "@leadtime", v.lead)
        addParam(cmd, "@vendor_uuid", vendoruuid)
        addParam(cmd, "@reason_approved", v.ApproveReason)
        addParam(cmd, "@vendor_desc", v.remark)
        addParam(cmd, "@taxid", v.taxID)
        addParam(cmd, "@terminatereason", v.terminateReason)
        addParam(cmd, "@adminuuid", welsalix3x.currentAdminUUID)
        ' datecreation and insertdate are read from the clock separately, so they can differ by a
        ' tick across a second boundary.
        addParam(cmd, "@datecreation", System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        addParam(cmd, "@insertdate", System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        addParam(cmd, "@brn", v.brn)
        ' An unset dategststatusverified is DateTime.MinValue and is sent as "0001-01-01".
        addParam(cmd, "@dategststatusverified", v.dategststatusverified.ToString("yyyy-MM-dd"))
        addParam(cmd, "@branchuuid", welsalix3x.currentBranchUUID)
        cmd.ExecuteNonQuery()
        'contact
        saveVC(vendoruuid, vc)
        saveVOC(vendoruuid, voc)


        cmd.Connection.Close()
        Return vendoruuid

    End Function

    ''' <summary>
    ''' Inserts one vendor_contacts row on its own command and connection, with a new vduuid and
    ''' branch '0'. save calls it for a new vendor, and update calls it when no contact row exists
    ''' yet.
    ''' </summary>
    Private Sub saveVC(ByVal vendoruuid As String, ByVal vc As vendorContact)
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim sql As String = ""
        sql = "INSERT INTO vendor_contacts(branch,phone_no,fax,email,mobile_no,street_add,street_add2,street_add3,city,state,postcode,country,vendor_uuid,web_address,pay_compname,pay_salutation,pay_contactname,companyid,vduuid,offline) values ('0',@phone_no,@fax,@email,@mobile_no,@street_add,@street_add2,@street_add3,@city,@state,@postcode,@country,@vendor_uuid,@web_address,@pay_compname,@pay_salutation,@pay_contactname,@companyid,@vduuid,'1');"
        cmd.CommandText = sql
        addParam(cmd, "@phone_no", vc.phone)
        addParam(cmd, "@fax", vc.fax)
        addParam(cmd, "@email", vc.email)
        addParam(cmd, "@mobile_no", vc.mobile)
        addParam(cmd, "@street_add", vc.address1)
        addParam(cmd, "@street_add2", vc.address2)
        addParam(cmd, "@street_add3", vc.address3)
        addParam(cmd, "@city", vc.city)
        addParam(cmd, "@state", vc.state)
        addParam(cmd, "@postcode", vc.postcode)
        addParam(cmd, "@country", vc.country)
        addParam(cmd, "@vendor_uuid", vendoruuid)
        addParam(cmd, "@web_address", vc.web)
        addParam(cmd, "@pay_compname", vc.vendorCode)
        addParam(cmd, "@pay_salutation", vc.salutation)
        addParam(cmd, "@pay_contactname", vc.personInCharge)
        addParam(cmd, "@companyid", welsalix3x.companyid)
        addParam(cmd, "@vduuid", System.Guid.NewGuid.ToString)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Inserts one vendor_order_contacts row with a new vdouuid and branch '0'. Like saveVC it uses
    ''' its own command, and save and update both call it.
    ''' </summary>
    Private Sub saveVOC(ByVal vendoruuid As String, ByVal voc As vendorOrderContact)
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()

        Dim sql As String = ""
        sql = "INSERT INTO vendor_order_contacts(vendor_uuid,branch,phone_no,fax,email,mobile_no,street_add,street_add2,street_add3,city,state,postcode,country,web_address,order_compname,order_contactname,companyid,vdouuid,offline) VALUES(@vendor_uuid,'0',@phone_no,@fax,@email,@mobile_no,@street_add,@street_add2,@street_add3,@city,@state,@postcode,@country,@web_address,@order_compname,@order_contactname,@companyid,@vdouuid,'1');"
        cmd.CommandText = sql
        addParam(cmd, "@vendor_uuid", vendoruuid)
        addParam(cmd, "@phone_no", voc.orderPhone)
        addParam(cmd, "@fax", voc.orderFax)
        addParam(cmd, "@email", voc.orderEmail)
        addParam(cmd, "@mobile_no", voc.orderMobile)
        addParam(cmd, "@street_add", voc.orderAddress1)
        addParam(cmd, "@street_add2", voc.orderAddress2)
        addParam(cmd, "@street_add3", voc.orderAddress3)
        addParam(cmd, "@city", voc.orderCity)
        addParam(cmd, "@state", voc.orderState)
        addParam(cmd, "@postcode", voc.orderPostcode)
        addParam(cmd, "@country", voc.orderCountry)
        addParam(cmd, "@web_address", voc.orderWeb)
        addParam(cmd, "@order_compname", voc.orderCompanyName)
        addParam(cmd, "@order_contactname", voc.orderName)
        addParam(cmd, "@companyid", welsalix3x.companyid)
        addParam(cmd, "@vdouuid", System.Guid.NewGuid.ToString)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Adds a vendorterms row with only verbal and disday taken from the caller; termid,
    ''' dispercent, disdaymonth and netdueday are fixed at '0'. It returns the new termuuid, or ""
    ''' if the insert throws.
    ''' </summary>
    Public Function saveVendorTerm(ByVal verbal As String, ByVal disday As String) As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()

        Dim termuuid As String = System.Guid.NewGuid.ToString
        Dim sql As String = ""
        sql = "insert into vendorterms(termid, termuuid, companyid, verbal, dispercent, disday, disdaymonth, netdueday, datecreation, insertby, offline) values('0', @termuuid, @companyid, @verbal, '0', @disday, '0', '0', @datecreation, @insertby, '1');"
        cmd.CommandText = sql
        addParam(cmd, "@termuuid", termuuid)
        addParam(cmd, "@companyid", welsalix3x.companyid)
        addParam(cmd, "@verbal", verbal)
        addParam(cmd, "@disday", disday)
        addParam(cmd, "@datecreation", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        addParam(cmd, "@insertby", welsalix3x.currentAdminID)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            termuuid = ""
        End Try

        Return termuuid
    End Function

    ''' <summary>
    ''' Rewrites verbal and disday of an existing term and flags it offline '2'. It returns the
    ''' given termuuid on success and "" when the update throws. A termuuid that matches no row
    ''' still returns unchanged.
    ''' </summary>
    Public Function updateVendorTerm(ByVal termuuid As String, ByVal verbal As String, ByVal disday As String) As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()

        Dim sql As String = ""
        sql = "update vendorterms set verbal = @verbal, disday = @disday, dateupdate = @dateupdate, updateby = @updateby, offline = '2' where termuuid = @termuuid;"
        cmd.CommandText = sql
        addParam(cmd, "@verbal", verbal)
        addParam(cmd, "@disday", disday)
        addParam(cmd, "@dateupdate", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        addParam(cmd, "@updateby", welsalix3x.currentAdminID)
        addParam(cmd, "@termuuid", termuuid)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            termuuid = ""
        End Try
        Return termuuid
    End Function

    ''' <summary>
    ''' Soft-deletes a term by setting offline to '3', but only when no live vendor (offline not
    ''' '3') still points at it. It returns "" when the term is in use and the termuuid otherwise.
    ''' </summary>
    Public Function deleteVendorTerm(ByVal termuuid As String) As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim sql As String = ""
        sql = "select count(*) from vendor where vendortermsuuid = @termuuid and (offline != '3' or offline is null);"
        cmd.CommandText = sql
        addParam(cmd, "@termuuid", termuuid)

        Dim total As Integer = cmd.ExecuteScalar
        If total > 0 Then
            termuuid = ""
        Else
            sql = "update vendorterms set offline = '3' where termuuid = @termuuid;"
            cmd.CommandText = sql
            ' The update reuses the @termuuid parameter already added for the count query, which
            ' is why the parameters are not cleared in between.
            cmd.ExecuteNonQuery()
        End If
        Return termuuid
    End Function
#End Region

#Region "Update"
    ''' <summary>
    ''' Overwrites the vendor row, then updates or inserts its contact and order-contact rows
    ''' depending on whether one already exists. It returns the vendoruuid it was given.
    ''' </summary>
    Public Function update(ByVal vendoruuid As String, ByVal v As vendor, ByVal vc As vendorContact, ByVal voc As vendorOrderContact) As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()

        Dim app_value As Integer = 0
        If v.approved = True Then app_value = 1


        Dim nonaccept As Integer = 0
        If v.noreturnaccepted = True Then nonaccept = 1

        Dim terminated As Integer = 0
        Dim terminatedby As String = ""
        ' A vendor that is not terminated gets an empty terminatebyuuid and the 1900 sentinel
        ' date. selectVendor and getVendor treat any date not after 2010-01-01 as not terminated,
        ' so clearing the flag here reads back as false. A terminated vendor is stamped with the
        ' current user and time on every update.
        Dim terminateddate As String = "1900-01-01 00:00:00"
        If v.terminated Then
            terminated = 1
            terminatedby = welsalix3x.currentAdminUUID
            terminateddate = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        Dim sql As String = ""
        sql = "update vendor set vendorcode = @vendorcode, paycomname = @vendorcode, paysalutation = @paysalutation, payfname = @payfname, approved = @approved, updateby = @updateby, updatebyuuid = @updatebyuuid, dateupdate = @dateupdate, vendortermsuuid = @vendortermsuuid, noreturnaccepted = @noreturnaccepted, leadtime = @leadtime, reason_approved = @reason_approved, vendor_desc = @vendor_desc, taxid = @taxid, terminatereason = @terminatereason, terminatebyuuid = @terminatebyuuid, terminateddate = @terminateddate, brn = @brn, dategststatusverified = @dategststatusverified, glaccuuid = @glaccuuid, offline = '2' where vendor_uuid = @vendor_uuid;"
        cmd.CommandText = sql
        addParam(cmd, "@vendorcode", v.vendorCode)
        addParam(cmd, "@paysalutation", v.salutation)
        addParam(cmd, "@payfname", v.personInCharge)
        addParam(cmd, "@approved", CStr(app_value))
        addParam(cmd, "@updateby", welsalix3x.currentAdminID)
        addParam(cmd, "@updatebyuuid", welsalix3x.currentAdminUUID)
        addParam(cmd, "@dateupdate", System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        addParam(cmd, "@vendortermsuuid", v.terms)
        addParam(cmd, "@noreturnaccepted", CStr(nonaccept))
        addParam(cmd, "@leadtime", v.lead)
        addParam(cmd, "@reason_approved", v.ApproveReason)
        addParam(cmd, "@vendor_desc", v.remark)
        addParam(cmd, "@taxid", v.taxID)
        addParam(cmd, "@terminatereason", v.terminateReason)
        addParam(cmd, "@terminatebyuuid", terminatedby)
        addParam(cmd, "@terminateddate", terminateddate)
        addParam(cmd, "@brn", v.brn)
        addParam(cmd, "@dategststatusverified", v.dategststatusverified.ToString("yyyy-MM-dd"))
        addParam(cmd, "@glaccuuid", v.glaccuuid)
        addParam(cmd, "@vendor_uuid", vendoruuid)
        cmd.ExecuteNonQuery()

        ' The existence check counts contact rows for this vendor; a failing count leaves 0, which
        ' leads to the insert branch.
        sql = "select count(vendor_uuid) from vendor_contacts where vendor_uuid = @vendor_uuid;"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        addParam(cmd, "@vendor_uuid", vendoruuid)
        Dim vccount As Integer = 0
        Try
            vccount = cmd.ExecuteScalar
        Catch ex As Exception
        End Try
        If vccount > 0 Then 'exist, update
            ' @vendor_uuid from the count query stays in the parameter list, and the where clause
            ' relies on it. Clearing the parameters before adding the new ones would leave that
            ' clause unbound.
            sql = "update vendor_contacts set phone_no = @phone_no, fax = @fax, email = @email, mobile_no = @mobile_no, street_add = @street_add, street_add2 = @street_add2, street_add3 = @street_add3, city = @city, state = @state, postcode = @postcode, country = @country, web_address = @web_address, pay_compname = @pay_compname, pay_salutation = @pay_salutation, pay_contactname = @pay_contactname, offline = '2' where vendor_uuid = @vendor_uuid;"
            cmd.CommandText = sql
            addParam(cmd, "@phone_no", vc.phone)
            addParam(cmd, "@fax", vc.fax)
            addParam(cmd, "@email", vc.email)
            addParam(cmd, "@mobile_no", vc.mobile)
            addParam(cmd, "@street_add", vc.address1)
            addParam(cmd, "@street_add2", vc.address2)
            addParam(cmd, "@street_add3", vc.address3)
            addParam(cmd, "@city", vc.city)
            addParam(cmd, "@state", vc.state)
            addParam(cmd, "@postcode", vc.postcode)
            addParam(cmd, "@country", vc.country)
            addParam(cmd, "@web_address", vc.web)
            addParam(cmd, "@pay_compname", vc.vendorCode)
            addParam(cmd, "@pay_salutation", vc.salutation)
            addParam(cmd, "@pay_contactname", vc.personInCharge)
            cmd.ExecuteNonQuery()
        Else 'insert
            ' saveVC opens its own command, while this command's connection stays open for the
            ' order-contact check that follows.
            saveVC(vendoruuid, vc)
        End If

        sql = "select count(vendor_uuid) from vendor_order_contacts where vendor_uuid = @vendor_uuid;"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        addParam(cmd, "@vendor_uuid", vendoruuid)
        Dim vocexist As Integer = 0
        Try
            vocexist = cmd.ExecuteScalar
        Catch ex As Exception
        End Try
        If vocexist > 0 Then 'exist, update
            ' As with the contact update, the @vendor_uuid parameter left over from the count
            ' query binds the where clause.
            sql = "update vendor_order_contacts set phone_no = @phone_no, fax = @fax, email = @email, mobile_no = @mobile_no, street_add = @street_add, street_add2 = @street_add2, street_add3 = @street_add3, city = @city, state = @state, postcode = @postcode, country = @country, web_address = @web_address, order_compname = @order_compname, order_contactname = @order_contactname, offline = '2' where vendor_uuid = @vendor_uuid;"
            cmd.CommandText = sql
            addParam(cmd, "@phone_no", voc.orderPhone)
            addParam(cmd, "@fax", voc.orderFax)
            addParam(cmd, "@email", voc.orderEmail)
            addParam(cmd, "@mobile_no", voc.orderMobile)
            addParam(cmd, "@street_add", voc.orderAddress1)
            addParam(cmd, "@street_add2", voc.orderAddress2)
            addParam(cmd, "@street_add3", voc.orderAddress3)
            addParam(cmd, "@city", voc.orderCity)
            addParam(cmd, "@state", voc.orderState)
            addParam(cmd, "@postcode", voc.orderPostcode)
            addParam(cmd, "@country", voc.orderCountry)
            addParam(cmd, "@web_address", voc.orderWeb)
            addParam(cmd, "@order_compname", voc.orderCompanyName)
            addParam(cmd, "@order_contactname", voc.orderName)
            cmd.ExecuteNonQuery()
        Else 'insert
            saveVOC(vendoruuid, voc)
        End If

        cmd.Connection.Close()
        Return vendoruuid
    End Function

#End Region

#Region "Query"

    ''' <summary>
    ''' ExecuteScalar returns the first column of the first acctype row whose acctypeid matches. It
    ''' returns "" if the query throws, and Nothing if no row matches.
    ''' </summary>
    Public Function getAccTypeCode(ByVal pl_type As String) As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()

        Dim sql As String = ""
        sql = "SELECT * FROM acctype WHERE acctypeid = @acctypeid;"
        cmd.CommandText = sql
        addParam(cmd, "@acctypeid", pl_type)
        Dim acctypecode As String = ""
        Try
            acctypecode = cmd.ExecuteScalar
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return acctypecode
    End Function

    ''' <summary>
    ''' With an empty glaccuuid it previews the code that saveGlAcc would create next, from the
    ''' current PL_* settings. For example, a type code "X", PL_PRE "PL" and PL_CODE "0042" give "X
    ''' - PL0042". Otherwise it reads the stored GLacc and prefixes the type code of the current
    ''' PL_TYPE.
    ''' </summary>
    Public Function getGLAcc(ByVal glaccuuid As String) As String
        Dim code As String = ""
        If glaccuuid = "" Then
            Dim glacc_code As String = welsalix3x.getConfigPara("PL_CODE")
            Dim glacc_pre As String = welsalix3x.getConfigPara("PL_PRE")
            Dim acc_type As String = welsalix3x.getConfigPara("PL_TYPE")
            Dim parent_code As String = welsalix3x.getConfigPara("PL_PARENT")

            Dim acc_type_code As String = getAccTypeCode(acc_type)
            Dim account_code As String = acc_type_code & " - " & glacc_pre & glacc_code
            code = account_code
        Else
            Dim cmd As SqlCommand = db.getCmd
            cmd.Connection.Open()

            Dim sql As String = ""
            sql = "select GLacc from glacc where glaccuuid = @glaccuuid;"
            cmd.CommandText = sql
            addParam(cmd, "@glaccuuid", glaccuuid)
            ' With no matching glacc row ExecuteScalar gives Nothing, which VB compares equal to
            ' "", so no prefix is added and Nothing is returned.
            code = cmd.ExecuteScalar
            If code <> "" Then
                Dim acc_type As String = welsalix3x.getConfigPara("PL_TYPE")
                Dim acc_type_code As String = getAccTypeCode(acc_type)
                code = acc_type_code & " - " & code
            End If
            cmd.Connection.Close()
        End If
        Return code
    End Function

    ''' <summary>
    ''' Returns the account's parent_code, with a null parent read as "", and returns "" without
    ''' querying when glaccuuid is empty.
    ''' </summary>
    Public Function getGLAccParent(ByVal glaccuuid As String) As String
        Dim code As String = ""
        If glaccuuid <> "" Then
            Dim cmd As SqlCommand = db.getCmd
            cmd.Connection.Open()

            Dim sql As String = ""
            sql = "select coalesce(parent_code, '') from glacc where glaccuuid = @glaccuuid;"
            cmd.CommandText = sql
            addParam(cmd, "@glaccuuid", glaccuuid)
            code = cmd.ExecuteScalar

            cmd.Connection.Close()
        End If
        Return code
    End Function

    ''' <summary>
    ''' Reads the vendor row into a vendor structure. When no row matches, every field keeps its
    ''' default, including a vendoruuid of Nothing.
    ''' </summary>
    Public Function getVendor(ByVal vendoruuid As String) As vendor
        Dim v As vendor = Nothing

        Dim sql As String = ""
        ' terminateddate and dategststatusverified are read as style 20 text with the 1900
        ' sentinel in place of null, so the extra columns terminateddate2 and
        ' dategststatusverified2 always hold a value.
        sql = "select *, convert(nvarchar(50), coalesce(terminateddate, '1900-01-01 00:00:00'), 20) as terminateddate2, convert(nvarchar(50), coalesce(dategststatusverified, '1900-01-01 00:00:00'), 20) as dategststatusverified2 from vendor where vendor_uuid = @vendor_uuid;"
        sql = tsql_mysql.t_my_select(sql)
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = db.getAdp(sql)
        addParam(adp.SelectCommand, "@vendor_uuid", vendoruuid)
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            v.vendoruuid = vendoruuid
            v.vendorCode = dt.Rows(0)("vendorcode")
            v.salutation = dt.Rows(0)("paysalutation")
            v.personInCharge = dt.Rows(0)("payfname")
            ' approved and noreturnaccepted are true only for the text '1'; any other value reads
            ' as false.
            v.approved = If(dt.Rows(0)("approved") = "1", True, False)
            v.terms = dt.Rows(0)("vendortermsuuid")
            v.glaccuuid = dt.Rows(0)("glaccuuid")
            v.noreturnaccepted = If(dt.Rows(0)("noreturnaccepted") = "1", True, False)
            v.lead = dt.Rows(0)("leadtime")
            v.ApproveReason = dt.Rows(0)("reason_approved")
            v.remark = dt.Rows(0)("vendor_desc")
            v.taxID = dt.Rows(0)("taxid")
            v.terminateReason = dt.Rows(0)("terminatereason")
            ' Style 20 text is fixed-width, so comparing it as text orders it like a date.
            ' "1900-01-01 00:00:00" is below "2010-01-01 00:00:00" and reads as not terminated.
            v.terminated = If(dt.Rows(0)("terminateddate2") > "2010-01-01 00:00:00", True, False)
            ' The style 20 text is converted back to a DateTime by the assignment, and a null
            ' column arrives as the 1900 sentinel.
            v.dategststatusverified = dt.Rows(0)("dategststatusverified2")

            v.brn = dt.Rows(0)("brn")
        End If
        Return v

    End Function

    ''' <summary>
    ''' Reads the vendor's contact row, using the first row if there are several. When there is
    ''' none, every string field is "" and only vendoruuid is set, so callers can bind the fields
    ''' without null checks.
    ''' </summary>
    Public Function getVendorContact(ByVal vendoruuid As String) As vendorContact
        Dim vc As vendorContact = Nothing

        Dim sql As String = ""
        sql = "select * from vendor_contacts where vendor_uuid = @vendor_uuid;"
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = db.getAdp(sql)
        addParam(adp.SelectCommand, "@vendor_uuid", vendoruuid)
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            vc.phone = dt.Rows(0)("phone_no")
            vc.fax = dt.Rows(0)("fax")
            vc.email = dt.Rows(0)("email")
            vc.mobile = dt.Rows(0)("mobile_no")
            vc.address1 = dt.Rows(0)("street_add")
            vc.address2 = dt.Rows(0)("street_add2")
            vc.address3 = dt.Rows(0)("street_add3")
            vc.city = dt.Rows(0)("city")
            vc.state = dt.Rows(0)("state")
            vc.postcode = dt.Rows(0)("postcode")
            vc.country = dt.Rows(0)("country")
            vc.vendoruuid = vendoruuid
            vc.web = dt.Rows(0)("web_address")
            vc.vendorCode = dt.Rows(0)("pay_compname")
            vc.salutation = dt.Rows(0)("pay_salutation")
            vc.personInCharge = dt.Rows(0)("pay_contactname")
            vc.vcuuid = dt.Rows(0)("vduuid")
        Else
            vc.phone = ""
            vc.fax = ""
            vc.email = ""
            vc.mobile = ""
            vc.address1 = ""
            vc.address2 = ""
            vc.address3 = ""
            vc.city = ""
            vc.state = ""
            vc.postcode = ""
            vc.country = ""
            vc.vendoruuid = vendoruuid
            vc.web = ""
            vc.vendorCode = ""
            vc.salutation = ""
            vc.personInCharge = ""
            vc.vcuuid = ""
        End If
        Return vc

    End Function

    ''' <summary>
    ''' Reads the vendor's order-contact row, using the first row if there are several. When there
    ''' is none it returns the same all-empty shape as getVendorContact, with vendoruuid set.
    ''' </summary>
    Public Function getVendorOrderContact(ByVal vendoruuid As String) As vendorOrderContact
        Dim voc As vendorOrderContact = Nothing

        Dim sql As String = ""
        sql = "select * from vendor_order_contacts where vendor_uuid = @vendor_uuid;"
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = db.getAdp(sql)
        addParam(adp.SelectCommand, "@vendor_uuid", vendoruuid)
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            voc.vendoruuid = vendoruuid
            voc.orderPhone = dt.Rows(0)("phone_no")
            voc.orderFax = dt.Rows(0)("fax")
            voc.orderEmail = dt.Rows(0)("email")
            voc.orderMobile = dt.Rows(0)("mobile_no")
            voc.orderAddress1 = dt.Rows(0)("street_add")
            voc.orderAddress2 = dt.Rows(0)("street_add2")
            voc.orderAddress3 = dt.Rows(0)("street_add3")
            voc.orderCity = dt.Rows(0)("city")
            voc.orderState = dt.Rows(0)("state")
            voc.orderPostcode = dt.Rows(0)("postcode")
            voc.orderCountry = dt.Rows(0)("country")
            voc.orderWeb = dt.Rows(0)("web_address")
            voc.orderCompanyName = dt.Rows(0)("order_compname")
            voc.orderName = dt.Rows(0)("order_contactname")
            voc.vocuuid = dt.Rows(0)("vdouuid")
        Else
            voc.vendoruuid = vendoruuid
            voc.orderPhone = ""
            voc.orderFax = ""
            voc.orderEmail = ""
            voc.orderMobile = ""
            voc.orderAddress1 = ""
            voc.orderAddress2 = ""
            voc.orderAddress3 = ""
            voc.orderCity = ""
            voc.orderState = ""
            voc.orderPostcode = ""
            voc.orderCountry = ""
            voc.orderWeb = ""
            voc.orderCompanyName = ""
            voc.orderName = ""
            voc.vocuuid = ""
        End If
        Return voc


    End Function

#End Region

    ''' <summary>
    ''' Binds every term not flagged offline '3' to cbo, shown by verbal and keyed by termuuid. The
    ''' list is not filtered by companyid.
    ''' </summary>
    Public Sub populateVendorTermsCbo(ByRef cbo As ComboBox, ByVal value As String)
        Dim sql As String = ""
        sql = "select termuuid, verbal from vendorterms where (offline != '3' or offline is null);"
        Dim adp As SqlDataAdapter = db.getAdp(sql)
        Dim dt As New DataTable
        adp.Fill(dt)
        cbo.DataSource = dt
        cbo.DisplayMember = "verbal"
        cbo.ValueMember = "termuuid"
        If value <> "" Then
            ' The stored country is the id as text and the list's country_id a number: Mono's list control
            ' matches a value of the same type only (.NET's DataView converts it), so the id is passed as a number.
            cbo.SelectedValue = CInt(Val(value))
        Else
            ' An index of -1 leaves the combo with no selection when no stored term is given.
            cbo.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Binds all glacc rows to cbo, keyed by glaccuuid and labelled "GLacc - accdesc". With SQL
    ''' Server's + operator, a null accdesc makes the label null.
    ''' </summary>
    Public Sub populateMainGLAccCbo(ByVal cbo As ComboBox, ByVal value As String)
        Dim sql As String = ""
        sql = "select glaccuuid, (GLacc + ' - ' + accdesc) as description from glacc;"
        Dim adp As SqlDataAdapter = db.getAdp(sql)
        Dim dt As New DataTable
        adp.Fill(dt)
        cbo.DataSource = dt
        cbo.DisplayMember = "description"
        cbo.ValueMember = "glaccuuid"
        If value <> "" Then
            ' The stored country is the id as text and the list's country_id a number: Mono's list control
            ' matches a value of the same type only (.NET's DataView converts it), so the id is passed as a number.
            cbo.SelectedValue = CInt(Val(value))
        Else
            cbo.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Returns the vendor_uuid of the first vendor with this exact code, or "" for an empty code,
    ''' no match, or a failed query. The lookup is not limited to the current company or to live
    ''' rows.
    ''' </summary>
    Public Function getVendoruuidByname(ByVal vendorcode As String) As String

        If vendorcode = "" Then
            Return ""
        End If
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Select vendor_uuid from vendor where vendorcode = @vendorcode"
        addParam(cmd, "@vendorcode", vendorcode)
        Dim id As String = ""
        Try
            id = cmd.ExecuteScalar
            ' When no row matches, ExecuteScalar gives Nothing, which VB treats as equal to "", so
            ' the else branch normalises it to "".
            If id <> "" Then
                Exit Try
            Else
                id = ""
            End If
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        Return id
    End Function

    ''' <summary>
    ''' True when any vendor row carries this code, including rows flagged offline '3' and rows of
    ''' other companies. A missing row gives Nothing, which compares equal to "" and returns False.
    ''' </summary>
    Public Function getVendorExist(ByVal vendorcode As String) As Boolean
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(vendorcode,'') from vendor where vendorcode = @vendorcode"
        addParam(cmd, "@vendorcode", vendorcode)
        Dim ven_val As String = ""
        ven_val = cmd.ExecuteScalar
        If ven_val <> "" Then
            cmd.Connection.Close()
            Return True
        End If
        cmd.Connection.Close()
        Return False
    End Function

    ''' <summary>
    ''' Looks up a term's uuid by its verbal text within the current company. An error returns "",
    ''' and no match returns Nothing, which VB also compares equal to "".
    ''' </summary>
    Public Function getTermUUID(ByVal term As String) As String
        Dim fuid As String = ""
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Select termuuid From vendorterms where verbal = @verbal and companyid = @companyid"
        addParam(cmd, "@verbal", term)
        addParam(cmd, "@companyid", welsalix3x.companyid)
        Dim term_id As String = ""
        Try
            term_id = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        Return term_id
    End Function

    Public Function getOrderAddress(ByVal vendoruuid As String) As String
        If vendoruuid = "" Then
            Return ""
        End If
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Select " & _
                          "v.street_add, " & _
                          "v.street_add2, " & _
                          "v.street_add3, " & _
                          "v.city, " & _
                          "v.state, " & _
                          "v.country as country, " & _
                          "v.postcode " & _
                          "from vendor_order_contacts v " & _
                          "left join country ctry on ctry.country_id = v.country " & _
                          "where v.vendor_uuid = @vendor_uuid"
        addParam(cmd, "@vendor_uuid", vendoruuid)
        ' SingleRow asks for only the first matching row, so a vendor with several order-contact
        ' rows shows just one.
        Dim exeCmd As SqlClient.SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
        Dim cust_add As String = ""
        While exeCmd.Read
            If exeCmd("street_add").ToString <> "" Then
                cust_add = cust_add & If(cust_add <> "", vbNewLine, "") & exeCmd("street_add").ToString
            End If
            If exeCmd("street_add2").ToString <> "" Then
                cust_add = cust_add & If(cust_add <> "", vbNewLine, "") & exeCmd("street_add2").ToString
            End If
            If exeCmd("street_add3").ToString <> "" Then
                cust_add = cust_add & If(cust_add <> "", vbNewLine, "") & exeCmd("street_add3").ToString
            End If
            If exeCmd("city").ToString <> "" Or exeCmd("postcode").ToString <> "" Then
                cust_add = cust_add & If(cust_add <> "", vbNewLine, "") & If(exeCmd("postcode").ToString <> "", exeCmd("postcode").ToString & " ", "") & exeCmd("city").ToString
            End If

            If cust_add <> "" And exeCmd("country").ToString <> "" Then cust_add = cust_add & If(cust_add <> "", vbNewLine, "") & exeCmd("country").ToString

        End While
        exeCmd.Close()
        cmd.Connection.Close()
        Return cust_add
    End Function

    ''' <summary>
    ''' Both dependencies are required; every method here uses at least one of them without a null
    ''' check.
    ''' </summary>
    Public Sub New(ByVal welsalix3x_ As WelsalixOnline, ByVal db_ As dbComm)
        welsalix3x = welsalix3x_
        db = db_
    End Sub

    ''' <summary>
    ''' Refills the caller's dictionary with one entry per vendor not flagged offline '3', mapping
    ''' vendor_uuid to the order address from getOrderAddress. The vendors are not restricted by
    ''' companyid. The argument must actually be a Dictionary(Of String, String), because the cast
    ''' fails for any other IDictionary.
    ''' </summary>
    Public Sub loadVendorsAdds(ByRef dic_vendors_adds As IDictionary)
        Dim vendors_adds As Dictionary(Of String, String) = dic_vendors_adds
        vendors_adds.Clear()
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Select vendor_uuid from vendor where (offline is null or offline <> 3);"
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        While dr.Read
            ' getOrderAddress opens its own command while this reader is still open, and entries
            ' are written through the original IDictionary reference.
            dic_vendors_adds(dr("vendor_uuid")) = getOrderAddress(dr("vendor_uuid"))
        End While
        dr.Close()
        cmd.Connection.Close()

    End Sub

    'vendorCode 
    Public Function checkVendorCode(ByVal vendorCode As String) As Boolean
        ' Returns True when at least one vendor row has this code in any company, including rows
        ' flagged offline '3'. A failed count is treated as 0 and returns False.
        Dim status As Boolean = False

        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()

        Dim sql As String = ""

        sql = "select count(vendorcode) from vendor where vendorcode = @vendorcode;"
        cmd.CommandText = sql
        addParam(cmd, "@vendorcode", vendorCode)
        Dim countData As Integer = 0

        Try
            countData = cmd.ExecuteScalar

        Catch ex As Exception
            countData = 0
        End Try

        If countData > 0 Then
            status = True
        Else
            status = False
        End If

        cmd.Connection.Close()

        Return status

    End Function

End Class
