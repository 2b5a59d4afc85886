' Builds SQL text and loads the data behind printed documents and reports: delivery orders, AR and
' AP debit notes, AR and AP credit notes, contact terms, customer items, a list of document
' references, the general ledger and a GST dataset. Each area pairs a _SQL function that returns
' query text, with a caller's where or and fragment appended at the end, and a _DB or _DS function
' that runs that text through getAdp and fills DataTables. Document loaders fill the header table
' first and use it to build the detail filter. They then add the table from getReceiptHeader and
' link header to detail with a DataRelation. The table and relation names set here are the names
' the returned DataSet exposes.
Imports System.Data.SqlClient
Imports ixlavel
Imports DevExpress.XtraPrintingLinks
Imports DevExpress.XtraPrinting.Drawing

Partial Public Class clsReportDB

#Region "Contact Terms"
    '-------------------------------------------------------------------------------------------
    Private Function getContactTerms_DB(ByVal whereQ As String) As DataTable
        ' The filled table keeps no table name, so a caller that adds it to a DataSet must name it
        ' there.
        Dim query As String = getContactTerms_SQL(whereQ)
        Dim da As SqlDataAdapter = getAdp(query)
        Dim ds As New DataTable
        da.Fill(ds)
        Return ds
    End Function

    Private Function getContactTerms_SQL(ByVal whereQ As String) As String
        ' A term counts as live when datedelete is NULL or earlier than a fixed early cutoff. Both
        ' tests are needed, because a NULL fails the date comparison on its own.
        Dim sSQL As String = "Select t.verbal, t.custtermuuid, t.netdueday " & _
            "From customerterms t " & _
            "where (t.datedelete <'1950-1-1' or t.datedelete is null)"

        ' The query ends at its own WHERE, so anything appended to it must start with " and".
        Return sSQL
    End Function
#End Region

#Region "Delivery Order"
    Private Function getDeliveryOrder_DB(ByVal douuid As String) As DataSet
        Dim whereQ As String = ""

        ' Doubling each single quote keeps the id inside one SQL string literal. For example, an
        ' id ab'c becomes 'ab''c'. The filter is applied even for an empty id, which then matches
        ' only rows whose douuid is empty.
        whereQ = " where douuid = '" & Replace(douuid, "'", "''") & "'"

        Dim sSQL As String = getDeliveryOrder_SQL(whereQ)
        Dim da As SqlDataAdapter = getAdp(sSQL)
        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim dtHeader As New DataTable("posheader")
        Dim dtDtl As New DataTable
        Dim custuuid As String
        Dim dtCust As DataTable

        ' getReceiptHeader("") supplies the "posheader" table. The DataTable created on the line
        ' above is replaced by it and never used.
        dtHeader = getReceiptHeader("")

        da.Fill(dt)
        dt.TableName = "deliveryorder"

        ' The details are filtered by the same douuid as the header. Because of this, every detail
        ' row has a parent, and the do_dtl relation added below can be created.
        dtDtl = getDeliveryOrderDtl_DB(douuid)

        custuuid = ""

        ' Without a matching delivery order the customer id stays empty, and getCustomer_DB is
        ' still called with "".
        If dt.Rows.Count > 0 Then
            ' Only the first row is read. With a single douuid filter there is normally one header
            ' row.
            custuuid = dt(0)("customeruuid")
        End If

        dtCust = getCustomer_DB(custuuid)

        ' The order of tables in the DataSet is posheader, deliveryorder, deliveryorderdetail,
        ' then whatever table getCustomer_DB returns.
        ds.Tables.Add(dtHeader)
        ds.Tables.Add(dt)
        ds.Tables.Add(dtDtl)
        ds.Tables.Add(dtCust)

        ' A DataRelation created this way also adds constraints. The parent douuid values must be
        ' unique, and each child douuid must exist in the parent table, or ds.Relations.Add
        ' throws.
        Dim drRelation = New DataRelation("do_dtl", dt.Columns("douuid"), dtDtl.Columns("douuid"))
        ds.Relations.Add(drRelation)

        Return ds
    End Function

    Private Function getDeliveryOrder_SQL(ByVal whereQ As String) As String

        ' whereQ is appended straight after the table name, so it must begin with " where".
        ' getDeliveryOrder_DB supplies that.
        Dim query As String = "select douuid, companyid, customeruuid, comname, dono, invoiceno, invoiceuuid, sono, souuid,csno, " & _
            "csuuid, purchaseorder, branchuuid, dodate, currency_id, personid, attn, custaddruuid, surcharge, tax, termcon, status, " & _
            "remark, hidden_remark,termid, dotype, datecreation, dateupdate, datedelete, insertby, updateby,tax_jvuuid, " & _
            "quoteno, quoteuuid, add1, add2, add3, deliverby1, deliverby2, deliverby3, deliverdate from deliveryorder " & whereQ

        Return query

    End Function

    Private Function getDeliveryOrderDtl_DB(ByVal douuid As String) As DataTable
        Dim whereQ As String = ""

        whereQ = " where dodtl.douuid = '" & Replace(douuid, "'", "''") & "'"

        Dim sSQL As String = getDeliveryOrderDtl_SQL(whereQ)
        Dim da As SqlDataAdapter = getAdp(sSQL)
        Dim dt As New DataTable

        da.Fill(dt)
        dt.TableName = "deliveryorderdetail"

        Return dt
    End Function

    Private Function getDeliveryOrderDtl_SQL(ByVal whereQ As String) As String
        ' The detail lines inner-join inventoryitem, so a line whose itemuuid has no inventory row
        ' is dropped. The unit join is a left join, so a line without a unit keeps a NULL
        ' unitname.
        Dim query As String = "Select dodtl.dodtluuid, dodtl.companyid, i.itemcode, dodtl.douuid, dodtl.itemid, dodtl.itemuuid, " & _
            "dodtl.orderno,dodtl.locid, dodtl.locuuid, dodtl.itemdesc, dodtl.itemqty, dodtl.itemprice, dodtl.priceuuid, " & _
            "dodtl.remark, dodtl.discount, dodtl.discount1, dodtl.discount2, dodtl.discounttype, " & _
            "dodtl.up_net, dodtl.serial_id, dodtl.datecreation, dodtl.insertby, dodtl.documentno," & _
            " dodtl.documentuuid, dodtl.salesperson, dodtl.dodetail_parentid, dodtl.documenttype, " & _
            "dodtl.unituuid, dodtl.pono, dodtl.tax_code, dodtl.tax_amount, dodtl.tax_value, dodtl.tax_adjust, dodtl.tax_type, " & _
            "dodtl.tax_gluuid, u.unitname " & _
            "From deliveryorderdetail dodtl " & _
            "Inner Join inventoryitem i On i.itemuuid = dodtl.itemuuid " & _
            "Left Join unit u On u.unituuid = dodtl.unituuid " & _
            whereQ
        Return query
    End Function
