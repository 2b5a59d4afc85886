' Reads, writes and numbers official receipts, each stored as a header row in officialreceipt plus
' detail rows in officialreceiptdetail that apply amounts to invoices. openOR fills a
' caller-supplied header through ByRef and returns the detail rows as an array. saveOR inserts or
' updates the header, sends each detail to saveOrDtl or updateOrDtl, and then recomputes each
' touched invoice's paidamount. Two grid loaders fill a DataGridView for one customer: one with
' open invoices and opening GL balances, the other with receipts that still hold unapplied money.
' Receipt numbers combine a prefix with a zero-padded counter, read from branch or company
' configuration depending on getBranchConfig.
Imports System.Data.SqlClient
Public Class clsOfficialReceipt

    ''' <summary>
    ''' An empty oruuid makes the function return Nothing at once, leaving orHeader untouched.
    ''' Otherwise the header is loaded first, then the detail rows, all on one connection. If no
    ''' header row matches, orHeader is still created when it was Nothing but keeps its default
    ''' field values. The function returns Nothing when the receipt has no live detail rows.
    ''' </summary>
    Public Function openOR(ByVal oruuid As String, ByRef orHeader As officialreceipt) As officialreceiptdetail()
        If oruuid = "" Then
            Exit Function
        End If

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' The left joins let a receipt load even when its customer or admin row is missing;
        ' comname then comes back as an empty string and adminuuid as empty. adminuuid is found by
        ' matching admin.admin_id against the receipt's receiveperson. Rows whose offline flag is
        ' '3' are excluded, the same filter used for the detail rows below.
        cmd.CommandText = "Select offr.oruuid, offr.companyid, offr.orno, offr.customeruuid, offr.branchuuid, " & _
                        "offr.ordate, offr.description, offr.receiveperson, offr.discountamount, offr.discountdate, " & _
                        "offr.payment_type, offr.paymenttype, offr.card_type, offr.totalamount, offr.unappliedamount, " & _
                        "offr.bank_name, offr.chequeno, offr.chequedate, offr.glaccuuid, offr.glchargeuuid, " & _
                        "offr.bank_charge, offr.currency_id, offr.currencyuuid, offr.currency_rate, offr.status, " & _
                        "offr.RCHQdate, offr.datedelete, offr.datecreation, offr.dateupdate, offr.updatebyuuid, " & _
                        "offr.insertbyuuid, coalesce(c.comname, '') as comname, a.adminuuid " & _
                        "From officialreceipt offr left join customer c on c.customeruuid = offr.customeruuid " & _
                        "left join admin a on a.admin_id = offr.receiveperson " & _
                        "where offr.oruuid=@oruuid and (offr.offline != '3' or offr.offline is null)"
        cmd.Parameters.AddWithValue("@oruuid", oruuid)
        ' SingleRow asks for one row, so the While loop below fills the header at most once.
        Dim r As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)

        ' A header object passed in by the caller is reused rather than replaced, so any of its
        ' fields the query does not set keep their earlier values.
        If orHeader Is Nothing Then orHeader = New officialreceipt

        While r.Read
            orHeader.oruuid = r("oruuid").ToString
            orHeader.companyid = r("companyid").ToString
            orHeader.orno = r("orno").ToString
            orHeader.customeruuid = r("customeruuid").ToString
            orHeader.branchuuid = r("branchuuid").ToString
            orHeader.ordate = r("ordate").ToString
            orHeader.description = r("description").ToString
            orHeader.receiveperson = r("receiveperson").ToString
            orHeader.discountamount = r("discountamount").ToString
            ' discountdate and RCHQdate are only assigned when the column is not NULL; a NULL
            ' leaves whatever value the header already held.
            If Not IsDBNull(r("discountdate")) Then orHeader.discountdate = r("discountdate").ToString
            orHeader.payment_type = r("payment_type").ToString
            orHeader.paymenttype = r("paymenttype").ToString
            orHeader.card_type = r("card_type").ToString
            orHeader.totalamount = r("totalamount").ToString
            orHeader.unappliedamount = r("unappliedamount").ToString
            orHeader.bank_name = r("bank_name").ToString
            orHeader.chequeno = r("chequeno").ToString
            orHeader.chequedate = r("chequedate").ToString
            orHeader.glaccuuid = r("glaccuuid").ToString
            orHeader.glchargeuuid = r("glchargeuuid").ToString
            orHeader.bank_charge = r("bank_charge").ToString
            orHeader.currency_id = r("currency_id").ToString
            orHeader.currencyuuid = r("currencyuuid").ToString
            orHeader.currency_rate = r("currency_rate").ToString
            orHeader.status = r("status").ToString
            If Not IsDBNull(r("RCHQdate")) Then orHeader.RCHQdate = r("RCHQdate").ToString
            orHeader.datedelete = r("datedelete").ToString
            orHeader.datecreation = r("datecreation").ToString
            orHeader.dateupdate = r("dateupdate").ToString
            orHeader.updatebyuuid = r("updatebyuuid").ToString
            orHeader.insertbyuuid = r("insertbyuuid").ToString
            orHeader.comname = r("comname").ToString
            orHeader.adminuuid = r("adminuuid").ToString
        End While
        ' The reader has to be closed before the same command and connection run the next query,
        ' because the connection can hold only one open reader at a time here.
        r.Close()


        '   Detail
        cmd.CommandText = "Select count(*) as dtlcount from officialreceiptdetail where oruuid=@oruuid and (offline <> '3' or offline is null)"
        ' The count uses the same oruuid parameter and offline filter as the detail SELECT, so the
        ' array gets exactly one slot per row. For example, 3 live details give ordDtl(2), with
        ' slots 0 to 2.
        Dim i As Integer = cmd.ExecuteScalar

        If i > 0 Then
            Dim ordDtl(i - 1) As officialreceiptdetail
            cmd.CommandText = "Select offrdtl.ordtluuid, offrdtl.oruuid, offrdtl.invoiceuuid, offrdtl.invoiceno, " & _
                                "coalesce(offrdtl.amount,0) as amount, offrdtl.remark, offrdtl.datecreation, " & _
                                "offrdtl.insertby, offrdtl.insertbyuuid, offrdtl.companyid " & _
                                "From officialreceiptdetail offrdtl where offrdtl.oruuid=@oruuid and (offrdtl.offline <> '3' or offrdtl.offline is null);"
            ' The counter is reset so that each row read fills the next slot, starting at index 0.
            r = cmd.ExecuteReader
            i = 0
            While r.Read
                If ordDtl(i) Is Nothing Then ordDtl(i) = New officialreceiptdetail
                ordDtl(i).ordtluuid = r("ordtluuid").ToString
                ordDtl(i).oruuid = r("oruuid").ToString
                ordDtl(i).invoiceuuid = r("invoiceuuid").ToString
                ordDtl(i).invoiceno = r("invoiceno").ToString
                ' amount is coalesced to 0 in the SQL, so a NULL amount arrives as "0" rather than
                ' an empty string.
                ordDtl(i).amount = r("amount").ToString
                ordDtl(i).remark = r("remark").ToString
                ordDtl(i).datecreation = r("datecreation").ToString
                ordDtl(i).insertby = r("insertby").ToString
                ordDtl(i).insertbyuuid = r("insertbyuuid").ToString
                ordDtl(i).companyid = r("companyid").ToString
                i += 1
            End While

            Return ordDtl
        End If


        Return Nothing


    End Function


    ''' <summary>
    ''' An empty orHeader.oruuid means a new receipt is inserted under a freshly generated GUID; any
    ''' other value updates that existing receipt. Either way the returned string is the receipt's
    ''' oruuid. orDetail must not be Nothing, because both branches iterate over it; Nothing entries
    ''' inside the array are skipped.
    ''' </summary>
    Public Function saveOR(ByVal orHeader As officialreceipt, ByVal orDetail() As officialreceiptdetail) As String
        ' The GUID is only used by the insert branch; the update branch replaces it with the
        ' header's own id.
        Dim newoRuuidg As Guid = Guid.NewGuid
        Dim oruuid As String = newoRuuidg.ToString

        If orHeader.oruuid = "" Then
            Dim newOrno As String = ""
            ' An empty number or the "<<New>>" placeholder draws the next number from
            ' configuration. getnewORNo(True) also advances the stored counter, so the next
            ' receipt gets the following number. Any other text the user typed is saved as it
            ' stands.
            If (orHeader.orno <> "" And orHeader.orno = "<<New>>") Or orHeader.orno = "" Then
                newOrno = getnewORNo(True)
            Else
                newOrno = orHeader.orno
            End If

            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()

            ' The insert fixes several columns instead of taking them from the header:
            ' discountamount 0, paymenttype empty, currency_id '0', datedelete '1999-1-1' and
            ' offline 1, which marks the row as new.
            cmd.CommandText = "INSERT INTO officialreceipt (oruuid, companyid, orno, customeruuid, branchuuid, " & _
                                "ordate, description, receiveperson, discountamount, payment_type, " & _
                                "paymenttype, card_type, totalamount, unappliedamount, " & _
                                "bank_name, chequeno, chequedate," & _
                                "glaccuuid, glchargeuuid, bank_charge, currency_id, currencyuuid, " & _
                                "currency_rate, status, " & _
                                "datecreation, dateupdate, insertby, updateby, insertbyuuid, updatebyuuid, datedelete, offline) values (" & _
                                    "@oruuid, @companyid, @orno, @customeruuid, @branchuuid, " & _
                                    "@ordate, @description, @receiveperson, 0, @payment_type, " & _
                                    "'', @card_type, @totalamount, @unappliedamount, " & _
                                    "@bank_name, @chequeno, @chequedate, " & _
                                    "@glaccuuid, @glchargeuuid, @bank_charge, '0', @currencyuuid, " & _
                                    "@currency_rate, @status, " & _
                                    "@datecreation, @dateupdate, @insertby, @updateby, @insertbyuuid, @updatebyuuid, '1999-1-1', 1)"
            cmd.Parameters.AddWithValue("@oruuid", oruuid)
            ' Company, branch and the inserting admin come from the global session values, not
            ' from orHeader, so the header's own companyid and branchuuid are ignored on save.
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd.Parameters.AddWithValue("@orno", If(newOrno, ""))
            cmd.Parameters.AddWithValue("@customeruuid", If(orHeader.customeruuid, ""))
            cmd.Parameters.AddWithValue("@branchuuid", WELSALIX3x.currentBranchUUID)
            ' Dates are sent as text in the form year-month-day hour:minute:second with 24-hour
            ' time, so the result does not depend on the machine's culture settings.
            cmd.Parameters.AddWithValue("@ordate", orHeader.ordate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@description", If(orHeader.description, ""))
            cmd.Parameters.AddWithValue("@receiveperson", orHeader.receiveperson.ToString)
            cmd.Parameters.AddWithValue("@payment_type", CStr(orHeader.payment_type))
            cmd.Parameters.AddWithValue("@card_type", If(orHeader.card_type, ""))
            cmd.Parameters.AddWithValue("@totalamount", CStr(orHeader.totalamount))
            cmd.Parameters.AddWithValue("@unappliedamount", CStr(orHeader.unappliedamount))
            cmd.Parameters.AddWithValue("@bank_name", If(orHeader.bank_name, ""))
            cmd.Parameters.AddWithValue("@chequeno", If(orHeader.chequeno, ""))
            cmd.Parameters.AddWithValue("@chequedate", orHeader.chequedate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@glaccuuid", If(orHeader.glaccuuid, ""))
            cmd.Parameters.AddWithValue("@glchargeuuid", If(orHeader.glchargeuuid, ""))
            cmd.Parameters.AddWithValue("@bank_charge", orHeader.bank_charge.ToString)
            cmd.Parameters.AddWithValue("@currencyuuid", If(orHeader.currencyuuid, ""))
            cmd.Parameters.AddWithValue("@currency_rate", orHeader.currency_rate.ToString)
            cmd.Parameters.AddWithValue("@status", If(orHeader.status, ""))
            cmd.Parameters.AddWithValue("@datecreation", orHeader.datecreation.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@dateupdate", orHeader.dateupdate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@insertby", WELSALIX3x.currentAdminID)
            cmd.Parameters.AddWithValue("@updateby", WELSALIX3x.currentAdminID)
            cmd.Parameters.AddWithValue("@insertbyuuid", WELSALIX3x.currentAdminUUID)
            cmd.Parameters.AddWithValue("@updatebyuuid", WELSALIX3x.currentAdminUUID)

            cmd.ExecuteNonQuery()
            ' The parameters are cleared so the same command can run the per-invoice queries
            ' below, which put the invoice key directly into the SQL text.
            cmd.Parameters.Clear()

            Dim oXRUuid As String
            ' Each non-empty detail that has an invoice is written first and only then counted. A
            ' row with an ordtluuid is updated in place; a row without one is inserted under the
            ' new header id. After that, the invoice's paid total is rebuilt.
            For Each item In orDetail
                If Not item Is Nothing Then
                    If item.invoiceuuid <> "" Then
                        If item.ordtluuid <> "" Then
                            updateOrDtl(item)
                        Else
                            oXRUuid = saveOrDtl(oruuid, item)
                        End If

                        ' The key is embedded in SQL text, so each single quote is doubled to keep
                        ' the literal intact.
                        Dim invoiceKey As String = item.invoiceuuid.Replace("'", "''")
                        Dim amt As Double
                        ' paidamount is recomputed from scratch, not adjusted by the change. It is
                        ' the sum of every live receipt detail for this invoice across all
                        ' receipts, plus the invoice's credit memo totals. For example, details of
                        ' 100 and 50 plus a credit memo of 30 give 180. Because it is rebuilt each
                        ' time, saving the same receipt twice does not double-count.
                        Dim sql As String = "select coalesce(sum(amount),0) from officialreceiptdetail where invoiceuuid = '" & invoiceKey & "' and (offline is null or offline <> 3)"
                        cmd.CommandText = sql
                        amt = 0
                        ' getHasRow is asked about the same statement first; when it returns False
                        ' this part adds nothing and amt stays 0.
                        If getHasRow(sql) Then amt = cmd.ExecuteScalar

                        sql = "select coalesce(sum(totalamount),0) from creditmemo where invoiceuuid = '" & invoiceKey & "' and (offline is null or offline <> 3)"
                        cmd.CommandText = sql
                        If getHasRow(sql) Then amt += cmd.ExecuteScalar

                        ' offline '2' marks the invoice as changed. The amount goes in as text
                        ' formatted by the current culture.
                        cmd.CommandText = "update invoice set paidamount = '" & amt & "', offline = '2' where invoiceuuid = '" & invoiceKey & "';"
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next

            cmd.Connection.Close()
        Else
            ' When updating, the existing id is kept and is also what the function returns.
            oruuid = orHeader.oruuid

            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()

            ' The update leaves companyid, customeruuid, the creation date and the insert fields
            ' as they were. It moves the receipt to the current session branch and resets
            ' discountamount, paymenttype and currency_id, just as the insert does.
            cmd.CommandText = "update officialreceipt set " & _
                                "branchuuid = @branchuuid, " & _
                                "orno = @orno, " & _
                                "ordate = @ordate, " & _
                                "description = @description, " & _
                                "receiveperson = @receiveperson, " & _
                                "discountamount = '0', " & _
                                "payment_type = @payment_type, " & _
                                "paymenttype = '', " & _
                                "card_type = @card_type, " & _
                                "totalamount = @totalamount, " & _
                                "unappliedamount = @unappliedamount, " & _
                                "bank_name = @bank_name, " & _
                                "chequeno = @chequeno, " & _
                                "chequedate = @chequedate, " & _
                                "glaccuuid = @glaccuuid, " & _
                                "glchargeuuid = @glchargeuuid, " & _
                                "bank_charge = @bank_charge, " & _
                                "currency_id = '0', " & _
                                "currencyuuid = @currencyuuid, " & _
                                "currency_rate = @currency_rate, " & _
                                "status = @status, " & _
                                "dateupdate = @dateupdate, " & _
                                "updateby = @updateby, " & _
                                "updatebyuuid = @updatebyuuid, offline = '2' " & _
                                "where oruuid = @oruuid;"
            cmd.Parameters.AddWithValue("@branchuuid", WELSALIX3x.currentBranchUUID)
            cmd.Parameters.AddWithValue("@orno", If(orHeader.orno, ""))
            cmd.Parameters.AddWithValue("@ordate", orHeader.ordate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@description", If(orHeader.description, ""))
            cmd.Parameters.AddWithValue("@receiveperson", orHeader.receiveperson.ToString)
            cmd.Parameters.AddWithValue("@payment_type", CStr(orHeader.payment_type))
            cmd.Parameters.AddWithValue("@card_type", If(orHeader.card_type, ""))
            cmd.Parameters.AddWithValue("@totalamount", CStr(orHeader.totalamount))
            cmd.Parameters.AddWithValue("@unappliedamount", CStr(orHeader.unappliedamount))
            cmd.Parameters.AddWithValue("@bank_name", If(orHeader.bank_name, ""))
            cmd.Parameters.AddWithValue("@chequeno", If(orHeader.chequeno, ""))
            cmd.Parameters.AddWithValue("@chequedate", orHeader.chequedate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@glaccuuid", If(orHeader.glaccuuid, ""))
            cmd.Parameters.AddWithValue("@glchargeuuid", If(orHeader.glchargeuuid, ""))
            cmd.Parameters.AddWithValue("@bank_charge", orHeader.bank_charge.ToString)
            cmd.Parameters.AddWithValue("@currencyuuid", If(orHeader.currencyuuid, ""))
            cmd.Parameters.AddWithValue("@currency_rate", orHeader.currency_rate.ToString)
            cmd.Parameters.AddWithValue("@status", If(orHeader.status, ""))
            cmd.Parameters.AddWithValue("@dateupdate", orHeader.dateupdate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@updateby", WELSALIX3x.currentAdminID)
            cmd.Parameters.AddWithValue("@updatebyuuid", WELSALIX3x.currentAdminUUID)
            cmd.Parameters.AddWithValue("@oruuid", If(oruuid, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            '   Update Detail
            Dim oXRUuid As String = ""
            ' This detail and invoice logic repeats the insert branch step for step, so a change
            ' to one branch has to be made in the other as well.
            For Each item In orDetail
                If Not item Is Nothing Then
                    If item.invoiceuuid <> "" Then
                        If item.ordtluuid <> "" Then
                            updateOrDtl(item)
                        Else
                            oXRUuid = saveOrDtl(oruuid, item)
                        End If

                        Dim invoiceKey As String = item.invoiceuuid.Replace("'", "''")
                        Dim amt As Double
                        Dim sql As String = "select coalesce(sum(amount),0) from officialreceiptdetail where invoiceuuid = '" & invoiceKey & "' and (offline is null or offline <> 3)"
                        cmd.CommandText = sql
                        amt = 0
                        If getHasRow(sql) Then amt = cmd.ExecuteScalar

                        sql = "select coalesce(sum(totalamount),0) from creditmemo where invoiceuuid = '" & invoiceKey & "' and (offline is null or offline <> 3)"
                        cmd.CommandText = sql
                        If getHasRow(sql) Then amt += cmd.ExecuteScalar

                        cmd.CommandText = "update invoice set paidamount = '" & amt & "', offline = '2' where invoiceuuid = '" & invoiceKey & "';"
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next

            cmd.Connection.Close()
        End If

        Return oruuid
    End Function

    ''' <summary>
    ''' The method opens its own connection, separate from the caller's command, and returns the new
    ''' detail GUID. datecreation is taken from the local clock at the moment of saving, not from
    ''' the detail object, and offline 1 marks the row as new.
    ''' </summary>
    Private Function saveOrDtl(ByVal oruuid As String, ByVal ord As officialreceiptdetail) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim newXRuuidg As Guid = Guid.NewGuid
        Dim xrduuid As String = newXRuuidg.ToString

        cmd.CommandText = "INSERT INTO officialreceiptdetail (ordtluuid, oruuid, invoiceuuid, invoiceno, " & _
                            "amount, remark, datecreation, insertby, insertbyuuid, companyid, offline) values (" & _
                                "@ordtluuid, @oruuid, @invoiceuuid, @invoiceno, " & _
                                "@amount, @remark, @datecreation, @insertby, @insertbyuuid, @companyid, 1)"
        cmd.Parameters.AddWithValue("@ordtluuid", xrduuid)
        cmd.Parameters.AddWithValue("@oruuid", If(oruuid, ""))
        cmd.Parameters.AddWithValue("@invoiceuuid", If(ord.invoiceuuid, ""))
        cmd.Parameters.AddWithValue("@invoiceno", If(ord.invoiceno, ""))
        cmd.Parameters.AddWithValue("@amount", CStr(ord.amount))
        cmd.Parameters.AddWithValue("@remark", If(ord.remark, ""))
        cmd.Parameters.AddWithValue("@datecreation", Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@insertby", WELSALIX3x.currentAdminID)
        cmd.Parameters.AddWithValue("@insertbyuuid", WELSALIX3x.currentAdminUUID)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        Return xrduuid
    End Function

    ''' <summary>
    ''' A positive amount replaces the stored amount. Zero or a negative amount is added to it
    ''' instead: with 200 stored, -50 leaves 150 and 0 leaves 200. In both cases the remark is
    ''' overwritten and offline is set to '2'.
    ''' </summary>
    Private Sub updateOrDtl(ByVal ord As officialreceiptdetail)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        If ord.amount > 0 Then
            cmd.CommandText = "update officialreceiptdetail set " & _
                                "amount = @amount, " & _
                                "remark = @remark, offline = '2' " & _
                                "where ordtluuid = @ordtluuid;"
        Else
            cmd.CommandText = "update officialreceiptdetail set " & _
                                "amount = amount + @amount, " & _
                                "remark = @remark, offline = '2' " & _
                                "where ordtluuid = @ordtluuid;"
        End If
        cmd.Parameters.AddWithValue("@amount", CStr(ord.amount))
        cmd.Parameters.AddWithValue("@remark", If(ord.remark, ""))
        cmd.Parameters.AddWithValue("@ordtluuid", If(ord.ordtluuid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Rows are appended without clearing the grid, so the grid must already have twelve columns in
    ''' the order filled below. invoiceListAlreadyLoaded is placed as it stands into a NOT IN list,
    ''' so it must already be a comma-separated list of quoted ids; an empty value disables that
    ''' filter.
    ''' </summary>
    Public Sub getUnpaidInvoiceList(ByVal customeruuid As String, ByRef dgw As DataGridView, Optional ByVal invoiceListAlreadyLoaded As String = "", Optional ByVal isNewOR As Boolean = False)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' The default currency code labels the opening-balance rows, which have no currency of
        ' their own.
        Dim cur As String = WELSALIX3x.getDefaultCurrencyCode
        Dim cr As SqlDataReader

        ' c numbers the rows from 1, and that number is shown in the grid's third column.
        Dim c As Integer = 1
        Dim addwhr As String = ""

        If invoiceListAlreadyLoaded <> "" Then
            addwhr += " and a.invoiceuuid not in (" & invoiceListAlreadyLoaded & ") "
        End If

        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd.Parameters.AddWithValue("@cur", If(cur, ""))

        cmd.CommandText = "SELECT * FROM( " & _
        "SELECT invoiceuuid,invoiceno,paidamount,invoicedate,remark,totalamount,b.code " & _
        "FROM invoice a LEFT JOIN currencies b ON(b.currencies_id=a.currency_id) " & _
        "WHERE a.companyid = @companyid " & _
        "AND customeruuid =@customeruuid AND (datedelete IS NULL  or datedelete <'2010-1-1') " & _
        "AND status !='CANCEL' " & _
        "UNION ALL " & _
        "SELECT dnuuid AS invoiceuuid,dnno AS invoiceno,paidamount,dndate AS invoicedate,remark,totalamount,b.code " & _
        "FROM ardebitnote a LEFT JOIN currencies b ON(b.currencies_id=a.currency_id) " & _
        "WHERE a.companyid=@companyid AND customeruuid =@customeruuid " & _
        "AND (datedelete IS NULL  or datedelete <'2010-1-1') " & _
        "UNION ALL " & _
        "Select gl.glaccuuid As invoiceuuid, 'GL' As invoiceno, max(gl.cr) AS paidamount ,max(gl.refdate) AS invoicedate ,max(gl.journaltype) AS remark ,max(gl.balance) AS totalamount, @cur as code " & _
        "From generalledger gl Right Join customer On customer.glaccuuid = gl.glaccuuid " & _
        "Where gl.journaltype = 'OPENING' And customer.companyid = @companyid " & _
        "AND customer.customeruuid =@customeruuid group by gl.glaccuuid " & _
        ")z WHERE totalamount!=paidamount or (paidamount is null or paidamount='') and totalamount>0  ORDER BY invoiceno ;"

        ' This statement joins two sources. The first is the customer's invoices that are not
        ' cancelled, not offline '3', and either undated for deletion or dated before 2010. The
        ' second is one 'GL' row per customer account that sums its OPENING journal entries. In
        ' the outer filter, AND binds tighter than OR, so a row stays if its total differs from
        ' its paid amount, or if it has no paid amount and a positive total. A total of 500 with
        ' 500 paid is dropped; 500 with 200 paid stays.
        cmd.CommandText = "SELECT * FROM( " & _
        "SELECT invoiceuuid,invoiceno,coalesce(paidamount,0) as paidamount,invoicedate,remark,totalamount,b.code " & _
        "FROM invoice a LEFT JOIN currencies b ON(b.currencies_uuid=a.currencyuuid) " & _
        "WHERE a.companyid = @companyid " & _
        "AND customeruuid =@customeruuid AND (datedelete IS NULL  or datedelete <'2010-1-1' )" & _
        "AND status !='CANCEL' and (a.offline <> '3' or a.offline is null) " & _
        addwhr & _
        " UNION ALL " & _
        "Select gl.glaccuuid As invoiceuuid, 'GL' As invoiceno, coalesce(max(gl.cr),0) AS paidamount ,max(gl.refdate) AS invoicedate ,max(gl.journaltype) AS remark ,max(gl.balance) AS totalamount, @cur as code " & _
        "From generalledger gl Right Join customer On customer.glaccuuid = gl.glaccuuid " & _
        "Where gl.journaltype = 'OPENING' And customer.companyid = @companyid " & _
        "AND customer.customeruuid =@customeruuid group by gl.glaccuuid " & _
        ")z WHERE totalamount!=paidamount or (paidamount is null or paidamount='') and totalamount>0 ORDER BY invoiceno;"

        cr = cmd.ExecuteReader
        c = 1
        While cr.Read()
            ' The columns are: id, a blank, the row number, number, date, currency, total, remark,
            ' outstanding, paid (0 for a new receipt), an unchecked flag, and outstanding again.
            ' Outstanding is Val(total) minus Val(paid), so 500 and 200 give 300; text that is not
            ' a number counts as 0.
            dgw.Rows.Add({cr("invoiceuuid").ToString, "", c.ToString, cr("invoiceno").ToString, cr("invoicedate").ToString, cr("code").ToString, cr("totalamount").ToString, cr("remark").ToString, (Val(cr("totalamount").ToString) - Val(cr("paidamount").ToString)).ToString, If(isNewOR, 0, cr("paidamount").ToString), False, (Val(cr("totalamount").ToString) - Val(cr("paidamount").ToString)).ToString})
            c += 1
        End While

        cr.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' The grid's rows and columns are rebuilt every time: a hidden oruuid, the receipt number and
    ''' the unapplied amount. The inner join with the details means a receipt with no detail rows is
    ''' not listed. Grouping by oruuid with MAX gives one row per receipt, however many details it
    ''' has.
    ''' </summary>
    Public Sub getUnappliedReceiptAmount(ByVal customeruuid As String, ByRef dgw As DataGridView)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim str2 As String()
        Dim cr As SqlDataReader

        cmd.CommandText = "Select officialreceipt.oruuid,max(officialreceipt.orno) as orno ,max(officialreceipt.unappliedamount) as unappliedamount, officialreceipt.customeruuid, customer.comname " & _
                            "From officialreceiptdetail Inner Join officialreceipt" & _
                            " On officialreceipt.oruuid = officialreceiptdetail.oruuid Inner Join customer" & _
                            " On officialreceipt.customeruuid = customer.customeruuid" & _
                            " Where officialreceipt.unappliedamount > 0 And officialreceipt.companyid =@companyid And customer.customeruuid=@customeruuid" & _
                            " Group By officialreceipt.oruuid, officialreceipt.customeruuid, customer.comname"
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))

        cr = cmd.ExecuteReader()
        dgw.Rows.Clear()
        dgw.Columns.Clear()

        dgw.Columns.Add("oruuid", "oruuid")
        dgw.Columns("oruuid").Width = 80
        dgw.Columns("oruuid").Visible = False

        dgw.Columns.Add("ReceiptNo", "Receipt No")
        dgw.Columns("receiptno").Width = 150
        dgw.Columns("receiptno").Visible = True

        dgw.Columns.Add("unappliedamount", "Unapplied Amount")
        dgw.Columns("unappliedamount").Width = 150
        dgw.Columns("unappliedamount").Visible = True
        While cr.Read()
            str2 = {cr("oruuid").ToString, cr("orno").ToString, cr("unappliedamount").ToString}
            dgw.Rows.Add(str2)
        End While

        cr.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' The prefix and counter are read from branch configuration when getBranchConfig is True,
    ''' otherwise from company configuration. The counter text sets both the number and the padding
    ''' width. With prefix "OR-" and counter "0042", the result is "OR-0042", and when save is True
    ''' "0043" is stored for next time. The returned number is the current value, not the advanced
    ''' one.
    ''' </summary>
    Public Function getnewORNo(ByVal save As Boolean) As String
        Dim branchcfg As Boolean = WELSALIX3x.getBranchConfig()
        Dim r As String
        Dim pre, suf As String
        pre = ""
        suf = ""
        If branchcfg = True Then
            pre = WELSALIX3x.getConfigPara_branch("OR_PRE")
            suf = WELSALIX3x.getConfigPara_branch("OR_SUF")
        Else
            pre = WELSALIX3x.getConfigPara("OR_PRE")
            suf = WELSALIX3x.getConfigPara("OR_SUF")
        End If
        ' Val turns counter text that is not a number into 0, so the number starts at 0 in that
        ' case.
        Dim i As Integer = Val(suf)
        Dim digt As String = ""

        ' One "0" is added per counter character, so the number keeps the counter's width; a value
        ' that outgrows it, such as 999 plus 1, simply widens to "1000".
        For k As Integer = 0 To suf.Length - 1
            digt += "0"
        Next

        If save = True Then
            Dim nextSuf As String = (i + 1).ToString(digt)
            If branchcfg = True Then
                WELSALIX3x.setConfigPara_branch("OR_SUF", nextSuf)
            Else
                WELSALIX3x.setConfigPara("OR_SUF", nextSuf)
            End If

        End If

        r = pre & i.ToString(digt)

        Return r
    End Function
    'get OR Prefix 
    Public Function getORPrefix() As String
        Dim r As String = ""
        If WELSALIX3x.getBranchConfig() <> True Then
            r = WELSALIX3x.getConfigPara("OR_PRE")
        Else
            r = WELSALIX3x.getConfigPara_branch("OR_PRE")
        End If
        Return r
    End Function
    'get OR Suffix
    Public Function getORSuffix() As String
        Dim r As String = ""
        If WELSALIX3x.getBranchConfig() <> True Then
            r = WELSALIX3x.getConfigPara("OR_SUF")
        Else
            r = WELSALIX3x.getConfigPara_branch("OR_SUF")
        End If
        Return r
    End Function
    ''' <summary>
    ''' Reads OR_ORNUM, a key that getnewORNo does not use when it builds numbers.
    ''' </summary>
    Public Function getORNo() As String
        Dim r As String = ""
        If WELSALIX3x.getBranchConfig() <> True Then
            r = WELSALIX3x.getConfigPara("OR_ORNUM")
        Else
            r = WELSALIX3x.getConfigPara_branch("OR_ORNUM")
        End If
        Return r
    End Function
    'save OR prefix
    Public Sub saveORPrefix(ORPrefix As String)
        If WELSALIX3x.getBranchConfig() <> True Then
            WELSALIX3x.setConfigPara("OR_PRE", ORPrefix)
        Else
            WELSALIX3x.setConfigPara_branch("OR_PRE", ORPrefix)
        End If

    End Sub
    'save OR Suffix
    Public Sub saveORSuffix(ORSuffix As String)
        If WELSALIX3x.getBranchConfig() <> True Then
            WELSALIX3x.setConfigPara("OR_SUF", ORSuffix)
        Else
            WELSALIX3x.setConfigPara_branch("OR_SUF", ORSuffix)
        End If

    End Sub
    'save OR number
    Public Sub saveORNo(ORNo As String)
        If WELSALIX3x.getBranchConfig() <> True Then
            WELSALIX3x.setConfigPara("OR_ORNUM", ORNo)
        Else
            WELSALIX3x.setConfigPara_branch("OR_ORNUM", ORNo)
        End If

    End Sub

End Class
