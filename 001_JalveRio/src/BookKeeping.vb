''' <summary>
''' Posts accounting entries to the generalledger and generalledger_taxdtl tables and reads the
''' account uuids those entries need. It covers sales invoices, cash sales, POS sales, customer and
''' vendor credit and debit notes, official receipts, debtor bill vouchers, vendor bills and goods
''' receipts. Most posting methods first call delGeneralLedger_via_refuuid on a clsAccounting
''' instance built from the admin server settings in modGlobals. They then write new rows keyed by
''' the document uuid in refuuid, either through clsAccounting.setGeneralLedger or through INSERT
''' statements on a command from db_ or modGlobals.getCmd. The lookup functions resolve the
''' customer, vendor, item and config-parameter accounts that the posting methods place in
''' glaccuuid, and every INSERT here writes offline = 1.
''' </summary>
Public Class BookKeeping

    ''' <summary>
    ''' Supplies the SqlCommand for most lookups and INSERT-based postings.
    ''' bookKeeping_newOfficialReceipt and bookKeeping_newPOSReceipt take commands from
    ''' modGlobals.getCmd instead, and getCustomerGLAccuuid uses modGlobals.getAdp.
    ''' </summary>
    Dim db_ As ixlavel.dbComm
    ''' <summary>
    ''' Supplies the companyid written into the INSERT statements and used as the company filter in
    ''' the item and vendor lookups, plus getConfigPara for the rounding and surcharge accounts.
    ''' Several methods read currentAdminID, companyid or config parameters from
    ''' modGlobals.WELSALIX3x rather than from this field.
    ''' </summary>
    Dim welsalix3x_ As ixlavel.WelsalixOnline

    ''' <summary>
    ''' Numeric codes for journal kinds. The posting methods in this class write journaltype as a
    ''' text code such as SJ, CN, DN, BANK, CRJ or PJ, matching the suffix after the double
    ''' underscore in most of these names, rather than writing these numbers.
    ''' </summary>
    Public Enum journalType
        sales_journal__SJ = 0
        __CDJ = 1
        __GV = 2
        cash_receipts_journal__CRJ = 3
        credit_note__CN = 4
        debit_note__DN = 5
        loan_note__LN = 6
        return_loan_note__RLN = 7
        cost_of_goods_sold__COGS = 8
        purchase_journal__PJ = 9
        general_journal__GENJ = 10
        return_note__RN = 11
        bank__BANK = 12
        opening__OPENING = 13
        __VCN = 14
        bring__forward_BF = 15
        adjustment__ADJ = 16
    End Enum

    ''' <summary>
    ''' One ledger line as built by a caller for bookKeeping_newVendorInvoice_AP. The header
    ''' instance supplies the refs, dates, vendor and the payable account in glaccuuid. Each detail
    ''' instance supplies a tax-inclusive amount in dr, its tax part in crTax, the expense account
    ''' in glaccuuid, the tax account in gltaxaccuuid, and the tax code fields copied into
    ''' generalledger_taxdtl.
    ''' </summary>
    Structure GL
        Dim glid As Integer
        Dim gluuid As String
        Dim companyid As Integer
        Dim refuuid As String
        Dim refno As String
        Dim refno2 As String
        Dim refdate As DateTime
        ''' <summary>
        ''' In detail lines, dr is the line total including tax. bookKeeping_newVendorInvoice_AP
        ''' posts dr minus crTax as the net amount on both the payable and expense sides. The
        ''' header's cr is the bill total.
        ''' </summary>
        Dim dr As Double
        Dim cr As Double
        Dim balance As Double
        Dim glaccuuid As String
        Dim description As String
        Dim qty As Double
        Dim uprice As Double
        Dim journaltype As String
        Dim ispaid As String
        Dim paidamount As Double
        Dim customeruuid As String
        Dim vendoruuid As String
        Dim itemuuid As String
        Dim cashbook As String
        Dim datedue As DateTime
        Dim reconuuid As String
        Dim reconcile As Integer
        Dim reconcileby As Integer
        Dim reconcileon As DateTime
        Dim close_status As String
        Dim closedate As DateTime
        Dim insertby As String
        Dim parent_glid As String
        Dim parent_gluuid As String
        Dim inserton As DateTime
        Dim updateby As String
        Dim updateon As DateTime
        ''' <summary>
        ''' When crTax is non-zero, bookKeeping_newVendorInvoice_AP debits it to gltaxaccuuid and
        ''' credits the same amount to the header's account. A zero value suppresses both rows.
        ''' </summary>
        Dim drTax As Double
        Dim crTax As Double
        Dim gltaxaccuuid As String 'New
        Dim gltaxcodeuuid As String
        Dim gltaxadjust As String
        Dim gltaxtype As String      'New
        Dim gltaxvalue As Double    'New
        Dim gltaxamount As Double
        Dim business_register_number As String
        Dim business_name As String
        Dim bill_number_gst As String
    End Structure

    ''' <summary>
    ''' Field layout of a generalledger_taxdtl row. In bookKeeping_newVendorInvoice_AP, gldocuuid
    ''' receives the document's refuuid and glrefuuid receives the gluuid of the ledger row the tax
    ''' detail belongs to.
    ''' </summary>
    Structure GLTax
        Dim gltaxid As Integer
        Dim companyid As Integer
        Dim gltaxuuid As String
        Dim gldocuuid As String
        Dim glrefuuid As String
        Dim gltaxglaccuuid As String 'New
        Dim gltaxcodeuuid As String
        Dim gltaxamount As Double
        Dim gltaxtype As String      'New
        Dim gltaxvalue As String
        Dim gltaxadjust As Double
        Dim business_register_number As String
        Dim business_name As String
        Dim bill_number_gst As String
        Dim insertby As String
        Dim inserton As String
        Dim updateby As Date
        Dim updateon As Date
    End Structure

    ''' <summary>
    ''' A chart-of-accounts record as returned by getGLAccViaUUID. That function does not fill
    ''' datedelete, deleted, deleteby, insertby, dateupdate, updateby or acctypeuuid, so those
    ''' fields keep their default values in the result.
    ''' </summary>
    Structure glacc 'New
        Dim glaccid As Integer
        Dim glaccuuid As String
        Dim companyid As Integer
        Dim parent_code As String
        Dim GLacc As String
        Dim accdesc As String
        Dim acctypeid As Integer
        Dim remark As String
        Dim GLcostcenter As String
        Dim begining_dr As Double
        Dim begining_cr As Double
        Dim datecreation As Date
        Dim datedelete As Date
        Dim status As String
        Dim ledgerfor As String
        Dim deleted As Integer
        Dim deleteby As Integer
        Dim insertby As Integer
        Dim dateupdate As Date
        Dim updateby As Integer
        Dim acctypeuuid As String
    End Structure

    ''' <summary>
    ''' Both arguments are stored for the life of the object. Every method that builds commands
    ''' through db_ or reads companyid and config parameters from welsalix3x_ depends on them being
    ''' set here.
    ''' </summary>
    Sub New(ByVal db As ixlavel.dbComm, ByRef welsalix3x As ixlavel.WelsalixOnline)
        db_ = db
        welsalix3x_ = welsalix3x
    End Sub

    ''' <summary>
    ''' Returns the cogsgl account uuid of an item within welsalix3x_'s company, binding a null
    ''' itemuuid as an empty string. When no row matches, ExecuteScalar yields Nothing, which VB
    ''' compares as equal to an empty string, so the function returns "".
    ''' </summary>
    Function getItemCOGGLuuid(ByVal itemuuid As String)
        Dim getVar As String = ""
        Dim cmd As SqlClient.SqlCommand = db_.getCmd()
        cmd.CommandText = "Select i.cogsgl From inventoryitem i where companyid=" & welsalix3x_.companyid & " and itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        getVar = cmd.ExecuteScalar
        If getVar <> "" Then
            Return getVar
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Returns the salesgl account uuid of the item, matched on itemuuid alone without the
    ''' companyid filter that getItemCOGGLuuid applies. An exception during the query is swallowed
    ''' and the initial "" is returned. With no matching row, the Nothing from ExecuteScalar is
    ''' returned. bookKeeping_newCreditNote debits this account when reversing a sale line.
    ''' </summary>
    Function getSalesGLAccuuid_via_itemuuid(ByVal itemuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = db_.getCmd()
        Dim retVar As String = ""
        cmd.Connection.Open()
        Try
            cmd.CommandText = "SELECT salesgl FROM inventoryitem where itemuuid =@itemuuid"
            cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            retVar = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try
        Return retVar
    End Function

    ''' <summary>
    ''' Reads a glacc row by uuid into a new glacc value. The While loop copies each returned row in
    ''' turn, so if several rows shared the uuid the last one wins. With no row, every field keeps
    ''' its default. An exception part-way through, such as a DBNull that VB cannot convert into a
    ''' String or Integer field, stops the copying and returns whatever was already filled.
    ''' </summary>
    Function getGLAccViaUUID(ByVal glaccuuid As String) As BookKeeping.glacc
        Dim cmd As SqlClient.SqlCommand = db_.getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select g.glaccid, g.glaccuuid, g.companyid, g.parent_code, g.GLacc, g.accdesc, g.acctypeid, g.remark, g.GLcostcenter, g.begining_dr, g.begining_cr, g.datecreation, g.datedelete, g.status, g.ledgerfor, g.deleted, g.deleteby, g.insertby, g.dateupdate, g.updateby From glacc g where g.glaccuuid=@glaccuuid"
        cmd.Parameters.AddWithValue("@glaccuuid", If(glaccuuid, ""))
        Dim retVar As New BookKeeping.glacc
        Try
            Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader
            While rd.Read
                retVar.glaccid = rd("glaccid")
                retVar.glaccuuid = rd("glaccuuid")
                retVar.companyid = rd("companyid")
                retVar.parent_code = rd("parent_code")
                retVar.GLacc = rd("GLacc")
                retVar.accdesc = rd("accdesc")
                retVar.acctypeid = rd("acctypeid")
                retVar.remark = rd("remark")
                retVar.GLcostcenter = rd("GLcostcenter")
                retVar.begining_dr = rd("begining_dr")
                retVar.begining_cr = rd("begining_cr")
                retVar.datecreation = rd("datecreation")
                retVar.status = rd("status")
                retVar.ledgerfor = rd("ledgerfor")
            End While
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        Return retVar
    End Function

    ''' <summary>
    ''' Marks a document's postings instead of removing them. Each generalledger row with this
    ''' refuuid and each generalledger_taxdtl row whose gldocuuid equals it get offline = '3', the
    ''' marker that the currencies query in bookKeeping_newOfficialReceipt filters out. An empty
    ''' refuuid does nothing, which stops every row with a blank refuuid from being marked. The
    ''' untyped parameter is converted with CStr before binding.
    ''' </summary>
    Sub bookKeeping_deleteGL_via_refuuid(ByVal refuuid)
        If refuuid <> "" Then
            Dim cmd As SqlClient.SqlCommand = db_.getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update generalledger set offline = '3' where refuuid = @refuuid;"
            cmd.Parameters.AddWithValue("@refuuid", CStr(refuuid))
            cmd.ExecuteNonQuery()
            ' The second statement reuses the @refuuid parameter already on the command; only
            ' CommandText changes, so both updates match the same value.
            cmd.CommandText = "update generalledger_taxdtl set offline = '3' where gldocuuid=@refuuid;"
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns the ledger account uuid stored on the vendor record, restricted to welsalix3x_'s
    ''' company, with a null vendoruuid bound as "". A query exception is swallowed and "" is
    ''' returned. No matching vendor gives the Nothing from ExecuteScalar. The AP debit and credit
    ''' note methods post the vendor side of their entries to this account.
    ''' </summary>
    Function getGLAccuuid_via_vendoruuid(ByVal vendoruuid As String)
        Dim retVar As String = ""
        Dim cmd As SqlClient.SqlCommand = db_.getCmd()
        cmd.Connection.Open()
        Try
            cmd.CommandText = "Select glaccuuid From vendor where companyid=" & welsalix3x_.companyid & " and vendor_uuid=@vendoruuid"
            cmd.Parameters.AddWithValue("@vendoruuid", If(vendoruuid, ""))
            retVar = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        Return retVar
    End Function

    ''' <summary>
    ''' Posts a vendor bill on one command and connection from a header GL value and an array of
    ''' detail GL values. For each detail it can write four ledger rows, each gated on a non-zero
    ''' crTax or dr. After each row it writes a generalledger_taxdtl row when gltaxvalue is
    ''' non-zero, whose glrefuuid points at that row's gluuid and gldocuuid at the detail's refuuid.
    ''' Example: dr 106 and crTax 6 debit 6 to the tax account, credit 6 and 100 to the header's
    ''' account, and debit 100 to the detail's account.
    ''' </summary>
    Sub bookKeeping_newVendorInvoice_AP(ByVal bill_header_arr As BookKeeping.GL, ByVal bill_detail_arr() As BookKeeping.GL, ByVal roundingvalue As Double)
        Dim cmd As SqlClient.SqlCommand = db_.getCmd()
        Dim roundingglaccuuid As String
        Dim counter As BookKeeping.GL
        Dim uuid As String = Guid.NewGuid.ToString
        Dim gluuid As String
        Dim gluuidTax As String
        Dim gltaxuuid As String
        Dim gluuidRoundingNeg As String
        Dim gluuidRoundingPos As String
        Dim gluuidBill As String
        cmd.Connection.Open()
        ' @refno and @refno2 are created once with the header's values. The detail loop then
        ' changes only their Value, so every statement on this command binds the same two names
        ' without duplicate parameters. A null refno or refno2 is bound as "".
        cmd.Parameters.AddWithValue("@refno", If(bill_header_arr.refno, ""))
        cmd.Parameters.AddWithValue("@refno2", If(bill_header_arr.refno2, ""))
        cmd.CommandText = "INSERT INTO generalledger (companyid, gluuid, refuuid, refno, refno2, refdate," & _
                "dr, cr, balance, glaccuuid, description, custom_type, qty, uprice, journaltype, ispaid, paidamount," & _
                "customeruuid, vendoruuid, itemuuid, cashbook, datedue, reconuuid, reconcile, reconcileby, reconcileon," & _
                "close_status, closedate, parent_glid, parent_gluuid, insertby, inserton, updateby, updateon, offline) VALUES ('" & _
                welsalix3x_.companyid & "', '" & uuid & "', '" & bill_header_arr.refuuid & "', @refno, @refno2, '" & bill_header_arr.refdate.ToString("yyyy-MM-dd") & "', '" & _
            0 & "', '" & bill_header_arr.cr & "', '0', '" & bill_header_arr.glaccuuid & "', '" & modGlobals.qualifySQL(bill_header_arr.description) & "', '', '1', '0', '" & _
            bill_header_arr.journaltype & "', '', '0', '', '" & bill_header_arr.vendoruuid & "', '', '', '" & _
            bill_header_arr.datedue.ToString("yyyy-MM-dd") & "', '', '', '', '', '0', '', '', '', '" & bill_header_arr.insertby & "', '" & DateTime.Now.Date.ToString("yyyy-MM-dd HH:mm:ss") & _
            "', '" & bill_header_arr.insertby & "', '" & DateTime.Now.Date.ToString("yyyy-MM-dd HH:mm:ss") & "', 1)"
        If roundingvalue <> 0.0 Then
            roundingglaccuuid = welsalix3x_.getConfigPara("IN_ROUNDING_UUID")
            cmd.CommandText = "INSERT INTO generalledger (companyid, gluuid, refuuid, refno, refno2, refdate," & _
                "dr, cr, balance, glaccuuid, description, custom_type, qty, uprice, journaltype, ispaid, paidamount," & _
                "customeruuid, vendoruuid, itemuuid, cashbook, datedue, reconuuid, reconcile, reconcileby, reconcileon," & _
                "close_status, closedate, parent_glid, parent_gluuid, insertby, inserton, updateby, updateon, offline) VALUES ('" & _
                welsalix3x_.companyid & "', '" & Guid.NewGuid.ToString() & "', '" & bill_header_arr.refuuid & "', @refno, @refno2, '" & bill_header_arr.refdate & "', '" & _
            roundingvalue & "', '" & 0 & "', '0', '" & roundingglaccuuid & "', 'Rounding for ' + @refno, '', '1', '0', '" & _
            bill_header_arr.journaltype & "', '', '0', '', '" & bill_header_arr.vendoruuid & "', '', '', '" & _
            bill_header_arr.datedue.ToString("yyyy-MM-dd") & "', '', '', '', '', '', '', '0', '" & uuid & "', '" & bill_header_arr.insertby & "', '" & DateTime.Now.Date.ToString("yyyy-MM-dd HH:mm:ss") & _
            "', '" & bill_header_arr.insertby & "', '" & DateTime.Now.Date.ToString("yyyy-MM-dd HH:mm:ss") & "', 1)"
        End If
        ' Each detail takes its refuuid, dates, qty, uprice, vendor and item from its own GL
        ' value. Only the payable account on the two credit rows comes from the header.
        For Each counter In bill_detail_arr
            cmd.Parameters("@refno").Value = If(counter.refno, "")
            cmd.Parameters("@refno2").Value = If(counter.refno2, "")
            ' This gluuid is drawn before the tax debit row so that the taxdtl block right after
            ' it can write the same value into glrefuuid, pairing the two rows.
            gluuid = Guid.NewGuid.ToString
            'Tax
            If counter.crTax <> 0.0 Then
                ' Tax debit: crTax goes to the detail's gltaxaccuuid. The reconcile and close
                ' columns get fixed zero values and a fixed sentinel timestamp.
                cmd.CommandText = "INSERT INTO generalledger (companyid, gluuid, refuuid, refno, refno2, refdate," & _
                    "dr, cr, balance, glaccuuid, description, custom_type, qty, uprice, journaltype, ispaid, paidamount," & _
                    "customeruuid, vendoruuid, itemuuid, cashbook, datedue, reconuuid, reconcile, reconcileby, reconcileon," & _
                    "close_status, closedate, parent_glid, parent_gluuid, insertby, inserton, updateby, updateon, offline) VALUES ('" & _
                    welsalix3x_.companyid & "', '" & gluuid & "', '" & counter.refuuid & "', @refno, @refno2, '" & counter.refdate.ToString("yyyy-MM-dd") & "', '" & _
                counter.crTax & "', '" & 0 & "', '0', '" & counter.gltaxaccuuid & "', '" & modGlobals.qualifySQL(counter.description) & "', '', '" & counter.qty & "', '" & counter.uprice & "', '" & _
                counter.journaltype & "', '', '0', '', '" & counter.vendoruuid & "', '" & counter.itemuuid & "', '', '" & _
                counter.datedue.ToString("yyyy-MM-dd") & "', '', '0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', '0', '', '" & counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & _
                "', '" & counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', 1" & ");"
                cmd.ExecuteNonQuery()
            End If

            If counter.gltaxvalue <> 0.0 Then
                gltaxuuid = Guid.NewGuid.ToString
                ' gltaxamount, gltaxtype and gltaxvalue are copied from the detail. gltaxadjust is
                ' written as 0 and the business registration fields as empty strings.
                cmd.CommandText = "insert into generalledger_taxdtl(companyid, gltaxuuid, gldocuuid, glrefuuid, gltaxglaccuuid, gltaxcodeuuid, gltaxamount, " & _
                    "gltaxtype, gltaxvalue, gltaxadjust, business_register_number, business_name, bill_number_gst, " & _
                    "insertby, inserton, updateby, updateon, offline) values('" & _
                    welsalix3x_.companyid & "', '" & gltaxuuid & "', '" & counter.refuuid & "', '" & gluuid & "', '" & counter.gltaxaccuuid & "', '" & counter.gltaxcodeuuid & "', '" & counter.gltaxamount & "', '" & _
                    counter.gltaxtype & "', '" & counter.gltaxvalue & "', '0', '', '', '', '" & counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & _
                    counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
                cmd.ExecuteNonQuery()
            End If

            ' gluuidTax keys the offsetting credit of crTax on the header's account. The next
            ' taxdtl row points its glrefuuid at it.
            gluuidTax = Guid.NewGuid.ToString
            If counter.crTax <> 0.0 Then
                cmd.CommandText = "INSERT INTO generalledger (companyid, gluuid, refuuid, refno, refno2, refdate," & _
                    "dr, cr, balance, glaccuuid, description, custom_type, qty, uprice, journaltype, ispaid, paidamount," & _
                    "customeruuid, vendoruuid, itemuuid, cashbook, datedue, reconuuid, reconcile, reconcileby, reconcileon," & _
                    "close_status, closedate, parent_glid, parent_gluuid, insertby, inserton, updateby, updateon, offline) VALUES ('" & _
                    welsalix3x_.companyid & "', '" & gluuidTax & "', '" & counter.refuuid & "', @refno, @refno2, '" & counter.refdate.ToString("yyyy-MM-dd") & "', '" & _
                0 & "', '" & counter.crTax & "', '0', '" & bill_header_arr.glaccuuid & "', '" & modGlobals.qualifySQL(counter.description) & "', '', '" & counter.qty & "', '" & counter.uprice & "', '" & _
                counter.journaltype & "', '', '0', '', '" & counter.vendoruuid & "', '" & counter.itemuuid & "', '', '" & _
                counter.datedue.ToString("yyyy-MM-dd") & "', '', '0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', '0', '', '" & counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & _
                "', '" & counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', 1" & ");"
                cmd.ExecuteNonQuery()
            End If

            If counter.gltaxvalue <> 0.0 Then
                gltaxuuid = Guid.NewGuid.ToString
                cmd.CommandText = "insert into generalledger_taxdtl(companyid, gltaxuuid, gldocuuid, glrefuuid, gltaxglaccuuid, gltaxcodeuuid, gltaxamount, " & _
                    "gltaxtype, gltaxvalue, gltaxadjust, business_register_number, business_name, bill_number_gst, " & _
                    "insertby, inserton, updateby, updateon, offline) values('" & _
                    welsalix3x_.companyid & "', '" & gltaxuuid & "', '" & counter.refuuid & "', '" & gluuidTax & "', '" & counter.gltaxaccuuid & "', '" & counter.gltaxcodeuuid & "', '" & counter.gltaxamount & "', '" & _
                    counter.gltaxtype & "', '" & counter.gltaxvalue & "', '0', '', '', '', '" & counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & _
                    counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
                cmd.ExecuteNonQuery()
            End If

            ' gluuidBill keys the credit of the net amount, dr minus crTax, on the header's
            ' account. With dr 106 and crTax 6 that row credits 100, so the header account
            ' receives 106 in total across the two credit rows.
            gluuidBill = Guid.NewGuid.ToString
            If counter.dr <> 0.0 Then
                cmd.CommandText = "INSERT INTO generalledger (companyid, gluuid, refuuid, refno, refno2, refdate," & _
                    "dr, cr, balance, glaccuuid, description, custom_type, qty, uprice, journaltype, ispaid, paidamount," & _
                    "customeruuid, vendoruuid, itemuuid, cashbook, datedue, reconuuid, reconcile, reconcileby, reconcileon," & _
                    "close_status, closedate, parent_glid, parent_gluuid, insertby, inserton, updateby, updateon, offline) VALUES ('" & _
                    welsalix3x_.companyid & "', '" & gluuidBill & "', '" & counter.refuuid & "', @refno, @refno2, '" & counter.refdate.ToString("yyyy-MM-dd") & "', '" & _
                    0 & "', '" & (counter.dr - counter.crTax).ToString() & "', '0', '" & bill_header_arr.glaccuuid & "', '" & modGlobals.qualifySQL(counter.description) & "', '', '" & counter.qty & "', '" & counter.uprice & "', '" & _
                    counter.journaltype & "', '', '0', '', '" & counter.vendoruuid & "', '" & counter.itemuuid & "', '', '" & _
                    counter.datedue.ToString("yyyy-MM-dd") & "', '', '0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', '0', '', '" & counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & _
                    "', '" & counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', 1" & ");"
                cmd.ExecuteNonQuery()
            End If

            ' gluuidRoundingNeg serves here as the taxdtl row's own gltaxuuid, while glrefuuid
            ' points at the bill credit row keyed by gluuidBill.
            gluuidRoundingNeg = Guid.NewGuid.ToString
            If counter.gltaxvalue <> 0.0 Then
                cmd.CommandText = "insert into generalledger_taxdtl(companyid, gltaxuuid, gldocuuid, glrefuuid, gltaxglaccuuid, gltaxcodeuuid, gltaxamount, " & _
                    "gltaxtype, gltaxvalue, gltaxadjust, business_register_number, business_name, bill_number_gst, " & _
                    "insertby, inserton, updateby, updateon, offline) values('" & _
                    welsalix3x_.companyid & "', '" & gluuidRoundingNeg & "', '" & counter.refuuid & "', '" & gluuidBill & "', '" & counter.gltaxaccuuid & "', '" & counter.gltaxcodeuuid & "', '" & counter.gltaxamount & "', '" & _
                    counter.gltaxtype & "', '" & counter.gltaxvalue & "', '0', '', '', '', '" & counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & _
                    counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
                cmd.ExecuteNonQuery()
            End If

            ' gluuidRoundingPos keys the debit of the same net amount to the detail's glaccuuid.
            ' With dr 106 and crTax 6 it debits 100, matching the credit keyed by gluuidBill.
            gluuidRoundingPos = Guid.NewGuid.ToString
            If counter.dr <> 0.0 Then
                cmd.CommandText = "INSERT INTO generalledger (companyid, gluuid, refuuid, refno, refno2, refdate," & _
                    "dr, cr, balance, glaccuuid, description, custom_type, qty, uprice, journaltype, ispaid, paidamount," & _
                    "customeruuid, vendoruuid, itemuuid, cashbook, datedue, reconuuid, reconcile, reconcileby, reconcileon," & _
                    "close_status, closedate, parent_glid, parent_gluuid, insertby, inserton, updateby, updateon, offline) VALUES ('" & _
                    welsalix3x_.companyid & "', '" & gluuidRoundingPos & "', '" & counter.refuuid & "', @refno, @refno2, '" & counter.refdate.ToString("yyyy-MM-dd") & "', '" & _
                    (counter.dr - counter.crTax).ToString() & "', '" & 0 & "', '0', '" & counter.glaccuuid & "', '" & modGlobals.qualifySQL(counter.description) & "', '', '" & counter.qty & "', '" & counter.uprice & "', '" & _
                    counter.journaltype & "', '', '0', '', '" & counter.vendoruuid & "', '" & counter.itemuuid & "', '', '" & _
                    counter.datedue.ToString("yyyy-MM-dd") & "', '', '0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', '0', '', '" & counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & _
                    "', '" & counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', 1" & ");"
                cmd.ExecuteNonQuery()
            End If

            If counter.gltaxvalue <> 0.0 Then
                gltaxuuid = Guid.NewGuid.ToString
                cmd.CommandText = "insert into generalledger_taxdtl(companyid, gltaxuuid, gldocuuid, glrefuuid, gltaxglaccuuid, gltaxcodeuuid, gltaxamount, " & _
                    "gltaxtype, gltaxvalue, gltaxadjust, business_register_number, business_name, bill_number_gst, " & _
                    "insertby, inserton, updateby, updateon, offline) values('" & _
                    welsalix3x_.companyid & "', '" & gltaxuuid & "', '" & counter.refuuid & "', '" & gluuidRoundingPos & "', '" & counter.gltaxaccuuid & "', '" & counter.gltaxcodeuuid & "', '" & counter.gltaxamount & "', '" & _
                    counter.gltaxtype & "', '" & counter.gltaxvalue & "', '0', '', '', '', '" & counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & _
                    counter.insertby & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
                cmd.ExecuteNonQuery()
            End If

        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns only the GLacc code for an account uuid, whereas getGLAccViaUUID returns the whole
    ''' record. An empty uuid returns "" without touching the database, and a query exception is
    ''' swallowed with "" returned. A uuid with no row gives the Nothing from ExecuteScalar.
    ''' </summary>
    Function getGLAccViaGLAccuuid(ByVal glaccuuid As String) As String
        Dim retVar As String = ""
        If glaccuuid = "" Then
            retVar = ""
        Else
            Dim cmd_str As String
            Dim cmd As SqlClient.SqlCommand = db_.getCmd()
            cmd.Connection.Open()
            cmd_str = "select GLacc from glacc where glaccuuid = @glaccuuid;"
            cmd.CommandText = cmd_str
            cmd.Parameters.AddWithValue("@glaccuuid", glaccuuid)
            Try
                retVar = cmd.ExecuteScalar()
            Catch ex As Exception

            End Try
            cmd.Connection.Close()
        End If
        Return retVar
    End Function

    ''' <summary>
    ''' Reads the customer's ledger account through a DataTable filled by modGlobals.getAdp, and
    ''' SqlDataAdapter.Fill opens and closes a closed connection by itself. The first row's
    ''' glaccuuid is returned; with no customer row the result is "". bookKeeping_newOfficialReceipt
    ''' and bookKeeping_ARReturn post the customer side of their entries to this account.
    ''' </summary>
    Function getCustomerGLAccuuid(ByVal customeruuid As String) As String
        Dim sql As String = "SELECT glaccuuid FROM customer WHERE customeruuid=@customeruuid"
        Dim adp As SqlClient.SqlDataAdapter = modGlobals.getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        Dim dt As DataTable = New DataTable
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            Return dt(0)("glaccuuid")
        End If
        Return ""
    End Function

    Sub delGLvia_refuuid(ByVal refuuid As String)
        Dim cmd As SqlClient.SqlCommand = db_.getCmd()
        cmd.Connection.Open()
    End Sub

    ''' <summary>
    ''' Posts a customer credit note through clsAccounting.setGeneralLedger. The note total is
    ''' credited to the customer account from clsContact3x. Then, for each line, the line subtotal
    ''' is debited to the item's sales account, and when the line has a tax_gluuid its tax_value is
    ''' debited there. Example: total 106 with one line of subtotal 100 and tax_value 6 credits the
    ''' customer 106 and debits 100 and 6. The header row's refno2 holds the invoice number.
    ''' </summary>
    Function bookKeeping_newCreditNote(ByVal h As creditmemo, ByVal cndtl() As creditmemodtl)
        Dim c2 As clsAccounting
        Dim dbErr As Object
        Dim datenow As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Dim cont As New clsContact3x

        Dim bmocont As clsContact3x.contact = cont.selectContact(h.customeruuid)
        Dim totaltax As Double = 0
        Dim taxStr As String

        'AR Clearing
        Dim g1 As New clsAccounting.generalledger
        g1.gluuid = Guid.NewGuid.ToString
        g1.refuuid = h.cnuuid
        g1.refno = h.cnno
        g1.refno2 = h.invoiceno
        g1.refdate = h.cndate
        g1.dr = 0
        g1.cr = h.totalamount
        g1.glaccuuid = bmocont.glaccuuid
        g1.description = h.note
        g1.journaltype = "CN"
        g1.cashbook = "CN"
        g1.close_status = "0"
        g1.insertby = modGlobals.WELSALIX3x.currentAdminID

        ' The clsAccounting instance is built from the admin server settings only to call
        ' delGeneralLedger_via_refuuid with the note uuid. That call runs before any row of this
        ' note is written, so it cannot touch the rows posted below. setGeneralLedger is called on
        ' the type, not on c2.
        c2 = New clsAccounting(modGlobals.SettingLoc, modGlobals.WELSALIXAdmin3x.varServerIP, modGlobals.WELSALIXAdmin3x.varServerPort, modGlobals.WELSALIXAdmin3x.varServerUser, modGlobals.WELSALIXAdmin3x.varServerPwd, modGlobals.WELSALIXAdmin3x.varServerDBName)
        c2.delGeneralLedger_via_refuuid(h.cnuuid)
        clsAccounting.setGeneralLedger(g1)

        Dim totaldiscount As Double = 0
        Dim discstr As String = ""

        ' Nothing entries in the detail array are skipped, so the caller can pass an array with
        ' empty slots.
        For Each icndtl In cndtl
            If Not icndtl Is Nothing Then

                'add details of cn AR 
                Dim glcontra_sales As String = getSalesGLAccuuid_via_itemuuid(icndtl.itemuuid)
                Dim g2 As New clsAccounting.generalledger
                g2.gluuid = Guid.NewGuid.ToString
                g2.refuuid = h.cnuuid
                g2.refno = h.cnno
                g2.refdate = h.cndate
                g2.customeruuid = h.customeruuid
                g2.itemuuid = icndtl.itemuuid
                g2.qty = icndtl.itemqty
                g2.dr = icndtl.subtotal
                g2.cr = 0
                g2.glaccuuid = glcontra_sales
                g2.journaltype = "CN"
                g2.cashbook = "CN"
                g2.insertby = modGlobals.WELSALIX3x.currentAdminID
                clsAccounting.setGeneralLedger(g2)

                ' Only lines carrying a tax_gluuid get a tax row. Its amount is tax_value as
                ' stored, with no currency conversion, and its refno2 holds the credit memo detail
                ' uuid so the row can be traced to its line.
                If icndtl.tax_gluuid <> "" Then
                    taxStr = "Tax"
                    Dim gtax As New clsAccounting.generalledger
                    gtax.gluuid = Guid.NewGuid.ToString
                    gtax.refuuid = h.cnuuid
                    gtax.refno = h.cnno
                    gtax.description = taxStr
                    gtax.refno2 = icndtl.creditmemodetailuuid
                    gtax.refdate = h.cndate
                    gtax.qty = icndtl.itemqty
                    gtax.dr = icndtl.tax_value
                    gtax.cr = 0
                    gtax.glaccuuid = icndtl.tax_gluuid
                    gtax.journaltype = "CN"
                    gtax.cashbook = "CN"
                    gtax.insertby = modGlobals.WELSALIX3x.currentAdminID
                    clsAccounting.setGeneralLedger(gtax)
                End If

            End If
        Next

        Return dbErr
    End Function

    ''' <summary>
    ''' Credits the customer's account with the note total, then passes each non-Nothing row of
    ''' dndtl to setGeneralLedger unchanged. The caller must therefore already have set refuuid,
    ''' account and amounts on those rows. Unlike bookKeeping_newDebitNoteAP, the detail refuuid is
    ''' not overwritten here. The header row's refno2 holds the invoice uuid.
    ''' </summary>
    Function bookKeeping_newDebitNote(ByVal h As ardebitnote, ByVal dndtl() As clsAccounting.generalledger) As Object
        Dim c2 As clsAccounting
        Dim dbErr As Object
        Dim datenow As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Dim cont As New clsContact3x

        Dim bmocont As clsContact3x.contact = cont.selectContact(h.customeruuid)
        Dim totaltax As Double = 0

        Dim g1 As New clsAccounting.generalledger
        g1.gluuid = Guid.NewGuid.ToString
        g1.refuuid = h.dnuuid
        g1.refno = h.dnno
        g1.refno2 = h.invoiceuuid
        g1.refdate = h.dndate
        g1.dr = 0
        g1.cr = h.totalamount
        g1.glaccuuid = bmocont.glaccuuid
        g1.description = h.remark
        g1.journaltype = "DN"
        g1.cashbook = "DN"
        g1.close_status = "0"
        g1.insertby = modGlobals.WELSALIX3x.currentAdminID

        c2 = New clsAccounting(modGlobals.SettingLoc, modGlobals.WELSALIXAdmin3x.varServerIP, modGlobals.WELSALIXAdmin3x.varServerPort, modGlobals.WELSALIXAdmin3x.varServerUser, modGlobals.WELSALIXAdmin3x.varServerPwd, modGlobals.WELSALIXAdmin3x.varServerDBName)
        ' Removal is keyed on the debit note uuid and runs after the header row is built but
        ' before it or any caller row is written.
        c2.delGeneralLedger_via_refuuid(h.dnuuid)
        clsAccounting.setGeneralLedger(g1)

        Dim totaldiscount As Double = 0
        Dim discstr As String = ""
        For Each counter In dndtl
            If Not counter Is Nothing Then
                clsAccounting.setGeneralLedger(counter)
            End If
        Next
        Return dbErr
    End Function

    ''' <summary>
    ''' Resolves the vendor's ledger account with getGLAccuuid_via_vendoruuid and credits it with
    ''' the note total. If that lookup fails or finds nothing, glaccuuid gets the "" or Nothing it
    ''' returns. The caller's detail rows are posted after their refuuid is forced to the note uuid,
    ''' so all rows of the note share the refuuid passed to delGeneralLedger_via_refuuid when the
    ''' note is saved again.
    ''' </summary>
    Function bookKeeping_newDebitNoteAP(ByVal h As apdebitnote, ByVal dndtl() As clsAccounting.generalledger) As Object
        Dim c2 As clsAccounting
        Dim dbErr As Object
        Dim datenow As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")

        Dim glAccuuid As String = getGLAccuuid_via_vendoruuid(h.vendoruuid)
        Dim totaltax As Double = 0

        Dim g1 As New clsAccounting.generalledger
        g1.gluuid = Guid.NewGuid.ToString
        g1.refuuid = h.dnuuid
        g1.refno = h.dnno
        g1.refno2 = ""
        g1.refdate = h.dndate
        g1.dr = 0
        g1.cr = h.totalamount
        g1.glaccuuid = glAccuuid
        g1.description = h.remark
        g1.journaltype = "DN"
        g1.cashbook = "DN"
        g1.close_status = "0"
        g1.insertby = modGlobals.WELSALIX3x.currentAdminID
        g1.vendoruuid = h.vendoruuid
        c2 = New clsAccounting(modGlobals.SettingLoc, modGlobals.WELSALIXAdmin3x.varServerIP, modGlobals.WELSALIXAdmin3x.varServerPort, modGlobals.WELSALIXAdmin3x.varServerUser, modGlobals.WELSALIXAdmin3x.varServerPwd, modGlobals.WELSALIXAdmin3x.varServerDBName)
        c2.delGeneralLedger_via_refuuid(h.dnuuid)
        clsAccounting.setGeneralLedger(g1)

        Dim totaldiscount As Double = 0
        Dim discstr As String = ""

        For Each counter As clsAccounting.generalledger In dndtl
            If Not counter Is Nothing Then
                counter.refuuid = h.dnuuid
                clsAccounting.setGeneralLedger(counter)
            End If
        Next
        Return dbErr
    End Function

    ''' <summary>
    ''' Debits the vendor's ledger account with the note total, then picks the credit side by
    ''' cntype. "Discount" credits the whole total to the IN_DISCOUNT_UUID config account. "Return"
    ''' credits each non-Nothing line's taxableAmount to its purchase account, plus tax_value to the
    ''' line's tax account when tax_gluuid is set. Any other cntype posts only the debit. Example
    ''' return: total 53, taxable 50, tax 3 gives debit vendor 53, credit purchase 50 and credit tax
    ''' 3.
    ''' </summary>
    Function bookKeeping_newCreditNoteAP(ByVal h As creditmemoAP, ByVal cndtl() As creditmemoap_dtl)
        Dim c2 As clsAccounting
        Dim dbErr As Object
        Dim datenow As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Dim cont As New clsContact3x

        Dim totaltax As Double = 0
        Dim taxStr As String
        Dim glVendoruuid As String = getGLAccuuid_via_vendoruuid(h.vendoruuid)

        'debit
        Dim g1 As New clsAccounting.generalledger
        g1.gluuid = Guid.NewGuid.ToString
        g1.refuuid = h.cnuuid
        g1.refno = h.cnno
        g1.refno2 = h.billuuid
        g1.refdate = h.cndate
        g1.vendoruuid = glVendoruuid
        g1.dr = h.totalamount
        g1.cr = 0
        g1.glaccuuid = glVendoruuid
        g1.description = h.note
        g1.journaltype = "CN"
        g1.cashbook = "CN"
        g1.close_status = "0"
        g1.insertby = modGlobals.WELSALIX3x.currentAdminID

        c2 = New clsAccounting(modGlobals.SettingLoc, modGlobals.WELSALIXAdmin3x.varServerIP, modGlobals.WELSALIXAdmin3x.varServerPort, modGlobals.WELSALIXAdmin3x.varServerUser, modGlobals.WELSALIXAdmin3x.varServerPwd, modGlobals.WELSALIXAdmin3x.varServerDBName)
        c2.delGeneralLedger_via_refuuid(h.cnuuid)
        clsAccounting.setGeneralLedger(g1)

        'discount
        If h.cntype = "Discount" Then
            ' The discount account is read from modGlobals.WELSALIX3x, not from welsalix3x_. No
            ' item or quantity is attached because the whole total is credited as one amount.
            Dim discountglaccuuid As String = modGlobals.WELSALIX3x.getConfigPara("IN_DISCOUNT_UUID")
            Dim g2 As New clsAccounting.generalledger
            g2.gluuid = Guid.NewGuid.ToString
            g2.refuuid = h.cnuuid
            g2.refno = h.cnno
            g2.refdate = h.cndate
            g2.vendoruuid = glVendoruuid
            g2.itemuuid = ""
            g2.qty = 0
            g2.dr = 0
            g2.cr = h.totalamount
            g2.glaccuuid = discountglaccuuid
            g2.description = h.note
            g2.journaltype = "CN"
            g2.cashbook = "CN"
            g2.insertby = modGlobals.WELSALIX3x.currentAdminID
            clsAccounting.setGeneralLedger(g2)
        ElseIf h.cntype = "Return" Then
            'credit item account
            'credit tax account
            For Each icndtl In cndtl
                If Not icndtl Is Nothing Then

                    'add details of cn AP

                    Dim g2 As New clsAccounting.generalledger
                    g2.gluuid = Guid.NewGuid.ToString
                    g2.refuuid = h.cnuuid
                    g2.refno = h.cnno
                    g2.refdate = h.cndate
                    g2.vendoruuid = glVendoruuid
                    g2.itemuuid = icndtl.itemuuid
                    ' uprice is the taxable amount per unit, e.g. taxable 50 over itemqty 4 gives
                    ' 12.5.
                    g2.uprice = icndtl.taxableAmount / icndtl.itemqty
                    g2.qty = icndtl.itemqty
                    g2.dr = 0
                    g2.cr = icndtl.taxableAmount
                    g2.glaccuuid = icndtl.purchaseglaccuuid
                    g2.description = h.note
                    g2.journaltype = "CN"
                    g2.cashbook = "CN"
                    g2.insertby = modGlobals.WELSALIX3x.currentAdminID
                    g2.gltaxcodeuuid = icndtl.tax_gluuid
                    g2.gltaxcodeuuid = icndtl.tax_code
                    g2.gltaxtype = icndtl.tax_type
                    g2.gltaxamount = icndtl.tax_amount
                    g2.gltaxvalue = icndtl.tax_value
                    clsAccounting.setGeneralLedger(g2)

                    ' Only lines that name a tax account get a tax credit. Its amount is tax_value
                    ' with no currency conversion.
                    If icndtl.tax_gluuid <> "" Then
                        taxStr = "Tax"
                        Dim gtax As New clsAccounting.generalledger
                        gtax.gluuid = Guid.NewGuid.ToString
                        gtax.refuuid = h.cnuuid
                        gtax.refno = h.cnno
                        gtax.description = taxStr
                        gtax.refno2 = ""
                        gtax.refdate = h.cndate
                        gtax.qty = icndtl.itemqty
                        gtax.dr = 0
                        gtax.cr = icndtl.tax_value
                        gtax.glaccuuid = icndtl.tax_gluuid
                        gtax.description = h.note
                        gtax.journaltype = "CN"
                        gtax.cashbook = "CN"
                        gtax.insertby = modGlobals.WELSALIX3x.currentAdminID
                        clsAccounting.setGeneralLedger(gtax)
                    End If

                End If
            Next

        End If

        Return dbErr
    End Function

    ''' <summary>
    ''' Posts a customer receipt: a bank debit of the net amount in local currency, an optional
    ''' bank-charge credit, one FX gain or loss row per paid detail whose invoice rate differs, and
    ''' a final credit to the customer account. Local amounts are computed as Decimal.Round(value,
    ''' 2, AwayFromZero), so 10.005 becomes 10.01 rather than the 10.00 of banker's rounding.
    ''' </summary>
    Function bookKeeping_newOfficialReceipt(ByVal h As officialreceipt, ByVal ordtl() As officialreceiptdetail)
        Dim c2 As clsAccounting
        Dim dbErr As Object
        Dim datenow As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Dim cont As New clsContact3x

        Dim bmocont As clsContact3x.contact = cont.selectContact(h.customeruuid)
        Dim totalar As Double = 0
        Dim glAccuuid As String

        Dim g2 As New clsAccounting.generalledger
        g2.gluuid = Guid.NewGuid.ToString
        g2.refuuid = h.oruuid
        g2.refno = h.orno
        g2.refno2 = h.chequeno
        g2.refdate = h.ordate
        ' Bank debit = (totalamount - bank_charge) * currency_rate. With total 100, charge 2 and
        ' rate 4.2 this gives 411.60.
        g2.dr = Convert.ToDouble(Decimal.Round(New Decimal((h.totalamount - h.bank_charge) * h.currency_rate), 2, MidpointRounding.AwayFromZero))
        g2.cr = 0
        g2.glaccuuid = h.glaccuuid
        g2.description = h.description
        g2.journaltype = "BANK"
        g2.cashbook = "OR"
        g2.close_status = "0"
        g2.insertby = modGlobals.WELSALIX3x.currentAdminID

        c2 = New clsAccounting(modGlobals.SettingLoc, modGlobals.WELSALIXAdmin3x.varServerIP, modGlobals.WELSALIXAdmin3x.varServerPort, modGlobals.WELSALIXAdmin3x.varServerUser, modGlobals.WELSALIXAdmin3x.varServerPwd, modGlobals.WELSALIXAdmin3x.varServerDBName)
        ' Removal is skipped for an empty oruuid, which keeps a blank refuuid from being passed to
        ' delGeneralLedger_via_refuuid. It still runs before any row of this receipt is written.
        If h.oruuid <> "" Then
            c2.delGeneralLedger_via_refuuid(h.oruuid)
        End If
        clsAccounting.setGeneralLedger(g2)

        ' The charge row is written only when a charge account is set. It credits bank_charge *
        ' currency_rate (8.40 for a charge of 2 at rate 4.2), even when bank_charge is 0.
        If h.glchargeuuid <> "" Then
            Dim g2c As New clsAccounting.generalledger
            g2c.gluuid = Guid.NewGuid.ToString
            g2c.refuuid = h.oruuid
            g2c.refno = h.orno
            g2c.refno2 = h.chequeno
            g2c.refdate = h.ordate
            g2c.dr = 0
            g2c.cr = Convert.ToDouble(Decimal.Round(New Decimal(h.bank_charge * h.currency_rate), 2, MidpointRounding.AwayFromZero))
            g2c.glaccuuid = h.glchargeuuid
            g2c.description = h.description
            g2c.journaltype = "BANK"
            g2c.cashbook = "OR"
            g2c.close_status = "0"
            g2c.insertby = modGlobals.WELSALIX3x.currentAdminID

            clsAccounting.setGeneralLedger(g2c)
        End If

        Dim totalpayment As Double = 0
        ' The final credit goes to this account from the customer table, looked up through
        ' getCustomerGLAccuuid.
        glAccuuid = getCustomerGLAccuuid(h.customeruuid)
        'from customer side
        Dim currencyglaccuuid As String
        Dim gainloss As Double = 0
        Dim total_loss As Double = 0
        Dim fx_amount As Double
        Dim actual_amount As Double
        Dim fx_diff_str As String
        Dim fx_diff_value As Double
        Dim fx_gain_value As Double
        Dim fx_loss_value As Double
        Dim cmd As SqlClient.SqlCommand = modGlobals.getCmd()

        ' One gain/loss account serves all lines: the first currencies row not marked offline '3',
        ' coalesced to ''. With no such row, ExecuteScalar yields Nothing, which VB compares as
        ' equal to "", so the FX branch below is skipped for every line.
        cmd.Connection.Open()
        cmd.CommandText = "select top(1) coalesce(glgainuuid, '') as glgainuuid from currencies where (offline != '3' or offline is null) order by glgainuuid;"
        currencyglaccuuid = cmd.ExecuteScalar

        For Each ordtl_details In ordtl
            If Not ordtl_details Is Nothing Then
                totalpayment += ordtl_details.amount

                ' FX rows need a positive receipt rate, a gain/loss account and a positive paid
                ' amount on the line. Lines failing any of these only add to totalpayment.
                If h.currency_rate > 0 And currencyglaccuuid <> "" And ordtl_details.amount > 0 Then
                    cmd.CommandText = "select currency_rate from invoice where invoiceuuid = @invoiceuuid;"
                    ' The same command runs this lookup once per detail. Clearing first stops a
                    ' second @invoiceuuid parameter from being added, which would make the
                    ' statement fail when executed.
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@invoiceuuid", If(ordtl_details.invoiceuuid, ""))
                    fx_amount = cmd.ExecuteScalar()
                    fx_gain_value = ordtl_details.amount * fx_amount
                    actual_amount = ordtl_details.amount * h.currency_rate
                    fx_diff_value = 0
                    fx_loss_value = 0
                    fx_diff_str = ""

                    ' Compares the line at the receipt rate (actual_amount) with the same line at
                    ' the invoice rate (fx_gain_value). Example: amount 100, invoice rate 4.0,
                    ' receipt rate 4.2 gives 420 against 400, so 20.00 is credited and total_loss
                    ' drops by 20. With a receipt rate of 3.9 instead, 10.00 is debited and
                    ' total_loss rises by 10. Equal values leave fx_diff_str empty, so no row is
                    ' posted.
                    If actual_amount > fx_gain_value Then
                        fx_diff_value = Convert.ToDouble(Decimal.Round(New Decimal(actual_amount - fx_gain_value), 2, MidpointRounding.AwayFromZero))
                        fx_loss_value = 0
                        fx_diff_str = "FX Gain for " & h.orno
                        gainloss = gainloss - fx_diff_value
                        total_loss = total_loss - fx_diff_value
                    ElseIf actual_amount < fx_gain_value Then
                        fx_diff_value = 0
                        fx_loss_value = Convert.ToDouble(Decimal.Round(New Decimal(fx_gain_value - actual_amount), 2, MidpointRounding.AwayFromZero))
                        fx_diff_str = "FX Loss for " & h.orno
                        gainloss = gainloss + fx_loss_value
                        total_loss = total_loss + fx_loss_value
                    End If

                    ' g3 carries the difference on one side only: dr is fx_loss_value and cr is
                    ' fx_diff_value, and one of the two is 0.
                    Dim g3 As New clsAccounting.generalledger
                    g3.gluuid = Guid.NewGuid.ToString
                    g3.refuuid = h.oruuid
                    g3.refno = h.orno
                    g3.refdate = h.ordate
                    g3.dr = fx_loss_value
                    g3.cr = fx_diff_value
                    g3.glaccuuid = currencyglaccuuid
                    g3.journaltype = "BANK"
                    g3.cashbook = "OR"
                    g3.insertby = modGlobals.WELSALIX3x.currentAdminID
                    g3.description = fx_diff_str
                    If fx_diff_str <> "" Then
                        clsAccounting.setGeneralLedger(g3)
                    End If

                End If
            End If
        Next
        cmd.Connection.Close()

        Dim g5 As New clsAccounting.generalledger
        g5.gluuid = Guid.NewGuid.ToString
        g5.refuuid = h.oruuid
        g5.refno = h.orno
        g5.refdate = h.ordate
        g5.dr = 0
        ' Customer credit = totalamount * currency_rate + total_loss. In the gain example it is
        ' 420 - 20 = 400.00, the line's value at the invoice rate when the receipt pays that one
        ' invoice.
        g5.cr = Convert.ToDouble(Decimal.Round(New Decimal((h.totalamount * h.currency_rate) + total_loss), 2, MidpointRounding.AwayFromZero))
        g5.glaccuuid = glAccuuid
        g5.journaltype = "CRJ"
        g5.cashbook = "OR"
        g5.insertby = modGlobals.WELSALIX3x.currentAdminID
        g5.description = h.description
        clsAccounting.setGeneralLedger(g5)

        Return dbErr
    End Function

    ''' <summary>
    ''' Posts a debtor bill voucher as three rows. The bank account is credited with totalamount -
    ''' bank_charge, the charge account (when set) with bank_charge, and the customer's ledger
    ''' account is debited with totalamount. Example: total 100 and charge 2 credit the bank 98 and
    ''' the charge account 2, and debit the customer 100. No currency conversion is applied, and
    ''' cashbook is empty on every row.
    ''' </summary>
    Sub bookKeeping_ARReturn(ByVal h As debtorbillvoucher, ByVal pvdtl() As debtorbillvoucher_detail)
        Dim c2 As clsAccounting
        Dim datenow As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")

        Dim g2 As New clsAccounting.generalledger
        g2.gluuid = Guid.NewGuid.ToString
        g2.refuuid = h.voucheruuid
        g2.refno = h.voucherno
        g2.refno2 = h.chequeno
        g2.refdate = h.voucherdate
        g2.dr = 0
        g2.cr = (h.totalamount - h.bank_charge)
        g2.glaccuuid = h.glaccuuid
        g2.description = h.description
        g2.journaltype = "BANK"
        g2.cashbook = ""
        g2.close_status = "0"
        g2.insertby = modGlobals.WELSALIX3x.currentAdminID
        g2.customeruuid = h.customeruuid

        c2 = New clsAccounting(modGlobals.SettingLoc, modGlobals.WELSALIXAdmin3x.varServerIP, modGlobals.WELSALIXAdmin3x.varServerPort, modGlobals.WELSALIXAdmin3x.varServerUser, modGlobals.WELSALIXAdmin3x.varServerPwd, modGlobals.WELSALIXAdmin3x.varServerDBName)
        ' Removal is skipped for an empty voucheruuid, so a blank refuuid is not passed on. It
        ' runs before the first row of this voucher is written.
        If h.voucheruuid <> "" Then
            c2.delGeneralLedger_via_refuuid(h.voucheruuid)
        End If
        clsAccounting.setGeneralLedger(g2)

        If h.glchargeuuid <> "" Then
            Dim g2c As New clsAccounting.generalledger
            g2c.gluuid = Guid.NewGuid.ToString
            g2c.refuuid = h.voucheruuid
            g2c.refno = h.voucherno
            g2c.refno2 = h.chequeno
            g2c.refdate = h.voucherdate
            g2c.dr = 0
            g2c.cr = h.bank_charge
            g2c.glaccuuid = h.glchargeuuid
            g2c.description = h.description
            g2c.journaltype = "BANK"
            g2c.cashbook = ""
            g2c.close_status = "0"
            g2c.insertby = modGlobals.WELSALIX3x.currentAdminID

            clsAccounting.setGeneralLedger(g2c)
        End If

        Dim g1 As clsAccounting.generalledger
        Dim glAccuuid As String = getCustomerGLAccuuid(h.customeruuid)

        g1 = New clsAccounting.generalledger
        g1.gluuid = Guid.NewGuid.ToString
        g1.refuuid = h.voucheruuid
        g1.refno = h.voucherno
        g1.refdate = h.voucherdate
        g1.dr = h.totalamount
        g1.cr = 0
        g1.glaccuuid = glAccuuid
        ' The customer debit is tagged PJ, while the two bank-side rows are tagged BANK.
        g1.journaltype = "PJ"
        g1.cashbook = ""
        g1.insertby = modGlobals.WELSALIX3x.currentAdminID
        g1.description = h.description
        clsAccounting.setGeneralLedger(g1)

    End Sub

    Function bookKeeping_newInvoice(ByVal h As clsInvoice.invoice, ByVal InvDtl() As clsInvoice.invDtl)
        Dim c2 As clsAccounting
        Dim dbErr As Object
        Dim datenow As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        ' Removal by invoice uuid runs first, before the contact lookup or any insert.
        c2 = New clsAccounting(modGlobals.SettingLoc, modGlobals.WELSALIXAdmin3x.varServerIP, modGlobals.WELSALIXAdmin3x.varServerPort, modGlobals.WELSALIXAdmin3x.varServerUser, modGlobals.WELSALIXAdmin3x.varServerPwd, modGlobals.WELSALIXAdmin3x.varServerDBName)
        c2.delGeneralLedger_via_refuuid(h.invoiceuuid)
        Dim cont As New clsContact3x

        Dim bmocont As clsContact3x.contact = cont.selectContact(h.customeruuid)
        Dim totaltax As Double = 0
        Dim totaltax_int As Double = 0
        Dim total_tax_value As Double = 0
        Dim description As String = "Invoice " & h.invoiceno
        Dim taxStr As String

        ' Sums per-line tax into totaltax from tax_amount (a rate or a fixed amount) and tax_type.
        ' Percentage uses price * quantity * rate / 100, so 10 * 3 * 6 / 100 = 1.80. Amount and
        ' Inclusive Amount use amount * quantity. Inclusive Percentage extracts the tax from a
        ' tax-inclusive subtotal: 106 - 106 / 1.06 = 6, and the subtotal becomes 100. Lines whose
        ' tax_amount is not positive, or whose type is unrecognised, add 0.
        For Each invoicedetails In InvDtl
            If Not invoicedetails Is Nothing Then
                If Val(invoicedetails.tax_amount) > 0 Then
                    totaltax_int = invoicedetails.tax_amount
                    total_tax_value = 0
                    If invoicedetails.tax_type = "Percentage" Then
                        total_tax_value = invoicedetails.price * invoicedetails.quantity * totaltax_int / 100
                    ElseIf invoicedetails.tax_type = "Amount" Then
                        total_tax_value = totaltax_int * invoicedetails.quantity
                    ElseIf invoicedetails.tax_type = "Inclusive Percentage" Then
                        total_tax_value = invoicedetails.subtotal - (invoicedetails.subtotal / ((100 + totaltax_int) / 100))
                        invoicedetails.subtotal = invoicedetails.subtotal - total_tax_value
                    ElseIf invoicedetails.tax_type = "Inclusive Amount" Then
                        total_tax_value = totaltax_int * invoicedetails.quantity
                    End If
                    totaltax = totaltax + total_tax_value
                End If
            End If
        Next

        Dim guidparent As String = Guid.NewGuid.ToString
        Dim totalamount As Double = h.totalamount
        Dim sqlcmd_parent As String
        Dim sqlcmd_tax9 As String
        Dim guid22 As String, guid99 As String
        Dim gldD As String

        ' Parent row debits the clsContact3x customer account with (totalamount - rounding_value)
        ' * currency_rate. For example, (106.03 - 0.03) * 1 gives "106.00", and the 0.03 is posted
        ' by the rounding pair below.
        sqlcmd_parent = "Insert into generalledger " & _
                                "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                                "dr, cr, balance, glaccuuid, description, " & _
                                "qty, uprice," & _
                                "journaltype, ispaid, paidamount, " & _
                                "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                                "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                                "insertby, inserton, updateby,updateon, offline) " & _
                            "values (" & _
                                welsalix3x_.companyid & ",'" & guidparent & "','" & h.invoiceuuid & "', @refno, '', '" & _
                                h.invoicedate.ToString("yyyy-MM-dd HH:mm:ss") & "','" & _
                                ((h.totalamount - h.rounding_value) * h.currency_rate).ToString("0.00") & "', 0 , '0', '" & _
                                bmocont.glaccuuid & "', " & _
                                "@description" & _
                                ",'0','0','SJ', " & _
                                "'0', " & _
                                "'0', '" & _
                                h.customeruuid & "'," & _
                                "'', '','', '1900-01-01 00:00:00', '', " & _
                                "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                                h.insertby.ToString & ",'" & datenow & "','" & h.insertby.ToString & "','" & datenow & _
                                "',1" & _
                            ")"
        Dim cmd As SqlClient.SqlCommand = db_.getCmd()
        cmd.Connection.Open()
        ' These three parameters are added once and shared by every insert on this command. Parent
        ' and item rows use "Invoice " plus the number as their description, and tax rows append
        ' ",Tax".
        cmd.Parameters.AddWithValue("@refno", If(h.invoiceno, ""))
        cmd.Parameters.AddWithValue("@description", description)
        cmd.Parameters.AddWithValue("@taxdescription", description & ",Tax")
        cmd.CommandText = sqlcmd_parent
        cmd.ExecuteNonQuery()

        If h.surcharge > 0.0 Then
            guid22 = Guid.NewGuid.ToString
            gldD = welsalix3x_.getConfigPara("OUT_SC_UUID")
            sqlcmd_tax9 = "Insert into generalledger " & _
                        "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                        "dr, cr, balance, glaccuuid, description, " & _
                        "qty, uprice," & _
                        "journaltype, ispaid, paidamount, " & _
                        "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                        "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                        "insertby, inserton, updateby,updateon,offline) " & _
                    "values (" & _
                        welsalix3x_.companyid & ",'" & guid22 & "','" & h.invoiceuuid & "', @refno, '', '" & _
                        h.invoicedate.ToString("yyyy-MM-dd HH:mm:ss") & "','0'," & _
                        (h.surcharge * h.currency_rate).ToString & ",NULL" & ", '" & _
                        gldD & "', 'Surcharge ' + @refno" & _
                        ",'','','SJ', '', '', '" & _
                        h.customeruuid & "'," & _
                        "'', '','', '1900-01-01 00:00:00', '', " & _
                        "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                        h.insertby.ToString & ",'" & datenow & "','" & h.insertby.ToString & "','" & datenow & _
                        "', 1)"
        End If

        For Each counter In InvDtl
            If Not counter Is Nothing Then
                'add details of invoice AR 
                guid99 = Guid.NewGuid.ToString
                ' The accounts come from the item record looked up by the line's item and price
                ' uuids, not from the line itself.
                Dim itm As clsInventory3x.item = modGlobals.inventory3x_cls.getItemViaUUID(counter.itemuuid, counter.priceuuid, False)
                Dim sqlcmd_item As String
                Dim gobjAcClient As clsAccounting.accCode
                ' A sales credit is written only when the item has a salesgl and clsAccounting
                ' resolves it to an account with a GLacc. A line failing either check posts no
                ' sales row, but its tax row can still be written.
                If itm.salesgl <> "" Then
                    gobjAcClient = c2.getGLAcc_via_glaccuuid(itm.salesgl)
                    If gobjAcClient.GLacc IsNot Nothing Then
                        ' Credits subtotal * currency_rate, formatted "0.00", with qty from the
                        ' line quantity and uprice from up_net.
                        sqlcmd_item = "Insert into generalledger " & _
                                    "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                                    "dr, cr, balance, glaccuuid, description, " & _
                                    "qty, uprice," & _
                                    "journaltype, ispaid, paidamount, " & _
                                    "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                                    "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                                    "insertby, inserton, updateby,updateon,offline) " & _
                                "values (" & _
                                    welsalix3x_.companyid & ",'" & guid99 & "','" & h.invoiceuuid & "', @refno, '" & counter.invdtluuid & "', '" & _
                                    h.invoicedate.ToString("yyyy-MM-dd HH:mm:ss") & "',0, '" & _
                                    (counter.subtotal * h.currency_rate).ToString("0.00") & "' , '0', '" & _
                                    itm.salesgl & "', " & _
                                    "@description" & _
                                ",'" & _
                                    counter.quantity.ToString & "','" & _
                                    counter.up_net.ToString & "','SJ', '0', '0', '" & _
                                    h.customeruuid & "'," & _
                                    "'', '" & counter.itemuuid & "','', '1900-01-01 00:00:00', '', " & _
                                    "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                                    h.insertby.ToString & ",'" & datenow & "','" & h.insertby.ToString & "','" & datenow & _
                                    "',1" & _
                                ")"
                        cmd.CommandText = sqlcmd_item
                        cmd.ExecuteNonQuery()
                    End If
                End If
                ' A tax row needs a non-zero tax_value, read through Val so text that does not
                ' parse counts as 0. An item without its own tax account falls back to the
                ' OUT_ACC_UUID config account, and if that is also empty no tax row is written.
                If Val(counter.tax_value) <> 0 Then
                    If itm.tax_gluuid = "" Then
                        Dim glaccuuid As String = modGlobals.WELSALIX3x.getConfigPara("OUT_ACC_UUID")
                        If Not glaccuuid = "" Then
                            itm.tax_gluuid = glaccuuid
                        End If
                    End If
                    If Not itm.tax_gluuid = "" Then
                        Dim gobjAcClientTax As clsAccounting.accCode = c2.getGLAcc_via_glaccuuid(itm.tax_gluuid)
                        If gobjAcClientTax.GLacc IsNot Nothing Then
                            guid22 = Guid.NewGuid.ToString
                            taxStr = description & ",Tax"
                            Dim sqlcmd_tax As String
                            ' Credits tax_value * currency_rate to the tax account, e.g. 6 at rate
                            ' 4.2 gives "25.20". The account must first resolve to a GLacc through
                            ' clsAccounting.
                            sqlcmd_tax = "Insert into generalledger " & _
                                                "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                                                "dr, cr, balance, glaccuuid, description, " & _
                                                "qty, uprice," & _
                                                "journaltype, ispaid, paidamount, " & _
                                                "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                                                "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                                                "insertby, inserton, updateby,updateon, offline) " & _
                                            "values (" & _
                                                welsalix3x_.companyid & ",'" & guid22 & "','" & h.invoiceuuid & "', @refno, '" & counter.invdtluuid & "', '" & _
                                                h.invoicedate.ToString("yyyy-MM-dd HH:mm:ss") & "','0', '" & _
                                                (Val(counter.tax_value) * h.currency_rate).ToString("0.00") & "' , '0', '" & _
                                                itm.tax_gluuid & "', " & _
                                                "@taxdescription,'" & _
                                                counter.quantity.ToString & "','" & _
                                                counter.up_net.ToString & "','SJ', '0', '0', '" & _
                                                h.customeruuid & "'," & _
                                                "'', '" & counter.itemuuid & "','', '1900-01-01 00:00:00', '', " & _
                                                "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                                                h.insertby.ToString & ",'" & datenow & "','" & h.insertby.ToString & "','" & datenow & _
                                                "',1" & _
                                            ")"
                            cmd.CommandText = sqlcmd_tax
                            cmd.ExecuteNonQuery()
                        End If
                    End If
                End If
            End If
        Next

        ' Needs rounding_enable "1" and a non-zero rounding_value. A positive value fills
        ' rounding_pos, and a negative one, sign flipped, fills rounding_neg. So 0.03 debits the
        ' customer 0.03 and credits the OUT_ROUNDING_UUID account 0.03, while -0.02 credits the
        ' customer 0.02 and debits that account 0.02. These amounts are not multiplied by
        ' currency_rate.
        If h.rounding_enable = "1" And h.rounding_value <> 0.0 Then
            guidparent = Guid.NewGuid.ToString
            Dim rounding_neg As String = CStr(0)
            Dim rounding_pos As String = CStr(0)
            If h.rounding_value >= 0 Then
                rounding_pos = CStr(h.rounding_value)
            Else
                rounding_neg = CStr(h.rounding_value * -1)
            End If
            Dim sqlcmd_rounding_debit = "Insert into generalledger " & _
                        "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                        "dr, cr, balance, glaccuuid, description, " & _
                        "qty, uprice," & _
                        "journaltype, ispaid, paidamount, " & _
                        "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                        "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                        "insertby, inserton, updateby,updateon, offline) " & _
                    "values (" & _
                        welsalix3x_.companyid & ",'" & guidparent & "','" & h.invoiceuuid & "', @refno, '', '" & _
                        h.invoicedate.ToString("yyyy-MM-dd HH:mm:ss") & "','" & _
                        rounding_pos.ToString & "', '" & _
                        rounding_neg.ToString & "' , '0', '" & _
                        bmocont.glaccuuid & "', " & _
                        "@description" & _
                    ",'0','0','SJ', " & _
                    "'0', " & _
                    "'0', '" & _
                    h.customeruuid & "'," & _
                    "'', '','', '1900-01-01 00:00:00', '', " & _
                    "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                    h.insertby.ToString & ",'" & datenow & "','" & h.insertby.ToString & "','" & datenow & _
                    "',1" & _
                ")"

            cmd.CommandText = sqlcmd_rounding_debit
            cmd.ExecuteNonQuery()

            ' A fresh uuid keeps the rounding-account row distinct from the customer-side rounding
            ' row written just before.
            guidparent = Guid.NewGuid.ToString
            Dim rounding_glaccuuid = modGlobals.WELSALIX3x.getConfigPara("OUT_ROUNDING_UUID")
            Dim sqlcmd_rounding = "Insert into generalledger " & _
                        "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                        "dr, cr, balance, glaccuuid, description, " & _
                        "qty, uprice," & _
                        "journaltype, ispaid, paidamount, " & _
                        "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                        "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                        "insertby, inserton, updateby,updateon, offline) " & _
                    "values (" & _
                        welsalix3x_.companyid & ",'" & guidparent & "','" & h.invoiceuuid & "', @refno, '', '" & _
                        h.invoicedate.ToString("yyyy-MM-dd HH:mm:ss") & "','" & _
                        rounding_neg.ToString & "', '" & _
                        rounding_pos.ToString & "' , '0', '" & _
                        rounding_glaccuuid & "', " & _
                        "@description" & _
                    ",'0','0','SJ', " & _
                    "'0', " & _
                    "'0', '" & _
                    h.customeruuid & "'," & _
                    "'', '','', '1900-01-01 00:00:00', '', " & _
                    "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                    h.insertby.ToString & ",'" & datenow & "','" & h.insertby.ToString & "','" & datenow & _
                    "',1" & _
                ")"

            cmd.CommandText = sqlcmd_rounding
            cmd.ExecuteNonQuery()
        End If

        cmd.Connection.Close()
        Return dbErr
    End Function


    ''' <summary>
    ''' Posts a cash sale on one command and does not call any removal first. It debits the sale
    ''' total to the customer account and optionally credits a surcharge. Each detail gets sales,
    ''' discount and tax credits and a cost debit, followed by an optional rounding credit. Last,
    ''' the total is credited back to the customer account and debited to cs.bankacc: a 50.00 sale
    ''' at rate 1 debits and credits the customer account 50 and debits the bank 50.
    ''' </summary>
    Function bookKeeping_newCashSales(ByVal cs As frmCashBook.cashsales, ByVal csdtl() As frmCashBook.cashsalesdetail)
        Dim c2 As clsAccounting
        Dim dbErr As Object
        Dim datenow As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        c2 = New clsAccounting(modGlobals.SettingLoc, modGlobals.WELSALIXAdmin3x.varServerIP, modGlobals.WELSALIXAdmin3x.varServerPort, modGlobals.WELSALIXAdmin3x.varServerUser, modGlobals.WELSALIXAdmin3x.varServerPwd, modGlobals.WELSALIXAdmin3x.varServerDBName)

        Dim cogsDebit As Double = 0
        Dim cogsCredit As Double = 0
        Dim glCusCp As String
        Dim cont As New clsContact3x
        Dim bmocont As clsContact3x.contact = cont.selectContact(cs.customeruuid)

        ' The customer's own account is preferred; a missing contact or an empty account falls
        ' back to the POS_CR_GLUUID config parameter.
        glCusCp = ""
        If Not bmocont Is Nothing Then
            glCusCp = bmocont.glaccuuid
        End If
        If glCusCp = "" Then
            glCusCp = welsalix3x_.getConfigPara("POS_CR_GLUUID")
        End If

        Dim itemcode As String = ""
        Dim totaltax As Double = 0
        ' itemcode is reassigned on each pass, so afterwards it holds the sale number and the last
        ' detail's item code, e.g. "CS001,A12". That single string becomes the description of the
        ' parent, item, discount, customer and bank rows, and the stem of the tax and cost
        ' descriptions.
        For Each counter In csdtl
            Dim str As String = counter.itemcode
            itemcode = modGlobals.qualifySQL(cs.csno & "," & str)
            'tax arr
            If counter.tax_amount > 0 Then
                Dim total_tax_value As Double = 0
                If counter.tax_type = "Percentage" Then
                    total_tax_value = counter.price * counter.tax_amount / 100
                ElseIf counter.tax_type = "Amount" Then
                    total_tax_value = counter.price + counter.tax_amount
                ElseIf counter.tax_type = "Inclusive Percentage" Then
                    total_tax_value = counter.price * 100 / (100 + counter.tax_amount)
                ElseIf counter.tax_type = "Inclusive Amount" Then
                    total_tax_value = counter.tax_amount
                End If
                totaltax = totaltax + total_tax_value
            End If
        Next

        Dim guidparent As String = Guid.NewGuid.ToString
        Dim totalamount As Double
        ' A non-positive currency_rate is replaced by 1 before any amount is derived. Only the
        ' parent, surcharge, rounding, customer credit and bank rows multiply by it; item,
        ' discount, tax and cost rows use the detail values as stored.
        If cs.currency_rate <= 0 Then
            cs.currency_rate = 1
        End If

        totalamount = cs.totalamount * cs.currency_rate
        Dim sqlcmd_parent = "Insert into generalledger " & _
                            "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                            "dr, cr, balance, glaccuuid, description, " & _
                            "qty, uprice," & _
                            "journaltype, ispaid, paidamount, " & _
                            "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                            "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                            "insertby, inserton, updateby,updateon, offline) " & _
                        "values (" & _
                            welsalix3x_.companyid & ",'" & guidparent & "','" & cs.csuuid & "', @refno, '', '" & _
                            cs.csdate.ToString("yyyy-MM-dd HH:mm:ss") & "','" & _
                            (cs.totalamount * cs.currency_rate).ToString & _
                            "', '0' , '0', '" & _
                            glCusCp & "', '" & _
                            itemcode & _
                        "','0','0','SJ', " & _
                        "'0', " & _
                        "'0', '" & _
                        cs.customeruuid & "'," & _
                        "'', '','', '1900-01-01 00:00:00', '', " & _
                        "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                        cs.insertby.ToString & ",'" & datenow & "','" & cs.insertby.ToString & "','" & datenow & _
                        "',1" & _
                    ")"

        Dim cmd As SqlClient.SqlCommand = db_.getCmd()
        cmd.Connection.Open()
        cmd.Parameters.AddWithValue("@refno", If(cs.csno, ""))
        cmd.CommandText = sqlcmd_parent
        cmd.ExecuteNonQuery()

        Dim GuidSurcharge As String
        Dim sqlcmd_surcharge As String
        ' The surcharge credit of surcharge * currency_rate goes to the OUT_SC_UUID config
        ' account, with balance written as NULL. Its description uses the sale uuid rather than
        ' @refno.
        If cs.surcharge > 0.0 Then
            GuidSurcharge = Guid.NewGuid.ToString
            Dim gldD = welsalix3x_.getConfigPara("OUT_SC_UUID")

            sqlcmd_surcharge = "Insert into generalledger " & _
                        "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                        "dr, cr, balance, glaccuuid, description, " & _
                        "qty, uprice," & _
                        "journaltype, ispaid, paidamount, " & _
                        "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                        "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                        "insertby, inserton, updateby,updateon, offline) " & _
                    "values (" & _
                        welsalix3x_.companyid & ",'" & GuidSurcharge & "','" & cs.csuuid & "', @refno, '', '" & _
                        cs.csdate.ToString("yyyy-MM-dd HH:mm:ss") & "','0'," & _
                        (cs.surcharge * cs.currency_rate).ToString & _
                        ",NULL, '" & _
                        gldD & "', 'Surcharge " & cs.csuuid & _
                    "','','','SJ', '', '', '" & _
                        cs.customeruuid & "'," & _
                        "'', '','', '1900-01-01 00:00:00', '', " & _
                        "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                        cs.insertby.ToString & ",'" & datenow & "','" & cs.insertby.ToString & "','" & datenow & _
                        "', 1)"
            cmd.CommandText = sqlcmd_surcharge
            cmd.ExecuteNonQuery()
        End If

        ' Each detail posts a sales credit to the item's salesgl without first checking that the
        ' account resolves, unlike the tax and cost rows below.
        For Each csdtlitem In csdtl
            'item
            Dim itmcash As clsInventory3x.item = modGlobals.inventory3x_cls.getItemViaUUID(csdtlitem.itemuuid, csdtlitem.priceuuid, False)
            Dim gobjAcClient As clsAccounting.accCode

            Dim guidparent_item = Guid.NewGuid.ToString

            Dim sqlcmd_item As String = "Insert into generalledger " & _
                                "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                                        "dr, cr, balance, glaccuuid, description, " & _
                                        "qty, uprice," & _
                                        "journaltype, ispaid, paidamount, " & _
                                        "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                                        "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                                        "insertby, inserton, updateby,updateon,offline) " & _
                                    "values (" & _
                                        welsalix3x_.companyid & ",'" & guidparent_item & "','" & cs.csuuid & "', @refno, '" & csdtlitem.csdtluuid & "', '" & _
                                        cs.csdate.ToString("yyyy-MM-dd HH:mm:ss") & "',0, '" & _
                                        (csdtlitem.subtotal).ToString & "' , '0', '" & _
                                        itmcash.salesgl & "', '" & _
                                        itemcode & _
                                        "','" & _
                                        (csdtlitem.quantity).ToString & "','" & _
                                        csdtlitem.up_net.ToString & "','SJ', '0', '0', '" & _
                                        cs.customeruuid & "'," & _
                                        "'', '" & csdtlitem.itemuuid & "','', '1900-01-01 00:00:00', '', " & _
                                        "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                                        cs.insertby.ToString & ",'" & datenow & "','" & cs.insertby.ToString & "','" & datenow & _
                                        "',1" & _
                                    ")"
            cmd.CommandText = sqlcmd_item
            cmd.ExecuteNonQuery()

            ' A discount is posted as a negative credit on the same sales account: a discount of 5
            ' writes cr -5, lowering that account's credit total for the line.
            If csdtlitem.discount > 0.0 Then
                Dim guidparent_item_discount = Guid.NewGuid.ToString

                sqlcmd_item = "Insert into generalledger " & _
                                "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                                        "dr, cr, balance, glaccuuid, description, " & _
                                        "qty, uprice," & _
                                        "journaltype, ispaid, paidamount, " & _
                                        "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                                        "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                                        "insertby, inserton, updateby,updateon,offline) " & _
                                    "values (" & _
                                        welsalix3x_.companyid & ",'" & guidparent_item_discount & "','" & cs.csuuid & "', @refno, '" & csdtlitem.csdtluuid & "', '" & _
                                        cs.csdate.ToString("yyyy-MM-dd HH:mm:ss") & "',0, '" & _
                                        (-1 * csdtlitem.discount).ToString & "' , '0', '" & _
                                        itmcash.salesgl & "', '" & _
                                        itemcode & _
                                        "','" & _
                                        csdtlitem.quantity.ToString & "','" & _
                                        csdtlitem.up_net.ToString & "','SJ', '0', '0', '" & _
                                        cs.customeruuid & "'," & _
                                        "'', '" & csdtlitem.itemuuid & "','', '1900-01-01 00:00:00', '', " & _
                                        "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                                        cs.insertby.ToString & ",'" & datenow & "','" & cs.insertby.ToString & "','" & datenow & _
                                        "',1" & _
                                    ")"
                cmd.CommandText = sqlcmd_item
                cmd.ExecuteNonQuery()
            End If

            ' In VB a String compared with Nothing equals "", so an empty tax_gluuid skips this
            ' block, as does an account that clsAccounting does not resolve. The row credits the
            ' detail's tax_value.
            If itmcash.tax_gluuid <> Nothing Then
                gobjAcClient = c2.getGLAcc_via_glaccuuid(itmcash.tax_gluuid)

                If gobjAcClient.GLacc IsNot Nothing Then
                    Dim taxstring As String = itemcode & ",Tax"
                    Dim guidparent_Taxitem = Guid.NewGuid.ToString()
                    sqlcmd_item = "Insert into generalledger " & _
                                "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                                        "dr, cr, balance, glaccuuid, description, " & _
                                        "qty, uprice," & _
                                        "journaltype, ispaid, paidamount, " & _
                                        "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                                        "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                                        "insertby, inserton, updateby,updateon,offline) " & _
                                    "values (" & _
                                        welsalix3x_.companyid & ",'" & guidparent_Taxitem & "','" & cs.csuuid & "', @refno, '" & csdtlitem.csdtluuid & "', '" & _
                                       cs.csdate.ToString("yyyy-MM-dd HH:mm:ss") & "','0', '" & _
                                        csdtlitem.tax_value.ToString & "' , '0', '" & _
                                        itmcash.tax_gluuid & "', '" & _
                                        taxstring & "','" & _
                                        csdtlitem.quantity.ToString & "','" & _
                                        csdtlitem.up_net.ToString & "','SJ', '0', '0', '" & _
                                        cs.customeruuid & "'," & _
                                        "'', '" & csdtlitem.itemuuid & "','', '1900-01-01 00:00:00', '', " & _
                                        "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                                        cs.insertby.ToString & ",'" & datenow & "','" & cs.insertby.ToString & "','" & datenow & _
                                        "',1" & _
                                    ")"
                    cmd.CommandText = sqlcmd_item
                    cmd.ExecuteNonQuery()
                End If
            End If

            ' Cost rows debit the detail's cost to the item's cogsgl when that account resolves,
            ' with ",Cost of goods" appended to the description.
            If itmcash.cogsgl <> "" Then
                Dim gobjAcClientCOGG As clsAccounting.accCode = c2.getGLAcc_via_glaccuuid(itmcash.cogsgl)

                If gobjAcClientCOGG.GLacc IsNot Nothing Then
                    Dim cogsstring As String = itemcode & ",Cost of goods"
                    Dim guidparent_cogsitem = Guid.NewGuid.ToString

                    sqlcmd_item = "Insert into generalledger " & _
                                "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                                        "dr, cr, balance, glaccuuid, description, " & _
                                        "qty, uprice," & _
                                        "journaltype, ispaid, paidamount, " & _
                                        "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                                        "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                                        "insertby, inserton, updateby,updateon,offline) " & _
                                    "values (" & _
                                        welsalix3x_.companyid & ",'" & guidparent_cogsitem & "','" & cs.csuuid & "', @refno, '" & csdtlitem.csdtluuid & "', '" & _
                                        cs.csdate.ToString("yyyy-MM-dd HH:mm:ss") & "','" & _
                                        csdtlitem.cost.ToString & "', '0' , '0', '" & _
                                        itmcash.cogsgl & "', '" & _
                                        cogsstring & "','" & _
                                        csdtlitem.quantity.ToString & "','" & _
                                        csdtlitem.up_net.ToString & "','SJ', '0', '0', '" & _
                                        cs.customeruuid & "'," & _
                                        "'', '" & csdtlitem.itemuuid & "','', '1900-01-01 00:00:00', '', " & _
                                        "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                                        cs.insertby.ToString & ",'" & datenow & "','" & cs.insertby.ToString & "','" & datenow & _
                                        "',1" & _
                                    ")"
                    cmd.CommandText = sqlcmd_item
                    cmd.ExecuteNonQuery()
                End If
            End If

        Next

        ' Rounding is credited as rounding_value * currency_rate to the OUT_ROUNDING_UUID account,
        ' so a negative rounding value writes a negative credit.
        Dim glRounding As String = welsalix3x_.getConfigPara("OUT_ROUNDING_UUID")
        If cs.rounding_value <> 0.0 Then
            Dim RoundingItem = Guid.NewGuid.ToString
            Dim sqlRoundingItem = "Insert into generalledger " & _
                                    "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                                            "dr, cr, balance, glaccuuid, description, " & _
                                            "qty, uprice," & _
                                            "journaltype, ispaid, paidamount, " & _
                                            "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                                            "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                                            "insertby, inserton, updateby,updateon,offline) " & _
                                        "values (" & _
                                            welsalix3x_.companyid & ",'" & RoundingItem & "','" & cs.csuuid & "', @refno, '', '" & _
                                            cs.csdate.ToString("yyyy-MM-dd HH:mm:ss") & "','0'," & _
                                            (cs.rounding_value * cs.currency_rate).ToString() & ",NULL, '" & _
                                            glRounding & "', 'Rounding ' + @refno" & _
                                        ",'','','SJ', '', '', '" & _
                                            cs.customeruuid & "'," & _
                                            "'', '','', '1900-01-01 00:00:00', '', " & _
                                            "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                                            cs.insertby.ToString & ",'" & datenow & "','" & cs.insertby.ToString & "','" & datenow & _
                                            "',1" & _
                                        ")"
            cmd.CommandText = sqlRoundingItem
            cmd.ExecuteNonQuery()
        End If

        Dim GuidCredit As String = Guid.NewGuid.ToString
        ' Credits the sale total back to the customer account debited by the parent row, so that
        ' account nets to zero for the sale.
        Dim sqlcmd_credit As String = "Insert into generalledger " & _
                        "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                        "dr, cr, balance, glaccuuid, description, " & _
                        "qty, uprice," & _
                        "journaltype, ispaid, paidamount, " & _
                        "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                        "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                        "insertby, inserton, updateby,updateon, offline) " & _
                    "values (" & _
                        welsalix3x_.companyid & ",'" & GuidCredit & "','" & cs.csuuid & "', @refno, '', '" & _
                        cs.csdate.ToString("yyyy-MM-dd HH:mm:ss") & "','0', '" & _
                        (cs.totalamount * cs.currency_rate).ToString & "' , '0', '" & _
                        glCusCp & "', '" & _
                        itemcode & _
                    "','0','0','SJ', " & _
                    "'0', " & _
                    "'0', '" & _
                    cs.customeruuid & "'," & _
                    "'', '','', '1900-01-01 00:00:00', '', " & _
                    "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                    cs.insertby.ToString & ",'" & datenow & "','" & cs.insertby.ToString & "','" & datenow & _
                    "',1" & _
                ")"
        cmd.CommandText = sqlcmd_credit
        cmd.ExecuteNonQuery()

        'bank
        Dim GuidBank As String = Guid.NewGuid.ToString
        ' The bank account named on the sale receives the total as a debit, tagged BANK instead of
        ' SJ.
        Dim sqlcmd_bank As String = "Insert into generalledger " & _
                        "(companyid, gluuid, refuuid, refno, refno2, refdate, " & _
                        "dr, cr, balance, glaccuuid, description, " & _
                        "qty, uprice," & _
                        "journaltype, ispaid, paidamount, " & _
                        "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                        "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                        "insertby, inserton, updateby,updateon, offline) " & _
                    "values (" & _
                        welsalix3x_.companyid & ",'" & GuidBank & "','" & cs.csuuid & "', @refno, '', '" & _
                        cs.csdate.ToString("yyyy-MM-dd HH:mm:ss") & "','" & _
                        (cs.totalamount * cs.currency_rate).ToString & _
                        "', '0' , '0', '" & _
                        cs.bankacc & "', '" & _
                        itemcode & _
                    "','0','0','BANK', " & _
                    "'0', " & _
                    "'0', '" & _
                    cs.customeruuid & "'," & _
                    "'', '','', '1900-01-01 00:00:00', '', " & _
                    "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                    cs.insertby.ToString & ",'" & datenow & "','" & cs.insertby.ToString & "','" & datenow & _
                    "',1" & _
                ")"
        cmd.CommandText = sqlcmd_bank
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        Return dbErr
    End Function

    ''' <summary>
    ''' Rebuilds the ledger rows of one POS sale from the pos, pos_payment and posdetail tables.
    ''' First it passes earlier rows for the sale to clsAccounting.delGeneralLedger, except rows on
    ''' the petty-cash or POS_CR_GLUUID accounts or with the two cash-movement descriptions. It then
    ''' reads the header and posts a sales credit and tax credit per detail line. It also posts a
    ''' customer debit of the paid amount plus all discounts and, when a discount account is
    ''' configured, the discount pair.
    ''' </summary>
    Function bookKeeping_newPOSReceipt(ByVal posuuid As String)
        Dim c2 As New clsAccounting(modGlobals.SettingLoc, modGlobals.WELSALIXAdmin3x.varServerIP, modGlobals.WELSALIXAdmin3x.varServerPort, modGlobals.WELSALIXAdmin3x.varServerUser, modGlobals.WELSALIXAdmin3x.varServerPwd, modGlobals.WELSALIXAdmin3x.varServerDBName)
        Dim retErr As Object
        Dim cashsalesPh1 As String

        Dim adminuuid As String
        Dim glCusCp As String
        Dim glUuid As String
        Dim glUuidTax As String
        Dim itemcode As String
        Dim trandate As DateTime
        Dim exchangeRate As Double
        Dim sqlcmd As String
        Dim itemdiscount As Double
        Dim insertby As Integer
        Dim cashsalesTransNo As String
        Dim datenow As String
        Dim amount As Double

        Dim cmd_static As SqlClient.SqlCommand = modGlobals.getCmd
        cmd_static.Connection.Open()

        Dim lc_del_his = ""
        Dim defaultPmtAccUuid As String
        Dim defaultPmtOutAccUuid As String
        Dim rFix As String

        If posuuid <> "" Then
            defaultPmtAccUuid = modGlobals.pettycash3x_dll.getDefaultPettyCashAccuuid("")
            defaultPmtOutAccUuid = modGlobals.pettycash3x_dll.getDefaultPettyCashOutAccuuid("")
            rFix = modGlobals.WELSALIX3x.getConfigPara("POS_CR_GLUUID")

            lc_del_his = "select gluuid from generalledger where refuuid ='" & posuuid & "' and " & vbCrLf & _
            "convert(nvarchar(50), description) != 'Cash Out from P.O.S - Cash Return' and " & vbCrLf & _
            "convert(nvarchar(50), description) != 'Receive from P.O.S' and (glaccuuid != '" & _
            defaultPmtAccUuid & "' and glaccuuid != '" & _
            defaultPmtOutAccUuid & "' and glaccuuid != '" & _
            rFix & "');"

            lc_del_his = ixlavel.tsql_mysql.t_my_select(lc_del_his)

            cmd_static.CommandText = lc_del_his
            Dim rd As SqlClient.SqlDataReader = cmd_static.ExecuteReader
            ' Each selected gluuid is handed to delGeneralLedger while this reader is still open.
            ' The reader is closed afterwards so the header query can use cmd_static's connection.
            While rd.Read
                c2.delGeneralLedger(rd("gluuid").ToString)
            End While
            rd.Close()

        End If

        cashsalesPh1 = "Select c.comname, " & _
            "p.posuuid, " & _
            "p.personid, " & _
            "pay.paidamount, " & _
            "pay.amount, " & _
            "pay.discount, " & _
            "p.tableno, " & _
            "p.transno, " & _
            "p.adminuuid, " & _
            "p.insertby, " & _
            "pay.otax_type, " & _
            "pay.otax_amount," & _
            "pay.s_charge_type, " & _
            "pay.s_charge_amount," & _
            "p.customerid, " & _
            "p.customeruuid," & _
            "p.status,COALESCE(p.void, 0) as void, " & _
            "pl.pos_layout_name as tablename, " & _
            "convert(nvarchar(50), p.transdate, 20) as transdate, " & _
            "p.pos_headeruuid, " & _
            "p.currencyRate, " & _
            "coalesce(ph.pos_line1, '') as pos_line1, " & _
            "coalesce(pay.tourism_tax_enabled, 0) as tourism_tax_enabled, " & _
            "coalesce(p.pager_no, 0) as pager_no " & _
            "From pos p " & _
            "Left Join customer c On p.customeruuid = c.customeruuid " & _
            "Left Join pos_payment pay On p.posuuid = pay.posuuid " & _
            "Left Join pos_layout pl On pl.pos_layout_id = p.tableno " & _
            "left join pos_header ph on ph.pos_headeruuid = p.pos_headeruuid where p.posuuid='" & posuuid & "'"

        cashsalesPh1 = ixlavel.tsql_mysql.t_my_select(cashsalesPh1)
        cmd_static.CommandText = cashsalesPh1
        Dim rd_static As SqlClient.SqlDataReader = cmd_static.ExecuteReader
        ' With no pos row, the method closes its connection and returns before any insert. Only
        ' the first joined row is read, so if pos_payment holds several rows for the sale, one of
        ' them supplies amount and discount.
        If rd_static.Read = False Then
            cmd_static.Connection.Close()
            Return retErr
        End If

        ' itemcode here holds the customer uuid, not an item code. It selects the customer account
        ' below and is written to customeruuid on every row.
        itemcode = rd_static("customeruuid").ToString
        glCusCp = ""
        amount = Val(rd_static("amount").ToString)
        cashsalesTransNo = rd_static("transno").ToString
        trandate = rd_static("transdate")
        insertby = Val(rd_static("insertby").ToString)
        adminuuid = rd_static("adminuuid").ToString
        exchangeRate = Val(rd_static("currencyRate").ToString)
        datenow = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")

        itemdiscount = Val(rd_static("discount").ToString)
        Dim totaltax As Double = 0
        Dim taxstring As String
        Dim totalsurcharge As Double = 0

        ' Account choice: the contact's glaccuuid when the sale has a customer whose contact has
        ' one, otherwise varDefReceiptCustGL from the admin settings.
        If itemcode <> "" Then
            Dim cmd_cont As New clsContact3x
            Dim contact As clsContact3x.contact = cmd_cont.selectContact(itemcode)

            If Not contact Is Nothing Then
                glCusCp = contact.glaccuuid
            End If

            If glCusCp = "" Then
                glCusCp = modGlobals.WELSALIXAdmin3x.varDefReceiptCustGL
            End If
        Else
            glCusCp = modGlobals.WELSALIXAdmin3x.varDefReceiptCustGL
        End If

        glUuid = System.Guid.NewGuid.ToString()
        ' A non-positive rate is treated as 1. Only the customer debit uses it, through
        ' totalamount; line rows are not converted.
        If exchangeRate <= 0 Then exchangeRate = 1
        Dim totalamount As Double = amount * exchangeRate

        ' The header reader is closed before the detail query because a SqlConnection can hold
        ' only one open reader at a time.
        rd_static.Close()

        sqlcmd = "select posdetail.itemuuid,posdetail.itemqty,posdetail.posuuid,posdetail.parent_itemuuid, posdetail.discount,posdetail.price,posdetail.unituuid, " & _
        "posdetail.remark,'' as options,'' as options_uuid,posdetail.posdetailuuid, posdetail.parent_dtluuid, posdetail.chk, posdtlext.adminuuid,admin.usercode, posdetail.itemid_drink, " & _
        "posdetail.setid, u.unitname, CONVERT(nvarchar(50), posdetail.datecreation, 20) as datecreation, posdtlext.priceuuid, posdetail.locuuid, " & _
        " posdetail.itemcode as dtlitemcode, posdetail.itemcost, " & _
        "coalesce(posdtlext.tax_type, '') as tax_type, " & _
        " coalesce(posdtlext.tax_amount, 0) as tax_amount, " & _
        "coalesce(t.taxcode, '') as taxcode, coalesce(t.taxcodeuuid, '') as taxcodeuuid, " & _
        " coalesce(complete_date, '') as complete_date, " & _
        "coalesce(sequence, 0) as hide_from_receipt," & _
        " i.salesgl, i.purchasegl" & _
        ", i.salesdiscountgl, i.purchasediscountgl, " & _
        " i.cogsgl, pos.transno, pos.currency, pos.currencyRate, t.default_glacc, itemprice.cost " & _
        " From posdetail posdetail " & _
        " Left Join pos On pos.posuuid = posdetail.posuuid " & _
        " Left Join pos_detail_ext posdtlext On posdetail.posdetailuuid = posdtlext.posdtluuid " & _
        " Left Join admin On posdtlext.adminuuid = admin.adminuuid" & _
        " left join unit u on u.unituuid = posdetail.unituuid " & _
        " left join taxcode t on t.taxcodeuuid = posdtlext.tax_code " & _
        " Left Join inventoryitem i On i.itemuuid = posdetail.itemuuid" & _
        " Left Join itemprice On itemprice.priceuuid = posdtlext.priceuuid " & _
        " where posdetail.posuuid='" & posuuid & "' order by posdetail.itemid_drink"
        sqlcmd = ixlavel.tsql_mysql.t_my_select(sqlcmd)

        cmd_static.CommandText = sqlcmd
        rd_static = cmd_static.ExecuteReader

        'prepare another cmd
        Dim cmd As SqlClient.SqlCommand = modGlobals.getCmd
        ' Inserts use a second command and connection because cmd_static's connection stays busy
        ' with the detail reader for the whole loop. @refno is bound once to the transaction
        ' number and reused by every insert.
        cmd.Connection.Open()
        cmd.Parameters.AddWithValue("@refno", cashsalesTransNo)
        Dim tmpDiscount As Double = 0
        While rd_static.Read = True
            Dim dtlitemcode As String = ""
            Dim str As String = rd_static("dtlitemcode")
            Dim dtlitemuuid As String = rd_static("itemuuid")
            Dim dtlpriceuuid As String = rd_static("priceuuid")
            Dim itemtaxvalue As Double = rd_static("tax_amount")
            Dim itemtaxtype As String = rd_static("tax_type").ToString
            Dim itemprice As Double = Val(rd_static("price").ToString)
            Dim itemqty As Double = Val(rd_static("itemqty").ToString)
            Dim dtldiscount As Double = Val(rd_static("discount").ToString)
            Dim itemcost As Double = Val(rd_static("cost").ToString)
            Dim tmpposdetailuuid As String = rd_static("posdetailuuid")

            Dim tmpsubtotal As Double
            Dim tmpamount As Double
            Dim total_tax_value As Double

            tmpamount = 0
            ' tmpsubtotal is the line value after its own discount: price 10, qty 3 and discount 2
            ' give 28.
            tmpsubtotal = itemprice * itemqty - dtldiscount

            dtlitemcode = modGlobals.qualifySQL(cashsalesTransNo & "," & str)

            total_tax_value = 0
            ' With tmpsubtotal 28 and tax 6, Percentage gives 28 * 6 / 100 = 1.68, and Inclusive
            ' Percentage gives 28 - 28 / 1.06, about 1.58. Amount and Inclusive Amount multiply
            ' the per-unit tax by qty. A zero or negative tax_amount leaves the tax at 0.
            If itemtaxvalue > 0.0 Then
                If itemtaxtype = "Percentage" Then
                    total_tax_value = tmpsubtotal * itemtaxvalue / 100
                ElseIf itemtaxtype = "Amount" Then
                    total_tax_value = itemtaxvalue * itemqty
                ElseIf itemtaxtype = "Inclusive Percentage" Then
                    total_tax_value = tmpsubtotal - (tmpsubtotal / ((100 + itemtaxvalue) / 100))
                ElseIf itemtaxtype = "Inclusive Amount" Then
                    total_tax_value = itemtaxvalue * itemqty
                End If
                tmpamount = tmpamount + total_tax_value
            End If

            Dim itm As clsInventory3x.item = modGlobals.inventory3x_cls.getItemViaUUID(dtlitemuuid, dtlpriceuuid, False)
            Dim gobjAcClient As clsAccounting.accCode

            Dim guidparent_item = Guid.NewGuid.ToString

            ' Sales credit = tmpsubtotal + discount - tax, which is price * qty less tax: 30 -
            ' 1.68 = 28.32 in the Percentage example. The line discount stays out of this row
            ' because it is added to tmpDiscount and handled on the customer and discount rows.
            ' reftype is 'POS' on every row this method writes.
            sqlcmd = "Insert into generalledger " & _
                                "(companyid, gluuid, refuuid, refno, refno2, refdate, reftype, " & _
                                    "dr, cr, balance, glaccuuid, description, " & _
                                    "qty, uprice," & _
                                    "journaltype, ispaid, paidamount, " & _
                                    "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                                    "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                                    "insertby, inserton, updateby,updateon,offline) " & _
                                "values (" & _
                                    welsalix3x_.companyid & ",'" & guidparent_item & "','" & posuuid & "', @refno, '" & tmpposdetailuuid & "', '" & _
                                        trandate.ToString("yyyy-MM-dd HH:mm:ss") & "','POS', 0, '" & _
                                    (tmpsubtotal + dtldiscount - total_tax_value).ToString & "', '" & _
                                    "0', '" & _
                                    itm.salesgl & "', '" & _
                                    dtlitemcode & _
                                "','" & _
                                    itemqty.ToString & "','" & _
                                    itemprice.ToString & "','SJ', '0', '0', '" & _
                                itemcode & "'," & _
                                "'', '" & dtlitemuuid & "','', '1900-01-01 00:00:00', '', " & _
                                "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                                insertby & ",'" & datenow & "','" & insertby & "','" & datenow & _
                            "',1" & _
                        ")"
            cmd.CommandText = sqlcmd
            cmd.ExecuteNonQuery()

            tmpDiscount += dtldiscount

            'tax amount on POS, get it to credit 
            If itm.tax_gluuid <> Nothing Then
                gobjAcClient = c2.getGLAcc_via_glaccuuid(itm.tax_gluuid)
                If gobjAcClient.GLacc IsNot Nothing Then
                    taxstring = dtlitemcode & ",Tax"
                    glUuidTax = System.Guid.NewGuid.ToString

                    sqlcmd = "Insert into generalledger " & _
                                "(companyid, gluuid, refuuid, refno, refno2, reftype, refdate, " & _
                                    "dr, cr, balance, glaccuuid, description, " & _
                                    "qty, uprice," & _
                                    "journaltype, ispaid, paidamount, " & _
                                    "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                                    "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                                    "insertby, inserton, updateby,updateon,offline) " & _
                                "values (" & _
                                    welsalix3x_.companyid & ",'" & glUuidTax & "','" & posuuid & "', @refno, '" & tmpposdetailuuid & "','POS', '" & _
                                    trandate.ToString("yyyy-MM-dd HH:mm:ss") & "','0', '" & _
                                    CStr(total_tax_value) & "' , '0', '" & _
                                    itm.tax_gluuid & "', '" & _
                                    taxstring & "','" & _
                                    itemqty.ToString & "','" & _
                                    itemprice.ToString & "','SJ', '0', '0', '" & _
                                    itemcode & "'," & _
                                    "'', '" & dtlitemuuid & "','', '1900-01-01 00:00:00', '', " & _
                                "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                                insertby & ",'" & datenow & "','" & insertby & "','" & datenow & _
                                "',1" & _
                            ")"
                    cmd.CommandText = sqlcmd
                    cmd.ExecuteNonQuery()
                End If

            End If

        End While

        rd_static.Close()

        ' tmpDiscount now holds every line discount plus the payment-level discount.
        tmpDiscount += itemdiscount

        ' Customer debit = amount * exchangeRate + tmpDiscount. With amount 50, rate 1, line
        ' discounts 2 and a payment discount of 3 it is 55. Its description is the transaction
        ' number.
        sqlcmd = "Insert into generalledger " & _
            "(companyid, gluuid, refuuid, refno, refno2, refdate, reftype, " & _
                "dr, cr, balance, glaccuuid, description, " & _
                "qty, uprice," & _
                "journaltype, ispaid, paidamount, " & _
                "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                "insertby, inserton, updateby,updateon, offline) " & _
            "values (" & _
                welsalix3x_.companyid & ",'" & glUuid & "','" & posuuid & "', @refno, '', '" & _
                trandate.ToString("yyyy-MM-dd HH:mm:ss") & "','POS','" & _
                (totalamount + tmpDiscount).ToString & _
                "', 0 , '0', '" & _
                glCusCp & "', " & _
                "@refno" & _
                ",'0','0','SJ', " & _
                "'0', " & _
                "'0', '" & _
                itemcode & "'," & _
                "'', '','', '1900-01-01 00:00:00', '', " & _
                "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                insertby & ",'" & datenow & "','" & insertby & "','" & datenow & _
                "',1" & _
            ")"
        cmd.CommandText = sqlcmd
        cmd.ExecuteNonQuery()

        Dim posDiscGL As String = modGlobals.WELSALIXAdmin3x.varDefReceiptDiscGL

        ' With a discount and a configured discount account, a credit of tmpDiscount to the
        ' customer account brings it back to the paid amount (55 - 5 = 50 in the example above),
        ' and the same amount is debited to the discount account. The customer debit above already
        ' includes tmpDiscount whether or not this block runs.
        If tmpDiscount > 0 And posDiscGL <> "" Then
            sqlcmd = "Insert into generalledger " & _
                                "(companyid, gluuid, refuuid, refno, refno2, refdate, reftype, " & _
                                    "dr, cr, balance, glaccuuid, description, " & _
                                    "qty, uprice," & _
                                    "journaltype, ispaid, paidamount, " & _
                                    "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                                    "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                                    "insertby, inserton, updateby,updateon, offline) " & _
                                "values (" & _
                                    welsalix3x_.companyid & ",'" & glUuid & "','" & posuuid & "', @refno, '" & _
                                    "', '" & trandate.ToString("yyyy-MM-dd HH:mm:ss") & "','POS','" & _
                                    "0', '" & _
                                    tmpDiscount.ToString & "' , '0', '" & _
                                    glCusCp & "', " & _
                                    "@refno + ',Discount'" & _
                                ",'0','0','SJ', " & _
                                "'0', " & _
                                "'0', '" & _
                                itemcode & "'," & _
                                "'', '','', '1900-01-01 00:00:00', '', " & _
                                "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                                insertby & ",'" & datenow & "','" & insertby & "','" & datenow & _
                                "',1" & _
                            ")"
            cmd.CommandText = sqlcmd
            cmd.ExecuteNonQuery()

            'then credit new record
            Dim posDiscGLUuid As String = System.Guid.NewGuid.ToString()
            sqlcmd = "Insert into generalledger " & _
                                "(companyid, gluuid, refuuid, refno, refno2, refdate, reftype, " & _
                                    "dr, cr, balance, glaccuuid, description, " & _
                                    "qty, uprice," & _
                                    "journaltype, ispaid, paidamount, " & _
                                    "customeruuid, vendoruuid, itemuuid, cashbook, datedue, " & _
                                    "reconuuid, reconcile, reconcileby, reconcileon, close_status, closedate, " & _
                                    "insertby, inserton, updateby,updateon,offline) " & _
                                "values (" & _
                                    welsalix3x_.companyid & ",'" & posDiscGLUuid & "','" & posuuid & "', @refno, '" & _
                                    "', '" & trandate.ToString("yyyy-MM-dd HH:mm:ss") & "','POS','" & _
                                    CStr(tmpDiscount) & "', '0' , '0', '" & _
                                    posDiscGL & "', " & _
                                    "@refno" & _
                                ",'0','0','SJ', " & _
                                "'0', " & _
                                "'0', '" & _
                                itemcode & "'," & _
                                "'', '','', '1900-01-01 00:00:00', '', " & _
                                "'0', '0', '1900-01-01 00:00:00', '0', '1900-01-01 00:00:00', " & _
                                insertby & ",'" & datenow & "','" & insertby & "','" & datenow & _
                                "',1" & _
                            ")"
            cmd.CommandText = sqlcmd
            cmd.ExecuteNonQuery()

        End If

        cmd.Connection.Close()
        cmd_static.Connection.Close()
        Return retErr
    End Function

    Function bookKeeping_newPaymentVoucher(ByVal pv As ixlavel.clsPaymentVoucher.vendorbillvoucher, ByVal pvdtl() As ixlavel.clsPaymentVoucher.vendorbillvoucher_detail)
        Dim dbErr As Object
        Dim datenow As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Return dbErr
    End Function

    ''' <summary>
    ''' Posts the receipt of one purchased item for a purchase order. The vendor's ledger account
    ''' from clsVendor is credited with cost, and the item's purchasegl is debited with the same
    ''' cost; both rows are keyed by refuuid = pouuid. Example: cost 250 gives cr 250 on the vendor
    ''' account and dr 250 on purchasegl. delGeneralLedger_via_refuuid runs with pouuid before
    ''' either insert.
    ''' </summary>
    Function bookKeeping_receiveItem(ByVal itemuuid As String, ByVal vendoruuid As String, ByVal cost As Double, ByVal pouuid As String, ByVal pono As String)
        Dim c2 As clsAccounting
        Dim dbErr As Object
        Dim datenow As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")

        Dim sqlcmd_parent As String
        Dim sqlcmd_final As String
        Dim gluuid1 As String
        Dim gluuid2 As String

        Dim cmd As SqlClient.SqlCommand = db_.getCmd
        cmd.Connection.Open()

        c2 = New clsAccounting(modGlobals.SettingLoc, modGlobals.WELSALIXAdmin3x.varServerIP, modGlobals.WELSALIXAdmin3x.varServerPort, modGlobals.WELSALIXAdmin3x.varServerUser, modGlobals.WELSALIXAdmin3x.varServerPwd, modGlobals.WELSALIXAdmin3x.varServerDBName)
        c2.delGeneralLedger_via_refuuid(pouuid)

        Dim vendcode As String = ""
        gluuid1 = Guid.NewGuid.ToString
        Dim p As New ixlavel.clsVendor(modGlobals.WELSALIX3x, modGlobals.db_conn)
        Dim vendor1 As New ixlavel.clsVendor.vendor
        vendor1 = p.getVendor(vendoruuid)

        Dim itm As clsInventory3x.item = modGlobals.inventory3x_cls.getItemViaUUID(itemuuid, "", False)

        ' companyid and insertby come from modGlobals.WELSALIX3x, refdate is the current time
        ' rather than a document date, inserton is set by the server's getdate(), and journaltype
        ' is left empty.
        sqlcmd_parent = "INSERT INTO generalledger (gluuid,companyid,refuuid,refno,refno2,refdate,dr,cr,glaccuuid,description,journaltype,insertby,inserton,vendoruuid,offline) " &
            "VALUES('" & gluuid1 & "','" & modGlobals.WELSALIX3x.companyid & "','" & pouuid & "',@refno,'','" & datenow & "','0','" & cost & "','" & vendor1.glaccuuid & "',@description,'','" & modGlobals.WELSALIX3x.currentAdminID & "',getdate(),'" & vendoruuid & "',1)"

        sqlcmd_parent = ixlavel.tsql_mysql.t_my_select(sqlcmd_parent)

        ' @refno joins the PO number and item name, e.g. "PO100,Bolt", while @description holds
        ' the PO number alone; both inserts share these two parameters.
        cmd.Parameters.AddWithValue("@refno", pono & "," & itm.name)
        cmd.Parameters.AddWithValue("@description", If(pono, ""))
        cmd.CommandText = sqlcmd_parent
        cmd.ExecuteNonQuery()

        gluuid2 = Guid.NewGuid.ToString
        sqlcmd_final = "INSERT INTO generalledger (gluuid,companyid,refuuid,refno,refno2,refdate,dr,cr,glaccuuid,description,journaltype,insertby,inserton,vendoruuid,offline)VALUES('" & gluuid2 & "','" & modGlobals.WELSALIX3x.companyid & "','" & pouuid & "',@refno,'','" & datenow & "','" & cost.ToString & "','0','" & itm.purchasegl & "',@description,'','" & modGlobals.WELSALIX3x.currentAdminID & "',getdate(),'" & vendoruuid & "',1);"

        sqlcmd_final = ixlavel.tsql_mysql.t_my_select(sqlcmd_final)

        cmd.CommandText = sqlcmd_final
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        Return dbErr
    End Function

End Class