#End Region

#Region "Debit Note"
    '-------------------------------------------------------------------------------------------
    Private Function getDebitNote_DB(ByVal dnuuid As String) As DataSet
        Dim whereQ As String = ""

        ' With an empty id the header query has no filter and returns every debit note, while the
        ' detail filter further down matches only an empty refuuid.
        If dnuuid <> "" Then
            whereQ = " where d.dnuuid = '" & Replace(dnuuid, "'", "''") & "'"
        End If

        Dim sSQL As String = getDebitNote_SQL(whereQ)
        Dim da As SqlDataAdapter = getAdp(sSQL)
        Dim ds As New DataSet
        Dim dt As New DataTable
        'For AR Knockoff account
        Dim custuuid As String = ""
        Dim gluuid As String = ""

        da.Fill(dt)
        dt.TableName = "dn"

        ' The customer comes from the first header row, so with an empty id it is the customer of
        ' whichever note comes back first.
        If dt.Rows.Count > 0 Then
            custuuid = dt.Rows(0)("customeruuid")
        End If

        'Get GL account for customer
        Dim sSQL0 As String = "Select glaccuuid From customer where customeruuid='" & Replace(custuuid, "'", "''") & "'"
        Dim cmd As SqlCommand = getCmd()

        ' The command's connection is opened only for this scalar read and closed right after it.
        ' The adapters used before and after manage their own connections through Fill.
        cmd.Connection.Open()
        cmd.CommandText = sSQL0
        ' If no customer row matches, ExecuteScalar returns Nothing. VB compares Nothing equal to
        ' "", so the account filter below is not added.
        gluuid = cmd.ExecuteScalar()
        cmd.Connection.Close()

        If dnuuid <> "" Then
            whereQ = " and g.refuuid = '" & Replace(dnuuid, "'", "''") & "'"
        Else
            ' An empty id gives an empty refuuid filter. The dndtl table then normally comes back
            ' with no rows, but the relation can still be built.
            whereQ = " and g.refuuid = ''"
        End If

        If gluuid <> "" Then
            ' The != test drops ledger lines posted to the customer's account. Lines with a NULL
            ' glaccuuid are also dropped, because != against NULL is not true in SQL.
            whereQ &= " and glaccuuid != '" & Replace(gluuid, "'", "''") & "'"
        End If

        Dim dtHeader As New DataTable("posheader")
        Dim dtDtl As New DataTable

        dtHeader = getReceiptHeader("")
        ' The detail filter starts with " and", because getdebitNoteDtl_SQL already ends with its
        ' own WHERE clause.
        sSQL = getdebitNoteDtl_SQL(whereQ)
        da = getAdp(sSQL)

        da.Fill(dtDtl)
        dtDtl.TableName = "dndtl"

        ds.Tables.Add(dtHeader)
        ds.Tables.Add(dt)
        ds.Tables.Add(dtDtl)

        ' The relation links the header's dnuuid to the ledger's refuuid, so every dndtl row needs
        ' a matching dn row. The refuuid filter above makes sure of this.
        Dim drRelation = New DataRelation("dn_dtl", dt.Columns("dnuuid"), dtDtl.Columns("refuuid"))
        ds.Relations.Add(drRelation)

        Return ds
    End Function

    Private Function getDebitNote_SQL(ByVal whereQ As String) As String
        ' whereQ is appended after the customer join, so it must be empty or start with " where".
        ' Header rows without a customer keep a NULL comname.
        Dim query As String = "Select d.dnuuid, d.companyid, d.branchuuid, d.customeruuid, d.dndate, d.dnno, d.attn, d.totalamount," & _
                   "d.paidamount, d.duedate, d.termcon, d.remark, d.rounding_enable, d.rounding_value, d.datedelete, d.datecreation," & _
                   "d.dateupdate, d.billdate, d.insertby, d.updateby, d.termid, d.currency_id, d.currency_rate, d.currencyuuid," & _
                   "d.dntype, d.invoiceuuid, d.add1, d.add2, d.add3, d.salesperson, c.comname " & _
                   "From ardebitnote d " & _
                   "Left Join customer c On c.customeruuid = d.customeruuid " & _
                   whereQ
        Return query
    End Function
    Private Function getdebitNoteDtl_SQL(ByVal whereQ As String) As String
        ' Trailing spaces are trimmed from itemuuid, refuuid and glaccuuid, so these ids come back
        ' as plain strings for the relation and for comparisons. The tax-detail join is a left
        ' join, so a ledger line with several tax rows appears once per tax row.
        Dim query As String = "Select g.companyid, g.gluuid, g.qty, g.uprice, RTrim(g.itemuuid) as itemuuid, " & _
             "RTrim(g.refuuid) as refuuid, g.refno, g.refdate, g.dr, g.cr, RTrim(g.glaccuuid) as glaccuuid, g.description, g.journaltype," & _
             "g.insertby, g.inserton, g.customeruuid, g.parent_glid, g.parent_gluuid, " & _
             "gt.gltaxtype, gt.gltaxamount, gt.gltaxvalue, gt.gltaxadjust, gt.gltaxglaccuuid," & _
             "gt.gltaxcodeuuid, gt.gltaxuuid, gt.gldocuuid, gt.glrefuuid, " & _
             "g.refuuid2, g.refuuid3, coalesce(i.itemcode, '') as itemcode " & _
             "From generalledger g " & _
             "Left Join generalledger_taxdtl gt On gt.glrefuuid = g.gluuid " & _
             "left join inventoryitem i on i.itemuuid = g.itemuuid " & _
             "WHERE (g.offline != '3' OR g.offline IS NULL) and g.journaltype='DN' " & _
             whereQ
        Return query
    End Function
    '-------------------------------------------------------------------------------------------
    Private Function getDebitNoteAPDataSet_Single_DS(ByVal dnuuid As String) As DataSet
        Dim whereQ As String = ""

        ' An empty id leaves the header query unfiltered. The detail filter below still uses the
        ' id as given.
        If dnuuid <> "" Then
            whereQ = " where d.dnuuid = '" & Replace(dnuuid, "'", "''") & "'"
        End If

        Dim sSQL As String = getDebitNoteAP_SQL(whereQ)
        Dim da As SqlDataAdapter = getAdp(sSQL)
        Dim ds As New DataSet
        Dim dt As New DataTable

        'Get receivable account for vendor
        Dim glaccuuid As String
        Dim vendoruuid As String
        Dim bkk As BookKeeping

        da.Fill(dt)
        dt.TableName = "dn"
        ' The first header row is read directly, so the id must match at least one AP debit note.
        vendoruuid = dt(0)("vendoruuid")

        bkk = New BookKeeping(db_conn, WELSALIX3x)
        ' BookKeeping resolves the vendor's ledger account. That account is then left out of the
        ' detail lines.
        glaccuuid = bkk.getGLAccuuid_via_vendoruuid(vendoruuid)
        ' Detail lines must belong to this note, carry cashbook and journaltype DN, and be
        ' top-level rows with no parent_gluuid, either NULL or empty. Lines posted to the vendor's
        ' own account are excluded.
        whereQ = " and g.refuuid ='" & Replace(dnuuid, "'", "''") & "' and g.cashbook='DN' AND g.journaltype = 'DN' and ( g.parent_gluuid IS NULL OR g.parent_gluuid = '' ) and (g.offline is null or g.offline != '3') and g.glaccuuid != '" & Replace(glaccuuid, "'", "''") & "' "

        Dim dtHeader As New DataTable("posheader")
        Dim dtDtl As New DataTable

        dtHeader = getReceiptHeader("")
        sSQL = getdebitNoteAPDtl_SQL(whereQ)
        da = getAdp(sSQL)

        da.Fill(dtDtl)
        dtDtl.TableName = "dndtl"

        ds.Tables.Add(dtHeader)
        ds.Tables.Add(dt)
        ds.Tables.Add(dtDtl)

        ' The relation has the same shape as in the AR debit note loader: the header's dnuuid is
        ' the parent of each ledger refuuid in dndtl.
        Dim drRelation = New DataRelation("dn_dtl", dt.Columns("dnuuid"), dtDtl.Columns("refuuid"))
        ds.Relations.Add(drRelation)

        Return ds
    End Function
    ''' <summary>
    ''' The filled table is named "dn", the same name the single-note loader uses. whereQ must be
    ''' empty or start with " where".
    ''' </summary>
    Private Function getDebitNoteAP_DB(ByVal whereQ As String) As DataTable
        Dim query As String = getDebitNoteAP_SQL(whereQ)
        Dim da As SqlDataAdapter = getAdp(query)
        Dim ds As New DataTable

        da.Fill(ds)
        ds.TableName = "dn"
        Return ds
    End Function

    Private Function getDebitNoteAP_SQL(ByVal whereQ As String) As String
        ' A note without a matching vendor row gets an empty vendorcode, not NULL, because of the
        ' coalesce.
        Dim query As String = "Select d.dnuuid, d.companyid, d.branchuuid, d.vendoruuid, d.dndate, d.dnno, d.totalamount," & _
             "d.duedate, d.remark, d.datecreation,d.dateupdate, d.insertby, d.updateby, d.termid, d.currency_rate, d.currencyuuid," & _
             "d.dntype, d.salesperson, coalesce(v.vendorcode, '') as vendorcode " & _
             "From apdebitnote d " & _
             "Left Join vendor v On v.vendor_uuid = d.vendoruuid " & _
             whereQ

        Return query
    End Function

    Private Function getdebitNoteAPDtl_SQL(ByVal whereQ As String) As String
        ' This differs from the AR detail query in the columns it returns. It carries the ledger
        ' account code and description from glacc, each blanked by coalesce when missing, instead
        ' of the item code.
        Dim query As String = "Select g.companyid, g.gluuid, g.qty, g.uprice, RTrim(g.itemuuid) as itemuuid, " & _
            "RTrim(g.refuuid) as refuuid, g.refno, g.refdate, g.dr, g.cr, RTrim(g.glaccuuid) as glaccuuid, g.description, g.journaltype," & _
            "g.insertby, g.inserton, g.customeruuid, g.parent_glid, g.parent_gluuid, " & _
            "gt.gltaxtype, gt.gltaxamount, gt.gltaxvalue, gt.gltaxadjust, gt.gltaxglaccuuid," & _
            "gt.gltaxcodeuuid, gt.gltaxuuid, gt.gldocuuid, gt.glrefuuid, " & _
            "g.refuuid2, g.refuuid3, " & _
            "coalesce(gl.GLacc, '') as GLacc, coalesce(gl.accdesc, '') as accdesc " & _
            "From generalledger g " & _
            "Left Join generalledger_taxdtl gt On gt.glrefuuid = g.gluuid " & _
            "left join glacc gl on gl.glaccuuid = g.glaccuuid " & _
            "WHERE (g.offline != '3' OR g.offline IS NULL) and g.journaltype='DN' " & _
            whereQ

        Return query
    End Function
