''' <summary>
''' Loads, saves and lists customer refund vouchers stored in debtorbillvoucher and
''' debtorbillvoucher_detail, and reads or writes the voucher number prefix and running suffix held
''' in WELSALIX3x configuration. openARR fills a header by reference and returns its detail lines.
''' saveARR inserts a new header, numbered by getnewARRNo, or updates an existing one. It then
''' passes each detail line to saveARRDtl or updateARRDtl and, for lines of reftype "OR", recomputes
''' the referenced officialreceipt's unapplied amount and refund. The grid loaders fill a
''' DataGridView for one customer, and every string parameter goes through addParam, which turns
''' Nothing into an empty string.
''' </summary>
Public Class clsARReturn
    ''' <summary>
    ''' Returns Nothing without querying when voucheruuid is empty, and also when the voucher has no
    ''' live detail rows; in that second case arrHeader has still been filled. Passing arrHeader as
    ''' Nothing is allowed: a new header is created and handed back through ByRef.
    ''' </summary>
    Public Function openARR(voucheruuid As String, ByRef arrHeader As debtorbillvoucher) As debtorbillvoucher_detail()

        If voucheruuid = "" Then
            Return Nothing
        End If

        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()

        ' Rows whose offline column is '3' are treated as absent. The explicit "is null" test
        ' keeps rows with NULL offline, because NULL != '3' is unknown in SQL and would drop them.
        ' The left join keeps a voucher whose customer row is missing, with comname coalesced to
        ' an empty string.
        cmd.CommandText = "select dbv.voucheruuid, dbv.companyid, dbv.branchuuid, dbv.voucherno, dbv.customeruuid, dbv.attn, dbv.voucherdate, dbv.description, dbv.paymentperson, dbv.payment_type, dbv.totalamount, dbv.bankcode, dbv.chequeno, dbv.chequedate, dbv.glaccuuid, dbv.insertby, dbv.remark, dbv.unappliedamount, dbv.glchargeuuid, dbv.bank_charge, dbv.bank_charge_tax_gluuid, dbv.bank_charge_tax_amount, dbv.bank_charge_tax_value, dbv.is_RCHQ, dbv.currencyuuid, dbv.currency_rate, coalesce(c.comname, '') as comname From debtorbillvoucher dbv left join customer c on c.customeruuid = dbv.customeruuid where dbv.voucheruuid=@voucheruuid and (dbv.offline != '3' or dbv.offline is null)"
        addParam(cmd, "@voucheruuid", voucheruuid)

        ' SingleRow limits the result to at most one row, so the loop runs once or not at all;
        ' with no match the header keeps whatever values it had on entry.
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
        If arrHeader Is Nothing Then
            arrHeader = New debtorbillvoucher
        End If

        While reader.Read
            arrHeader.voucheruuid = reader("voucheruuid").ToString
            ' Numbers and dates are converted from the column's text form, so CInt, CDbl and CDate
            ' parse using the current culture.
            arrHeader.companyid = CInt(reader("companyid").ToString)
            arrHeader.voucherno = reader("voucherno").ToString
            arrHeader.customeruuid = reader("customeruuid").ToString
            arrHeader.branchuuid = reader("branchuuid").ToString
            arrHeader.voucherdate = CDate(reader("voucherdate").ToString)
            arrHeader.description = reader("description").ToString
            arrHeader.attn = reader("attn").ToString
            arrHeader.paymentperson = reader("paymentperson").ToString
            arrHeader.payment_type = CInt(reader("payment_type").ToString)
            arrHeader.totalamount = CDbl(reader("totalamount").ToString)
            arrHeader.unappliedamount = CDbl(reader("unappliedamount").ToString)
            arrHeader.chequeno = reader("chequeno").ToString
            arrHeader.chequedate = CDate(reader("chequedate").ToString)
            arrHeader.glaccuuid = reader("glaccuuid").ToString
            arrHeader.glchargeuuid = reader("glchargeuuid").ToString
            arrHeader.bank_charge = CDbl(reader("bank_charge").ToString)
            arrHeader.currencyuuid = reader("currencyuuid").ToString
            arrHeader.currency_rate = CDbl(reader("currency_rate").ToString)
            arrHeader.remark = reader("remark").ToString
            arrHeader.bank_charge_tax_gluuid = reader("bank_charge_tax_gluuid").ToString
            ' Copied as text with no numeric conversion, and saveARR passes it back the same way.
            arrHeader.bank_charge_tax_amount = reader("bank_charge_tax_amount").ToString
            arrHeader.bank_charge_tax_value = CDbl(reader("bank_charge_tax_value").ToString)
            arrHeader.comname = reader("comname").ToString
        End While
        reader.Close()

        ' The command is reused, so @voucheruuid is still bound from the header query. The offline
        ' filter matches the detail query below, so the count sizes the array for exactly the rows
        ' that query reads.
        cmd.CommandText = "Select count(*) as dtlcount from debtorbillvoucher_detail where voucheruuid=@voucheruuid and (offline <> '3' or offline is null)"

        Dim dtlcount As Integer = CInt(cmd.ExecuteScalar)
        If dtlcount > 0 Then
            ' Example: three live detail rows give dtlcount 3 and an array indexed 0 to 2, which i
            ' fills in reading order.
            Dim arrDetail(dtlcount - 1) As debtorbillvoucher_detail

            cmd.CommandText = "Select arrdtl.voucherdtluuid, arrdtl.voucheruuid, arrdtl.refuuid, arrdtl.reftype, arrdtl.refno, arrdtl.amount, arrdtl.insertby, arrdtl.companyid " &
                    "From debtorbillvoucher_detail arrdtl where arrdtl.voucheruuid=@voucheruuid and (arrdtl.offline <> '3' or arrdtl.offline is null);"
            reader = cmd.ExecuteReader
            Dim i As Integer = 0
            While reader.Read
                ' A newly declared array holds Nothing in every slot, so this creates one detail
                ' object per row read.
                If arrDetail(i) Is Nothing Then
                    arrDetail(i) = New debtorbillvoucher_detail
                End If
                arrDetail(i).voucherdtluuid = reader("voucherdtluuid").ToString
                arrDetail(i).voucheruuid = reader("voucheruuid").ToString
                arrDetail(i).reftype = reader("reftype").ToString
                arrDetail(i).amount = CDbl(reader("amount").ToString)
                arrDetail(i).refno = reader("refno").ToString
                arrDetail(i).companyid = CInt(reader("companyid").ToString)
                arrDetail(i).insertby = CInt(reader("insertby").ToString)
                arrDetail(i).companyid = CInt(reader("companyid").ToString)
                i = i + 1
            End While
            Return arrDetail
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the voucher's uuid: a new Guid on insert, or arrHeader.voucheruuid on update. An
    ''' empty voucheruuid selects the insert path. arrDetail itself must not be Nothing because both
    ''' paths iterate it, but Nothing elements are skipped.
    ''' </summary>
    Public Function saveARR(arrHeader As debtorbillvoucher, arrDetail() As debtorbillvoucher_detail) As String
        Dim arrUUID, voucherno, arrDtlUUID, sqlstr As String
        Dim totalpaid As Double
        Dim uuid As Guid


        ' A Guid is made on every call, but only the insert path keeps it; the update path
        ' overwrites arrUUID with the existing key.
        uuid = Guid.NewGuid
        arrUUID = uuid.ToString

        If arrHeader.voucheruuid = "" Then
            voucherno = ""
            ' In VB, And binds tighter than Or, so this reads (not empty And = "<<New>>") Or
            ' empty. A fresh number is drawn for "<<New>>" or an empty value, and any other typed
            ' number is kept.
            If arrHeader.voucherno <> "" And arrHeader.voucherno = "<<New>>" Or arrHeader.voucherno = "" Then
                ' Passing True writes the incremented suffix back to configuration before the
                ' insert below runs.
                voucherno = getnewARRNo(True)
            Else
                voucherno = arrHeader.voucherno
            End If

            Dim cmd As SqlClient.SqlCommand
            cmd = getCmd()

            cmd.Connection.Open()
            ' bankcode and is_RCHQ are always written as empty strings, offline as 1, and
            ' datecreation as the current local time, whatever the header holds.
            cmd.CommandText = "INSERT INTO debtorbillvoucher (voucheruuid, companyid, branchuuid, voucherno, customeruuid, attn, voucherdate, description, paymentperson, payment_type, totalamount, bankcode, chequeno, chequedate, glaccuuid, insertby, remark, unappliedamount, glchargeuuid, bank_charge, bank_charge_tax_gluuid, bank_charge_tax_amount, bank_charge_tax_value, is_RCHQ, currencyuuid, currency_rate, datecreation, offline) " &
                "values (@voucheruuid, @companyid, @branchuuid, @voucherno, @customeruuid, @attn, @voucherdate, @description, @paymentperson, @payment_type, @totalamount, '', @chequeno, @chequedate, @glaccuuid, @insertby, @remark, @unappliedamount, @glchargeuuid, @bank_charge, @bank_charge_tax_gluuid, @bank_charge_tax_amount, @bank_charge_tax_value, '', @currencyuuid, @currency_rate, @datecreation, 1)"
            addParam(cmd, "@voucheruuid", arrUUID)
            ' Company and branch come from WELSALIX3x, not from arrHeader. The update branch never
            ' changes them.
            addParam(cmd, "@companyid", WELSALIX3x.companyid)
            addParam(cmd, "@branchuuid", WELSALIX3x.currentBranchUUID)
            addParam(cmd, "@voucherno", voucherno)
            addParam(cmd, "@customeruuid", arrHeader.customeruuid)
            addParam(cmd, "@attn", arrHeader.attn)
            ' Dates are bound as fixed-format text, and the server converts them to the column
            ' type; every date in this class uses this format.
            addParam(cmd, "@voucherdate", arrHeader.voucherdate.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@description", arrHeader.description)
            addParam(cmd, "@paymentperson", arrHeader.paymentperson)
            addParam(cmd, "@payment_type", arrHeader.payment_type.ToString)
            ' CStr formats the Double with the current culture, for example 1234.5 becomes
            ' "1234.5" where the decimal separator is a dot.
            addParam(cmd, "@totalamount", CStr(arrHeader.totalamount))
            addParam(cmd, "@chequeno", arrHeader.chequeno)
            addParam(cmd, "@chequedate", arrHeader.chequedate.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@glaccuuid", arrHeader.glaccuuid)
            addParam(cmd, "@insertby", CStr(arrHeader.insertby))
            addParam(cmd, "@remark", arrHeader.remark)
            addParam(cmd, "@unappliedamount", CStr(arrHeader.unappliedamount))
            addParam(cmd, "@glchargeuuid", arrHeader.glchargeuuid)
            addParam(cmd, "@bank_charge", CStr(arrHeader.bank_charge))
            addParam(cmd, "@bank_charge_tax_gluuid", arrHeader.bank_charge_tax_gluuid)
            addParam(cmd, "@bank_charge_tax_amount", arrHeader.bank_charge_tax_amount)
            addParam(cmd, "@bank_charge_tax_value", arrHeader.bank_charge_tax_value.ToString)
            addParam(cmd, "@currencyuuid", arrHeader.currencyuuid)
            addParam(cmd, "@currency_rate", arrHeader.currency_rate.ToString)
            addParam(cmd, "@datecreation", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.ExecuteNonQuery()

            ' Lines with an empty refuuid are ignored. A line that already has a voucherdtluuid
            ' only has its amount updated; otherwise it is inserted under arrUUID. Both helpers
            ' open their own connections, separate from cmd.
            For Each ord In arrDetail
                If ord Is Nothing Then Continue For
                If ord.refuuid <> "" Then
                    If ord.voucherdtluuid <> "" Then
                        updateARRDtl(ord)
                    Else
                        arrDtlUUID = saveARRDtl(arrUUID, ord)
                    End If

                    ' Runs after the line is saved, so the sum covers every live detail row for
                    ' this company that references the same receipt, across all vouchers,
                    ' including the row just written.
                    If ord.reftype = "OR" Then
                        sqlstr = "SELECT SUM( amount ) AS totalpaid FROM debtorbillvoucher_detail WHERE companyid = @companyid AND refuuid = @refuuid AND (offline != '3' or offline is null);"
                        cmd.CommandText = sqlstr
                        ' Clearing is required because the header insert left its parameters on
                        ' this shared command.
                        cmd.Parameters.Clear()
                        addParam(cmd, "@companyid", WELSALIX3x.companyid)
                        addParam(cmd, "@refuuid", ord.refuuid)
                        ' SUM over no rows returns NULL, whose ToString is empty, and Val of an
                        ' empty string is 0, so totalpaid is 0 in that case.
                        totalpaid = Val(cmd.ExecuteScalar.ToString)

                        ' The previously stored refund is added back before the new total is
                        ' subtracted, so saving again does not deduct twice. Example: unapplied
                        ' 300, earlier refund 100, new total 150 gives unapplied (300 + 100) - 150
                        ' = 250 and refund 150.
                        sqlstr = "UPDATE officialreceipt SET ar_refund_voucheruuid=@voucheruuid, unappliedamount = (unappliedamount + coalesce(refund, 0)) - @totalpaid, refund=@refund WHERE companyid = @companyid AND oruuid = @refuuid;"
                        cmd.CommandText = sqlstr
                        cmd.Parameters.Clear()
                        addParam(cmd, "@voucheruuid", arrUUID)
                        ' @totalpaid is bound as a Double so the SQL arithmetic is numeric, while
                        ' @refund goes as text through addParam.
                        cmd.Parameters.AddWithValue("@totalpaid", totalpaid)
                        addParam(cmd, "@refund", totalpaid.ToString)
                        addParam(cmd, "@companyid", WELSALIX3x.companyid)
                        addParam(cmd, "@refuuid", ord.refuuid)
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next

            cmd.Connection.Close()

        Else
            ' Update path: the key comes from the header and no new number is drawn, so voucherno
            ' is written exactly as given.
            arrUUID = arrHeader.voucheruuid

            Dim cmd As SqlClient.SqlCommand
            cmd = getCmd()

            cmd.Connection.Open()
            ' companyid, branchuuid and datecreation are left untouched. offline becomes '2',
            ' bankcode and is_RCHQ are blanked, and updateby takes the header's insertby value.
            cmd.CommandText = "update debtorbillvoucher set voucherno = @voucherno, customeruuid = @customeruuid, attn = @attn, voucherdate = @voucherdate, description = @description, paymentperson = @paymentperson, payment_type = @payment_type, totalamount = @totalamount, bankcode = '', chequeno = @chequeno, chequedate = @chequedate, glaccuuid = @glaccuuid, updateby = @updateby, remark = @remark, unappliedamount = @unappliedamount, glchargeuuid = @glchargeuuid, bank_charge = @bank_charge, bank_charge_tax_gluuid = @bank_charge_tax_gluuid, bank_charge_tax_amount = @bank_charge_tax_amount, bank_charge_tax_value = @bank_charge_tax_value, is_RCHQ = '', currencyuuid = @currencyuuid, currency_rate = @currency_rate, dateupdate = @dateupdate, offline = '2' where voucheruuid = @voucheruuid;"
            addParam(cmd, "@voucherno", arrHeader.voucherno)
            addParam(cmd, "@customeruuid", arrHeader.customeruuid)
            addParam(cmd, "@attn", arrHeader.attn)
            addParam(cmd, "@voucherdate", arrHeader.voucherdate.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@description", arrHeader.description)
            addParam(cmd, "@paymentperson", arrHeader.paymentperson)
            addParam(cmd, "@payment_type", arrHeader.payment_type.ToString)
            addParam(cmd, "@totalamount", CStr(arrHeader.totalamount))
            addParam(cmd, "@chequeno", arrHeader.chequeno)
            addParam(cmd, "@chequedate", arrHeader.chequedate.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@glaccuuid", arrHeader.glaccuuid)
            addParam(cmd, "@updateby", CStr(arrHeader.insertby))
            addParam(cmd, "@remark", arrHeader.remark)
            addParam(cmd, "@unappliedamount", CStr(arrHeader.unappliedamount))
            addParam(cmd, "@glchargeuuid", arrHeader.glchargeuuid)
            addParam(cmd, "@bank_charge", CStr(arrHeader.bank_charge))
            addParam(cmd, "@bank_charge_tax_gluuid", arrHeader.bank_charge_tax_gluuid)
            addParam(cmd, "@bank_charge_tax_amount", arrHeader.bank_charge_tax_amount)
            addParam(cmd, "@bank_charge_tax_value", arrHeader.bank_charge_tax_value.ToString)
            addParam(cmd, "@currencyuuid", arrHeader.currencyuuid)
            addParam(cmd, "@currency_rate", arrHeader.currency_rate.ToString)
            addParam(cmd, "@dateupdate", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            addParam(cmd, "@voucheruuid", arrUUID)
            cmd.ExecuteNonQuery()

            arrDtlUUID = ""

            ' Same per-line logic as the insert path above, so a change to either loop must be
            ' made in both.
            For Each ord In arrDetail
                If ord Is Nothing Then Continue For
                If ord.refuuid <> "" Then
                    If ord.voucherdtluuid <> "" Then
                        updateARRDtl(ord)
                    Else
                        arrDtlUUID = saveARRDtl(arrUUID, ord)
                    End If

                    If ord.reftype = "OR" Then
                        sqlstr = "SELECT SUM( amount ) AS totalpaid FROM debtorbillvoucher_detail WHERE companyid = @companyid AND refuuid = @refuuid AND (offline != '3' or offline is null);"
                        cmd.CommandText = sqlstr
                        cmd.Parameters.Clear()
                        addParam(cmd, "@companyid", WELSALIX3x.companyid)
                        addParam(cmd, "@refuuid", ord.refuuid)
                        totalpaid = Val(cmd.ExecuteScalar.ToString)

                        sqlstr = "UPDATE officialreceipt SET ar_refund_voucheruuid=@voucheruuid, unappliedamount = (unappliedamount + coalesce(refund, 0)) - @totalpaid, refund=@refund WHERE companyid = @companyid AND oruuid = @refuuid;"
                        cmd.CommandText = sqlstr
                        cmd.Parameters.Clear()
                        addParam(cmd, "@voucheruuid", arrUUID)
                        cmd.Parameters.AddWithValue("@totalpaid", totalpaid)
                        addParam(cmd, "@refund", totalpaid.ToString)
                        addParam(cmd, "@companyid", WELSALIX3x.companyid)
                        addParam(cmd, "@refuuid", ord.refuuid)
                        cmd.ExecuteNonQuery()
                    End If

                End If
            Next
            cmd.Connection.Close()
        End If
        Return arrUUID
    End Function

    ''' <summary>
    ''' Inserts one detail row with a fresh Guid key and returns that key. companyid comes from
    ''' WELSALIX3x rather than the line, offline is set to 1 and datecreation to the current local
    ''' time.
    ''' </summary>
    Private Function saveARRDtl(voucheruuid As String, ord As debtorbillvoucher_detail) As String
        Dim arrdtluuid As String
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()

        cmd.Connection.Open()

        Dim uuid As Guid
        uuid = Guid.NewGuid
        arrdtluuid = uuid.ToString

        cmd.CommandText = "INSERT INTO debtorbillvoucher_detail (voucheruuid, refuuid, reftype, refno, amount, insertby, companyid, datecreation, voucherdtluuid, offline) values (" &
            "@voucheruuid, @refuuid, @reftype, @refno, @amount, @insertby, @companyid, @datecreation, @voucherdtluuid, 1)"
        addParam(cmd, "@voucheruuid", voucheruuid)
        addParam(cmd, "@refuuid", ord.refuuid)
        addParam(cmd, "@reftype", ord.reftype)
        addParam(cmd, "@refno", ord.refno)
        addParam(cmd, "@amount", CStr(ord.amount))
        addParam(cmd, "@insertby", CStr(ord.insertby))
        addParam(cmd, "@companyid", WELSALIX3x.companyid)
        addParam(cmd, "@datecreation", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        addParam(cmd, "@voucherdtluuid", arrdtluuid)

        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
        Return arrdtluuid
    End Function

    ''' <summary>
    ''' Only amount and offline ('2') change. refuuid, reftype and refno stay as stored, so pointing
    ''' a line at another document means adding a new line.
    ''' </summary>
    Private Sub updateARRDtl(ord As debtorbillvoucher_detail)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()

        cmd.Connection.Open()

        cmd.CommandText = "update debtorbillvoucher_detail set amount = @amount, offline = '2' where voucherdtluuid = @voucherdtluuid;"
        addParam(cmd, "@amount", CStr(ord.amount))
        addParam(cmd, "@voucherdtluuid", ord.voucherdtluuid)

        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Appends rows without clearing dgw, so the grid must already have twelve columns in the order
    ''' row fills below. invoiceListAlreadyLoaded is a comma-separated list of invoice ids, which
    ''' may be single-quoted.
    ''' </summary>
    Public Sub getUnpaidInvoiceList(customeruuid As String, ByRef dgw As Windows.Forms.DataGridView, Optional invoiceListAlreadyLoaded As String = "", Optional isNewOR As Boolean = False)
        Dim cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader
        Dim i As Integer
        Dim filter As String
        Dim WELSALIX2DefaultCurrency As String

        cmd = getCmd()
        cmd.Connection.Open()
        WELSALIX2DefaultCurrency = WELSALIX3x.getDefaultCurrencyCode()
        filter = ""
        If invoiceListAlreadyLoaded <> "" Then
            Dim loadedIds As String() = invoiceListAlreadyLoaded.Split(","c)
            Dim loadedNames(loadedIds.Length - 1) As String
            For n As Integer = 0 To loadedIds.Length - 1
                Dim loadedId As String = loadedIds(n).Trim()
                ' Strips surrounding quotes and collapses doubled quotes, so the entries 'a1' and
                ' 'b''2' become a1 and b'2. Each id is bound as @loaded0, @loaded1 and so on
                ' instead of being spliced into the SQL.
                If loadedId.Length >= 2 AndAlso loadedId.StartsWith("'") AndAlso loadedId.EndsWith("'") Then
                    loadedId = loadedId.Substring(1, loadedId.Length - 2).Replace("''", "'")
                End If
                loadedNames(n) = "@loaded" & n.ToString
                addParam(cmd, loadedNames(n), loadedId)
            Next
            ' Only the invoice half of the union gets this exclusion; the GL opening rows are
            ' always returned.
            filter = filter & " and a.invoiceuuid not in (" & String.Join(", ", loadedNames) & ") "
        End If

        ' The second half builds one pseudo-invoice per customer GL account from OPENING journal
        ' rows, with invoiceno 'GL', the maximum cr as paid, the maximum balance as total, and the
        ' default currency code. In the outer WHERE, AND binds tighter than OR.
        cmd.CommandText = "SELECT * FROM( " &
                "SELECT invoiceuuid,invoiceno,coalesce(paidamount,0) as paidamount,invoicedate,remark,totalamount,b.code FROM invoice a LEFT JOIN currencies b ON(b.currencies_uuid=a.currencyuuid) " &
                    "WHERE a.companyid = @companyid AND customeruuid =@customeruuid AND (datedelete IS NULL  or datedelete <'2010-1-1' )" &
                    "AND status !='CANCEL' and (a.offline <> '3' or a.offline is null) " & filter &
                " UNION ALL " &
                    "Select gl.glaccuuid As invoiceuuid, 'GL' As invoiceno, coalesce(max(gl.cr),0) AS paidamount ,max(gl.refdate) AS invoicedate ,max(gl.journaltype) AS remark ,max(gl.balance) AS totalamount, @defaultcurrency as code From generalledger gl Right Join customer On customer.glaccuuid = gl.glaccuuid Where gl.journaltype = 'OPENING' And customer.companyid = @companyid AND customer.customeruuid =@customeruuid group by gl.glaccuuid " &
            ")z WHERE totalamount!=paidamount or (paidamount is null or paidamount='') and totalamount>0 ORDER BY invoiceno;"
        addParam(cmd, "@companyid", WELSALIX3x.companyid)
        addParam(cmd, "@customeruuid", customeruuid)
        addParam(cmd, "@defaultcurrency", WELSALIX2DefaultCurrency)

        reader = cmd.ExecuteReader
        ' Numbering starts at 1 for the display column.
        i = 1
        While reader.Read
            ' row(11) has twelve elements. Columns 8 and 11 both hold the outstanding balance:
            ' total 500 and paid 200 give "300". Column 10 starts False.
            Dim row(11) As Object
            row(0) = reader("invoiceuuid").ToString
            row(1) = ""
            row(2) = i.ToString
            row(3) = reader("invoiceno").ToString
            row(4) = reader("invoicedate").ToString
            row(5) = reader("code").ToString
            row(6) = reader("totalamount").ToString
            row(7) = reader("remark").ToString
            row(8) = (Val(reader("totalamount").ToString) - Val(reader("paidamount").ToString)).ToString
            ' CObj gives both branches the type Object, so the cell holds the integer 0 for a new
            ' receipt and the paid amount text otherwise.
            row(9) = If(isNewOR, CObj(0), reader("paidamount").ToString)
            row(10) = False
            row(11) = (Val(reader("totalamount").ToString) - Val(reader("paidamount").ToString)).ToString
            dgw.Rows.Add(row)
            i = i + 1
        End While
        reader.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds dgw from scratch with three columns, the first (oruuid) hidden. The inner join
    ''' excludes receipts that have no detail lines. Grouping collapses several detail rows into one
    ''' row per receipt, and max picks the header values, which repeat on each row.
    ''' </summary>
    Public Sub getUnappliedReceiptAmount(customeruuid As String, ByRef dgw As Windows.Forms.DataGridView)
        Dim cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader
        cmd = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select officialreceipt.oruuid,max(officialreceipt.orno) as orno ,max(officialreceipt.unappliedamount) as unappliedamount," &
                            " officialreceipt.customeruuid, customer.comname" &
                            " From officialreceiptdetail Inner Join officialreceipt On officialreceipt.oruuid = officialreceiptdetail.oruuid" &
                            " Inner Join customer On officialreceipt.customeruuid = customer.customeruuid" &
                            " Where officialreceipt.unappliedamount > 0 And officialreceipt.companyid =@companyid" &
                            " And customer.customeruuid=@customeruuid" &
                            " Group By officialreceipt.oruuid, officialreceipt.customeruuid, customer.comname"
        addParam(cmd, "@companyid", WELSALIX3x.companyid)
        addParam(cmd, "@customeruuid", customeruuid)

        reader = cmd.ExecuteReader
        dgw.Rows.Clear()
        dgw.Columns.Clear()

        dgw.Columns.Add("oruuid", "oruuid")
        dgw.Columns("oruuid").Width = 80
        dgw.Columns("oruuid").Visible = False

        dgw.Columns.Add("ReceiptNo", "Receipt No")
        ' DataGridView column lookup by name ignores case, so "receiptno" finds the column added
        ' as "ReceiptNo".
        dgw.Columns("receiptno").Width = 150
        dgw.Columns("receiptno").Visible = True


        dgw.Columns.Add("unappliedamount", "Unapplied Amount")
        dgw.Columns("unappliedamount").Width = 150
        dgw.Columns("unappliedamount").Visible = True

        Dim row As String()
        While reader.Read
            row = {reader("oruuid").ToString, reader("orno").ToString, reader("unappliedamount").ToString}
            dgw.Rows.Add(row)
        End While
        reader.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns the prefix plus the current suffix, zero-padded to the suffix's length. When save is
    ''' True, the stored suffix is advanced by one for the next call. Example: prefix "RV" and
    ''' suffix "0041" return "RV0041" and store "0042".
    ''' </summary>
    Public Function getnewARRNo(save As Boolean) As String
        Dim prefix, suffix, newNo, temp As String
        Dim temp2, i, newno2 As Integer

        Dim b As Boolean
        ' Decides whether the branch-level or the global configuration is read and written.
        b = WELSALIX3x.getBranchConfig
        prefix = ""
        suffix = ""
        If b Then
            prefix = WELSALIX3x.getConfigPara_branch("VOU_PRE")
            suffix = WELSALIX3x.getConfigPara_branch("VOU_SUF")
        Else
            prefix = WELSALIX3x.getConfigPara("VOU_PRE")
            suffix = WELSALIX3x.getConfigPara("VOU_SUF")
        End If

        ' Val reads the leading digits, so a non-numeric suffix gives 0. An empty suffix also
        ' gives an empty format, and 0.ToString("") yields "0".
        temp2 = CInt(Val(suffix))
        temp = ""
        For i = 0 To suffix.Length - 1
            temp = temp & "0"
        Next
        If save = True Then
            newno2 = temp2 + 1
            ' A zero format pads but never truncates, so suffix "9999" becomes "10000" and the
            ' number grows longer.
            newNo = newno2.ToString(temp)
            If b Then
                WELSALIX3x.setConfigPara_branch("VOU_SUF", newNo)
            Else
                WELSALIX3x.setConfigPara("VOU_SUF", newNo)
            End If
        End If

        temp = prefix & temp2.ToString(temp)

        Return temp
    End Function

    ''' <summary>
    ''' This getter and the ones below use the same branch-or-global choice as getnewARRNo, so they
    ''' read and write the same values.
    ''' </summary>
    Public Function getARRPrefix() As String
        Dim prefix As String = ""
        If Not WELSALIX3x.getBranchConfig Then
            prefix = WELSALIX3x.getConfigPara("VOU_PRE")
        Else
            prefix = WELSALIX3x.getConfigPara_branch("VOU_PRE")
        End If
        Return prefix
    End Function
    Public Function getARRSuffix() As String
        Dim suffix As String = ""
        If Not WELSALIX3x.getBranchConfig Then
            suffix = WELSALIX3x.getConfigPara("VOU_SUF")
        Else
            suffix = WELSALIX3x.getConfigPara_branch("VOU_SUF")
        End If
        Return suffix
    End Function

    ''' <summary>
    ''' Reads the OR_ORNUM key, not the voucher keys.
    ''' </summary>
    Public Function getORNo() As String
        Dim orno As String = ""
        If Not WELSALIX3x.getBranchConfig Then
            orno = WELSALIX3x.getConfigPara("OR_ORNUM")
        Else
            orno = WELSALIX3x.getConfigPara_branch("OR_ORNUM")
        End If
        Return orno
    End Function

    Public Sub saveARRPrefix(ORPrefix As String)
        If Not WELSALIX3x.getBranchConfig Then
            WELSALIX3x.setConfigPara("VOU_PRE", ORPrefix)
        Else
            WELSALIX3x.setConfigPara_branch("VOU_PRE", ORPrefix)
        End If
    End Sub
    Public Sub saveARRSuffix(ORSuffix As String)
        If Not WELSALIX3x.getBranchConfig Then
            WELSALIX3x.setConfigPara("VOU_SUF", ORSuffix)
        Else
            WELSALIX3x.setConfigPara_branch("VOU_SUF", ORSuffix)
        End If
    End Sub
    Public Sub saveORNo(ORNo As String)
        If Not WELSALIX3x.getBranchConfig Then
            WELSALIX3x.setConfigPara("OR_ORNUM", ORNo)
        Else
            WELSALIX3x.setConfigPara_branch("OR_ORNUM", ORNo)
        End If
    End Sub

    ''' <summary>
    ''' Nothing is bound as an empty string, so missing text is stored as '' rather than NULL. Every
    ''' value is bound as a string through AddWithValue, and the server converts it to the column
    ''' type.
    ''' </summary>
    Private Sub addParam(cmd As SqlClient.SqlCommand, name As String, value As String)
        cmd.Parameters.AddWithValue(name, If(value, ""))
    End Sub
End Class
