' Saves, loads and voids purchase orders and their detail lines, and reports how much of each line
' has been received, using the invreceive2 table and the inventory balances built from those
' receipts. savePO is the entry point for writing. For a new order it captures the address text,
' inserts the header and then each line through insertPODetail. For an existing order it hands off
' to updatePO, which rewrites the header and reconciles the lines. Rows carry an offline flag: 1
' on insert, 2 on update, and 3 on rows that the receipt queries here leave out.
Imports ixlavel

''' <summary>
''' Holds no fields; every method works only from its arguments and the shared WELSALIX3x settings,
''' so calls do not depend on each other's order.
''' </summary>
Public Class clsPO
    ''' <summary>
    ''' Returns the order's pouuid. An empty pouuid means a new order: po gets a new Guid and the
    ''' next PO number, the vendor and location addresses are captured as text, and then the header
    ''' and each line are inserted on one open connection. Any other pouuid is passed to updatePO,
    ''' whose return value replaces po.pouuid.
    ''' </summary>
    Function savePO(po As po, podtl() As podtl)
        If po.pouuid = "" Then
            'adding
            Dim pcmd As SqlClient.SqlCommand
            pcmd = getCmd()
            pcmd.Connection.Open()
            'get the vendor bill to address
            Dim vblsql As String
            Dim vendor_addr As String
            Dim vbldr As SqlClient.SqlDataReader
            po.pouuid = Guid.NewGuid.ToString
            ' Passing True advances the stored PO_SUF, so the number is used up before any insert
            ' below runs.
            po.pono = getNewPONumber(True)
            ' top(1) limits this to one contact row of the vendor for the current company. If the
            ' vendor has none, the loop below never runs and vendor_addr stays empty.
            vblsql = "SELECT top(1) * FROM vendor_contacts LEFT JOIN country ON(country=country_id) WHERE vendor_uuid = '" + po.vendoruuid + "' AND companyid = '" + WELSALIX3x.companyid + "'"
            ' The query text is passed through tsql_mysql.t_my_select, and its result is what gets
            ' executed.
            vblsql = tsql_mysql.t_my_select(vblsql)
            pcmd.CommandText = vblsql
            vbldr = pcmd.ExecuteReader
            vendor_addr = ""
            While vbldr.Read
                ' Each non-empty part is followed by its separator, and empty parts are dropped
                ' whole, so gaps leave no stray breaks. Example: street_add '12 Main St', empty
                ' street_add2 and street_add3, postcode '50000', city 'Town', empty state and
                ' country_name 'Land' give '12 Main St,<br>50000 Town,<br>Land'. Postcode and city
                ' share a line, joined by a space.
                vendor_addr = If(vbldr("street_add").ToString <> "", vbldr("street_add").ToString + ",<br>", "") + If(vbldr("street_add2").ToString <> "", vbldr("street_add2").ToString + ",<br>", "") + If(vbldr("street_add3").ToString <> "", vbldr("street_add3").ToString + ",<br>", "") + If(vbldr("postcode").ToString <> "", vbldr("postcode").ToString + " ", "") + If(vbldr("city").ToString <> "", vbldr("city").ToString + ",<br>", "") + If(vbldr("state").ToString <> "", vbldr("state").ToString + ",<br>", "") + If(vbldr("country_name").ToString <> "", vbldr("country_name").ToString, "")
            End While
            ' Collapses a doubled comma, which appears when a stored field already ends with a
            ' comma before ',<br>' is appended. For example, 'Lot 5,' becomes 'Lot 5,,<br>' and
            ' then 'Lot 5,<br>'.
            vendor_addr = vendor_addr.Replace(",,", ",")
            ' The reader is closed before the same command runs the next query, since SqlClient
            ' allows one open reader per connection unless multiple active result sets are
            ' enabled.
            vbldr.Close()

            'get the inventory location address
            Dim locsql As String
            Dim location_address As String
            Dim locdr As SqlClient.SqlDataReader
            locsql = "SELECT top(1) * FROM inventorylocation a left JOIN country e ON(e.country_id=a.country) WHERE companyid = '" + WELSALIX3x.companyid + "' AND locuuid = '" + po.locuuid + "'"
            locsql = tsql_mysql.t_my_select(locsql)
            pcmd.CommandText = locsql
            locdr = pcmd.ExecuteReader
            location_address = ""
            While locdr.Read
                ' Built the same way as the vendor address, but with two street lines instead of
                ' three. State is followed by ', ' rather than ',<br>', so state and country share
                ' the last line.
                location_address = If(locdr("locadd").ToString <> "", locdr("locadd").ToString + ",<br>", "") + If(locdr("locadd2").ToString <> "", locdr("locadd2").ToString + ",<br>", "") + If(locdr("postcode").ToString <> "", locdr("postcode").ToString + " ", "") + If(locdr("city").ToString <> "", locdr("city").ToString + ",<br>", "") + If(locdr("state").ToString <> "", locdr("state").ToString + ", ", "") + If(locdr("country_name").ToString <> "", locdr("country_name").ToString, "")
            End While
            location_address = location_address.Replace(",,", ",")
            locdr.Close()
            ' setParameter either adds the parameter or overwrites the one already on this reused
            ' command, so the INSERT below reads these values.
            setParameter(pcmd, "@vendor_addr", vendor_addr)
            setParameter(pcmd, "@contact", po.contact)
            setParameter(pcmd, "@pono", po.pono)
            setParameter(pcmd, "@loc_addr", location_address)
            setParameter(pcmd, "@trackingno", po.trackingno.ToString)
            setParameter(pcmd, "@note", po.note)
            setParameter(pcmd, "@refno", po.refno)
            setParameter(pcmd, "@status", po.status)
            setParameter(pcmd, "@termcon", po.termcon)
            setParameter(pcmd, "@hidden_remark", po.hidden_remark)
            ' Free-text fields go in as parameters, while ids, dates and the amount are
            ' concatenated into the text. Dates use 'yyyy-MM-dd HH:mm:ss'. shipto, glaccuuid and
            ' currency_id get the fixed values '0', '' and '0'. delivery_order_date and datedelete
            ' get 1900-01-01, and offline is 1 for a new row.
            pcmd.CommandText = "INSERT INTO po(pouuid, companyid, vendoruuid, vendor_addr, contact, pono, duedate, locuuid, loc_addr, vendortermsuuid, shippingmethoduuid, trackingno, note, insertby, podate, shipto, refno, glaccuuid, currency_id, currency_uuid, totalamount, branchuuid, statusuuid, status, termcon, hidden_remark, prepared_by, approved_by, requestbyuuid, delivery_order_date, datedelete, offline) VALUES ('" + po.pouuid + "', " + WELSALIX3x.companyid + ", '" + po.vendoruuid + "', @vendor_addr, @contact, @pono, '" + po.duedate.ToString("yyyy-MM-dd HH:mm:ss") + "', '" + po.locuuid + "', @loc_addr, '" + po.vendortermsuuid + "', '" + po.shippingmethoduuid + "', @trackingno, @note, '" + po.insertby.ToString + "', '" + po.podate.ToString("yyyy-MM-dd HH:mm:ss") + "', '0', @refno, '', '0', '" + po.currency_uuid + "', '" & po.totalamount & "', '" + WELSALIX3x.currentBranchUUID + "', '" + po.statusuuid + "', @status, @termcon, @hidden_remark, '" + po.prepared_by.ToString + "', '" + po.approved_by.ToString + "', '" + po.requestbyuuid + "', '1900-01-01', '1900-01-01', '1')"
            pcmd.ExecuteNonQuery()
            Dim dtlsql As String
            ' Each line's remark is set as @remark before its INSERT text is built, because
            ' insertPODetail refers to @remark but never sets it. An empty podtl array leaves a
            ' header with no lines.
            For Each dtl As podtl In podtl
                setParameter(pcmd, "@remark", dtl.remark)
                dtlsql = insertPODetail(po, dtl)
                pcmd.CommandText = dtlsql
                pcmd.ExecuteNonQuery()
            Next
            pcmd.Connection.Close()
        Else
            ' updatePO returns '' only for an empty pouuid, which cannot reach this branch, so the
            ' existing id comes back.
            po.pouuid = updatePO(po, podtl)
        End If
        Return po.pouuid
    End Function

    ''' <summary>
    ''' Rewrites the header of an existing order and reconciles its lines against podtl. Returns
    ''' pouuid, or '' without touching the database when pouuid is empty. pono is written back as
    ''' supplied and is not regenerated. Both addresses are rebuilt from the current vendor contact
    ''' and location, just as savePO builds them.
    ''' </summary>
    Function updatePO(po As po, podtl() As podtl) As String
        If po.pouuid <> "" Then
            'updating
            Dim pcmd As SqlClient.SqlCommand
            pcmd = getCmd()
            pcmd.Connection.Open()

            'get the vendor bill to address
            Dim vblsql As String
            Dim vendor_addr As String
            Dim vbldr As SqlClient.SqlDataReader
            vblsql = "SELECT top(1) * FROM vendor_contacts LEFT JOIN country ON(country=country_id) WHERE vendor_uuid = '" + po.vendoruuid + "' AND companyid = '" + WELSALIX3x.companyid + "'"
            vblsql = tsql_mysql.t_my_select(vblsql)
            pcmd.CommandText = vblsql
            vbldr = pcmd.ExecuteReader
            vendor_addr = ""
            While vbldr.Read
                vendor_addr = If(vbldr("street_add").ToString <> "", vbldr("street_add").ToString + ",<br>", "") + If(vbldr("street_add2").ToString <> "", vbldr("street_add2").ToString + ",<br>", "") + If(vbldr("street_add3").ToString <> "", vbldr("street_add3").ToString + ",<br>", "") + If(vbldr("postcode").ToString <> "", vbldr("postcode").ToString + " ", "") + If(vbldr("city").ToString <> "", vbldr("city").ToString + ",<br>", "") + If(vbldr("state").ToString <> "", vbldr("state").ToString + ",<br>", "") + If(vbldr("country_name").ToString <> "", vbldr("country_name").ToString, "")
            End While
            vendor_addr = vendor_addr.Replace(",,", ",")
            vbldr.Close()

            'get the inventory location address
            Dim locsql As String
            Dim location_address As String
            Dim locdr As SqlClient.SqlDataReader
            locsql = "SELECT top(1) * FROM inventorylocation a left JOIN country e ON(e.country_id=a.country) WHERE companyid = '" + WELSALIX3x.companyid + "' AND locuuid = '" + po.locuuid + "'"
            locsql = tsql_mysql.t_my_select(locsql)
            pcmd.CommandText = locsql
            locdr = pcmd.ExecuteReader
            location_address = ""
            While locdr.Read
                location_address = If(locdr("locadd").ToString <> "", locdr("locadd").ToString + ",<br>", "") + If(locdr("locadd2").ToString <> "", locdr("locadd2").ToString + ",<br>", "") + If(locdr("postcode").ToString <> "", locdr("postcode").ToString + " ", "") + If(locdr("city").ToString <> "", locdr("city").ToString + ",<br>", "") + If(locdr("state").ToString <> "", locdr("state").ToString + ", ", "") + If(locdr("country_name").ToString <> "", locdr("country_name").ToString, "")
            End While
            location_address = location_address.Replace(",,", ",")
            locdr.Close()

            setParameter(pcmd, "@vendor_addr", vendor_addr)
            setParameter(pcmd, "@contact", po.contact)
            setParameter(pcmd, "@pono", po.pono)
            setParameter(pcmd, "@loc_addr", location_address)
            setParameter(pcmd, "@trackingno", CStr(po.trackingno))
            setParameter(pcmd, "@note", po.note)
            setParameter(pcmd, "@refno", po.refno)
            setParameter(pcmd, "@status", po.status)
            setParameter(pcmd, "@termcon", po.termcon)
            ' Stamps dateupdate with the current time and sets offline 2, matching only the
            ' current company and this pouuid. hidden_remark is not part of this statement, so its
            ' stored value stays as it was.
            pcmd.CommandText = "UPDATE po SET vendoruuid='" + po.vendoruuid + "', vendor_addr=@vendor_addr, contact=@contact, pono=@pono, duedate='" + po.duedate.ToString("yyyy-MM-dd HH:mm:ss") + "', podate='" + po.podate.ToString("yyyy-MM-dd HH:mm:ss") + "', locuuid='" + po.locuuid + "', loc_addr=@loc_addr, trackingno=@trackingno, note=@note, shipto='0', refno=@refno, glaccuuid='', currency_id='0', currency_uuid='" + po.currency_uuid + "', totalamount='" & po.totalamount & "', branchuuid='" + WELSALIX3x.currentBranchUUID + "', statusuuid='" + po.statusuuid + "', status=@status, termcon=@termcon, approved_by='" & po.approved_by & "', prepared_by='" & po.prepared_by & "', vendortermsuuid='" + po.vendortermsuuid + "', shippingmethoduuid='" + po.shippingmethoduuid + "', dateupdate='" + Date.Now.ToString("yyyy-MM-dd HH:mm:ss") + "', requestbyuuid='" + po.requestbyuuid + "', offline = 2 WHERE companyid = '" + WELSALIX3x.companyid + "' AND pouuid = '" + po.pouuid + "';"
            pcmd.ExecuteNonQuery()
            Dim insertSQL As String

            ' Builds a quoted, comma-separated list of the ids of lines that already exist. For
            ' example, ids a and b give 'a','b' for the NOT IN clause below.
            Dim ids As String
            ids = ""
            For Each dtl As podtl In podtl
                If dtl.podtluuid <> "" Then
                    If ids = "" Then
                        ids = "'" + dtl.podtluuid + "'"
                    Else
                        ids = ids + ",'" + dtl.podtluuid + "'"
                    End If
                End If
            Next
            ' Stored lines of this order whose ids are not in the list are flagged offline 3
            ' rather than deleted. When no passed line carries an id, this step is skipped and
            ' every stored line keeps its flag.
            If ids <> "" Then
                pcmd.CommandText = "update invpodetail set offline = '3' where pouuid = '" + po.pouuid + "' and podtluuid not in (" + ids + ");"
                pcmd.ExecuteNonQuery()
            End If
            ' Lines with an id are updated in place with offline 2. Lines without one are inserted
            ' as new rows with a fresh id from insertPODetail.
            For Each dtl As podtl In podtl
                If dtl.podtluuid <> "" Then
                    setParameter(pcmd, "@remark", dtl.remark)
                    pcmd.CommandText = "Update invpodetail set itemuuid = '" + dtl.itemuuid + "', itemqty='" & dtl.itemqty & "', itemdesc='" + qualifySQL(dtl.itemdesc) + "', itemprice='" & dtl.itemprice & "' , invglacct = '" + dtl.invglacct + "', remark = @remark, vendoruuid = '" + dtl.vendoruuid + "', insertby = '" & po.insertby & "', companyid = '" + WELSALIX3x.companyid + "', unituuid = '" + dtl.unituuid + "', tax_code = '" + dtl.tax_code + "', tax_amount = '" + dtl.tax_amount + "', tax_value = '" & dtl.tax_value & "', tax_adjust = '" & dtl.tax_adjust & "', tax_type = '" + dtl.tax_type + "', tax_gluuid = '" + dtl.tax_gluuid + "', offline = '2' WHERE companyid=" + WELSALIX3x.companyid + " and podtluuid='" + dtl.podtluuid + "';"
                    pcmd.ExecuteNonQuery()
                Else
                    setParameter(pcmd, "@remark", dtl.remark)
                    insertSQL = insertPODetail(po, dtl)
                    pcmd.CommandText = insertSQL
                    pcmd.ExecuteNonQuery()
                End If
            Next

            pcmd.Connection.Close()
            Return po.pouuid
        End If
        Return ""
    End Function

    Private Function insertPODetail(ByVal po As po, ByVal dtl As podtl) As String
        Dim insertSQL As String
        dtl.podtluuid = Guid.NewGuid.ToString
        insertSQL = "INSERT INTO invpodetail (pouuid, itemuuid, itemqty, itemprice, invglacct, remark, vendoruuid, insertby, itemdesc, companyid, podtluuid, unituuid, tax_code, tax_amount, tax_value, tax_adjust, tax_type, tax_gluuid, offline) values('" + po.pouuid + "', " + "'" + dtl.itemuuid + "', " + "'" & dtl.itemqty & "', " + "'" & dtl.itemprice & "', " + "'" + dtl.invglacct + "', " + "@remark, " + "'" + dtl.vendoruuid + "', " + "'" & po.insertby & "', " + "'" + qualifySQL(dtl.itemdesc) + "', " + WELSALIX3x.companyid + ", " + "'" + dtl.podtluuid + "', " + "'" + dtl.unituuid + "', " + "'" + dtl.tax_code + "', " + "'" + dtl.tax_amount + "', " + "'" & dtl.tax_value & "', " + "'" & dtl.tax_adjust & "', " + "'" + dtl.tax_type + "', " + "'" + dtl.tax_gluuid + "', " + "'1')"
        Return insertSQL
    End Function

    ''' <summary>
    ''' A Nothing value is stored as ''. Reusing a parameter that already exists by name lets one
    ''' command carry the same names across several statements.
    ''' </summary>
    Private Sub setParameter(cmd As SqlClient.SqlCommand, name As String, value As String)
        If cmd.Parameters.Contains(name) Then
            cmd.Parameters(name).Value = If(value, "")
        Else
            cmd.Parameters.AddWithValue(name, If(value, ""))
        End If
    End Sub

    ''' <summary>
    ''' Binds status rows whose companyid is '0', leaving out the one named Completed, showing
    ''' statusname and using statusuuid as the value. SelectedIndex -1 leaves nothing chosen after
    ''' binding, and autocomplete draws on the bound list items.
    ''' </summary>
    Sub populatePOStatus(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter

        adp = getAdp("Select s.statusuuid, s.statusname, s.datedelete From postatus s where s.companyid='0' and statusname <> 'Completed';")

        adp.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "statusname"
        ctrl.ValueMember = "statusuuid"
        ctrl.SelectedIndex = -1

        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems

    End Sub

    ''' <summary>
    ''' Loads one order header by pouuid, joined to vendor for vendorcode, and reads only the first
    ''' row. If nothing matches, the returned po keeps its default field values. vendorcode, the
    ''' delivery order fields and inv_no come through coalesce, so a missing value yields '' (or
    ''' 1900-01-01 for the date) instead of DBNull.
    ''' </summary>
    Function getPO(pouuid As String) As po
        Dim po As New po
        Dim sql As String = ""
        sql = "select po.pouuid, po.companyid, po.vendoruuid, po.vendor_addr, po.contact, po.pono, po.duedate, po.locuuid, po.loc_addr, po.vendortermsuuid, po.shippingmethoduuid, po.trackingno, po.note, po.insertby, po.podate, po.shipto, po.refno, po.glaccuuid, po.currency_id, po.currency_uuid, po.totalamount, po.branchuuid, po.statusuuid, po.status, po.termcon, po.hidden_remark, po.prepared_by, po.approved_by, po.requestbyuuid, coalesce(vendorcode, '') as vendorcode, coalesce(delivery_order_no, '') as delivery_order_no, coalesce(delivery_order_date, '1900-01-01') as delivery_order_date, coalesce(delivery_order_terms, '') as delivery_order_terms, coalesce(inv_no, '') as inv_no from po left join vendor v on v.vendor_uuid = po.vendoruuid where pouuid = '" + pouuid + "';"

        Dim dt As New DataTable
        Dim adp = getAdp(sql)

        adp.Fill(dt)

        If dt.Rows.Count > 0 Then
            po.pouuid = dt(0).Item("pouuid")
            po.vendoruuid = dt(0).Item("vendoruuid")
            po.vendor_addr = dt(0).Item("vendor_addr")
            po.contact = dt(0).Item("contact")
            po.shipto = dt(0).Item("shipto")
            po.refno = dt(0).Item("refno")
            po.pono = dt(0).Item("pono")
            po.duedate = dt(0).Item("duedate")
            po.vendortermsuuid = dt(0).Item("vendortermsuuid")
            po.shippingmethoduuid = dt(0).Item("shippingmethoduuid")
            po.trackingno = dt(0).Item("trackingno")
            po.note = dt(0).Item("note")
            po.hidden_remark = dt(0).Item("hidden_remark")
            po.statusuuid = dt(0).Item("statusuuid")
            po.status = dt(0).Item("status")
            po.delivery_order_no = dt(0).Item("delivery_order_no")
            po.delivery_order_date = dt(0).Item("delivery_order_date")
            po.delivery_order_terms = dt(0).Item("delivery_order_terms")
            po.inv_no = dt(0).Item("inv_no")
            po.glaccuuid = dt(0).Item("glaccuuid")
            po.totalamount = dt(0).Item("totalamount")
            po.podate = dt(0).Item("podate")
            po.currency_id = dt(0).Item("currency_id")
            po.termcon = dt(0).Item("termcon")
            po.prepared_by = dt(0).Item("prepared_by")
            po.approved_by = dt(0).Item("approved_by")
            po.currency_uuid = dt(0).Item("currency_uuid")
            po.requestbyuuid = dt(0).Item("requestbyuuid")
            po.locuuid = dt(0).Item("locuuid")
            po.vendorcode = dt(0).Item("vendorcode")

        End If

        Return po
    End Function

    ''' <summary>
    ''' Returns the prefix plus the current suffix, zero-padded to the stored suffix's length. With
    ''' save True, the stored suffix is first advanced by one. Example: PO_PRE 'PO' and PO_SUF
    ''' '0042' give format '0000' and result 'PO0042', and saving stores '0043'. getBranchConfig
    ''' decides whether branch-level or global settings are used.
    ''' </summary>
    Function getNewPONumber(save As Boolean)
        'check branch?
        Dim withBranch As Boolean
        Dim pre As String = ""
        Dim suf As String = ""
        Dim sufInt As Integer
        Dim format As String = ""
        Dim newSuf As String
        Dim result As String

        withBranch = WELSALIX3x.getBranchConfig()

        If withBranch Then
            pre = WELSALIX3x.getConfigPara_branch("PO_PRE")
            suf = WELSALIX3x.getConfigPara_branch("PO_SUF")
        Else
            pre = WELSALIX3x.getConfigPara("PO_PRE")
            suf = WELSALIX3x.getConfigPara("PO_SUF")
        End If

        ' Val reads only leading digits, so a suffix that does not start with a digit counts as 0.
        sufInt = Val(suf)

        ' Adds one '0' per character of the stored suffix, so a four-character suffix gives
        ' '0000'. When the number outgrows the width, for example from 9999 to 10000, ToString
        ' prints all five digits and the next call pads to five.
        For I As Integer = 0 To suf.Length - 1
            format = format + "0"
        Next

        If save Then
            newSuf = (sufInt + 1).ToString(format)
            If withBranch Then
                WELSALIX3x.setConfigPara_branch("PO_SUF", newSuf)
            Else
                WELSALIX3x.setConfigPara("PO_SUF", newSuf)
            End If
        End If

        result = pre + sufInt.ToString(format)

        Return result

    End Function

    ''' <summary>
    ''' Adds one entry per detail line to poReceived, keyed by podtluuid, holding the summed
    ''' received quantity from invreceive2 rows not flagged 3. A line with no receipts gets 0
    ''' through coalesce. A line whose receipts are all flagged 3 fails the WHERE and gets no entry.
    ''' Any exception while reading, such as a key already in the dictionary, is swallowed, keeping
    ''' the entries added so far.
    ''' </summary>
    Sub getReceived(pouuid As String, ByRef poReceived As IDictionary)

        Dim pcmd As SqlClient.SqlCommand
        pcmd = getCmd()
        pcmd.Connection.Open()
        Dim sql As String = ""
        sql = ""

        sql = "select podtl.podtluuid " & _
            ",coalesce(sum(ir2.itemqty), 0) as received " & _
            "from invpodetail podtl " & _
            "left join invreceive2 ir2 on podtl.podtluuid = ir2.invpodetailuuid " & _
            " where podtl.pouuid = '" + pouuid + "' and (ir2.offline is null or ir2.offline <> 3) group by podtl.podtluuid;"

        pcmd.CommandText = sql
        Try
            Dim myReader As SqlClient.SqlDataReader
            myReader = pcmd.ExecuteReader()
            While myReader.Read()
                poReceived.Add(myReader("podtluuid"), myReader("received"))
            End While
            myReader.Close()
        Catch ex As Exception

        End Try


        pcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Runs the same query as getReceived, but fills the caller's DataTable with podtluuid and
    ''' received columns instead of a dictionary. Exceptions are not caught here.
    ''' </summary>
    Sub getReceived_dt(pouuid As String, ByRef poReceived As DataTable)
        Dim sql As String = ""
        sql = "select podtl.podtluuid " & _
        ",coalesce(sum(ir2.itemqty), 0) as received " & _
        "from invpodetail podtl " & _
        "left join invreceive2 ir2 on podtl.podtluuid = ir2.invpodetailuuid " & _
        " where podtl.pouuid = '" + pouuid + "' and (ir2.offline is null or ir2.offline <> 3) group by podtl.podtluuid;"
        Dim adp As SqlClient.SqlDataAdapter
        adp = getAdp(sql)
        adp.Fill(poReceived)

    End Sub

    ''' <summary>
    ''' Returns True when initialqty minus balance, summed over the inventory balances created from
    ''' this line's receipts, equals 0. Any other sum returns False. The connection is closed on
    ''' both paths.
    ''' </summary>
    Function isFullItemBatch(podtluuid As String) As Boolean
        Dim pcmd As SqlClient.SqlCommand
        pcmd = getCmd()
        pcmd.Connection.Open()
        pcmd.CommandText = "Select sum(initialqty - balance) from inventoryitem_balance ib left join invreceive2 i on i.receiveuuid = ib.receiveuuid where i.invpodetailuuid = '" + podtluuid + "'"
        If pcmd.ExecuteScalar = 0 Then
            pcmd.Connection.Close()
            Return True
        End If
        pcmd.Connection.Close()
        Return False
    End Function

    ''' <summary>
    ''' Returns the balanceuuid values for the receipt, joined with commas; for example, two rows
    ''' give 'b1,b2'. No rows give ''.
    ''' </summary>
    Function getBalanceuuid(receiveuuid As String) As String
        Dim pcmd As SqlClient.SqlCommand
        pcmd = getCmd()
        pcmd.Connection.Open()
        pcmd.CommandText = "Select balanceuuid from inventoryitem_balance where receiveuuid in ('" + receiveuuid + "')"
        Dim myreader As SqlClient.SqlDataReader
        myreader = pcmd.ExecuteReader()
        Dim result As String = ""
        While myreader.Read
            If result = "" Then
                result = myreader("balanceuuid")
            Else
                result = result + "," + myreader("balanceuuid")
            End If
        End While
        myreader.Close()
        pcmd.Connection.Close()
        Return result
    End Function

    ''' <summary>
    ''' Returns the receiveuuid of every invreceive2 row for the detail line, joined with commas, or
    ''' '' when the line has no receipts.
    ''' </summary>
    Function getReceiveuuid(invpodetailuuid As String) As String
        Dim pcmd As SqlClient.SqlCommand
        pcmd = getCmd()
        pcmd.Connection.Open()
        pcmd.CommandText = "Select receiveuuid from invreceive2 where invpodetailuuid = '" + invpodetailuuid + "'"
        Dim myreader As SqlClient.SqlDataReader
        Dim result As String = ""
        myreader = pcmd.ExecuteReader()
        While myreader.Read
            If result = "" Then
                result = myreader("receiveuuid")
            Else
                result = result + "," + myreader("receiveuuid")
            End If
        End While
        myreader.Close()
        pcmd.Connection.Close()
        Return result
    End Function

    ''' <summary>
    ''' ExecuteScalar yields itemqty from the first matching row. It is held as a Double and
    ''' converted to String on return.
    ''' </summary>
    Function getReceivedQty(receiveuuid As String) As String
        Dim pcmd As SqlClient.SqlCommand
        pcmd = getCmd()
        pcmd.Connection.Open()
        pcmd.CommandText = "Select itemqty from invreceive2 where receiveuuid = '" + receiveuuid + "'"
        Dim result As String = ""
        Dim receivedQty As Double
        receivedQty = pcmd.ExecuteScalar
        pcmd.Connection.Close()
        Return receivedQty
    End Function

    ''' <summary>
    ''' Works like getReceivedQty but reads itemcost, held as a Double and returned as String.
    ''' </summary>
    Function getReceivedCost(receiveuuid As String) As String
        Dim pcmd As SqlClient.SqlCommand
        pcmd = getCmd()
        pcmd.Connection.Open()
        pcmd.CommandText = "Select itemcost from invreceive2 where receiveuuid = '" + receiveuuid + "'"
        Dim result As String = ""
        Dim receivedCost As Double
        receivedCost = pcmd.ExecuteScalar
        pcmd.Connection.Close()
        Return receivedCost
    End Function

    ''' <summary>
    ''' Reverses a receipt when an order is voided. It zeroes the balance row, flags barcodes of
    ''' serial-controlled items offline 3, writes a transaction with the negated quantity, and
    ''' lowers the on-hand cache. Example: returnQty '5' writes itemqty -5 and passes qty -5 to
    ''' updateOnHandCache. refuuid links the transaction back to the receipt.
    ''' </summary>
    Sub returnItem(itemuuid As String, returnQty As String, receiveuuid As String, balanceuuid As String, vendoruuid As String, cost As String, pono As String)
        'add new transaction
        'update balance detail
        Dim pcmd As SqlClient.SqlCommand
        pcmd = getCmd()
        pcmd.Connection.Open()

        pcmd.CommandText = "update inventoryitem_balance set balance = '0', offline = '2' where balanceuuid = '" + balanceuuid + "'"
        pcmd.ExecuteNonQuery()

        ' Barcodes are flagged only when inventory3x_cls.isSerialControl reports the item as
        ' serial-controlled.
        If inventory3x_cls.isSerialControl(itemuuid) Then
            pcmd.CommandText = "update inventory_barcode set offline = '3' where balanceuuid ='" + balanceuuid + "'"
            pcmd.ExecuteNonQuery()
        End If


        Dim transuuid As String = Guid.NewGuid.ToString


        ' itemid is fixed at '0', and locuuid comes from WELSALIX3x.locuuid, not from the order.
        ' The description carries the PO number.
        pcmd.CommandText = "Insert into inventoryitem_transaction (transactionuuid,itemuuid,itemqty,itemprice,itemid,balanceuuid,description,refuuid,companyid,transactiondate,locuuid,vendoruuid,offline) values ('" + transuuid + "','" + itemuuid + "','" + (Val(returnQty) * -1).ToString + "','" + cost + "','0','" + balanceuuid + "','" + qualifySQL("void PO(" + pono + ") - return to vendor") + "','" + receiveuuid + "','" + WELSALIX3x.companyid + "','" + Date.Now.ToString("yyyy-MM-dd HH:mm:ss") + "','" + WELSALIX3x.locuuid + "','" + vendoruuid + "','1')"

        pcmd.ExecuteNonQuery()


        ' Uses the same negated quantity as the transaction, applied at WELSALIX3x.locuuid, so the
        ' cache moves in step with the inserted row.
        Dim onhand(1) As onHandCacheList
        onhand(0).itemuuid = itemuuid
        onhand(0).qty = (Val(returnQty) * -1)
        onhand(0).location = WELSALIX3x.locuuid
        invItem_dll.updateOnHandCache(onhand)
        pcmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Sets the order to status 'Void' with a fixed statusuuid and offline 2, matching on pouuid
    ''' alone. Lines and receipts are left unchanged here.
    ''' </summary>
    Sub voidpo(pouuid As String)
        Dim pcmd As SqlClient.SqlCommand
        pcmd = getCmd()
        pcmd.Connection.Open()
        pcmd.CommandText = "Update po set statusuuid= '80e8c300-0a9f-11e1-9563-001560093268', status = 'Void', offline ='2' where pouuid='" + pouuid + "'"
        pcmd.ExecuteNonQuery()
        pcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns True only when the order has at least one line not flagged 3 and each such line's
    ''' ordered itemqty equals its summed received quantity. Example: lines ordered 10 and 4 with
    ''' receipts 10 and 3 stop at the second line and return False. An order with no matching rows
    ''' also returns False. max(itemqty) just carries each line's single quantity through the GROUP
    ''' BY.
    ''' </summary>
    Function fullReceived(pouuid As String) As Boolean
        Dim pcmd As SqlClient.SqlCommand
        pcmd = getCmd()
        pcmd.Connection.Open()
        Dim result As Boolean
        result = False


        Dim sql As String = ""
        sql = ""

        sql = "select coalesce(max(podtl.itemqty), 0) as itemqty,podtl.podtluuid " & _
            ",coalesce(sum(ir2.itemqty), 0) as received " & _
            "from invpodetail podtl " & _
            "left join invreceive2 ir2 on podtl.podtluuid = ir2.invpodetailuuid " & _
            " where podtl.pouuid = '" + pouuid + "' and (ir2.offline is null or ir2.offline <> 3) and (podtl.offline is null or podtl.offline <> 3) group by podtl.podtluuid;"

        pcmd.CommandText = sql

        Dim myReader As SqlClient.SqlDataReader
        myReader = pcmd.ExecuteReader()
        While myReader.Read()
            result = True
            ' The comparison is exact, so receiving 12 against an order of 10 also counts as not
            ' fully received.
            If myReader("itemqty") <> myReader("received") Then
                result = False
                Exit While
            End If
        End While
        myReader.Close()
        pcmd.Connection.Close()
        Return result
    End Function

End Class