#End Region

#Region "Credit Note - AR"
    '----------------------------------------------------------------------------
    Private Function getCreditNote_DB(ByVal cnuuid As String) As DataSet
        Dim whereQ As String = ""

        ' With an empty id the header table lists every credit note. The detail query below is
        ' then limited to an empty cnuuid.
        If cnuuid <> "" Then
            whereQ = " where c.cnuuid = '" & Replace(cnuuid, "'", "''") & "'"
        End If

        Dim sSQL As String = getCreditNote_SQL(whereQ)
        Dim da As SqlDataAdapter = getAdp(sSQL)
        Dim ds As New DataSet
        Dim dt As New DataTable

        da.Fill(dt)
        dt.TableName = "cn"

        If cnuuid <> "" Then
            whereQ = " and c.cnuuid = '" & Replace(cnuuid, "'", "''") & "'"
        Else
            whereQ = " and c.cnuuid = ''"
        End If

        Dim dtHeader As New DataTable("posheader")
        Dim dtDtl As New DataTable

        dtHeader = getReceiptHeader("")
        sSQL = getCreditNoteDtl_SQL(whereQ)
        da = getAdp(sSQL)

        da.Fill(dtDtl)
        dtDtl.TableName = "cndtl"

        ds.Tables.Add(dtHeader)
        ds.Tables.Add(dt)
        ds.Tables.Add(dtDtl)

        ' The cn_dtl relation pairs header and detail on cnuuid. Both are filtered by the same id,
        ' so each detail row has its parent.
        Dim drRelation = New DataRelation("cn_dtl", dt.Columns("cnuuid"), dtDtl.Columns("cnuuid"))
        ds.Relations.Add(drRelation)

        Return ds
    End Function

    Private Function getCreditNote_SQL(ByVal whereQ As String) As String
        ' Customer name and address lines come from the customer table through a left join. A note
        ' whose customer is missing keeps NULLs there.
        Dim query As String = "SELECT c.creditmemoid, c.companyid, c.branchuuid, c.cnuuid, c.cnno, " & _
            "c.cndate, c.invoiceno, c.invoiceuuid, c.customeruuid," & _
            "c.totalamount, c.salesperson, c.currency_id, c.currencyrate, c.currencyuuid, c.termid, " & _
            "c.attn, c.cntype, c.note, c.refund, c.cncategory," & _
            "Coalesce(c.refdtluuid, '') AS refdtluuid, c.itemuuid, c.itemqty, " & _
            "c.datedelete, c.datecreation, c.dateupdate, c.insertby, c.updateby, " & _
            "cust.comname, cust.add1, cust.add2, cust.add3, cust.add4 " & _
            "FROM creditmemo c " & _
            "LEFT JOIN customer cust ON cust.customeruuid = c.customeruuid " & whereQ

        Return query
    End Function

    Private Function getCreditNoteDtl_DB(ByVal whereQ As String) As DataTable
        Dim query As String = getCreditNoteDtl_SQL(whereQ)
        Dim da As SqlDataAdapter = getAdp(query)
        Dim ds As New DataTable

        da.Fill(ds)
        Return ds
    End Function

    Private Function getCreditNoteDtl_SQL(ByVal whereQ As String) As String
        ' GLacc is the sales account of the line's inventory item, reached through
        ' inventoryitem.salesgl. The AP version uses purchasegl instead.
        Dim query As String = "SELECT c.creditmemodetailid, c.creditmemodetailuuid, c.companyid, c.cnuuid, " & _
            "c.locuuid, c.refdtluuid, c.refno, c.gluuid, c.itemuuid, c.description, c.itemqty, " & _
            "c.uprice, c.unituuid,c.datecreation, c.insertby, g.GLacc, c.itemcode, u.unitname, " & _
            "c.tax_code, c.tax_amount,c.tax_value, c.tax_adjust, c.tax_type, c.tax_gluuid, " & _
            "g.glaccuuid, c.subtotal, c.total " & _
            "FROM creditmemodtl c " & _
            "LEFT JOIN inventoryitem i ON i.itemuuid = c.itemuuid " & _
            "LEFT JOIN glacc g ON g.glaccuuid = i.salesgl " & _
            "LEFT JOIN unit u ON u.unituuid = c.unituuid " & _
            "WHERE (c.offline != '3' OR c.offline IS NULL) " & whereQ

        Return query
    End Function

