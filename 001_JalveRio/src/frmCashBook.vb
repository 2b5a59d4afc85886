' Maintains cash sales documents: a form edits one header and its item lines, and nested classes
' write them to the cashsales, cashsalesdetail, inventory and ledger tables. Lines come from an
' item price lookup into the gcRVDtl grid's dataset, where calcCSDtl derives discount, tax and
' totals and refreshes the nett boxes. Saving copies form fields and grid rows into cashsales and
' cashsalesdetail objects. saveCashSales then writes the header, rewrites the lines while
' returning and re-drawing stock, and posts bookkeeping, after which serial links and options are
' saved. Rows are flagged offline 3 in place of being deleted.
Imports System.ComponentModel

Public Class frmCashBook

    ''' <summary>
    ''' Holds one cash sale header whose public fields mirror the cashsales columns, together with
    ''' the routines that persist it, its lines, serial links and options. An instance whose csuuid
    ''' is empty is treated by saveCashSales as new and inserted; any other csuuid is updated in
    ''' place. getRV in the form fills one of these from the database.
    ''' </summary>
    Public Class cashsales
        Public csuuid As String
        Public companyid As Integer
        Public customeruuid As String
        Public branchuuid As String
        Public bankacc As String
        Public csdate As Date
        Public csno As String
        Public attn As String
        Public country As String
        Public state As String
        Public city As String
        Public postcode As String
        Public addr1 As String
        Public addr2 As String
        Public addr3 As String
        Public addr4 As String
        Public tel As String
        Public fax As String
        Public pono As String
        Public salesperson As Integer
        Public currency_id As Integer
        Public currency_rate As Double
        Public payment_type As Integer
        Public chequeno As String
        Public card_type As String
        Public bank_name As String
        Public bank_charge As Double
        Public bank_charge_acc As String
        Public status As String
        Public termcon As String
        Public surcharge As Double
        Public surcharge_percent As Double
        Public surcharge_tax_rate As Double
        Public tax As Double
        Public totalamount As Double
        Public totalpayamount As Double
        Public unappliedamount As Double
        Public refundamount As Double
        Public remark As String
        Public rounding_enable As String
        Public rounding_value As Double
        Public discount_by As String
        Public cs_lock As Integer
        Public datedelete As Date
        Public datecreation As Date
        Public dateupdate As Date
        Public insertby As Integer
        Public updateby As Integer
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Marks the header deleted by stamping datedelete and setting offline to 3 rather than
        ''' removing the row, then flags its lines and its general-ledger rows the same way. Each
        ''' helper opens and closes its own command, so the three updates run separately and are not
        ''' wrapped in one transaction. SaveToolStripMenuItem_Click calls this before re-saving, and
        ''' the update branch of saveCashSales then resets datedelete and offline on the header.
        ''' </summary>
        Public Sub deleteCS(csuuid As String)
            Dim cmd As SqlClient.SqlCommand
            Dim rd As SqlClient.SqlDataReader
            Dim deldate As String

            cmd = getCmd()
            cmd.Connection.Open()

            ' The timestamp is sent as text in a fixed year-first format because addParam binds
            ' every value as a string.
            deldate = Now.ToString("yyyy-MM-dd HH:mm:ss")

            cmd.CommandText = "Update cashsales set datedelete = @datedelete, offline = 3 where csuuid = @csuuid"
            addParam(cmd, "@datedelete", deldate)
            addParam(cmd, "@csuuid", csuuid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

            deleteCSDtl(csuuid)
            deleteCS_gl(csuuid)

        End Sub

        ''' <summary>
        ''' Flags every line of the given cash sale with offline 3; no delete date is written for
        ''' lines, so the flag alone records their removal.
        ''' </summary>
        Public Sub deleteCSDtl(csuuid As String)
            Dim cmd As SqlClient.SqlCommand
            Dim rd As SqlClient.SqlDataReader
            Dim deldate As String

            cmd = getCmd()
            cmd.Connection.Open()

            deldate = Now.ToString("yyyy-MM-dd HH:mm:ss")

            cmd.CommandText = "Update cashsalesdetail set offline = 3 where csuuid = @csuuid"
            addParam(cmd, "@csuuid", csuuid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End Sub

        ''' <summary>
        ''' Flags with offline 3 every general-ledger row whose refuuid equals the cash sale uuid,
        ''' the same way deleteCSDtl flags the lines.
        ''' </summary>
        Public Sub deleteCS_gl(csuuid As String)
            Dim cmd As SqlClient.SqlCommand
            Dim rd As SqlClient.SqlDataReader
            Dim deldate As String

            cmd = getCmd()
            cmd.Connection.Open()

            deldate = Now.ToString("yyyy-MM-dd HH:mm:ss")

            cmd.CommandText = "update generalledger set offline = 3 where refuuid = @refuuid"
            addParam(cmd, "@refuuid", csuuid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End Sub

        ''' <summary>
        ''' Builds the document number from the CS_PRE prefix and the CS_SUF counter. Both are read
        ''' from branch configuration when getBranchConfig succeeds, and from general configuration
        ''' otherwise. The number returned is built from the stored counter itself. With save True,
        ''' the stored counter is also advanced by one, so the next call gets the following number.
        ''' Passing False only previews, as newCashSales does for the Next No label.
        ''' </summary>
        Public Function getnewCSNo(save As Boolean) As String
            Dim pre As String, suf As String

            Dim bSuccess As Boolean
            bSuccess = WELSALIX3x.getBranchConfig()

            Dim suffix As Integer
            Dim newSuffix As String
            Dim ret As String
            Dim CN_pre As String

            Dim CN_suf As String

            pre = ""
            suf = ""

            If bSuccess Then
                pre = WELSALIX3x.getConfigPara_branch("CS_PRE")
                suf = WELSALIX3x.getConfigPara_branch("CS_SUF")
            Else
                pre = WELSALIX3x.getConfigPara("CS_PRE")
                suf = WELSALIX3x.getConfigPara("CS_SUF")
            End If
            ' Val reads the leading digits, and an empty or non-numeric suffix gives 0. The
            ' suffix's length becomes a format of that many zeros, so the width is kept: CS_SUF
            ' 0041 gives the format 0000, the result uses 0041, and 0042 is stored back.
            suffix = Val(suf)
            Dim zeros As String = ""
            For i = 0 To suf.Length - 1
                zeros = zeros & "0"
            Next
            If save Then
                ' The zero format only pads: with 9999 stored under the format 0000, the new value
                ' 10000 is one digit longer. With an empty CS_SUF the format string is empty, so
                ' numbers print without padding, 0 and then 1.
                newSuffix = (suffix + 1).ToString(zeros)
                If bSuccess = True Then
                    WELSALIX3x.setConfigPara_branch("CS_SUF", newSuffix)
                Else
                    WELSALIX3x.setConfigPara("CS_SUF", newSuffix)
                End If

            End If
            ' Example: CS_PRE CS and CS_SUF 0041 return CS0041 whether save is True or False; only
            ' the stored counter differs.
            ret = pre & suffix.ToString(zeros)

            Return ret
        End Function
        ''' <summary>
        ''' Persists the header and everything that hangs off it, in a fixed order. It inserts or
        ''' updates cashsales, rewrites the lines through saveCSDtl, then hands header and lines to
        ''' BookKeeping.bookKeeping_newCashSales. An empty csuuid selects the insert path. That path
        ''' also assigns the uuid and, for a &lt;&lt;New&gt;&gt; or blank csno, draws the next
        ''' number. The same object is returned with these fields filled in.
        ''' </summary>
        Public Function saveCashSales(cs As cashsales, csdtl() As cashsalesdetail, supressMsgBox As Boolean) As cashsales
            Dim cmd As SqlClient.SqlCommand
            If cs.csuuid = "" Then
                cmd = getCmd()
                cmd.Connection.Open()

                ' The uuid is created here, before the insert, so the lines, inventory
                ' transactions and options written afterwards can all reference it without reading
                ' it back.
                cs.csuuid = System.Guid.NewGuid.ToString()

                ' <<New>> is the placeholder that newCashSales puts in txtVoucherNo and that
                ' SaveAsNew sets. Only then, or for a blank number, is a number drawn and the
                ' counter advanced, so saving with a typed number leaves the counter alone.
                If cs.csno = "<<New>>" Or cs.csno = "" Then

                    cs.csno = getnewCSNo(True)

                End If

                ' On insert, the paid amount is set equal to the total. The update branch binds
                ' totalamount to @totalpayamount, so the two columns match after either kind of
                ' save.
                cs.totalpayamount = cs.totalamount

                cmd.CommandText = "INSERT INTO cashsales(csuuid, companyid, customeruuid, branchuuid, bankacc, csdate, csno, attn, " &
                        "country, state, city ,postcode, addr1, addr2, addr3, addr4, tel, fax, pono, salesperson, currency_id, " &
                        "currency_rate, payment_type, chequeno, card_type ,bank_name, bank_charge, bank_charge_acc, status, termcon, " &
                        "surcharge, surcharge_percent, surcharge_tax_rate, tax, totalamount ,totalpayamount, unappliedamount, " &
                        "refundamount, remark, rounding_enable, rounding_value, discount_by, cs_lock, insertby, datecreation, updateby, offline) " &
                        "VALUES(@csuuid, @companyid, @customeruuid, @branchuuid, @bankacc, @csdate, @csno, " &
                        "@attn, @country, @state, @city, @postcode, @addr1, @addr2, @addr3, @addr4, " &
                        "@tel, @fax, @pono, @salesperson, @currency_id, @currency_rate, @payment_type, @chequeno, " &
                        "@card_type, @bank_name, @bank_charge, @bank_charge_acc, @status, @termcon, @surcharge, @surcharge_percent, " &
                        "@surcharge_tax_rate, @tax, @totalamount, @totalpayamount, @unappliedamount, @refundamount, @remark, @rounding_enable, " &
                        "@rounding_value, @discount_by, @cs_lock, @insertby, @datecreation, @updateby, 1)"
                addParam(cmd, "@csuuid", cs.csuuid)
                ' companyid comes from WELSALIX3x rather than from the object, so the session's
                ' company is written on every new header.
                addParam(cmd, "@companyid", WELSALIX3x.companyid)
                addParam(cmd, "@customeruuid", cs.customeruuid)
                addParam(cmd, "@branchuuid", cs.branchuuid)
                addParam(cmd, "@bankacc", cs.bankacc)
                ' Dates go in as yyyy-MM-dd HH:mm:ss text because addParam passes every value as a
                ' string.
                addParam(cmd, "@csdate", cs.csdate.ToString("yyyy-MM-dd HH:mm:ss"))
                addParam(cmd, "@csno", cs.csno)
                addParam(cmd, "@attn", cs.attn)
                addParam(cmd, "@country", cs.country)
                addParam(cmd, "@state", cs.state)
                addParam(cmd, "@city", cs.city)
                addParam(cmd, "@postcode", cs.postcode)
                addParam(cmd, "@addr1", cs.addr1)
                addParam(cmd, "@addr2", cs.addr2)
                addParam(cmd, "@addr3", cs.addr3)
                addParam(cmd, "@addr4", cs.addr4)
                addParam(cmd, "@tel", cs.tel)
                addParam(cmd, "@fax", cs.fax)
                addParam(cmd, "@pono", cs.pono)
                addParam(cmd, "@salesperson", cs.salesperson)
                addParam(cmd, "@currency_id", cs.currency_id)
                addParam(cmd, "@currency_rate", cs.currency_rate)
                addParam(cmd, "@payment_type", cs.payment_type)
                addParam(cmd, "@chequeno", cs.chequeno)
                addParam(cmd, "@card_type", cs.card_type)
                addParam(cmd, "@bank_name", cs.bank_name)
                addParam(cmd, "@bank_charge", cs.bank_charge)
                addParam(cmd, "@bank_charge_acc", cs.bank_charge_acc)
                addParam(cmd, "@status", cs.status)
                addParam(cmd, "@termcon", cs.termcon)
                addParam(cmd, "@surcharge", cs.surcharge)
                addParam(cmd, "@surcharge_percent", cs.surcharge_percent)
                addParam(cmd, "@surcharge_tax_rate", cs.surcharge_tax_rate)
                addParam(cmd, "@tax", cs.tax)
                addParam(cmd, "@totalamount", cs.totalamount)
                addParam(cmd, "@totalpayamount", cs.totalpayamount)
                addParam(cmd, "@unappliedamount", cs.unappliedamount)
                addParam(cmd, "@refundamount", cs.refundamount)
                addParam(cmd, "@remark", cs.remark)
                addParam(cmd, "@rounding_enable", cs.rounding_enable)
                addParam(cmd, "@rounding_value", cs.rounding_value)
                addParam(cmd, "@discount_by", cs.discount_by)
                addParam(cmd, "@cs_lock", cs.cs_lock)
                addParam(cmd, "@insertby", cs.insertby)
                addParam(cmd, "@datecreation", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                addParam(cmd, "@updateby", cs.updateby)

                cmd.ExecuteNonQuery()

                cmd.Connection.Close()

            Else
                cmd = getCmd()
                cmd.Connection.Open()

                ' The update rewrites every editable column, resets datedelete and sets offline 2.
                ' Because SaveToolStripMenuItem_Click runs deleteCS first, this update is what
                ' brings the header back out of the deleted state. companyid, insertby and
                ' datecreation keep the values from the first insert.
                cmd.CommandText = "update cashsales set customeruuid = @customeruuid, branchuuid = @branchuuid, bankacc = @bankacc," &
                    "csdate = @csdate, csno = @csno, attn = @attn," &
                    "country = @country, state = @state, city = @city, postcode = @postcode," &
                    "addr1 = @addr1, addr2 = @addr2, addr3 = @addr3, addr4 = @addr4, tel = @tel," &
                    "fax = @fax, pono = @pono, salesperson = @salesperson, currency_id = @currency_id," &
                    "currency_rate = @currency_rate, payment_type = @payment_type, chequeno = @chequeno, card_type = @card_type," &
                    "bank_name = @bank_name, bank_charge = @bank_charge, bank_charge_acc = @bank_charge_acc, status = @status," &
                    "termcon = @termcon, surcharge = @surcharge, surcharge_percent = @surcharge_percent," &
                    "surcharge_tax_rate = @surcharge_tax_rate, tax = @tax, totalamount = @totalamount, totalpayamount = @totalpayamount," &
                    "unappliedamount = @unappliedamount, refundamount = @refundamount, remark = @remark, rounding_enable = @rounding_enable," &
                    "rounding_value = @rounding_value, discount_by = @discount_by, cs_lock = @cs_lock, updateby = @updateby, datedelete = '1950-01-01', dateupdate = @dateupdate, offline = '2' " &
                    "where csuuid = @csuuid;"
                addParam(cmd, "@customeruuid", cs.customeruuid)
                addParam(cmd, "@branchuuid", cs.branchuuid)
                addParam(cmd, "@bankacc", cs.bankacc)
                addParam(cmd, "@csdate", cs.csdate.ToString("yyyy-MM-dd HH:mm:ss"))
                addParam(cmd, "@csno", cs.csno)
                addParam(cmd, "@attn", cs.attn)
                addParam(cmd, "@country", cs.country)
                addParam(cmd, "@state", cs.state)
                addParam(cmd, "@city", cs.city)
                addParam(cmd, "@postcode", cs.postcode)
                addParam(cmd, "@addr1", cs.addr1)
                addParam(cmd, "@addr2", cs.addr2)
                addParam(cmd, "@addr3", cs.addr3)
                addParam(cmd, "@addr4", cs.addr4)
                addParam(cmd, "@tel", cs.tel)
                addParam(cmd, "@fax", cs.fax)
                addParam(cmd, "@pono", cs.pono)
                addParam(cmd, "@salesperson", cs.salesperson)
                addParam(cmd, "@currency_id", cs.currency_id)
                addParam(cmd, "@currency_rate", cs.currency_rate)
                addParam(cmd, "@payment_type", cs.payment_type)
                addParam(cmd, "@chequeno", cs.chequeno)
                addParam(cmd, "@card_type", cs.card_type)
                addParam(cmd, "@bank_name", cs.bank_name)
                addParam(cmd, "@bank_charge", cs.bank_charge)
                addParam(cmd, "@bank_charge_acc", cs.bank_charge_acc)
                addParam(cmd, "@status", cs.status)
                addParam(cmd, "@termcon", cs.termcon)
                addParam(cmd, "@surcharge", cs.surcharge)
                addParam(cmd, "@surcharge_percent", cs.surcharge_percent)
                addParam(cmd, "@surcharge_tax_rate", cs.surcharge_tax_rate)
                addParam(cmd, "@tax", cs.tax)
                addParam(cmd, "@totalamount", cs.totalamount)
                addParam(cmd, "@totalpayamount", cs.totalamount)
                addParam(cmd, "@unappliedamount", cs.unappliedamount)
                addParam(cmd, "@refundamount", cs.refundamount)
                addParam(cmd, "@remark", cs.remark)
                addParam(cmd, "@rounding_enable", cs.rounding_enable)
                addParam(cmd, "@rounding_value", cs.rounding_value)
                addParam(cmd, "@discount_by", cs.discount_by)
                addParam(cmd, "@cs_lock", cs.cs_lock)
                addParam(cmd, "@updateby", cs.updateby)
                addParam(cmd, "@dateupdate", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                addParam(cmd, "@csuuid", cs.csuuid)

                cmd.ExecuteNonQuery()

                cmd.Connection.Close()
            End If


            ' Lines are saved after the header so their inventory transactions refer to a header
            ' row that already exists. Bookkeeping runs last, after both header and lines are
            ' written.
            saveCSDtl(cs, csdtl)


            Dim bkkp As BookKeeping
            bkkp = New BookKeeping(db_conn, WELSALIX3x)

            Call bkkp.bookKeeping_newCashSales(cs, csdtl)

            Return cs

        End Function
        ''' <summary>
        ''' Replaces the stored lines of a cash sale and redraws stock for them. It first returns
        ''' the stock taken by the previous save through releaseItemToBalance, flags all existing
        ''' lines offline 3, then inserts every line afresh. For items without serial control, it
        ''' also deducts the quantity from the oldest positive balances. On-hand changes are
        ''' gathered in oh_caches and pushed once at the end.
        ''' </summary>
        Private Function saveCSDtl(cs As cashsales, dtls() As cashsalesdetail) As String
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()

            ' A second command is opened so updates and inserts can run while the reader on cmd is
            ' still open over the balance rows.
            Dim cmdUpdate As SqlClient.SqlCommand = getCmd()
            cmdUpdate.Connection.Open()

            Dim sql As String
            Dim strSerials As String
            sql = ""

            ' The release must come before the update below. It reads the current lines, the ones
            ' not yet flagged 3, to find serials to free, and it reverses the previous save's
            ' transactions, so re-saving the same sale does not deduct stock twice.
            Call releaseItemToBalance(cs)
            sql = "update cashsalesdetail set offline = '3' where csuuid = @csuuid;"
            cmd.CommandText = sql
            addParam(cmd, "@csuuid", cs.csuuid)
            cmd.ExecuteNonQuery()

            Dim oh_caches() As ixlavel.onHandCacheList = Nothing

            For Each dtl In dtls

                ' A recurring date in the past is stored as 1900-01-01 00:00:00; this includes the
                ' Date.MinValue that itemToCashSalesDtl sets. A date of today or later is kept as
                ' is.
                Dim recurDate As String = "1900-01-01 00:00:00"
                If dtl.nextrecurrdate < Date.Today() Then
                    recurDate = "1900-01-01 00:00:00"
                Else
                    recurDate = dtl.nextrecurrdate.ToString("yyyy-MM-dd HH:mm:ss")
                End If

                cmd.Parameters.Clear()
                cmd.CommandText = "INSERT INTO cashsalesdetail (companyid, csuuid,itemdesc, remark, orderno, itemuuid, locuuid, onhand_quantity," &
                             "quantity, unituuid, price, cost, discount, discount1, discount2," &
                             "discounttype, up_net, glacc, balancename, balanceuuid, priceuuid, headerid," &
                             "serial_id, insertby, status, dono, douuid," &
                             "csdetail_parentid, csdtluuid, recurref, itemcost, tax_code, tax_amount, tax_value, tax_adjust, tax_type, tax_gluuid, subtotal, total, nextrecurrdate)" &
                             "VALUES (@companyid, @csuuid, @itemdesc, @remark, @orderno, @itemuuid, @locuuid," &
                             "@onhand_quantity, @quantity, @unituuid," &
                             "@price, @cost, @discount, @discount1," &
                             "@discount2, @discounttype, @up_net, @glacc, @balancename," &
                             "@balanceuuid, @priceuuid, @headerid, @serial_id," &
                             "@insertby, @status, @dono, @douuid," &
                             "@csdetail_parentid, @csdtluuid, @recurref, @itemcost," &
                             "@tax_code, @tax_amount, @tax_value, @tax_adjust, @tax_type, @tax_gluuid, @subtotal, @total," &
                             "@nextrecurrdate)"
                ' companyid and csuuid come from the session and the header, not from the detail
                ' object, whose csuuid is blank for lines added in this form.
                addParam(cmd, "@companyid", WELSALIX3x.companyid)
                addParam(cmd, "@csuuid", cs.csuuid)
                addParam(cmd, "@itemdesc", dtl.itemdesc)
                addParam(cmd, "@remark", dtl.remark)
                addParam(cmd, "@orderno", dtl.orderno)
                addParam(cmd, "@itemuuid", dtl.itemuuid)
                addParam(cmd, "@locuuid", dtl.locuuid)
                addParam(cmd, "@onhand_quantity", dtl.onhand_quantity.ToString)
                addParam(cmd, "@quantity", dtl.quantity.ToString)
                addParam(cmd, "@unituuid", dtl.unituuid)
                addParam(cmd, "@price", dtl.price.ToString)
                addParam(cmd, "@cost", dtl.cost.ToString)
                addParam(cmd, "@discount", dtl.discount)
                addParam(cmd, "@discount1", dtl.discount1)
                addParam(cmd, "@discount2", dtl.discount2)
                addParam(cmd, "@discounttype", dtl.discounttype)
                addParam(cmd, "@up_net", dtl.up_net)
                addParam(cmd, "@glacc", dtl.glacc)
                addParam(cmd, "@balancename", dtl.balancename)
                addParam(cmd, "@balanceuuid", dtl.balanceuuid)
                addParam(cmd, "@priceuuid", dtl.priceuuid)
                addParam(cmd, "@headerid", dtl.headerid.ToString)
                addParam(cmd, "@serial_id", dtl.serial_id.ToString)
                addParam(cmd, "@insertby", dtl.insertby.ToString)
                addParam(cmd, "@status", dtl.status)
                addParam(cmd, "@dono", dtl.dono)
                addParam(cmd, "@douuid", dtl.douuid)
                addParam(cmd, "@csdetail_parentid", dtl.csdetail_parentid.ToString)
                addParam(cmd, "@csdtluuid", dtl.csdtluuid)
                addParam(cmd, "@recurref", dtl.recurref)
                addParam(cmd, "@itemcost", dtl.itemcost)
                addParam(cmd, "@tax_code", dtl.tax_code)
                addParam(cmd, "@tax_amount", dtl.tax_amount)
                addParam(cmd, "@tax_value", dtl.tax_value.ToString)
                addParam(cmd, "@tax_adjust", dtl.tax_adjust.ToString)
                addParam(cmd, "@tax_type", dtl.tax_type)
                addParam(cmd, "@tax_gluuid", dtl.tax_gluuid)
                addParam(cmd, "@subtotal", dtl.subtotal)
                addParam(cmd, "@total", dtl.total)
                addParam(cmd, "@nextrecurrdate", recurDate)

                cmd.ExecuteNonQuery()

                ' Lines with serial_ctrl 1 get no balance deduction, no inventory transaction and
                ' no on-hand cache change here; every other value goes through the loop.
                If dtl.serial_ctrl <> 1 Then
                    ' Balances are read oldest first by datereceive, only where balance is above
                    ' zero and the row is not flagged 3, so stock is consumed first-in first-out.
                    sql = "select * from inventoryitem_balance where itemuuid = @itemuuid and locuuid = @locuuid and balance > '0' and (offline is null or offline != '3') order by datereceive;"
                    cmd.Parameters.Clear()
                    cmd.CommandText = sql
                    addParam(cmd, "@itemuuid", dtl.itemuuid)
                    addParam(cmd, "@locuuid", dtl.locuuid)

                    Dim rd As Object = cmd.ExecuteReader
                    ' bal_qty is the amount still to be taken. Example: quantity 5 against
                    ' balances of 3 then 4. The first row gives minus_qty 3 and leaves 2; the
                    ' second gives 2, leaves 0, and the loop exits. If the rows run out first, the
                    ' loop ends with bal_qty above zero, and only the available amounts are
                    ' recorded.
                    Dim bal_qty As Double = dtl.quantity
                    Dim b_qty As Double
                    Dim minus_qty As Double
                    Dim uuid As String
                    While rd.Read
                        b_qty = Val(rd.Item("balance").ToString)
                        minus_qty = 0
                        If bal_qty >= b_qty Then
                            minus_qty = b_qty
                            bal_qty -= b_qty
                        ElseIf bal_qty < b_qty Then
                            minus_qty = bal_qty
                            bal_qty = 0
                        End If

                        ' Each deduction is written on its balance row and mirrored by a
                        ' transaction row. That row carries the negative quantity, the header uuid
                        ' in refuuid and the line uuid in refuuid1. releaseItemToBalance later
                        ' finds these rows by refuuid and adds the quantities back.
                        sql = "update inventoryitem_balance set balance = balance - @qty, offline = '2' where balanceuuid = @balanceuuid;"
                        cmdUpdate.Parameters.Clear()
                        cmdUpdate.CommandText = sql
                        addParam(cmdUpdate, "@qty", minus_qty)
                        addParam(cmdUpdate, "@balanceuuid", rd.Item("balanceuuid").ToString)
                        cmdUpdate.ExecuteNonQuery()

                        uuid = System.Guid.NewGuid.ToString
                        sql = "insert into inventoryitem_transaction(transactionuuid, locuuid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, refuuid1, itemid, balanceuuid, offline) values(@transactionuuid, @locuuid, @itemuuid, @itemqty, @transactiondate, @companyid, @itemprice, @description, @refuuid, @refuuid1, '0', @balanceuuid, '1');"
                        cmdUpdate.Parameters.Clear()
                        cmdUpdate.CommandText = sql
                        addParam(cmdUpdate, "@transactionuuid", uuid)
                        addParam(cmdUpdate, "@locuuid", dtl.locuuid)
                        addParam(cmdUpdate, "@itemuuid", dtl.itemuuid)
                        addParam(cmdUpdate, "@itemqty", minus_qty * -1)
                        addParam(cmdUpdate, "@transactiondate", cs.csdate.ToString("yyyy-MM-dd HH:mm:ss"))
                        addParam(cmdUpdate, "@companyid", WELSALIX3x.companyid)
                        addParam(cmdUpdate, "@itemprice", dtl.price)
                        addParam(cmdUpdate, "@description", "Cash Sales " & cs.csno & " sold")
                        addParam(cmdUpdate, "@refuuid", cs.csuuid)
                        addParam(cmdUpdate, "@refuuid1", dtl.csdtluuid)
                        addParam(cmdUpdate, "@balanceuuid", rd.Item("balanceuuid").ToString)
                        cmdUpdate.ExecuteNonQuery()

                        ' The on-hand cache change is recorded at WELSALIX3x.locuuid, while the
                        ' balance rows were chosen by the line's own locuuid.
                        oh_caches = invItem_dll.appendOnHandCache(oh_caches, dtl.itemuuid, minus_qty * -1, WELSALIX3x.locuuid)

                        If bal_qty = 0 Then
                            Exit While
                        End If

                    End While

                    rd.Close()

                End If

            Next

            ' updateOnHandCache runs once for all lines, and only when at least one deduction was
            ' appended.
            If oh_caches IsNot Nothing Then
                If oh_caches.Length > 0 Then
                    invItem_dll.updateOnHandCache(oh_caches)
                End If
            End If

            cmd.Connection.Close()
            cmdUpdate.Connection.Close()

        End Function

        ''' <summary>
        ''' Links each chosen serial to its line by writing the line uuid into
        ''' inventory_barcode.dtluuid and setting offline 2. Nothing entries fall into the empty
        ''' first branch and are skipped, and an empty array runs no statements.
        ''' </summary>
        Public Sub saveSerial(s() As clsInventory3x.inventory_barcode)
            Dim cmd As SqlClient.SqlCommand
            Dim sql As String

            cmd = getCmd()
            cmd.Connection.Open()

            For Each serial In s
                If serial Is Nothing Then
                Else
                    sql = "update inventory_barcode set dtluuid = @dtluuid, offline =2 where serialuuid = @serialuuid"
                    cmd.Parameters.Clear()
                    cmd.CommandText = sql
                    addParam(cmd, "@dtluuid", serial.dtluuid)
                    addParam(cmd, "@serialuuid", serial.serialuuid)
                    cmd.ExecuteNonQuery()

                End If
            Next

            cmd.Connection.Close()

        End Sub

        ''' <summary>
        ''' Writes the option rows of the lines. An empty doc_op_uuid marks an option picked in this
        ''' session, as showOption creates it. Such an option is inserted under a new uuid, which is
        ''' also stored back into the object. Any other uuid updates the existing row. companyid is
        ''' written only on insert.
        ''' </summary>
        Public Sub saveOption(opts() As clsInvoice.doc_option)
            Dim cmd As SqlClient.SqlCommand
            Dim sql As String

            cmd = getCmd()
            cmd.Connection.Open()

            For Each option_opt In opts
                cmd.Parameters.Clear()
                If option_opt.doc_op_uuid = "" Then
                    option_opt.doc_op_uuid = System.Guid.NewGuid.ToString
                    sql = "Insert into doc_option(doc_op_uuid, companyid, docuuid, itemgroupuuid, option_name, option_price) values (@doc_op_uuid, @companyid, @docuuid, @itemgroupuuid, @option_name, @option_price)"
                    cmd.CommandText = sql
                    addParam(cmd, "@doc_op_uuid", option_opt.doc_op_uuid)
                    addParam(cmd, "@companyid", WELSALIX3x.companyid)
                    addParam(cmd, "@docuuid", option_opt.docuuid)
                    addParam(cmd, "@itemgroupuuid", option_opt.itemgroupuuid)
                    addParam(cmd, "@option_name", option_opt.option_name)
                    addParam(cmd, "@option_price", option_opt.option_price)
                Else
                    sql = "update doc_option set docuuid = @docuuid, option_name= @option_name, itemgroupuuid=@itemgroupuuid, option_price = @option_price where doc_op_uuid = @doc_op_uuid"
                    cmd.CommandText = sql
                    addParam(cmd, "@docuuid", option_opt.docuuid)
                    addParam(cmd, "@option_name", option_opt.option_name)
                    addParam(cmd, "@itemgroupuuid", option_opt.itemgroupuuid)
                    addParam(cmd, "@option_price", option_opt.option_price)
                    addParam(cmd, "@doc_op_uuid", option_opt.doc_op_uuid)
                End If
                cmd.ExecuteNonQuery()
            Next

            cmd.Connection.Close()
        End Sub
        ''' <summary>
        ''' Undoes the stock and serial effects of the previous save of this cash sale. Each live
        ''' inventory transaction pointing at the header is reversed onto its balance row. Serials
        ''' listed in the remarks of live lines are set active again and unlinked. Finally those
        ''' transactions are flagged offline 3, so a later call does not reverse them again. For a
        ''' sale that has just been given a new uuid, no rows match, and only the closing steps run.
        ''' </summary>
        Private Sub releaseItemToBalance(cs As cashsales)
            Dim cmd As SqlClient.SqlCommand = getCmd
            cmd.Connection.Open()
            Dim cmdUpdate As SqlClient.SqlCommand = getCmd
            cmdUpdate.Connection.Open()

            Dim sql As String
            Dim rd As SqlClient.SqlDataReader
            Dim oh_caches() As ixlavel.onHandCacheList = Nothing

            sql = "select balanceuuid, itemqty, itemuuid from inventoryitem_transaction where refuuid = @refuuid and (offline != '3' or offline is null);"
            cmd.CommandText = sql
            addParam(cmd, "@refuuid", cs.csuuid)
            rd = cmd.ExecuteReader
            While rd.Read
                sql = "update inventoryitem_balance set balance = balance + @qty where balanceuuid = @balanceuuid;"
                cmdUpdate.Parameters.Clear()
                cmdUpdate.CommandText = sql
                ' A sale stores itemqty as a negative number, so multiplying by -1 adds stock
                ' back: a transaction of -3 raises the balance by 3. Unlike saveCSDtl, this update
                ' leaves the balance row's offline flag as it was.
                addParam(cmdUpdate, "@qty", rd.Item("itemqty") * -1)
                addParam(cmdUpdate, "@balanceuuid", rd.Item("balanceuuid"))
                cmdUpdate.ExecuteNonQuery()

                ' The cache receives the same positive quantity, passed as text, at the session
                ' location.
                oh_caches = invItem_dll.appendOnHandCache(oh_caches, rd.Item("itemuuid"), (Val(rd.Item("itemqty").ToString) * -1).ToString, WELSALIX3x.locuuid)
            End While
            rd.Close()

            'release the serial
            cmd.Parameters.Clear()
            cmd.CommandText = "Select COALESCE(remark,'') as remark from cashsalesdetail id where id.csuuid = @csuuid and (offline != '3' or offline is null) "
            addParam(cmd, "@csuuid", cs.csuuid)
            rd = cmd.ExecuteReader
            While rd.Read
                ' A remark that carries serials holds the marker **serial** followed by
                ' comma-separated serial uuids. Rows with no remark or no marker take the empty
                ' first branch and are skipped.
                If rd.Item("remark") = "" Or rd.Item("remark").ToString.Contains("**serial**") = False Then
                Else

                    Dim main_ar() As String = rd.Item("remark").Split(New String() {"**serial**"}, StringSplitOptions.None)
                    ' Exactly one marker is required: splitting on it must give two parts, and the
                    ' second part is the uuid list. A remark with the marker twice gives three
                    ' parts and releases nothing.
                    If main_ar.Count = 2 Then
                        Dim serialuuids() As String = main_ar(1).Split(",")
                        For Each serialuuid In serialuuids
                            cmdUpdate.Parameters.Clear()
                            ' Freeing a serial sets it active and clears dtluuid, undoing the link
                            ' that saveSerial writes.
                            cmdUpdate.CommandText = "update inventory_barcode set status = 'active', dtluuid = '', offline = '2' where serialuuid = @serialuuid;"
                            addParam(cmdUpdate, "@serialuuid", serialuuid)
                            cmdUpdate.ExecuteNonQuery()
                        Next
                    End If

                End If

            End While
            rd.Close()


            If cs.csuuid <> "" Then
                ' Flagging the reversed transactions offline 3 makes the select at the top of this
                ' routine skip them on the next save.
                sql = "update inventoryitem_transaction set offline = '3' where refuuid = @refuuid;"
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                addParam(cmd, "@refuuid", cs.csuuid)
                cmd.ExecuteNonQuery()
            End If


            If oh_caches IsNot Nothing Then
                If oh_caches.Length > 0 Then
                    invItem_dll.updateOnHandCache(oh_caches)
                End If
            End If


            cmd.Connection.Close()
            cmdUpdate.Connection.Close()

        End Sub
    End Class

    ''' <summary>
    ''' Holds one line of a cash sale; most fields mirror cashsalesdetail columns. gvCSDtl_To_CSDTL
    ''' builds these from grid rows, and saveCSDtl inserts them.
    ''' </summary>
    Public Class cashsalesdetail

        Public csdtlid As Integer
        Public companyid As Integer
        Public csuuid As String
        Public itemdesc As String
        Public remark As String
        Public orderno As Integer
        Public itemuuid As String
        Public locuuid As String
        Public onhand_quantity As Double
        Public quantity As Double
        Public unituuid As String
        Public price As Double
        Public cost As Double
        Public discount As Double
        Public discount1 As Double
        Public discount2 As Double
        Public discounttype As String
        Public up_net As Double
        Public glacc As String
        Public balancename As String
        Public balanceuuid As String
        Public priceuuid As String
        Public headerid As Integer
        Public serial_id As Integer
        Public datecreation As Date
        Public insertby As Integer
        Public status As String
        Public dono As String
        Public douuid As String
        Public csdetail_parentid As Integer
        Public csdtluuid As String
        Public recurref As String
        Public itemcost As Double
        Public tax_code As String
        Public tax_amount As String
        Public tax_value As Double
        Public tax_adjust As Double
        Public tax_type As String
        Public tax_gluuid As String
        Public offline As Integer
        Public subtotal As Double
        Public total As Double
        Public nextrecurrdate As Date

        ''' <summary>
        ''' serial_ctrl is not written to the line table. saveCSDtl reads it to decide whether the
        ''' line draws from item balances: it does for any value other than 1.
        ''' </summary>
        Public serial_ctrl As Integer

        ''' <summary>
        ''' itemcode is filled from the grid but is not among the columns saveCSDtl inserts.
        ''' </summary>
        Public itemcode As String

        Public Sub New()

        End Sub
    End Class

    ''' <summary>
    ''' selectedRV names a cash sale whose header fields and lines newCashSales copies into the
    ''' form.
    ''' </summary>
    Public selectedRV As String = ""
    ''' <summary>
    ''' selectedCSuuid is the cash sale being edited. When it is empty, Load prepares a blank
    ''' document and Save refuses to run; Print filters its report by it.
    ''' </summary>
    Public selectedCSuuid As String

    ''' <summary>
    ''' Invoice helper used in calcCSDtl to look up the selected currency's rate.
    ''' </summary>
    Dim sub_invoice_cls As clsInvoice = New clsInvoice

    ''' <summary>
    ''' Binds every parameter as a string: Nothing becomes an empty string, and other values use
    ''' ToString. Numbers are therefore formatted under the current culture and reach the server as
    ''' text. AddWithValue infers the parameter type from that String value.
    ''' </summary>
    Private Shared Sub addParam(cmd As SqlClient.SqlCommand, name As String, value As Object)
        If value Is Nothing Then value = ""
        cmd.Parameters.AddWithValue(name, value.ToString)
    End Sub

    ''' <summary>
    ''' Loads an existing cash sale into the form. It reads the header through getRV, then sets up
    ''' the item lookup sources, currency and accounts, then binds the lines to gcRVDtl. Last, it
    ''' recalculates every line so the totals boxes match the stored rows.
    ''' </summary>
    Sub openCashSales(csuuid As String)
        Dim accnt As clsAccounting
        Dim cont As clsContact3x
        Dim cs As cashsales = New cashsales
        cs = getRV(csuuid)

        Dim currUUID As String
        Dim csDS As DataSet
        Dim csdtl As DataTable
        Dim dRows() As DataRow
        Dim genDB As New genDS(DB)
        Dim glaccuuid As String
        Dim welsalixInvoice As clsInvoice
        Dim strSQL As String

        Dim rptDB As New clsReportDB

        strSQL = rptDB.getDataTableSQL("Item Price List", "", "")

        genDB.loadTableSQL(sysDS, genDS.databaseType.welsalix, strSQL, "Item Price List", False)
        sysDS.Tables("Item Price List").DefaultView.Sort = "itemcode ASC"

        With lookupItem

            .Properties.DataSource = Nothing

            .Properties.DataSource = sysDS.Tables("Item Price List")


            .Properties.DisplayMember = "itemcode"
            ' The value member is priceuuid rather than itemuuid, so one item can appear once per
            ' price entry. btnInsert_Click reads itemuuid from the selected row instead.
            .Properties.ValueMember = "priceuuid"

            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
            .Properties.PopupFormMinSize = New Size(700, 0)
        End With

        With GridLookUpEdit1View
            .RefreshData()


            .OptionsView.ShowAutoFilterRow = True
            .OptionsView.RowAutoHeight = True

            Dim column As DevExpress.XtraGrid.Columns.GridColumn

            ' All popup columns are hidden first and only the listed ones are shown, so any other
            ' column the price list returns stays hidden.
            For Each column In .Columns
                column.Visible = False
                Select Case column.FieldName
                    Case "itemcode"
                        column.Width = 300
                        column.Visible = True
                        column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                    Case "GLacc"
                        column.Visible = True
                    Case "price"
                        column.Visible = True
                    Case "category_desc"
                        column.Visible = True
                        column.Caption = "Mem. Category"
                    Case "qty"
                        column.Visible = True
                    Case "qtyto"
                        column.Visible = True
                    Case "effective_fr"
                        column.Visible = True
                    Case "effective_to"
                        column.Visible = True
                End Select
            Next


        End With

        ' Option and serial lists are cached in sysDS because showOption and showSerial filter
        ' them by itemuuid when a line is inserted.
        strSQL = rptDB.getDataTableSQL("Item Option List", "", "")
        genDB.loadTableSQL(sysDS, genDS.databaseType.welsalix, strSQL, "ItemOptionList", False)

        strSQL = rptDB.getDataTableSQL("Item Serial List", "", "")
        genDB.loadTableSQL(sysDS, genDS.databaseType.welsalix, strSQL, "ItemSerialList", False)

        welsalixInvoice = New clsInvoice
        welsalixInvoice.populateCurrency(Me.cboCurrency)

        Me.txtVoucherNo.Text = cs.csno
        Me.lblNextNo.Text = ""
        Me.dtpDate.Value = cs.csdate

        ' The stored currency_id is mapped to the combo's uuid value, and a Nothing result is
        ' replaced by an empty string before it is assigned.
        currUUID = welsalixInvoice.getCurrencyUUID(CStr(cs.currency_id))
        If currUUID = Nothing Then
            currUUID = ""
        End If
        Me.cboCurrency.SelectedValue = currUUID

        cont = New clsContact3x
        glaccuuid = cont.selectGLaccuuidViaCustomeruuid(cs.customeruuid)

        ' loadLE sets leReceiveFrom to the CS_GL_ACC default. It must therefore run before the
        ' customer's account is assigned below, or the default would replace that account.
        loadLE()

        Me.leReceiveFrom.EditValue = glaccuuid
        Me.txtAttn.Text = cs.attn

        accnt = New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser,
                                 WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

        Me.leReceiveInto.EditValue = cs.bankacc
        Me.txtChequeNo.Text = cs.chequeno
        Me.txtBankCharge.Text = cs.bank_charge

        loadRVEdit(cs.csuuid)

        ' The grid's data source is the dataset bound by loadRVEdit. Every line is recalculated,
        ' so subtotal, tax and the nett boxes follow calcCSDtl's formulas.
        csDS = gcRVDtl.DataSource
        csdtl = csDS.Tables("cashsalesdetail")
        dRows = csdtl.Select()

        For Each dRow In dRows
            calcCSDtl(dRow)
        Next
    End Sub


    ''' <summary>
    ''' Binds both account lookups to one shared account table and gives each its configured
    ''' default: leReceiveFrom gets CS_GL_ACC and leReceiveInto gets POS_CR_GLUUID. Both store
    ''' glaccuuid and display GLacc. In GridView1 and GridView2, only the GLacc, accdesc and
    ''' acctypename columns are made visible, with GLacc sorted ascending.
    ''' </summary>
    Private Sub loadLE()
        Dim cs_pre As String = WELSALIX3x.getConfigPara("CS_PRE") 'retrieve the specific config into the config table to the visual
        Dim cs_suf As String = WELSALIX3x.getConfigPara("CS_SUF") 'retrieve the specific config into the config table to the visual
        Dim cs_tnc As String = WELSALIX3x.getConfigPara("CS_T&C") 'retrieve the specific config into the config table to the visual

        Dim CSglaccuuid As String = WELSALIX3x.getConfigPara("CS_GL_ACC")

        Dim POSBankGLuuid As String = WELSALIX3x.getConfigPara("POS_CR_GLUUID")


        Dim tbl_GLaccount As DataTable

        Dim rptDB As New clsReportDB

        tbl_GLaccount = rptDB.getReportDataSource("Account Code Simple", "", "")


        With leReceiveFrom
            .Properties.DataSource = Nothing
            .Properties.DataSource = tbl_GLaccount

            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True

            .EditValue = CSglaccuuid
        End With


        With GridView1
            .RefreshData()

            .OptionsView.ShowAutoFilterRow = True
            .OptionsView.RowAutoHeight = True

            Dim column As DevExpress.XtraGrid.Columns.GridColumn

            For Each column In .Columns
                column.Visible = False
                Select Case column.FieldName
                    Case "GLacc"
                        column.Visible = True
                        column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                    Case "accdesc"
                        column.Caption = "Account"
                        column.Visible = True
                    Case "acctypename"
                        column.Caption = "Type"
                        column.Visible = True
                End Select

            Next


        End With

        With leReceiveInto


            .Properties.DataSource = Nothing
            .Properties.DataSource = tbl_GLaccount

            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True

            .EditValue = POSBankGLuuid
        End With

        With GridView2
            .RefreshData()

            .OptionsView.ShowAutoFilterRow = True
            .OptionsView.RowAutoHeight = True

            Dim column As DevExpress.XtraGrid.Columns.GridColumn

            For Each column In .Columns
                column.Visible = False
                Select Case column.FieldName
                    Case "GLacc"
                        column.Visible = True
                        column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                    Case "accdesc"
                        column.Caption = "Account"
                        column.Visible = True
                    Case "acctypename"
                        column.Caption = "Type"
                        column.Visible = True
                End Select

            Next


        End With
    End Sub

    ''' <summary>
    ''' Stores the window state and size under the form name in frm_setting, updating the existing
    ''' row or inserting one on first close, for frmCashBook_Load to restore.
    ''' </summary>
    Private Sub frmCashBook_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim cmd As SqlClient.SqlCommand
        Dim rd As SqlClient.SqlDataReader

        cmd = DB.getlzcmd()
        cmd.Connection.Open()

        Dim frmname = "frmCashBook"
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frmname & "'"
        rd = cmd.ExecuteReader

        If rd.Read Then
            Dim window_state As Integer = rd.Item("windows_state")
            ' The reader is closed before the next statement because the same command and
            ' connection are reused, and an open reader blocks other commands on that connection.
            rd.Close()
            cmd.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frmname & "'"
            cmd.ExecuteNonQuery()
        Else
            rd.Close()
            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height) values ('" & frmname & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "')"
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Restores the saved window state and size when a frm_setting row exists. It then prepares a
    ''' blank document only when no cash sale is selected; with selectedCSuuid set, nothing further
    ''' is loaded here.
    ''' </summary>
    Private Sub frmCashBook_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim cmd As SqlClient.SqlCommand
        Dim rd As SqlClient.SqlDataReader

        cmd = DB.getlzcmd()
        cmd.Connection.Open()

        Dim frmname = "frmCashBook"


        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frmname & "'"
        rd = cmd.ExecuteReader

        If rd.Read Then
            Dim window_state As Integer = rd.Item("windows_state")
            Me.WindowState = window_state
            Me.Width = rd.Item("frm_width")
            Me.Height = rd.Item("frm_height")

        End If
        rd.Close()
        cmd.Connection.Close()

        If selectedCSuuid = "" Then
            newCashSales()
        End If

    End Sub

    ''' <summary>
    ''' Prepares the form for a new document. It puts the &lt;&lt;New&gt;&gt; placeholder in the
    ''' number box, shows the next number without using it, reloads the lookup sources and binds the
    ''' grid. If selectedRV is set, that sale's header fields and lines are copied in. Otherwise,
    ''' the grid is bound under a freshly generated uuid.
    ''' </summary>
    Function newCashSales()

        Dim cs As cashsales = New cashsales
        Me.txtVoucherNo.Text = "<<New>>"

        ' getnewCSNo(False) only reads the counter, so opening and closing a blank form does not
        ' use up a number.
        Me.lblNextNo.Text = "Next No: " & cs.getnewCSNo(False)

        Dim strSQL As String

        Dim rptDB As New clsReportDB

        strSQL = rptDB.getDataTableSQL("Item Price List", "", "")

        Dim genDB As New genDS(DB)
        genDB.loadTableSQL(sysDS, genDS.databaseType.welsalix, strSQL, "Item Price List")
        sysDS.Tables("Item Price List").DefaultView.Sort = "itemcode ASC"

        With lookupItem

            .Properties.DataSource = Nothing

            .Properties.DataSource = sysDS.Tables("Item Price List")


            .Properties.DisplayMember = "itemcode"
            .Properties.ValueMember = "priceuuid"

            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
            .Properties.PopupFormMinSize = New Size(700, 0)
        End With

        With GridLookUpEdit1View
            .RefreshData()


            .OptionsView.ShowAutoFilterRow = True
            .OptionsView.RowAutoHeight = True

            Dim column As DevExpress.XtraGrid.Columns.GridColumn

            For Each column In .Columns
                column.Visible = False
                Select Case column.FieldName
                    Case "itemcode"
                        column.Width = 300
                        column.Visible = True
                        column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                    Case "GLacc"
                        column.Visible = True
                    Case "price"
                        column.Visible = True
                    Case "category_desc"
                        column.Visible = True
                        column.Caption = "Mem. Category"
                    Case "qty"
                        column.Visible = True
                    Case "qtyto"
                        column.Visible = True
                    Case "effective_fr"
                        column.Visible = True
                    Case "effective_to"
                        column.Visible = True
                End Select
            Next


        End With

        strSQL = rptDB.getDataTableSQL("Item Option List", "", "")
        genDB.loadTableSQL(sysDS, genDS.databaseType.welsalix, strSQL, "ItemOptionList")

        strSQL = rptDB.getDataTableSQL("Item Serial List", "", "")
        genDB.loadTableSQL(sysDS, genDS.databaseType.welsalix, strSQL, "ItemSerialList")


        Me.TopMost = WELSALIXAdmin3x.varTopMost
        loadLE()

        Dim accnt As clsAccounting = New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser,
                                 WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)

        If selectedRV <> "" Then


            ' Only form fields are filled from the copied sale. Saving afterwards with SaveAsNew
            ' inserts a separate document with its own uuid and number.
            cs = getRV(selectedRV)    'temp variable for new path
            Me.txtVoucherNo.Text = cs.csno
            Me.txtChequeNo.Text = cs.chequeno
            Me.txtBankCharge.Text = cs.bank_charge
            Me.dtpDate.Value = cs.csdate


            Dim toText As String

            ' Receive-into shows the account getGLAccuuid returns for the stored bank account, and
            ' receive-from shows the account found for the stored customer.
            toText = accnt.getGLAccuuid(cs.bankacc)

            Dim glacc As String
            glacc = accnt.getglaccuuid_via_customeruuid(cs.customeruuid)

            Me.leReceiveFrom.EditValue = glacc

            Me.leReceiveInto.EditValue = toText

            loadRVEdit(selectedRV)



        Else

            ' A new uuid matches no stored line, so loadRVEdit binds the dataset with no lines,
            ' ready for lines to be added.
            Dim csUUID As String = System.Guid.NewGuid.ToString()

            loadRVEdit(csUUID)


        End If


        Dim welsalixInvoice As clsInvoice
        welsalixInvoice = New clsInvoice

        welsalixInvoice.populateCurrency(Me.cboCurrency)


        layoutGC()


    End Function

    ''' <summary>
    ''' Reads one header row by uuid into a new cashsales. With no matching row, the object comes
    ''' back with default field values, including a csuuid of Nothing. Each copied column must be
    ''' non-NULL, because a DBNull cannot be converted to these String, Date and numeric fields.
    ''' datedelete and dateupdate are not copied.
    ''' </summary>
    Function getRV(csuuid As String) As cashsales

        Dim cs As cashsales = New cashsales

        Dim sql As String = "select cs.* from cashsales cs where csuuid = @csuuid;"
        Dim dt As DataTable = New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        addParam(adp.SelectCommand, "@csuuid", csuuid)
        adp.Fill(dt)


        If dt.Rows.Count > 0 Then
            cs.csuuid = dt(0)("csuuid")
            cs.companyid = dt(0)("companyid")
            cs.customeruuid = dt(0)("customeruuid")
            cs.branchuuid = dt(0)("branchuuid")
            cs.bankacc = dt(0)("bankacc")
            cs.csdate = dt(0)("csdate")
            cs.csno = dt(0)("csno")
            cs.attn = dt(0)("attn")
            cs.country = dt(0)("country")
            cs.state = dt(0)("state")
            cs.city = dt(0)("city")
            cs.postcode = dt(0)("postcode")
            cs.addr1 = dt(0)("addr1")
            cs.addr2 = dt(0)("addr2")
            cs.addr3 = dt(0)("addr3")
            cs.addr4 = dt(0)("addr4")
            cs.tel = dt(0)("tel")
            cs.fax = dt(0)("fax")
            cs.pono = dt(0)("pono")
            cs.salesperson = dt(0)("salesperson")
            cs.currency_id = dt(0)("currency_id")
            cs.currency_rate = dt(0)("currency_rate")
            cs.payment_type = dt(0)("payment_type")

            cs.chequeno = dt(0)("chequeno")
            cs.card_type = dt(0)("card_type")
            cs.bank_name = dt(0)("bank_name")
            cs.bank_charge = dt(0)("bank_charge")
            cs.bank_charge_acc = dt(0)("bank_charge_acc")
            cs.status = dt(0)("status")
            cs.termcon = dt(0)("termcon")
            cs.surcharge = dt(0)("surcharge")
            cs.surcharge_percent = dt(0)("surcharge_percent")
            cs.surcharge_tax_rate = dt(0)("surcharge_tax_rate")
            cs.tax = dt(0)("tax")
            cs.totalamount = dt(0)("totalamount")
            cs.totalpayamount = dt(0)("totalpayamount")
            cs.unappliedamount = dt(0)("unappliedamount")
            cs.refundamount = dt(0)("refundamount")
            cs.remark = dt(0)("remark")
            cs.rounding_enable = dt(0)("rounding_enable")
            cs.rounding_value = dt(0)("rounding_value")
            cs.discount_by = dt(0)("discount_by")
            cs.cs_lock = dt(0)("cs_lock")


            cs.datecreation = dt(0)("datecreation")
            cs.insertby = dt(0)("insertby")
            cs.updateby = dt(0)("updateby")

        End If
        Return cs

    End Function

    ''' <summary>
    ''' Sets up the line grid inside a suspended layout. Every column is hidden, then the listed
    ''' ones get captions and positions from item through total. Quantity, subtotal, tax_value and
    ''' total get footer sums shown with two decimals. The routine then attaches combo editors for
    ''' discount type and tax type and a lookup editor for tax code.
    ''' </summary>
    Sub layoutGC()
        With Me.gcRVDtl
            .SuspendLayout()

            Dim i As Integer
            With gvRVDtl

                Dim column As DevExpress.XtraGrid.Columns.GridColumn

                For Each column In .Columns
                    column.Visible = False
                    Select Case column.FieldName
                        Case "unitname"
                            i = 1
                        Case "itemcode"
                            column.Caption = "Item"
                            column.Visible = True
                            column.VisibleIndex = 0
                        Case "glacc"
                            column.Caption = "Sales GL"
                            column.Visible = True
                            column.VisibleIndex = 1
                        Case "itemdesc"
                            column.Caption = "Description"
                            column.Visible = True
                            column.VisibleIndex = 2
                        Case "quantity"
                            column.Caption = "Qty"
                            column.Visible = True
                            column.VisibleIndex = 3
                            column.Summary.Clear()
                            column.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "quantity", "{0:n2}")
                        Case "unitname"
                            column.Caption = "Unitname"
                            column.Visible = True
                            column.VisibleIndex = 4

                        Case "price"
                            column.Caption = "Price"
                            column.Visible = True
                            column.VisibleIndex = 5

                        Case "subtotal"
                            column.Caption = "sub Total"
                            column.Visible = True
                            column.VisibleIndex = 6
                            column.Summary.Clear()
                            column.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "subtotal", "{0:n2}")
                        Case "discount"
                            column.Caption = "Discount"
                            column.Visible = True
                            column.VisibleIndex = 7
                        Case "discounttype"
                            column.Caption = "Disc Type"
                            column.Visible = True
                            column.VisibleIndex = 8

                        Case "up_net"
                            column.Caption = "Unit Price Nett"
                            column.VisibleIndex = 9
                        Case "tax_amount"
                            column.Caption = "Tax"
                            column.VisibleIndex = 10
                        Case "tax_type"
                            column.Caption = "Tax Type"
                            column.VisibleIndex = 11
                        Case "tax_value"
                            column.Caption = "Taxed"
                            column.Visible = True
                            column.VisibleIndex = 12
                            column.Summary.Clear()
                            column.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "tax_value", "{0:n2}")
                        Case "remark"
                            column.Caption = "Remark"
                            column.Visible = True
                            column.VisibleIndex = 13
                        Case "tax_code"
                            column.Caption = "Tax Code"
                            column.Visible = True
                            column.VisibleIndex = 14
                        Case "total"
                            column.Caption = "Total"
                            column.Visible = True
                            column.VisibleIndex = 15
                            column.Summary.Clear()
                            column.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "total", "{0:n2}")

                    End Select
                Next
            End With

            ' The discount combo offers Amount and Percentage. calcCSDtl treats Percentage as a
            ' percentage and any other text as a fixed amount.
            Dim riCombo As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
            riCombo.Items.Add("Amount")
            riCombo.Items.Add("Percentage")

            riCombo.Name = "discounttype"
            riCombo.NullText = ""
            Me.gvRVDtl.Columns("discounttype").ColumnEdit = riCombo

            ' For tax type, calcCSDtl also recognises Inclusive Percentage, which this combo does
            ' not offer but which can still arrive from the item's tax_type.
            Dim tacCombo As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
            tacCombo.Items.Add("Amount")
            tacCombo.Items.Add("Percentage")

            tacCombo.Name = "discounttype"
            tacCombo.NullText = ""
            Me.gvRVDtl.Columns("tax_type").ColumnEdit = tacCombo


            Dim rptDB As New clsReportDB
            Dim genDB As New genDS(DB)

            Dim strSQL As String
            strSQL = rptDB.getDataTableSQL("Tax Code List", "", "")
            ' Tax codes are reloaded into sysDS each time the layout is applied. The lookup stores
            ' taxcodeuuid in tax_code and shows only the taxcode column.
            genDB.loadTableSQL(sysDS, genDS.databaseType.welsalix, strSQL, "TaxCodeList")

            Dim tcLookup As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit

            With tcLookup
                .DataSource = sysDS.Tables("TaxCodeList")

                .DisplayMember = "taxcode"
                .ValueMember = "taxcodeuuid"

                .Name = "taxcode"

                .PopulateColumns()

                Dim col As DevExpress.XtraEditors.Controls.LookUpColumnInfo
                For Each col In .Columns
                    col.Visible = False
                    Select Case col.FieldName
                        Case "taxcode"
                            col.Visible = True
                    End Select
                Next

                .NullText = ""
            End With
            Me.gvRVDtl.Columns("tax_code").ColumnEdit = tcLookup

            .ResumeLayout()

        End With
    End Sub

    ''' <summary>
    ''' Binds the grid to the report dataset for one cash sale, with the uuid placed in the filter
    ''' text and any single quotes doubled. The dataset's serial and option tables are the ones
    ''' showSerial, showOption and the save handlers read.
    ''' </summary>
    Sub loadRVEdit(csuuid As String)

        Dim subDS As DataSet

        Dim rptDB As New clsReportDB

        subDS = rptDB.getReportDataSource("Cash Sales Detail List", " and cs.csuuid = '" & Replace(csuuid, "'", "''") & "' ")

        Me.gcRVDtl.DataSource = subDS
        Me.gcRVDtl.DataMember = "cashsalesdetail"

        layoutGC()

    End Sub

    ''' <summary>
    ''' Adds the item chosen in lookupItem as a new line. The selected row becomes an item and then
    ''' a grid row, and the option and serial dialogs may change its price and quantity. The line is
    ''' recalculated afterwards because itemToCashSalesDtl calculated it before those changes.
    ''' </summary>
    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click

        Dim uuid As String
        Dim dr As DataRowView
        Dim item As clsInventory3x.item
        Dim csDS As DataSet
        Dim csdtl As DataTable


        ' The editor's value is the priceuuid, so itemUUID is replaced by the row's own itemuuid
        ' on the next step.
        Dim itemUUID As String = lookupItem.EditValue
        dr = lookupItem.GetSelectedDataRow

        itemUUID = dr("itemuuid")

        item = populateItem(dr)

        Dim dRows() As DataRow
        uuid = itemToCashSalesDtl(item)

        Call showOption(item, uuid)

        Call showSerial(item, uuid)

        csDS = gcRVDtl.DataSource
        csdtl = csDS.Tables("cashsalesdetail")

        ' The new line is found again by its uuid; as a fresh GUID, it matches only that row.
        dRows = csdtl.Select("csdtluuid = '" & uuid & "'")

        For Each dRow In dRows
            calcCSDtl(dRow)
        Next
    End Sub

    ''' <summary>
    ''' Recalculates the grid's focused row; the cell-change handler uses this overload.
    ''' </summary>
    Private Sub calcCSDtl() ' for gcEntryDtl - no need for dr, current row
        Dim dr As DataRow
        dr = gvRVDtl.GetDataRow(gvRVDtl.FocusedRowHandle)

        calcCSDtl(dr)

        Dim tax_each As Double = 0

        Dim tax_total As Double = 0

    End Sub

    ''' <summary>
    ''' Derives up_net, subtotal, tax_value and total for one line, then refreshes the form totals.
    ''' Example: price 10 times quantity 3 gives 30. A Percentage discount of 10 leaves 27, while an
    ''' amount discount of 5 would leave 25. up_net becomes 27 / 3 = 9, and subtotal is overwritten
    ''' with 27.
    ''' </summary>
    Private Sub calcCSDtl(ByVal dr As DataRow) 'use by code

        If dr Is Nothing Then Exit Sub

        'calculation for table structure
        'subtotal;  'price * qty
        'discount;  'fixed amount of discount for eachg line
        'tax_amount;  'the selected taxation value equal to the total tax 
        'tax_value;   'percentage charge on subtotal - discount
        'total;                 'subtotal - discount + tax_value


        Dim subtotal As Double = dr("price") * dr("quantity")
        Dim discAmt As Double

        Dim afterDisc As Double = 0
        Dim total As Double = 0
        Dim tax_amount As Double

        '2. discount;     'fixed amount of discount for eachg line

        discAmt = dr("discount")

        If dr("discounttype").ToString = "Percentage" Then
            afterDisc = subtotal * (1 - discAmt / 100)
        Else
            afterDisc = subtotal - discAmt
        End If

        ' quantity is the divisor here, so it must be non-zero for up_net to hold a usable number.
        dr("up_net") = afterDisc / dr("quantity")
        dr("subtotal") = afterDisc  'unit price * qty - discount

        subtotal = afterDisc        'aftedDisc is subtotal for calculation
        total = 0

        tax_amount = dr("tax_amount")

        ' Continuing with 27: Percentage tax of 6 gives tax_value 1.62 and total 28.62. Inclusive
        ' Percentage 6 gives tax_value 27 / 1.06 = 25.47 and keeps total at 27. Amount 2 gives
        ' tax_value 2 and total 29. Any other tax_type leaves tax_value and total as they were.
        If dr("tax_type").ToString = "Percentage" Then
            dr("tax_value") = subtotal * tax_amount / 100 'tax on applied after discount
            total = subtotal + dr("tax_value")
            dr("total") = total
        ElseIf dr("tax_type").ToString = "Inclusive Percentage" Then
            dr("tax_value") = subtotal / (1 + tax_amount / 100)                 'already included the tax value, but break it into the tax and original total
            total = subtotal
            dr("total") = total
        ElseIf dr("tax_type").ToString = "Amount" Then
            dr("tax_value") = tax_amount                      'auto input by user amount for the 
            total = subtotal + tax_amount
            dr("total") = total
        End If

        ' The grand total is summed again from the rows rather than adjusted, so an edit to any
        ' line shows up. The nett box gets that sum with two decimals. The local box multiplies it
        ' by the selected currency's rate: 28.62 at rate 4 gives 114.48.
        txttotal.Text = getGrandTotalBeforeExtraDiscount()

        Me.txtInvoiceNett.Text = Val(txttotal.Text).ToString("0.00")  ' subTotal = gcDiscount - tax_included

        Dim tempRate As Double = sub_invoice_cls.getCurrencyRate(Me.cboCurrency.SelectedValue)

        txtInvoiceNettLocal.Text = Val(Me.txtInvoiceNett.Text) * tempRate

    End Sub

    ''' <summary>
    ''' Turns one price-list row into an item object for itemToCashSalesDtl and for the option and
    ''' serial handling. Most fields are copied directly or through Val, which turns blanks into 0.
    ''' A few values are looked up fresh instead: average cost, on-hand quantity, the image path,
    ''' the barcode image and the item set.
    ''' </summary>
    Private Function populateItem(ByVal dr As DataRowView) As clsInventory3x.item
        Dim item As clsInventory3x.item
        item = New clsInventory3x.item

        item.name = dr("itemcode").ToString
        item.nickname = dr("nickname").ToString
        item.desc = dr("itemdesc").ToString
        item.categoryuuid = dr("categoryuuid").ToString
        item.itemuuid = dr("itemuuid").ToString
        item.price = dr("price").ToString
        item.price_type = dr("price_type").ToString
        item.price_type_amount = Val(dr("price_type_amount").ToString)
        ' A Percentage of Total price is a share of the lines already in the grid: with a grand
        ' total of 200 and price_type_amount 10, the price becomes 20.
        If item.price_type = "Percentage of Total" Then
            Dim total As Double
            total = getGrandTotalBeforeExtraDiscount()
            item.price = total * item.price_type_amount / 100
        End If
        item.priceuuid = dr("priceuuid").ToString
        item.costtype = dr("costtype").ToString
        item.price_changable = Val(dr("pricechangeable").ToString)

        item.price_title = dr("price_title").ToString

        ' Average Cost items take the current average cost at the session location instead of the
        ' row's cost.
        If item.costtype = "Average Cost" Then
            item.cost = inventory3x_cls.getAverageCost(item.itemuuid, WELSALIX3x.locuuid)
        Else
            item.cost = dr("cost").ToString
        End If

        item.payment_type = Val(dr("payment_type_id").ToString)
        item.recurr_ini_act = dr("initiate_actuuid").ToString
        item.recurr_expiry_act = dr("expired_actuuid").ToString
        item.recurr_memcat_uuid = dr("membercat_uuid").ToString
        item.allCategories = Val(dr("allcategory").ToString)
        item.allBranches = Val(dr("allbranch").ToString)
        item.salesAgentComm = Val(dr("sales_agent_comm_entitle").ToString)
        item.max_commission = Val(dr("max_commission").ToString)


        item.reorder = Val(dr("reorder_level").ToString)
        item.max_level = Val(dr("max_level").ToString)
        item.min_price = Val(dr("min_price").ToString)

        item.physicalCheck = Val(dr("physicalcheck").ToString)  ' is the inventory track by stock quantity

        item.onhand = 0
        ' On-hand quantity is fetched only when physicalcheck is 1; otherwise it stays 0.
        If item.physicalCheck = 1 Then      ' only check the item on hand quantity for those item which have account balancing with physical inventory tracking.
            item.onhand = inventory3x_cls.getOnHand(item.itemuuid)
        End If

        item.mfgcode = dr("mfgcode").ToString

        item.serialctrl = Val(dr("serial_ctrl").ToString)
        item.serialctrlOnline = Val(dr("serial_ctrl_online").ToString)
        item.MfgExpiryCtrl = Val(dr("mfg_expiry_ctrl").ToString)

        item.must_change_price = Val(dr("must_change_price").ToString)
        item.must_change_qty = Val(dr("must_change_qty").ToString)
        item.unituuid = dr("usageunituuid").ToString
        item.unitName = dr("unitname").ToString
        item.display = Val(dr("display").ToString)

        item.batch = dr("batch").ToString

        item.tax_code = dr("tax_code").ToString

        item.imgLoc = ""

        If Not IsDBNull(dr("inv_imagepath")) Then
            item.imgLoc = dr("inv_imagepath").ToString
        End If

        item.pos_sequence = Val(dr("pos_sequence").ToString)
        item.remark = dr("typenote").ToString
        item.itemtype = dr("typename").ToString
        item.itemtypeuuid = dr("typeuuid").ToString
        item.consignment = Val(dr("consignment").ToString)      'enable consignment
        item.reloadCredit = Val(dr("standard_price").ToString & "")  'reload credit
        item.redeemable = Val(dr("redeemable").ToString & "")
        item.affiliate_model = dr("affiliate_model").ToString
        item.propertiesid = dr("propertiesid").ToString

        item.tax_type = dr("tax_type").ToString
        item.tax_enabled = Val(dr("tax_enabled").ToString & "")
        item.tax_amount = Val(dr("tax_amount").ToString)

        item.barcodeSetName = dr("barcode_set_name").ToString
        item.barcodeSet = dr("barcodeuuid").ToString
        item.salesgl = dr("salesgl").ToString
        item.GLacc = dr("GLacc").ToString
        item.purchasegl = dr("purchasegl").ToString
        item.cogsgl = dr("cogsgl").ToString
        item.status = dr("status").ToString
        item.tax_gluuid = dr("tax_gluuid").ToString
        item.itemBtnColour = dr("item_btn_colour").ToString
        item.CustomExpiryCtrl = dr("custom_expiry_ctrl").ToString
        item.customerCheck = Val(dr("customer_check").ToString)
        item.qty_by_time = Val(dr("qty_by_time").ToString)
        item.add_to_locker = Val(dr("add_to_locker").ToString)
        item.auto_pettycash_out = Val(dr("auto_pettycash_out").ToString)
        item.disc_qty_limit = Val(dr("disc_qty_limit2").ToString)
        item.qty_limit = Val(dr("qty_limit2").ToString)
        item.non_profit = Val(dr("non_profit").ToString)
        item.auto_hide = Val(dr("auto_hide").ToString)
        item.options_limit = Val(dr("options_limit").ToString)
        item.must_service_by = Val(dr("must_service_by").ToString)
        item.tourism_tax_enabled = Val(dr("tourism_tax_enabled").ToString)
        item.tourism_tax_type = dr("tourism_tax_type").ToString
        item.tourism_tax_amount = Val(dr("tourism_tax_amount").ToString)
        item.tourism_tax_gluuid = dr("tourism_tax_gluuid").ToString
        item.add_to_locker_days = Val(dr("add_to_locker_days").ToString)
        item.price_type = dr("price_type").ToString
        item.price_type_amount = Val(dr("price_type_amount").ToString)
        If item.status = "" Then
            item.status = "Active"
        End If

        ' A non-empty image path that does not contain \img\ is fetched through
        ' WELSALIX3x.download_file. The returned path is stored with updateImagePath and used for
        ' the item.
        If item.imgLoc.Contains("\img\") = False And item.imgLoc <> "" Then
            Dim imgLoc As String
            imgLoc = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_inv_file.php?itemuuid=" & item.itemuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, item.itemuuid, generalImgPath)
            WELSALIX3x.updateImagePath(imgLoc, item.itemuuid)
            item.imgLoc = imgLoc
        End If

        item.curr_code = dr("curr_code").ToString
        If dr("average_cost").ToString = "" Then
            item.average_cost = 0
        Else
            item.average_cost = dr("average_cost")
        End If
        item.selling_unit = dr("selling_unit").ToString

        ' Fields assigned without ToString or Val, such as qty, qtyto and the effective dates,
        ' need non-NULL values in the row. time_from and time_to fall back to reminder_not_remind
        ' when they are NULL.
        item.qty = dr("qty")
        item.qtyto = dr("qtyto")
        If dr("unit_price").ToString = "" Then
            item.unit_price = 0
        Else
            item.unit_price = dr("unit_price")
        End If

        Dim reminder_not_remind As Date = New DateTime(2020, 1, 1)
        Dim reminder_default_val As Date = New DateTime(2999, 1, 1)

        item.up_net = Val(dr("up_net").ToString)
        item.currency = dr("currency").ToString
        item.membership_category_uuid = dr("membership_category_uuid").ToString
        item.allbranch = dr("allbranch")
        item.allcategory = dr("allcategory")
        item.pricechangeable = dr("pricechangeable")
        item.effective_fr = (dr("effective_fr"))
        item.effective_to = (dr("effective_to"))
        item.sales_agent_comm_entitle = dr("sales_agent_comm_entitle")

        item.category_desc = dr("category_desc").ToString
        item.min_qty = (dr("min_qty"))

        item.qty_change = dr("qty_change")

        item.time_from = IIf(IsDBNull(dr("time_from")), reminder_not_remind, dr("time_from"))
        item.time_to = IIf(IsDBNull(dr("time_to")), reminder_not_remind, dr("time_to"))

        item.promo_time_type = dr("promo_time_type")
        item.membership_fixprice = dr("membership_fixprice")
        item.membership_fixprice_enable = dr("membership_fixprice_enable")
        item.effective_weekdays = dr("effective_weekdays")
        item.payment_type_id = dr("payment_type_id")
        item.initiate_actuuid = dr("initiate_actuuid").ToString
        item.expired_actuuid = dr("expired_actuuid").ToString
        item.recurday = dr("recurday")
        item.recurmonth = dr("recurmonth")
        item.locname = dr("locname").ToString
        item.pricecode = dr("pricecode").ToString
        item.barcode_set_name = dr("barcode_set_name").ToString
        item.barcodeuuid = dr("barcodeuuid").ToString
        item.barcodeImage = Nothing

        ' A barcode image is rendered only when mfgcode is set. If rendering throws, the user is
        ' told and barcodeImage stays Nothing.
        If item.mfgcode <> "" Then
            Try
                item.barcodeImage = inventory3x_cls.returnBarcodeFormatImage(item.mfgcode, 70, 0)
            Catch ex As Exception
                MsgBox("Invalid characters detected for selected barcode format")
            End Try

        End If

        Dim temp_cmd As SqlClient.SqlCommand
        Dim temp_rd As SqlClient.SqlDataReader

        temp_cmd = getCmd()
        temp_cmd.Connection.Open()

        ' If the item has several item_set rows, each row read overwrites the fields, so the last
        ' row returned wins.
        temp_cmd.CommandText = "Select s.itemsetuuid, s.setname, s.priceuuid,s.status, coalesce(s.item_set_sequence, 0) as item_set_sequence, s.item_set_colour From  item_set s where s.itemuuid = @itemuuid"
        addParam(temp_cmd, "@itemuuid", item.itemuuid)
        temp_rd = temp_cmd.ExecuteReader

        While temp_rd.Read
            item.itemsetuuid = temp_rd.Item("itemsetuuid")
            item.setname = temp_rd.Item("setname")
            item.item_set_colour = temp_rd.Item("item_set_colour")
            item.item_set_sequence = temp_rd.Item("item_set_sequence")
            item.set_status = temp_rd.Item("status")
        End While
        temp_rd.Close()
        temp_cmd.Connection.Close()

        Return item
    End Function

    ''' <summary>
    ''' Sums the total column over the grid view's rows, skipping any index for which GetDataRow
    ''' returns Nothing.
    ''' </summary>
    Private Function getGrandTotalBeforeExtraDiscount() As Double
        Dim total As Double = 0
        Dim dr As DataRow
        For i = 0 To gvRVDtl.RowCount - 1
            dr = gvRVDtl.GetDataRow(i)
            If dr Is Nothing Then Continue For
            total += Val(dr("total").ToString)

        Next

        Return total
    End Function

    ''' <summary>
    ''' For serial-controlled items, lets the user pick serials in frmSerial3x and records them in
    ''' the dataset's serial table against the line uuid. In online serial mode without internet, it
    ''' only shows a warning. Serials already attached to the line are removed first and passed to
    ''' the dialog, joined by |~|, as the starting selection. The chosen serials come back in the
    ''' same joined form.
    ''' </summary>
    Private Sub showSerial(item As clsInventory3x.item, csdtluuid As String)
        If item.serialctrl = 1 Then
            If inventory3x_cls.online = True And internet = False Then
                MsgBox("No internet is found for serial verification, please use offline serial mode.")
            Else
                ' The cached ItemSerialList must hold at least one serial for the item, or no
                ' dialog opens.
                Dim serialList() As DataRow = sysDS.Tables("ItemSerialList").Select("itemuuid = '" & item.itemuuid & "'")
                If serialList.Count > 0 Then
                    Dim csDS As DataSet
                    csDS = gcRVDtl.DataSource

                    Dim csTable As DataTable
                    csTable = csDS.Tables("cashsales")

                    Dim serialTable As DataTable
                    serialTable = csDS.Tables("serial")

                    Dim existingRows() As DataRow
                    existingRows = serialTable.Select("dtluuid = '" & csdtluuid & "'")

                    Dim in_serialuuid As String

                    Dim dRows() As DataRow

                    dRows = csTable.Select("invdtluuid = '" & csdtluuid & "'")


                    Dim comb_serials As String = ""
                    For Each serial In existingRows
                        If serial("serialuuid").ToString <> "" Then
                            If comb_serials = "" Then
                                comb_serials = serial("serialuuid").ToString
                            Else
                                comb_serials = comb_serials & "|~|" & serial("serialuuid").ToString
                            End If
                        End If
                        serial.Delete()
                    Next

                    frmSerial3x.current_uuidCellcol = 0
                    frmSerial3x.current_uuidCellrow = 0
                    frmSerial3x.currentCellcol = 0
                    frmSerial3x.currentCellrow = 0
                    frmSerial3x.itemuuid = item.itemuuid
                    frmSerial3x.serialNo = ""
                    frmSerial3x.serialUUID = comb_serials
                    frmSerial3x.ShowDialog()

                    in_serialuuid = frmSerial3x.serialUUID

                    Dim serialuuids() As String

                    ' Each returned uuid becomes a serial row. An empty return still splits into
                    ' one empty element.
                    serialuuids = in_serialuuid.Split(New String() {"|~|"}, StringSplitOptions.None)

                    Dim iSerial As clsInventory3x.inventory_barcode
                    For Each serialuuid In serialuuids
                        iSerial = inventory3x_cls.getItemSerial(serialuuid)
                        Dim row As DataRow
                        row = serialTable.NewRow
                        row("serial") = iSerial.serial
                        row("serialuuid") = iSerial.serialuuid
                        row("dtluuid") = csdtluuid
                        serialTable.Rows.Add(row)
                    Next

                    ' The matching rows get a quantity equal to the number of serials picked, one
                    ' unit per serial.
                    For Each dr In dRows
                        dr("quantity") = serialuuids.Count  'should always greater than zero
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the item has options, lets the user pick them in frmOption3x. The line's rows in the
    ''' dataset's option table are replaced, and each chosen option's price is added to the line.
    ''' Existing choices are removed and handed to the dialog, joined with |~|. New rows get an
    ''' empty doc_op_uuid, so saveOption inserts them.
    ''' </summary>
    Private Sub showOption(item As clsInventory3x.item, invdtluuid As String)

        Dim options() As DataRow = sysDS.Tables("ItemOptionList").Select("itemuuid = '" & item.itemuuid & "'")

        Dim invDS As DataSet
        Dim invTable As DataTable, optionTable As DataTable
        Dim existingRows() As DataRow

        If options.Count > 0 Then
            invDS = gcRVDtl.DataSource
            invTable = invDS.Tables("invoice")
            optionTable = invDS.Tables("option")


            existingRows = optionTable.Select("docuuid = '" & invdtluuid & "'")

            Dim comb_options As String = ""

            For Each exist In existingRows
                If exist("itemgroupuuid").ToString <> "" Then

                    If comb_options = "" Then
                        comb_options = exist("itemgroupuuid").ToString
                    Else
                        comb_options = comb_options & "|~|" & exist("itemgroupuuid").ToString
                    End If
                End If
                exist.Delete()
            Next

            frmOption3x.selectInvoiceMode = True
            frmOption3x.selectMode = False
            frmOption3x.optionsLimit = item.options_limit
            frmOption3x.lblItemName.Text = item.name

            frmOption3x.currentOptionUUID = ""
            frmOption3x.currentItemUUID = item.itemuuid

            frmOption3x.loadOption(item.itemuuid, comb_options)
            frmOption3x.loadSelectedOption(comb_options)

            frmOption3x.ShowDialog()

            Dim optionsList() As String
            Dim in_optionList As String

            in_optionList = frmOption3x.currentOptionUUID

            optionsList = in_optionList.Split(New String() {"|~|"}, StringSplitOptions.None)
            Dim opt As clsInventory3x.itemGroup

            For Each optionUUID In optionsList
                opt = inventory3x_cls.getItemOption(optionUUID)

                Dim row As DataRow
                row = optionTable.NewRow
                row("option_name") = opt.groupname
                row("option_price") = opt.price
                row("doc_op_uuid") = ""
                row("docuuid") = invdtluuid
                row("itemgroupuuid") = opt.itemgroupuuid
                optionTable.Rows.Add(row)

                ' Example: a line priced at 10 with options priced 2 and 3 ends at 15.
                addPrice(invdtluuid, opt.price)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Adds an amount to the price of the line with the given uuid. calcCSDtl is not run here;
    ''' btnInsert_Click runs it after the dialogs close.
    ''' </summary>
    Private Sub addPrice(csdtluuid As String, price As Double)
        Dim csDS As DataSet
        csDS = gcRVDtl.DataSource

        Dim csTable As DataTable
        csTable = csDS.Tables("cashsalesdetail")

        Dim dRows() As DataRow

        dRows = csTable.Select("csdtluuid = '" & csdtluuid & "'")


        For Each dr In dRows
            dr("price") = dr("price") + price
        Next
    End Sub

    ''' <summary>
    ''' Appends a new line built from an item and returns its fresh uuid, which showOption and
    ''' showSerial use to link option and serial rows. csuuid is left blank because saveCSDtl takes
    ''' the header's uuid. nextrecurrdate is Date.MinValue, which saveCSDtl stores as its 1900
    ''' default. subtotal and total start at 0, and calcCSDtl fills them in before the grid layout
    ''' resumes.
    ''' </summary>
    Private Function itemToCashSalesDtl(i As clsInventory3x.item) As String
        Dim rv As DataSet
        Dim rvDtl As DataTable
        Dim row As DataRow

        gcRVDtl.SuspendLayout()

        rv = gcRVDtl.DataSource
        rvDtl = rv.Tables("cashsalesdetail")
        row = rvDtl.NewRow

        Dim uuid As String

        uuid = System.Guid.NewGuid.ToString

        row("csuuid") = ""
        row("itemcode") = i.name
        row("itemdesc") = i.desc
        row("remark") = ""
        row("orderno") = 0
        row("itemuuid") = i.itemuuid
        row("locuuid") = i.locuuid
        row("quantity") = i.qty
        row("unituuid") = i.unituuid
        row("price") = i.price
        row("cost") = i.cost
        row("discount") = i.discount
        row("discount1") = i.discount1
        row("discount2") = i.discount2
        row("discounttype") = i.discounttype
        row("up_net") = i.up_net
        row("glacc") = i.GLacc
        row("balanceuuid") = ""
        row("priceuuid") = i.priceuuid
        row("headerid") = 0
        row("serial_id") = 0
        row("insertby") = Val(WELSALIXAdmin3x.getAdminID)
        row("csdetail_parentid") = 0
        row("csdtluuid") = uuid
        row("recurref") = ""
        row("itemcost") = i.cost
        row("tax_code") = i.tax_code
        row("tax_amount") = i.tax_amount
        row("tax_value") = 0
        row("tax_adjust") = 0
        row("tax_type") = i.tax_type
        row("tax_gluuid") = i.tax_gluuid
        row("subtotal") = 0
        row("total") = 0
        row("nextrecurrdate") = Date.MinValue

        rvDtl.Rows.Add(row)

        calcCSDtl(row)

        gcRVDtl.ResumeLayout()

        Return uuid

    End Function

    ''' <summary>
    ''' Copies a serial row into an inventory_barcode object for saveSerial, carrying only serial,
    ''' serialuuid and dtluuid.
    ''' </summary>
    Private Function gvCSDtl_To_serial(ByVal dr As DataRow) As clsInventory3x.inventory_barcode
        Dim csbc As clsInventory3x.inventory_barcode

        csbc = New clsInventory3x.inventory_barcode
        csbc.serial = dr("serial").ToString
        csbc.serialuuid = dr("serialuuid").ToString
        csbc.dtluuid = dr("dtluuid").ToString

        Return csbc
    End Function

    ''' <summary>
    ''' Copies an option row into a doc_option for saveOption; an empty doc_op_uuid in the row leads
    ''' to an insert.
    ''' </summary>
    Private Function gvCSDtl_To_option(ByVal dr As DataRow) As clsInvoice.doc_option
        Dim opt As clsInvoice.doc_option
        opt = New clsInvoice.doc_option

        opt.doc_op_uuid = dr("doc_op_uuid")
        opt.companyid = WELSALIX3x.companyid
        opt.docuuid = dr("docuuid")
        opt.itemgroupuuid = dr("itemgroupuuid")
        opt.option_name = dr("option_name")
        opt.option_price = dr("option_price")
        Return opt
    End Function

    ''' <summary>
    ''' Copies a grid row into a cashsalesdetail for saving. Columns read directly must be non-NULL.
    ''' locuuid and discounttype go through ToString and serial_ctrl through Val, so these three
    ''' accept NULL. onhand_quantity is not copied and stays 0.
    ''' </summary>
    Private Function gvCSDtl_To_CSDTL(ByVal dr As DataRow) As cashsalesdetail
        Dim csDtl As cashsalesdetail
        csDtl = New cashsalesdetail

        csDtl.companyid = WELSALIX3x.companyid
        csDtl.csuuid = dr("csuuid")
        csDtl.itemcode = dr("itemcode")
        csDtl.itemdesc = dr("itemdesc")
        csDtl.remark = dr("remark")
        csDtl.orderno = dr("orderno")
        csDtl.itemuuid = dr("itemuuid")
        csDtl.locuuid = dr("locuuid").ToString
        csDtl.quantity = dr("quantity")
        csDtl.unituuid = dr("unituuid")
        csDtl.price = dr("price")
        csDtl.cost = dr("cost")
        csDtl.discount = dr("discount")
        csDtl.discount1 = dr("discount1")
        csDtl.discount2 = dr("discount2")
        csDtl.discounttype = dr("discounttype").ToString
        csDtl.up_net = dr("up_net")
        csDtl.glacc = dr("glacc")
        csDtl.balanceuuid = dr("balanceuuid")
        csDtl.priceuuid = dr("priceuuid")
        csDtl.headerid = dr("headerid")
        csDtl.serial_id = dr("serial_id")

        csDtl.insertby = dr("insertby")
        csDtl.csdetail_parentid = dr("csdetail_parentid")
        csDtl.csdtluuid = dr("csdtluuid")
        csDtl.recurref = dr("recurref")
        csDtl.itemcost = dr("itemcost")
        csDtl.tax_code = dr("tax_code")
        csDtl.tax_amount = dr("tax_amount")
        csDtl.tax_value = dr("tax_value")
        csDtl.tax_adjust = dr("tax_adjust")
        csDtl.tax_type = dr("tax_type")
        csDtl.tax_gluuid = dr("tax_gluuid")
        csDtl.subtotal = dr("subtotal")
        csDtl.total = dr("total")
        csDtl.nextrecurrdate = dr("nextrecurrdate")
        csDtl.serial_ctrl = Val(dr("serial_ctrl").ToString)

        Return csDtl
    End Function

    ''' <summary>
    ''' DataRow.Delete removes a line added in this session outright and marks a loaded line as
    ''' Deleted; the totals are not recalculated here.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click


        Dim dr As DataRow

        dr = gvRVDtl.GetFocusedDataRow
        dr.Delete()
    End Sub

    ''' <summary>
    ''' Any edited cell triggers a recalculation of the focused row and of the form totals.
    ''' </summary>
    Private Sub gvRVDtl_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvRVDtl.CellValueChanged

        calcCSDtl()
    End Sub

    ''' <summary>
    ''' Saves the form as a new cash sale, even when it shows an existing one. The header has no
    ''' csuuid and csno is &lt;&lt;New&gt;&gt;, so saveCashSales inserts it with the next number.
    ''' The customer is found from the receive-from account and the total is read from
    ''' txtInvoiceNett. Every row in the line table is converted and saved, followed by serial links
    ''' and options.
    ''' </summary>
    Private Sub SaveAsNewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsNewToolStripMenuItem.Click

        Dim cs As cashsales = New cashsales

        cs.csno = "<<New>>"

        ' The date picker's text is converted to Date under the current culture.
        cs.csdate = dtpDate.Text
        cs.chequeno = txtChequeNo.Text
        cs.bank_charge = Val(txtBankCharge.Text)
        cs.bankacc = Me.leReceiveInto.EditValue

        If cs.bankacc Is Nothing Then
            cs.bankacc = ""
        End If

        Dim cont As JalveRio.clsContact3x
        cont = New JalveRio.clsContact3x
        Dim customeruuid As String = cont.selectContactViaGLaccuuid(Me.leReceiveFrom.EditValue)

        If customeruuid Is Nothing Then
            customeruuid = ""
        End If

        cs.customeruuid = customeruuid
        cs.attn = txtAttn.Text

        Dim welsalixInvoice As clsInvoice = New clsInvoice
        Dim currRate As Double
        currRate = welsalixInvoice.getCurrencyRate(Me.cboCurrency.SelectedValue)

        cs.totalamount = Val(Me.txtInvoiceNett.Text)
        cs.currency_id = welsalixInvoice.getCurrencyID(Me.cboCurrency.SelectedValue)
        cs.currency_rate = currRate

        Dim csDS As DataSet
        Dim csdtl As DataTable

        csDS = gcRVDtl.DataSource
        csdtl = csDS.Tables("cashsalesdetail")

        Dim csdtlArray() As cashsalesdetail

        ' ReDim to Count - 1 gives one slot per row, and an empty table gives an empty array.
        ReDim csdtlArray(csdtl.Rows.Count - 1)

        For i = 0 To csdtl.Rows.Count - 1

            Dim dr As DataRow
            Dim arr As cashsalesdetail

            dr = csdtl.Rows(i)

            arr = gvCSDtl_To_CSDTL(dr)
            csdtlArray(i) = arr
        Next

        Dim comb_cs As cashsales = cs.saveCashSales(cs, csdtlArray, False)

        If comb_cs IsNot Nothing Then
            Dim serialTable As DataTable
            serialTable = csDS.Tables("serial")

            Dim serialArray() As clsInventory3x.inventory_barcode
            ReDim serialArray(serialTable.Rows.Count - 1)

            For i = 0 To serialTable.Rows.Count - 1
                Dim dr As DataRow
                Dim arr As clsInventory3x.inventory_barcode

                dr = serialTable.Rows(i)

                arr = gvCSDtl_To_serial(dr)
                serialArray(i) = arr
            Next
            ' Serials and options are saved after saveCashSales, so the lines they reference have
            ' already been written.
            cs.saveSerial(serialArray)
            Dim optionTable As DataTable
            optionTable = csDS.Tables("option")

            Dim optionArray() As clsInvoice.doc_option
            ReDim optionArray(optionTable.Rows.Count - 1)
            For i = 0 To optionTable.Rows.Count - 1
                Dim dr As DataRow
                Dim arr As clsInvoice.doc_option

                dr = optionTable.Rows(i)
                arr = gvCSDtl_To_option(dr)
                optionArray(i) = arr
            Next
            cs.saveOption(optionArray)
        End If

        MsgBox("New cash sales saved")
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click

        ' This handler needs a selected cash sale, because it updates a header by uuid rather than
        ' inserting one.
        If selectedCSuuid = "" Then
            MsgBox("No cash sales to update, please save as new.")
            Exit Sub
        End If

        Dim cs As cashsales = New cashsales
        cs.csuuid = selectedCSuuid

        ' deleteCS flags the header, lines and ledger rows offline 3. saveCashSales, given the
        ' same csuuid, then takes the update path: it restores the header, inserts the lines again
        ' and reposts bookkeeping. csno comes from txtVoucherNo, and the update path never draws a
        ' new number.
        cs.deleteCS(cs.csuuid)


        cs.csno = Me.txtVoucherNo.Text

        cs.csdate = Me.dtpDate.Text
        cs.chequeno = Me.txtChequeNo.Text
        cs.bank_charge = Val(Me.txtBankCharge.Text)
        cs.bankacc = Me.leReceiveInto.EditValue

        Dim cont As JalveRio.clsContact3x
        cont = New JalveRio.clsContact3x
        Dim customeruuid As String = cont.selectContactViaGLaccuuid(Me.leReceiveFrom.EditValue)

        cs.customeruuid = customeruuid
        cs.attn = txtAttn.Text

        Dim welsalixInvoice As clsInvoice = New clsInvoice
        Dim currRate As Double
        currRate = welsalixInvoice.getCurrencyRate(Me.cboCurrency.SelectedValue)

        cs.totalamount = Val(Me.txtInvoiceNett.Text)
        cs.currency_id = welsalixInvoice.getCurrencyID(Me.cboCurrency.SelectedValue)
        cs.currency_rate = currRate


        Dim csDS As DataSet
        Dim csdtl As DataTable

        csDS = gcRVDtl.DataSource
        csdtl = csDS.Tables("cashsalesdetail")

        Dim csdtlArray() As cashsalesdetail

        ReDim csdtlArray(csdtl.Rows.Count - 1)

        For i = 0 To csdtl.Rows.Count - 1

            Dim dr As DataRow
            Dim arr As cashsalesdetail

            dr = csdtl.Rows(i)

            arr = gvCSDtl_To_CSDTL(dr)
            csdtlArray(i) = arr
        Next

        Dim comb_cs As cashsales = cs.saveCashSales(cs, csdtlArray, False)
        If comb_cs IsNot Nothing Then
            Dim serialTable As DataTable
            serialTable = csDS.Tables("serial")

            Dim serialArray() As clsInventory3x.inventory_barcode
            ReDim serialArray(serialTable.Rows.Count - 1)

            For i = 0 To serialTable.Rows.Count - 1
                Dim dr As DataRow

                Dim arr As clsInventory3x.inventory_barcode

                dr = serialTable.Rows(i)
                arr = gvCSDtl_To_serial(dr)
                serialArray(i) = arr
            Next
            cs.saveSerial(serialArray)
            Dim optionTable As DataTable
            optionTable = csDS.Tables("option")

            Dim optionArray() As clsInvoice.doc_option
            ReDim optionArray(optionTable.Rows.Count - 1)
            For i = 0 To optionTable.Rows.Count - 1
                Dim dr As DataRow
                Dim arr As clsInvoice.doc_option

                dr = optionTable.Rows(i)
                arr = gvCSDtl_To_option(dr)
                optionArray(i) = arr
            Next
            cs.saveOption(optionArray)
        End If

        MsgBox("Cash sales updated")
    End Sub

    ''' <summary>
    ''' Loads the single cash sale report layout from the settings folder and filters it to
    ''' selectedCSuuid, with quotes doubled. The preview window follows the top-most setting.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem.Click
        Dim rptDB As New clsReportDB

        Dim xrptRVMain As DevExpress.XtraReports.UI.XtraReport

        xrptRVMain = DevExpress.XtraReports.UI.XtraReport.FromFile(SettingLoc & "xreports\cashSalesSingle.repx", True)
        rptDB.setReportDataSource(xrptRVMain, " and cs.csuuid= '" & Replace(selectedCSuuid, "'", "''") & "' ")

        Dim newPrintTool As New DevExpress.XtraReports.UI.ReportPrintTool(xrptRVMain)
        newPrintTool.PreviewForm.TopMost = WELSALIXAdmin3x.varTopMost
        newPrintTool.ShowPreview()
    End Sub

    Private Sub SettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem.Click
        ' Disposing the default instance first makes the next reference to frmSetting3x create a
        ' fresh form. That form is shown, the Cash Sales node is selected and its page loaded. Any
        ' exception is ignored, leaving the form as far as it got.
        frmSetting3x.Dispose()
        Dim sl As DevExpress.XtraTreeList.TreeList
        Dim fn As DevExpress.XtraTreeList.Nodes.TreeListNode

        Try
            frmSetting3x.Show()

            sl = frmSetting3x.SettingList
            fn = sl.FindNodeByFieldValue("Setting", "Cash Sales")

            If Not fn Is Nothing Then
                sl.FocusedNode = fn
                frmSetting3x.cashsales()
            End If

        Catch ex As Exception

        End Try
    End Sub


End Class
