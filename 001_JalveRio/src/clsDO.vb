''' <summary>
''' Reads and writes delivery orders: a header (deliveryorder) and its line items
''' (deliveryorderdetail), kept in SQL tables of the same names. Each method gets its own command
''' and connection from getCmd. saveDO is the persistence entry point. It picks insert or update by
''' whether douuid is empty, draws a new DO number through getnewDONo and getBranchConfig for new
''' headers, and routes each line to saveDOdtl or updateDOdtl. It then writes the DO number back
''' onto a linked invoice. getDO rebuilds a header from the report data source, and deleteDO uses it
''' before clearing inventory transactions. Rows written here get offline 1 on insert, 2 on update
''' and 3 on delete.
''' </summary>
Public Class clsDO
    ''' <summary>
    ''' In-memory header of a delivery order. An empty douuid marks a record not yet saved, and
    ''' saveDO then assigns both the GUID and dono. String fields start as "" so the .ToString calls
    ''' in saveDO do not meet Nothing. comname has no initializer and is guarded with If(..., "")
    ''' wherever it is written.
    ''' </summary>
    Public Class deliveryorder
        Public doid As Integer
        Public douuid As String = ""
        Public companyid As Integer
        Public customeruuid As String = ""
        Public dono As String = ""
        Public invoiceno As String = ""
        Public invoiceuuid As String = ""
        Public sono As String = ""
        Public souuid As String = ""
        Public csno As String = ""
        Public csuuid As String = ""
        Public purchaseorder As String = ""
        Public branchuuid As String = ""
        ''' <summary>
        ''' dodate and deliverdate are sent to the database as text in the form "yyyy-MM-dd
        ''' HH:mm:ss". If a caller never sets them, the default Date value is what gets written.
        ''' </summary>
        Public dodate As Date
        Public currency_id As Integer
        Public personid As Integer
        Public attn As String = ""
        Public custaddruuid As String = ""
        Public surcharge As Double
        Public tax As Double
        Public termcon As String = ""
        Public status As String = ""
        Public remark As String = ""
        Public hidden_remark As String = ""
        Public termid As Integer
        Public dotype As String = ""
        Public datecreation As Date
        Public dateupdate As Date
        Public datedelete As Date
        Public insertby As Integer
        Public updateby As Integer
        Public tax_jvuuid As String = ""
        Public quoteno As String = ""
        Public quoteuuid As String = ""
        Public add1 As String = ""
        Public add2 As String = ""
        Public add3 As String = ""
        Public deliverby1 As String = ""
        Public deliverby2 As String = ""
        Public deliverby3 As String = ""
        Public deliverdate As Date
        Public comname As String
    End Class
    ''' <summary>
    ''' Line item of a delivery order, tied to its header through douuid and doid. An empty
    ''' dodtluuid makes saveDO insert the line through saveDOdtl; otherwise updateDOdtl rewrites the
    ''' existing row. The discount fields, up_net, itemcode, unitname and the tax_ fields are
    ''' written by neither saveDOdtl nor updateDOdtl.
    ''' </summary>
    Public Class deliveryorderdetail
        Public dodetailid As Integer
        Public dodtluuid As String = ""
        Public companyid As Integer
        Public doid As Integer
        Public douuid As String = ""
        Public itemid As Integer
        Public itemcode As String = ""
        Public itemuuid As String = ""
        Public orderno As Integer
        Public locid As Integer
        Public locuuid As String = ""
        Public itemqty As Integer
        Public itemprice As Double
        Public priceuuid As String = ""
        Public itemdesc As String = ""
        ''' <summary>
        ''' Unlike its neighbours, remark has no "" default. Both saveDOdtl and updateDOdtl call
        ''' remark.ToString, so callers must set it before a save.
        ''' </summary>
        Public remark As String
        Public discount As Double
        Public discount1 As Double
        Public discount2 As Double
        Public discounttype As String = ""
        Public up_net As Double
        Public serial_id As Integer
        Public datecreation As Date
        Public insertby As Integer
        Public documentno As String = ""
        Public documentuuid As String = ""
        Public salesperson As Integer
        Public dodetail_parentid As Integer
        Public documenttype As String = ""
        Public unituuid As String = ""
        Public unitname As String = ""
        Public pono As String = ""
        Public tax_code As String = ""
        Public tax_amount As String = ""
        Public tax_value As Double
        Public tax_adjust As Double
        Public tax_type As String = ""
        Public tax_gluuid As String = ""
    End Class
    ''' <summary>
    ''' True only when companyinfo.branch_config for WELSALIX3x.companyid is 1. In that case getnewDONo
    ''' reads and writes the branch-level DO_PRE/DO_SUF instead of the company-level ones.
    ''' </summary>
    Public Function getBranchConfig() As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select branch_config from companyinfo where companyid=" & WELSALIX3x.companyid
        ' Val reads the leading number of the text, so a stored "1" gives True. Any other number,
        ' or non-numeric text, gives False.
        Dim branch_config As Integer = Val(cmd.ExecuteScalar.ToString)
        cmd.Connection.Close()
        If branch_config = 1 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Builds a DO number from the prefix DO_PRE and the counter suffix DO_SUF. It returns the
    ''' current suffix, not the incremented one. With DO_PRE "DO" and DO_SUF "0041" it returns
    ''' "DO0041", and only when save is True does it store "0042" for the next call. With save False
    ''' it only peeks and changes nothing.
    ''' </summary>
    Public Function getnewDONo(ByVal save As Boolean) As String
        ' The branch flag is read once and drives both the read and the later write, so the new
        ' suffix is stored at the same level (branch or company) it was read from.
        Dim branch_config As Boolean = getBranchConfig()
        Dim do_pre As String = ""
        Dim do_suf As String = ""
        If branch_config = True Then
            do_pre = WELSALIX3x.getConfigPara_branch("DO_PRE")
            do_suf = WELSALIX3x.getConfigPara_branch("DO_SUF")
        Else
            do_pre = WELSALIX3x.getConfigPara("DO_PRE")
            do_suf = WELSALIX3x.getConfigPara("DO_SUF")
        End If
        ' Val takes the leading digits, so "0041" gives 41. A suffix that does not start with a
        ' digit gives 0.
        Dim num As Integer = Val(do_suf)
        ' The format mask gets one "0" per character of the stored suffix, which keeps leading
        ' zeros: "0041" yields mask "0000". The mask does not cut wider numbers, so "999" rolls
        ' over to "1000" and the suffix grows by one digit from then on.
        Dim numpad As String = ""
        For s As Integer = 0 To do_suf.Length - 1
            numpad = numpad & "0"
        Next
        ' The incremented counter is stored here, before the caller inserts anything. So the
        ' number counts as used once this call returns.
        If save = True Then
            Dim newsuf As String = (num + 1).ToString(numpad)
            If branch_config = True Then
                WELSALIX3x.setConfigPara_branch("DO_SUF", newsuf)
            Else
                WELSALIX3x.setConfigPara("DO_SUF", newsuf)
            End If
        End If
        Return do_pre & num.ToString(numpad)
    End Function
    ''' <summary>
    ''' Deletes a delivery order in two ways. Its inventory transactions go through
    ''' inventory3x_cls.delItemTransaction, while the header and detail rows stay in their tables
    ''' with offline set to 3. Declared without a return type and with no Return, it returns
    ''' Nothing.
    ''' </summary>
    Public Function deleteDO(ByVal douuid As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' getDO supplies the stored douuid for the inventory call. If no row matches, the returned
        ' object has an empty douuid, and that empty value is what delItemTransaction receives.
        Dim dorder As deliveryorder = getDO(douuid)
        inventory3x_cls.delItemTransaction(dorder.douuid)
        ' One @douuid parameter serves both UPDATE statements, because only CommandText changes
        ' between the two ExecuteNonQuery calls.
        cmd.Parameters.AddWithValue("@douuid", If(douuid, ""))
        Dim sqlstr As String = "update deliveryorder set offline=3 where douuid = @douuid;"
        cmd.CommandText = sqlstr
        cmd.ExecuteNonQuery()
        sqlstr = "update deliveryorderdetail set offline=3 where douuid = @douuid;"
        cmd.CommandText = sqlstr
                cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Function
    ''' <summary>
    ''' Loads a header through clsReportDB.getReportDataSource for the "Delivery Order" report and
    ''' reads only the first row of its deliveryorder table. When no row matches, it returns a fresh
    ''' deliveryorder with its defaults, so callers can test douuid = "". These fields are not
    ''' copied and keep their defaults: doid, updateby, datecreation, dateupdate, datedelete,
    ''' tax_jvuuid, quoteno, quoteuuid and add1 to add3.
    ''' </summary>
    Public Function getDO(ByVal douuid As String) As deliveryorder
        Dim dorder As New deliveryorder
        Dim reportDB As New clsReportDB
        Dim reportDS As DataSet = reportDB.getReportDataSource("Delivery Order", douuid, "", Nothing, "")
        Dim dorderTB As DataTable = reportDS.Tables("deliveryorder")
        If dorderTB.Rows.Count > 0 Then
            dorder.douuid = dorderTB.Rows(0).Item("douuid").ToString
            dorder.companyid = Val(dorderTB.Rows(0).Item("companyid").ToString)
            dorder.customeruuid = dorderTB.Rows(0).Item("customeruuid").ToString
            ' The customer's comname comes from a separate query on the customer table. Without a
            ' customeruuid, comname stays Nothing, and saveDO later writes that as "".
            If dorder.customeruuid <> "" Then
                Dim cmd As SqlClient.SqlCommand = getCmd()
                cmd.CommandText = "select comname from customer where customeruuid=@customeruuid"
                cmd.Parameters.AddWithValue("@customeruuid", dorder.customeruuid)
                cmd.Connection.Open()
                Dim comname As String = cmd.ExecuteScalar
                dorder.comname = comname
                cmd.Connection.Close()
            End If
            dorder.dono = dorderTB.Rows(0).Item("dono").ToString
            dorder.invoiceno = dorderTB.Rows(0).Item("invoiceno").ToString
            dorder.invoiceuuid = dorderTB.Rows(0).Item("invoiceuuid").ToString
            dorder.sono = dorderTB.Rows(0).Item("sono").ToString
            dorder.souuid = dorderTB.Rows(0).Item("souuid").ToString
            dorder.csno = dorderTB.Rows(0).Item("csno").ToString
            dorder.csuuid = dorderTB.Rows(0).Item("csuuid").ToString
            dorder.purchaseorder = dorderTB.Rows(0).Item("purchaseorder").ToString
            dorder.branchuuid = dorderTB.Rows(0).Item("branchuuid").ToString
            ' dodate takes the raw column value through an implicit conversion to Date, whereas
            ' deliverdate below is converted from its text form.
            dorder.dodate = dorderTB.Rows(0).Item("dodate")
            ' Numeric columns pass through ToString and then Val, so a DBNull becomes "" and then
            ' 0 instead of raising an error.
            dorder.currency_id = Val(dorderTB.Rows(0).Item("currency_id").ToString)
            dorder.personid = Val(dorderTB.Rows(0).Item("personid").ToString)
            dorder.attn = dorderTB.Rows(0).Item("attn").ToString
            dorder.custaddruuid = dorderTB.Rows(0).Item("custaddruuid").ToString
            dorder.surcharge = Val(dorderTB.Rows(0).Item("surcharge").ToString)
            dorder.tax = Val(dorderTB.Rows(0).Item("tax").ToString)
            dorder.termcon = dorderTB.Rows(0).Item("termcon").ToString
            dorder.status = dorderTB.Rows(0).Item("status").ToString
            dorder.remark = dorderTB.Rows(0).Item("remark").ToString
            dorder.hidden_remark = dorderTB.Rows(0).Item("hidden_remark").ToString
            dorder.termid = Val(dorderTB.Rows(0).Item("termid").ToString)
            dorder.dotype = dorderTB.Rows(0).Item("dotype").ToString
            dorder.insertby = Val(dorderTB.Rows(0).Item("insertby").ToString)
            dorder.deliverby1 = dorderTB.Rows(0).Item("deliverby1").ToString
            dorder.deliverby2 = dorderTB.Rows(0).Item("deliverby2").ToString
            dorder.deliverby3 = dorderTB.Rows(0).Item("deliverby3").ToString
            dorder.deliverdate = dorderTB.Rows(0).Item("deliverdate").ToString
        End If
        Return dorder
    End Function
    ''' <summary>
    ''' Inserts or updates a header and its lines, then returns the same dorder object. That object
    ''' now holds its douuid, its dono and each line's dodtluuid. douuid = "" selects the insert
    ''' path; any other value updates the row with that douuid and keeps the dono the caller
    ''' supplied. nowstr is taken once on entry and stamped as datecreation or dateupdate.
    ''' </summary>
    Public Function saveDO(ByVal dorder As deliveryorder, ByVal dodtl() As deliveryorderdetail)
        Dim currentdate As Date = Now
        Dim nowstr As String = currentdate.ToString("yyyy-MM-dd HH:mm:ss")

        If dorder.douuid = "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            ''insert to server
            dorder.douuid = System.Guid.NewGuid.ToString
            ' Numbering happens only here, on the first save, so saving an existing DO again never
            ' changes its number.
            dorder.dono = getnewDONo(True)
            Dim sqlstr As String = "Insert into deliveryorder (douuid, companyid, customeruuid, dono, invoiceno, invoiceuuid, sono,souuid, csno, csuuid, purchaseorder, branchuuid, dodate, currency_id, personid, attn, custaddruuid, surcharge, tax,termcon, status, remark, hidden_remark, termid, dotype, datecreation, insertby, updateby,tax_jvuuid, quoteno, quoteuuid, add1, add2, add3, deliverby1, deliverby2, deliverby3, deliverdate, comname, offline) values (@douuid,@companyid,@customeruuid,@dono,@invoiceno,@invoiceuuid,@sono,@souuid,@csno,@csuuid,@purchaseorder,@branchuuid,@dodate,@currency_id,@personid,@attn,@custaddruuid,@surcharge,@tax,@termcon,@status,@remark,@hidden_remark,@termid,@dotype,@datecreation,@insertby,@updateby,@tax_jvuuid,@quoteno,@quoteuuid,@add1,@add2,@add3,@deliverby1,@deliverby2,@deliverby3,@deliverdate,@comname,'1')"
            cmd.CommandText = ixlavel.tsql_mysql.t_my_insert(sqlstr)
            cmd.Parameters.AddWithValue("@douuid", dorder.douuid.ToString)
            cmd.Parameters.AddWithValue("@companyid", dorder.companyid.ToString)
            cmd.Parameters.AddWithValue("@customeruuid", dorder.customeruuid.ToString)
            cmd.Parameters.AddWithValue("@dono", dorder.dono.ToString)
            cmd.Parameters.AddWithValue("@invoiceno", dorder.invoiceno.ToString)
            cmd.Parameters.AddWithValue("@invoiceuuid", dorder.invoiceuuid.ToString)
            cmd.Parameters.AddWithValue("@sono", dorder.sono.ToString)
            cmd.Parameters.AddWithValue("@souuid", dorder.souuid.ToString)
            cmd.Parameters.AddWithValue("@csno", dorder.csno.ToString)
            cmd.Parameters.AddWithValue("@csuuid", dorder.csuuid.ToString)
            cmd.Parameters.AddWithValue("@purchaseorder", dorder.purchaseorder.ToString)
            cmd.Parameters.AddWithValue("@branchuuid", dorder.branchuuid.ToString)
            cmd.Parameters.AddWithValue("@dodate", dorder.dodate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@currency_id", dorder.currency_id.ToString)
            cmd.Parameters.AddWithValue("@personid", dorder.personid.ToString)
            cmd.Parameters.AddWithValue("@attn", dorder.attn.ToString)
            cmd.Parameters.AddWithValue("@custaddruuid", dorder.custaddruuid.ToString)
            cmd.Parameters.AddWithValue("@surcharge", dorder.surcharge.ToString)
            cmd.Parameters.AddWithValue("@tax", dorder.tax.ToString)
            cmd.Parameters.AddWithValue("@termcon", dorder.termcon.ToString)
            cmd.Parameters.AddWithValue("@status", dorder.status.ToString)
            cmd.Parameters.AddWithValue("@remark", dorder.remark.ToString)
            cmd.Parameters.AddWithValue("@hidden_remark", dorder.hidden_remark.ToString)
            cmd.Parameters.AddWithValue("@termid", dorder.termid.ToString)
            cmd.Parameters.AddWithValue("@dotype", dorder.dotype.ToString)
            cmd.Parameters.AddWithValue("@datecreation", nowstr)
            cmd.Parameters.AddWithValue("@insertby", dorder.insertby.ToString)
            cmd.Parameters.AddWithValue("@updateby", dorder.updateby.ToString)
            cmd.Parameters.AddWithValue("@tax_jvuuid", dorder.tax_jvuuid.ToString)
            cmd.Parameters.AddWithValue("@quoteno", dorder.quoteno.ToString)
            cmd.Parameters.AddWithValue("@quoteuuid", dorder.quoteuuid.ToString)
            cmd.Parameters.AddWithValue("@add1", dorder.add1.ToString)
            cmd.Parameters.AddWithValue("@add2", dorder.add2.ToString)
            cmd.Parameters.AddWithValue("@add3", dorder.add3.ToString)
            cmd.Parameters.AddWithValue("@deliverby1", If(dorder.deliverby1, ""))
            cmd.Parameters.AddWithValue("@deliverby2", If(dorder.deliverby2, ""))
            cmd.Parameters.AddWithValue("@deliverby3", If(dorder.deliverby3, ""))
            cmd.Parameters.AddWithValue("@deliverdate", dorder.deliverdate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@comname", If(dorder.comname, ""))
            cmd.ExecuteNonQuery()

            ' Lines are written after the header because saveDOdtl reads dorder.douuid. Every line
            ' is first pointed at the new header, including lines that already have a dodtluuid.
            ' For those lines, updateDOdtl then moves the existing row onto this DO.
            For Each detail As deliveryorderdetail In dodtl
                detail.douuid = dorder.douuid.ToString
                If detail.dodtluuid = "" Then
                    detail.dodtluuid = saveDOdtl(dorder, detail)
                Else
                    detail.dodtluuid = updateDOdtl(dorder, detail)
                End If
            Next
            cmd.Connection.Close()
        Else
            ' Update path. companyid, personid, tax_jvuuid and datecreation are not in the SET
            ' list, so those columns keep their stored values whatever dorder holds.
            Dim cmd2 As SqlClient.SqlCommand = getCmd()
            cmd2.Connection.Open()

            cmd2.CommandText = "UPDATE deliveryorder set customeruuid=@customeruuid, dono=@dono, invoiceno=@invoiceno, invoiceuuid=@invoiceuuid, sono=@sono, souuid=@souuid, csno=@csno, csuuid=@csuuid, purchaseorder=@purchaseorder, branchuuid=@branchuuid, dodate=@dodate, currency_id=@currency_id, attn=@attn, custaddruuid=@custaddruuid, surcharge=@surcharge, tax=@tax, termcon=@termcon, status=@status, remark=@remark, hidden_remark=@hidden_remark, termid=@termid, dotype=@dotype, dateupdate=@dateupdate, insertby=@insertby, updateby=@updateby, quoteno=@quoteno, quoteuuid=@quoteuuid, add1=@add1, add2=@add2, add3=@add3, deliverby1=@deliverby1, deliverby2 =@deliverby2, deliverby3 =@deliverby3, deliverdate=@deliverdate, comname=@comname, offline=2 where douuid=@douuid"
            cmd2.CommandText = ixlavel.tsql_mysql.t_my_insert(cmd2.CommandText)
            cmd2.Parameters.AddWithValue("@customeruuid", dorder.customeruuid.ToString)
            cmd2.Parameters.AddWithValue("@dono", dorder.dono.ToString)
            cmd2.Parameters.AddWithValue("@invoiceno", dorder.invoiceno.ToString)
            cmd2.Parameters.AddWithValue("@invoiceuuid", dorder.invoiceuuid.ToString)
            cmd2.Parameters.AddWithValue("@sono", dorder.sono.ToString)
            cmd2.Parameters.AddWithValue("@souuid", dorder.souuid.ToString)
            cmd2.Parameters.AddWithValue("@csno", dorder.csno.ToString)
            cmd2.Parameters.AddWithValue("@csuuid", dorder.csuuid.ToString)
            cmd2.Parameters.AddWithValue("@purchaseorder", dorder.purchaseorder.ToString)
            cmd2.Parameters.AddWithValue("@branchuuid", dorder.branchuuid.ToString)
            cmd2.Parameters.AddWithValue("@dodate", dorder.dodate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd2.Parameters.AddWithValue("@currency_id", dorder.currency_id.ToString)
            cmd2.Parameters.AddWithValue("@attn", dorder.attn.ToString)
            cmd2.Parameters.AddWithValue("@custaddruuid", dorder.custaddruuid.ToString)
            cmd2.Parameters.AddWithValue("@surcharge", dorder.surcharge.ToString)
            cmd2.Parameters.AddWithValue("@tax", dorder.tax.ToString)
            cmd2.Parameters.AddWithValue("@termcon", dorder.termcon.ToString)
            cmd2.Parameters.AddWithValue("@status", dorder.status.ToString)
            cmd2.Parameters.AddWithValue("@remark", dorder.remark.ToString)
            cmd2.Parameters.AddWithValue("@hidden_remark", dorder.hidden_remark.ToString)
            cmd2.Parameters.AddWithValue("@termid", dorder.termid.ToString)
            cmd2.Parameters.AddWithValue("@dotype", dorder.dotype.ToString)
            cmd2.Parameters.AddWithValue("@dateupdate", nowstr)
            cmd2.Parameters.AddWithValue("@insertby", dorder.insertby.ToString)
            cmd2.Parameters.AddWithValue("@updateby", dorder.updateby.ToString)
            cmd2.Parameters.AddWithValue("@quoteno", dorder.quoteno.ToString)
            cmd2.Parameters.AddWithValue("@quoteuuid", dorder.quoteuuid.ToString)
            cmd2.Parameters.AddWithValue("@add1", dorder.add1.ToString)
            cmd2.Parameters.AddWithValue("@add2", dorder.add2.ToString)
            cmd2.Parameters.AddWithValue("@add3", dorder.add3.ToString)
            cmd2.Parameters.AddWithValue("@deliverby1", dorder.deliverby1.ToString)
            cmd2.Parameters.AddWithValue("@deliverby2", dorder.deliverby2.ToString)
            cmd2.Parameters.AddWithValue("@deliverby3", dorder.deliverby3.ToString)
            cmd2.Parameters.AddWithValue("@deliverdate", dorder.deliverdate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd2.Parameters.AddWithValue("@comname", If(dorder.comname, ""))
            cmd2.Parameters.AddWithValue("@douuid", dorder.douuid.ToString)
            cmd2.ExecuteNonQuery()

            Dim dodtluuids As String = ""
            ' Here only new lines take douuid from the header. Existing lines are updated with the
            ' douuid they already carry, because updateDOdtl writes dodtl.douuid rather than the
            ' header's.
            For Each detail As deliveryorderdetail In dodtl
                If detail.dodtluuid = "" Then
                    detail.douuid = dorder.douuid
                    detail.dodtluuid = saveDOdtl(dorder, detail)
                Else
                    detail.dodtluuid = updateDOdtl(dorder, detail)
                End If
                If dodtluuids = "" Then
                    dodtluuids = "'" & detail.dodtluuid & "'"
                Else
                    dodtluuids = dodtluuids & ",'" & detail.dodtluuid & "'"
                End If
            Next
            cmd2.Connection.Close()
        End If
        ' When the DO is linked to an invoice, the invoice row gets this DO's number and uuid and
        ' offline '2'. This runs on both the insert and update paths, after the header and lines
        ' are written. An empty invoiceuuid skips it.
        If dorder.invoiceuuid <> "" Then '' update invoice document no
            Dim cmdnv As SqlClient.SqlCommand = getCmd()
            cmdnv.Connection.Open()
            Dim sqlstr As String = "update invoice set dono = @dono, douuid = @douuid, offline = '2' where invoiceuuid = @invoiceuuid;"
            cmdnv.CommandText = sqlstr
            cmdnv.Parameters.AddWithValue("@dono", If(dorder.dono, ""))
            cmdnv.Parameters.AddWithValue("@douuid", If(dorder.douuid, ""))
            cmdnv.Parameters.AddWithValue("@invoiceuuid", If(dorder.invoiceuuid, ""))
                cmdnv.ExecuteNonQuery()
            cmdnv.Connection.Close()
        End If
        Return dorder
    End Function
    ''' <summary>
    ''' Returns reserved stock for refuuid to the inventoryitem_balance rows it was taken from. Each
    ''' release adds to the balance, logs a positive transaction with the description prefixed
    ''' "Release " and updates the on-hand cache for WELSALIX3x.locuuid.
    ''' </summary>
    Private Sub releaseItemSingleToBalance(ByVal refuuid As String, ByVal qty_to_release As Integer)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Groups the transactions for refuuid by balance row and sums their quantities, so each
        ' reader row covers every movement of this reference against one balanceuuid. The other
        ' columns use max() only to pick one value per group.
        cmd.CommandText = "Select max(balanceuuid) as balanceuuid, sum(itemqty) as itemqty, max(itemuuid) as itemuuid ,max(priceuuid) as priceuuid, max(itemprice) as itemprice, max(refuuid) as refuuid, max(customeruuid) as customeruuid, max(description) as description from inventoryitem_transaction where refuuid=@refuuid group by balanceuuid"
        cmd.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
        Dim trdr As SqlClient.SqlDataReader
        trdr = cmd.ExecuteReader
        While trdr.Read
            ' The summed quantity is negated before comparing with the request, so a group summing
            ' to -10 gives itemqty 10 available to release.
            Dim itemqty As Double = Val(trdr.Item("itemqty")) * -1
            Dim balanceuuid As String = trdr.Item("balanceuuid")
            Dim priceuuid As String = trdr.Item("priceuuid")
            Dim customeruuid As String = trdr.Item("customeruuid")
            Dim itemuuid As String = trdr.Item("itemuuid")
            Dim currentdate As Date = Now
            Dim nowstr As String = currentdate.ToString("yyyy-MM-dd HH:mm:ss")
            ' The balance is read before the UPDATE below, so the currentqty logged with the
            ' release transaction is the quantity as it stood before the release.
            Dim qty_to_release_INV As Double = inventory3x_cls.getBalanceQty(balanceuuid)
            Dim itemprice As Double = trdr.Item("itemprice")
            Dim description As String = trdr.Item("description")
            ' Worked case: itemqty 10 and qty_to_release 4 take this branch. It adds 4 to the
            ' balance, logs a transaction of +4 and adds 4 to the on-hand cache. Exit While then
            ' leaves the loop, so later balance groups for the same reference are not touched.
            If itemqty >= qty_to_release Then
                Dim qty_to_release2 As Double
                qty_to_release2 = qty_to_release
                Dim cmd1 As SqlClient.SqlCommand = getCmd()
                cmd1.Connection.Open()
                cmd1.CommandText = "UPDATE inventoryitem_balance SET balance=balance+ (" & qty_to_release2 & "), offline =2 WHERE balanceuuid=@balanceuuid;"
                cmd1.Parameters.AddWithValue("@balanceuuid", balanceuuid)
                cmd1.ExecuteNonQuery()
                ' Each release gets its own transaction GUID. Its itemqty is the positive released
                ' amount, and refuuid ties it back to the reference being released.
                Dim transactionuuid1 As String = System.Guid.NewGuid.ToString
                cmd1.CommandText = "Insert into inventoryitem_transaction (transactionuuid, customeruuid, locuuid, balanceuuid, itemuuid, priceuuid, itemqty, currentqty, transactiondate, companyid, itemprice, description, currency, refuuid, refuuid1, refuuid2, refuuid3, offline) values (@transactionuuid,@customeruuid,@locuuid,@balanceuuid,@itemuuid,@priceuuid," & qty_to_release2.ToString & ",@currentqty,@transactiondate,@companyid,@itemprice,@description,'',@refuuid,'','','',1)"
                cmd1.Parameters.AddWithValue("@transactionuuid", transactionuuid1)
                cmd1.Parameters.AddWithValue("@customeruuid", customeruuid)
                cmd1.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
                cmd1.Parameters.AddWithValue("@itemuuid", itemuuid)
                cmd1.Parameters.AddWithValue("@priceuuid", priceuuid)
                cmd1.Parameters.AddWithValue("@currentqty", CStr(qty_to_release_INV))
                cmd1.Parameters.AddWithValue("@transactiondate", nowstr)
                cmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmd1.Parameters.AddWithValue("@itemprice", CStr(itemprice))
                cmd1.Parameters.AddWithValue("@description", "Release " & description)
                cmd1.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
                cmd1.ExecuteNonQuery()
                cmd1.Connection.Close()

                ' The on-hand cache is updated only after both database writes have run, with the
                ' same quantity that was added to the balance.
                Dim onhandCache(1) As ixlavel.onHandCacheList
                onhandCache(0).itemuuid = itemuuid
                onhandCache(0).qty = qty_to_release2
                onhandCache(0).location = WELSALIX3x.locuuid
                invItem_dll.updateOnHandCache(onhandCache)
                Exit While
            ElseIf itemqty < qty_to_release Then
                Dim qty_to_release2 As Double
                qty_to_release2 = itemqty
                Dim cmd1 As SqlClient.SqlCommand = getCmd()
                cmd1.Connection.Open()
                cmd1.CommandText = "UPDATE inventoryitem_balance SET balance=balance+ (" & qty_to_release2 & "), offline =2 WHERE balanceuuid=@balanceuuid;"
                cmd1.Parameters.AddWithValue("@balanceuuid", balanceuuid)
                cmd1.ExecuteNonQuery()
                Dim transactionuuid1 As String = System.Guid.NewGuid.ToString
                cmd1.CommandText = "Insert into inventoryitem_transaction (transactionuuid, customeruuid, locuuid, balanceuuid, itemuuid, priceuuid, itemqty, currentqty, transactiondate, companyid, itemprice, description, currency, refuuid, refuuid1, refuuid2, refuuid3, offline) values (@transactionuuid,@customeruuid,@locuuid,@balanceuuid,@itemuuid,@priceuuid," & qty_to_release2.ToString & ",@currentqty,@transactiondate,@companyid,@itemprice,@description,'',@refuuid,'','','',1)"
                cmd1.Parameters.AddWithValue("@transactionuuid", transactionuuid1)
                cmd1.Parameters.AddWithValue("@customeruuid", customeruuid)
                cmd1.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
                cmd1.Parameters.AddWithValue("@itemuuid", itemuuid)
                cmd1.Parameters.AddWithValue("@priceuuid", priceuuid)
                cmd1.Parameters.AddWithValue("@currentqty", CStr(qty_to_release_INV))
                cmd1.Parameters.AddWithValue("@transactiondate", nowstr)
                cmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmd1.Parameters.AddWithValue("@itemprice", CStr(itemprice))
                cmd1.Parameters.AddWithValue("@description", "Release " & description)
                cmd1.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
                cmd1.ExecuteNonQuery()
                cmd1.Connection.Close()
                Dim onhandCache(1) As ixlavel.onHandCacheList
                onhandCache(0).itemuuid = itemuuid
                onhandCache(0).qty = qty_to_release2
                onhandCache(0).location = WELSALIX3x.locuuid
                invItem_dll.updateOnHandCache(onhandCache)
                qty_to_release = itemqty - qty_to_release
                releaseItemSingleToBalance(refuuid, qty_to_release)
            End If
        End While
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Inserts one line under a fresh GUID, overwriting any dodtluuid already on dodtl, and returns
    ''' that GUID. doid and douuid come from the header argument c, not from dodtl. So c must
    ''' already have its douuid, which saveDO guarantees by assigning it before the loop. doid is
    ''' whatever c carries; neither saveDO nor getDO fills it, so it is 0 unless the caller set it.
    ''' </summary>
    Public Function saveDOdtl(ByVal c As deliveryorder, ByVal dodtl As deliveryorderdetail) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        ' The timestamp is taken per line, so lines saved in one saveDO call can carry
        ' datecreation values a second or more apart.
        Dim currentdate As Date = Now
        Dim nowstr As String = currentdate.ToString("yyyy-MM-dd HH:mm:ss")
        dodtl.dodtluuid = System.Guid.NewGuid.ToString
        Dim sqlstr As String = "Insert into deliveryorderdetail (dodtluuid, companyid, doid, douuid, itemid, itemuuid, orderno, locid,locuuid, itemqty, itemprice, priceuuid, itemdesc, remark, serial_id,datecreation, insertby, documentno, documentuuid, salesperson, dodetail_parentid, documenttype, unituuid, pono, offline) values (@dodtluuid,@companyid,@doid,@douuid,@itemid,@itemuuid,@orderno,@locid,@locuuid,@itemqty,@itemprice,@priceuuid,@itemdesc,@remark,@serial_id,@datecreation,@insertby,@documentno,@documentuuid,@salesperson,@dodetail_parentid,@documenttype,@unituuid,@pono,'1')"
        cmd.CommandText = ixlavel.tsql_mysql.t_my_insert(sqlstr)
        cmd.Parameters.AddWithValue("@dodtluuid", dodtl.dodtluuid.ToString)
        cmd.Parameters.AddWithValue("@companyid", dodtl.companyid.ToString)
        cmd.Parameters.AddWithValue("@doid", c.doid.ToString)
        cmd.Parameters.AddWithValue("@douuid", c.douuid.ToString)
        cmd.Parameters.AddWithValue("@itemid", dodtl.itemid.ToString)
        cmd.Parameters.AddWithValue("@itemuuid", dodtl.itemuuid.ToString)
        cmd.Parameters.AddWithValue("@orderno", dodtl.orderno.ToString)
        cmd.Parameters.AddWithValue("@locid", dodtl.locid.ToString)
        cmd.Parameters.AddWithValue("@locuuid", dodtl.locuuid.ToString)
        cmd.Parameters.AddWithValue("@itemqty", dodtl.itemqty.ToString)
        cmd.Parameters.AddWithValue("@itemprice", dodtl.itemprice.ToString)
        cmd.Parameters.AddWithValue("@priceuuid", dodtl.priceuuid.ToString)
        cmd.Parameters.AddWithValue("@itemdesc", dodtl.itemdesc.ToString)
        cmd.Parameters.AddWithValue("@remark", dodtl.remark.ToString)
        cmd.Parameters.AddWithValue("@serial_id", dodtl.serial_id.ToString)
        cmd.Parameters.AddWithValue("@datecreation", nowstr)
        cmd.Parameters.AddWithValue("@insertby", dodtl.insertby.ToString)
        cmd.Parameters.AddWithValue("@documentno", dodtl.documentno.ToString)
        cmd.Parameters.AddWithValue("@documentuuid", dodtl.documentuuid.ToString)
        cmd.Parameters.AddWithValue("@salesperson", dodtl.salesperson.ToString)
        cmd.Parameters.AddWithValue("@dodetail_parentid", dodtl.dodetail_parentid.ToString)
        cmd.Parameters.AddWithValue("@documenttype", dodtl.documenttype.ToString)
        cmd.Parameters.AddWithValue("@unituuid", dodtl.unituuid.ToString)
        cmd.Parameters.AddWithValue("@pono", dodtl.pono.ToString)
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
        Return dodtl.dodtluuid
    End Function
    ''' <summary>
    ''' Rewrites an existing line, matched by dodtluuid, and returns that uuid unchanged. Unlike
    ''' saveDOdtl, it takes douuid from dodtl and never reads the header d. companyid, insertby and
    ''' datecreation keep their stored values. If no row has that dodtluuid, the UPDATE changes
    ''' nothing and raises no error, yet the uuid is still returned.
    ''' </summary>
    Public Function updateDOdtl(ByVal d As deliveryorder, ByVal dodtl As deliveryorderdetail) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sqlstr As String = "update deliveryorderdetail set douuid= @douuid, itemid=@itemid, itemuuid = @itemuuid, orderno = @orderno, locid =@locid, locuuid = @locuuid, itemqty = @itemqty, itemprice=@itemprice, priceuuid = @priceuuid, itemdesc=@itemdesc, remark = @remark, serial_id=@serial_id, documentno=@documentno, documentuuid=@documentuuid, salesperson=@salesperson, dodetail_parentid=@dodetail_parentid, documenttype=@documenttype, unituuid=@unituuid, pono=@pono, offline=2 where dodtluuid = @dodtluuid"
        cmd.CommandText = sqlstr
        cmd.Parameters.AddWithValue("@douuid", dodtl.douuid.ToString)
        cmd.Parameters.AddWithValue("@itemid", dodtl.itemid.ToString)
        cmd.Parameters.AddWithValue("@itemuuid", dodtl.itemuuid.ToString)
        cmd.Parameters.AddWithValue("@orderno", dodtl.orderno.ToString)
        cmd.Parameters.AddWithValue("@locid", dodtl.locid.ToString)
        cmd.Parameters.AddWithValue("@locuuid", dodtl.locuuid.ToString)
        cmd.Parameters.AddWithValue("@itemqty", dodtl.itemqty.ToString)
        cmd.Parameters.AddWithValue("@itemprice", dodtl.itemprice.ToString)
        cmd.Parameters.AddWithValue("@priceuuid", dodtl.priceuuid.ToString)
        cmd.Parameters.AddWithValue("@itemdesc", dodtl.itemdesc.ToString)
        cmd.Parameters.AddWithValue("@remark", dodtl.remark.ToString)
        cmd.Parameters.AddWithValue("@serial_id", dodtl.serial_id.ToString)
        cmd.Parameters.AddWithValue("@documentno", dodtl.documentno.ToString)
        cmd.Parameters.AddWithValue("@documentuuid", dodtl.documentuuid.ToString)
        cmd.Parameters.AddWithValue("@salesperson", dodtl.salesperson.ToString)
        cmd.Parameters.AddWithValue("@dodetail_parentid", dodtl.dodetail_parentid.ToString)
        cmd.Parameters.AddWithValue("@documenttype", dodtl.documenttype.ToString)
        cmd.Parameters.AddWithValue("@unituuid", dodtl.unituuid.ToString)
        cmd.Parameters.AddWithValue("@pono", dodtl.pono.ToString)
        cmd.Parameters.AddWithValue("@dodtluuid", dodtl.dodtluuid.ToString)
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
        Return dodtl.dodtluuid
    End Function
End Class