#End Region

#Region "Credit Note - AP"
    '----------------------------------------------------------------------------
    Private Function getCreditNoteAPDataSet_Single_DS(ByVal cnuuid As String) As DataSet
        Dim whereQ As String = ""

        If cnuuid <> "" Then
            ' The header filter starts with " and", because getCreditNoteAP_SQL already contains a
            ' WHERE clause.
            whereQ = " and a.cnuuid = '" & Replace(cnuuid, "'", "''") & "'"
        End If

        Dim sSQL As String = getCreditNoteAP_SQL(whereQ)
        Dim da As SqlDataAdapter = getAdp(sSQL)
        Dim ds As New DataSet
        Dim dt As New DataTable

        da.Fill(dt)
        dt.TableName = "cn"

        ' This detail filter is built even for an empty id. It then matches only lines whose
        ' ap_cnuuid is empty.
        whereQ = " and c.ap_cnuuid = '" & Replace(cnuuid, "'", "''") & "'"


        Dim dtHeader As New DataTable("posheader")
        Dim dtDtl As New DataTable

        dtHeader = getReceiptHeader("")
        sSQL = getCreditNoteAPDtl_SQL(whereQ)
        da = getAdp(sSQL)

        da.Fill(dtDtl)
        dtDtl.TableName = "cndtl"

        ds.Tables.Add(dtHeader)
        ds.Tables.Add(dt)
        ds.Tables.Add(dtDtl)

        ' On the child side the relation links the header's cnuuid to ap_cnuuid, the key column of
        ' creditmemoinvitem_ap.
        Dim drRelation = New DataRelation("cn_dtl", dt.Columns("cnuuid"), dtDtl.Columns("ap_cnuuid"))
        ds.Relations.Add(drRelation)

        Return ds
    End Function

    Private Function getCreditNoteAP_DB(ByVal whereQ As String) As DataTable
        Dim query As String = getCreditNoteAP_SQL(whereQ)
        Dim da As SqlDataAdapter = getAdp(query)
        Dim ds As New DataTable

        da.Fill(ds)
        ds.TableName = "cn"
        Return ds
    End Function

    Private Function getCreditNoteAP_SQL(ByVal whereQ As String) As String
        ' Results are limited to the companyid held by WELSALIX3x. whereQ must begin with " and",
        ' because the WHERE is already written here.
        Dim query As String = "SELECT a.cnuuid,a.cnno, " & _
            "CONVERT(nvarchar(20), cndate, 20) As creditnotedate, " & _
            "coalesce(vb.totalamount, 0) as totalamount, " & _
            "COALESCE(Cast((a.totalamount) AS DEC(12, 2)), 0.00) as knockoffamount, f.code, vb.invoiceno, v.vendorcode, " & _
            "a.cntype, a.salesperson, a.currency_rate, a.currencyuuid, " & _
            "a.note, a.vendoruuid, a.billuuid " & _
            "FROM creditmemo_ap a " & _
            "left join vendorbill vb on vb.billuuid = a.billuuid " & _
            "left join vendor v on v.vendor_uuid = a.vendoruuid " & _
            "LEFT JOIN currencies f ON f.currencies_uuid = a.currencyuuid " & _
            "WHERE a.companyid = '" & WELSALIX3x.companyid & "' and (a.offline is null or a.offline!=3) " & whereQ

        Return query
    End Function

    Private Function getCreditNoteAPDtl_DB(ByVal whereQ As String) As DataTable
        Dim query As String = getCreditNoteAPDtl_SQL(whereQ)
        Dim da As SqlDataAdapter = getAdp(query)
        Dim ds As New DataTable

        da.Fill(ds)
        Return ds
    End Function

    Private Function getCreditNoteAPDtl_SQL(ByVal whereQ As String) As String

        ' The unit price and tax values come from ledger rows whose refuuid and itemuuid match the
        ' line. An item with several matching ledger rows therefore appears once per row. The
        ' column names match those of the AR credit note detail, and subtotal and total are
        ' returned as constant 0.00.
        Dim query As String = "SELECT c.ap_cnitemuuid, c.companyid, c.ap_cnuuid, " & _
            "c.locuuid, c.refdtluuid, c.itemuuid, c.itemqty, gl.uprice, c.unituuid,c.datecreation, c.insertby, g.GLacc, i.itemcode, u.unitname, " & _
            "coalesce(glt.gltaxcodeuuid, '') as tax_code, coalesce(glt.gltaxamount, '') as tax_amount,coalesce(glt.gltaxvalue, 0.00) as tax_value, " & _
            "coalesce(glt.gltaxadjust, 0.00) as tax_adjust, coalesce(glt.gltaxtype, '') as tax_type, coalesce(glt.gltaxglaccuuid, '') as tax_gluuid, " & _
            "g.glaccuuid, 0.00 as subtotal, 0.00 as total " & _
            "FROM creditmemoinvitem_ap c " & _
            "LEFT JOIN inventoryitem i ON i.itemuuid = c.itemuuid " & _
            "LEFT JOIN glacc g ON g.glaccuuid = i.purchasegl " & _
            "LEFT JOIN unit u ON u.unituuid = c.unituuid " & _
            "left join generalledger gl on gl.refuuid = c.ap_cnuuid and gl.itemuuid = c.itemuuid and (gl.offline is null or gl.offline != '3') " & _
            "left join generalledger_taxdtl as glt on glt.glrefuuid = gl.gluuid " & _
            "where (c.offline != '3' OR c.offline IS NULL) and (glt.gltaxglaccuuid is NULL or glt.gltaxglaccuuid != gl.glaccuuid) " & whereQ
        Return query

    End Function
#End Region

#Region "Customer Items"

    Private Function getCustomerItems_DB(ByVal whereQ As String) As DataTable
        Dim query As String = getCustomerItems_SQL(whereQ)
        Dim da As SqlDataAdapter = getAdp(query)
        Dim ds As New DataTable

        da.Fill(ds)
        Return ds
    End Function

    Private Function getCustomerItems_SQL(ByVal whereQ As String) As String
        ' The company name and item code are blanked instead of NULL when the join finds nothing.
        ' The qty, refno and usedate columns are renamed to quantity, reference_no and useddate
        ' for the consumer.
        Dim query As String = "SELECT coalesce(c.comname, '') as comname, coalesce(i.itemcode, '') as itemcode, " & _
           "ci.qty as quantity, ci.refno as reference_no, ci.insertdate, ci.usedate as useddate, ci.remark, ci.used " & _
           "FROM customer_item ci " & _
           "LEFT JOIN inventoryitem i ON i.itemuuid = ci.itemuuid " & _
           "LEFT JOIN customer c ON c.customeruuid = ci.customeruuid WHERE (ci.offline != '3' OR ci.offline IS NULL) " & whereQ

        Return query

    End Function

#End Region

#Region "General Reference"
    Private Function getGLRef_DB(ByVal whereQ As String) As DataTable
        Dim query As String = getGLRef_SQL(whereQ)
        Dim da As SqlDataAdapter = getAdp(query)
        Dim ds As New DataTable

        da.Fill(ds)

        ' Sorting the DefaultView orders only the view, newest refdate first. The rows in the
        ' DataTable itself stay in the order the query returned them.
        ds.DefaultView.Sort = "refdate DESC"
        Return ds
    End Function

    Private Function getGLRef_SQL(ByVal whereQ As String) As String
        ' Each UNION branch maps its own document table onto the shared columns refuuid, refno and
        ' refdate, and typ names the source table. UNION also removes rows that are identical
        ' across branches.
        Dim query As String = "Select posuuid as refuuid, transno as refno, transdate as refdate, 'pos' as typ From pos " & _
            "where (offline != '3' OR offline IS NULL) " & _
            "UNION Select oruuid as refuuid, orno as refno, ordate as refdate, 'officialreceipt' as typ From officialreceipt " & _
            "where (offline != '3' OR offline IS NULL) " & _
            "UNION Select csuuid as refuuid, csno as refno, csdate as refdate, 'cashsales' as typ From cashsales " & _
            "where (offline != '3' OR offline IS NULL) " & _
            "UNION Select invoiceuuid as refuuid, invoiceno AS refno, invoicedate as refdate, 'invoice' as typ From invoice " & _
            "where (offline != '3' OR offline IS NULL) " & _
            "UNION Select cnuuid as refuuid, cnno as refno, cndate as refdate, 'creditmemo' as typ From creditmemo " & _
            "where (offline != '3' OR offline IS NULL) " & _
            "UNION Select billuuid as refuuid, case when pino = '' then invoiceno else pino end as refno, invoicedate as refdate, 'vendorbill' as typ From vendorbill " & _
            "where (offline != '3' OR offline IS NULL) " & _
            "UNION Select jeuuid as refuuid, refno as refno, refdate as refdate, 'journal_entry' as typ From journal_entry " & _
            "where (offline != '3' OR offline IS NULL) " & _
            "UNION Select voucheruuid as refuuid, voucherno as refno, voucherdate as refdate, 'vendorbillvoucher' as typ From vendorbillvoucher " & _
            "where (offline != '3' OR offline IS NULL) " & _
            "UNION Select utuuid as refuuid, refno as refno, refdate as refdate, 'utilitiesbill' as typ From utilities_entry " & _
            "where (offline != '3' OR offline IS NULL) " & _
            "UNION Select voucheruuid as refuuid, voucherno as refno, voucherdate as refdate, 'debtorbillvoucher' as typ From debtorbillvoucher " & _
            "where (offline != '3' OR offline IS NULL) " & _
            "UNION Select pouuid as refuuid, pono as refno, podate as refdate, 'po' as typ From po " & _
            "where (offline != '3' OR offline IS NULL) "

        Return query
    End Function

#End Region

#Region "General Ledger"
    '-------------------------------------------------------------------------------------------
    Private Function getGeneralLedger_DB(ByVal whereQ As String, Optional ByVal dateFromTo As DataTable = Nothing, Optional ByVal group As Boolean = False) As DataSet
        Dim query As String = ""

        If group = True Then
            query = getGeneralLedger_SQL(whereQ)
        Else
            query = getGeneralLedger_SQL(whereQ)
        End If

        Dim da As SqlDataAdapter = getAdp(query)
        ' The table is named "generalledger" and is the only table in the returned DataSet.
        Dim dt As New DataTable("generalledger")
        da.Fill(dt)
        Dim ds As New DataSet
        ds.Tables.Add(dt)

        Return ds
    End Function

    Private Function getGeneralLedger_SQL(ByVal whereQ As String) As String

        Dim sArr As String() = Split(whereQ, "and")
        Dim datefrom As String = ""
        Dim dateto As String = ""

        For Each s As String In sArr
            If s.Contains("refdate >=") Then
                datefrom = s.Split("="c)(1).Trim().Trim(")"c).Trim("'"c)
            ElseIf s.Contains("refdate <=") Then
                dateto = s.Split("="c)(1).Trim().Trim(")"c).Trim("'"c)
            End If
        Next

        ' When whereQ contains no "where" (case is ignored), " where 1=1 " is appended. An empty
        ' whereQ then yields " where 1=1  and g.glaccuuid != ''", so the fixed tail of the query
        ' always has a WHERE to join.
        If whereQ.ToLower.Contains("where") = False Then whereQ &= " where 1=1 "

        ' Ordering by glaccuuid and then refdate groups each account's entries in date order.
        ' reconcile is cast to BIT, so it arrives as a Boolean column. sum_balance and
        ' statement_date are constant columns, 0.0000 and empty, so the table includes them.
        Dim query As String = "Select a.acctypeid, acctype.acctypename, RTrim(g.glaccuuid) As glaccuuid, " & _
                  "a.GLacc, a.accdesc, g.refdate, g.companyid, g.gluuid," & _
                  "Rtrim(g.refuuid) as refuuid, g.refno, g.refno2, g.journaltype, g.description, g.dr, g.cr, g.balance, " & _
                  "g.custom_type, g.qty, g.uprice, g.ispaid, g.paidamount," & _
                  "g.customeruuid, g.vendoruuid, g.reftype, g.itemuuid, g.cashbook, g.datedue, " & _
                  "rtrim(coalesce(g.reconuuid, '')) as reconuuid, " & _
                  "Cast(g.reconcile As BIT) As reconcile, g.reconcileby," & _
                  "g.reconcileon, g.close_status, g.closedate, g.parent_glid, g.parent_gluuid, g.insertby, g.inserton, g.updateby, " & _
                  "g.updateon, g.specialID," & _
                  "c.comname, i.itemcode, " & _
                  "taxdtl.gltaxamount, taxdtl.gltaxtype, taxdtl.gltaxvalue, taxdtl.gltaxadjust, " & _
                  "taxcode.taxcode, 0.0000 as sum_balance, '' as statement_date " & _
                  "From generalledger g " & _
                  "Left Join customer c On c.customeruuid = g.customeruuid " & _
                  "Left Join glacc a On a.glaccuuid = g.glaccuuid " & _
                  "Left Join inventoryitem i On i.itemuuid = g.itemuuid " & _
                  "Left Join acctype On acctype.acctypeid = a.acctypeid " & _
                  "Left Join generalledger_taxdtl taxdtl On taxdtl.glrefuuid = g.gluuid " & _
                  "Left Join taxcode On taxcode.taxcodeuuid = taxdtl.gltaxcodeuuid " & _
                  whereQ & " and g.glaccuuid != '' order by g.glaccuuid, refdate"

        ' The finished text is passed through tsql_mysql.t_my_select, and its result is what the
        ' caller runs.
        query = tsql_mysql.t_my_select(query)

        Return query
    End Function

    '-------------------------------------------------------------------------------------------
    Private Function getGeneralLedger_group_SQL(ByVal whereQ As String) As String

        Dim sArr As String() = Split(whereQ, "and")
        Dim datefrom As String = ""
        Dim dateto As String = ""

        For Each s As String In sArr
            If s.Contains("refdate >=") Then
                datefrom = s.Split("="c)(1).Trim().Trim(")"c).Trim("'"c)
            ElseIf s.Contains("refdate <=") Then
                dateto = s.Split("="c)(1).Trim().Trim(")"c).Trim("'"c)
            End If
        Next

        If whereQ.ToLower.Contains("where") = False Then whereQ &= " where 1=1 "

        ' One row is returned for each account and reference pair. dr, cr, balance, qty, uprice
        ' and paidamount are summed, and every other column takes its MAX. For example, three
        ' lines on one account and reference with dr 100, 50 and 0 give a single row with dr 150.
        ' Two uprice values of 10 and 12 show as 22.
        Dim query As String = "Select max(a.acctypeid) as acctypeid, max(acctype.acctypename) as acctypename, RTrim(g.glaccuuid) As glaccuuid, " & _
                  "max(a.GLacc) as GLacc, max(a.accdesc) as accdesc, max(g.refdate) as refdate, max(g.companyid) as companyid, max(g.gluuid) as gluuid," & _
                  "Rtrim(g.refuuid) as refuuid, max(g.refno) as refno, max(g.refno2) as refno2, max(g.journaltype) as journaltype, max(convert(nvarchar(4000), g.description)) as description, " & _
                  "sum(g.dr) as dr, sum(g.cr) as cr, sum(g.balance) as balance, max(g.custom_type) as custom_type, sum(g.qty) as qty, sum(g.uprice) as uprice, max(g.ispaid) as ispaid, sum(g.paidamount) as paidamount," & _
                  "max(g.customeruuid) as customeruuid, max(g.vendoruuid) as vendoruuid, max(g.reftype) as reftype, max(g.itemuuid) as itemuuid, max(g.cashbook) as cashbook, max(g.datedue) as datedue, max(g.reconuuid) as reconuuid, " & _
                  "Cast(max(g.reconcile) As BIT) As reconcile, max(g.reconcileby) as reconcileby," & _
                  "max(g.reconcileon) as reconcileon, max(g.close_status) as close_status, max(g.closedate) as closedate, max(g.parent_glid) as parent_glid, max(g.parent_gluuid) as parent_gluuid, max(g.insertby) as insertby, max(g.inserton) as inserton, max(g.updateby) as updateby, " & _
                  "max(g.updateon) as updateon, max(g.specialID) as specialID," & _
                  "max(c.comname) as comname, max(i.itemcode) as itemcode, " & _
                  "max(taxdtl.gltaxamount) as gltaxamount, max(taxdtl.gltaxtype) as gltaxtype, max(taxdtl.gltaxvalue) as gltaxvalue, max(taxdtl.gltaxadjust) as gltaxadjust, " & _
                  "max(taxcode.taxcode) as taxcode, 0.0000 as sum_balance " & _
                  "From generalledger g " & _
                  "Left Join customer c On c.customeruuid = g.customeruuid " & _
                  "Left Join glacc a On a.glaccuuid = g.glaccuuid " & _
                  "Left Join inventoryitem i On i.itemuuid = g.itemuuid " & _
                  "Left Join acctype On acctype.acctypeid = a.acctypeid " & _
                  "Left Join generalledger_taxdtl taxdtl On taxdtl.glrefuuid = g.gluuid " & _
                  "Left Join taxcode On taxcode.taxcodeuuid = taxdtl.gltaxcodeuuid " & _
                  whereQ & " group by g.glaccuuid, g.refuuid" & " order by g.glaccuuid, refdate"

        query = tsql_mysql.t_my_select(query)

        Return query
    End Function

#End Region

#Region "GST Report"
    '-------------------------------------------------------------------------------------------
    Private Function getGST03_DB(ByVal whereQ As String, Optional ByVal dateFromTo As DataTable = Nothing) As DataSet
        Dim query As String = ""
        Dim da As SqlDataAdapter = getAdp(query)
        ' dtTax is added with no columns and no rows. The returned DataSet carries it next to the
        ' date range table.
        Dim dt As New DataTable("dtTax")
        Dim ds As New DataSet

        ds.Tables.Add(dt)

        If dateFromTo Is Nothing Then
            ' When no range is supplied, a one-row table is built whose From and To both hold the
            ' current time as yyyy-MM-dd HH:mm:ss text. Its columns have no type given, so they
            ' are String.
            dateFromTo = New DataTable("dateFromTo")
            dateFromTo.Columns.Add("From")
            dateFromTo.Columns.Add("To")
            dateFromTo.Rows.Add(New Object() {Date.Now.ToString("yyyy-MM-dd HH:mm:ss"), Date.Now.ToString("yyyy-MM-dd HH:mm:ss")})
        End If

        ds.Tables.Add(dateFromTo)

        Return ds

    End Function

#End Region

End Class
