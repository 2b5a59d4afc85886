''' <summary>
''' Saves and edits A/P credit notes raised against a vendor bill, keeping stock, the bill's paid
''' amount and the books in step. saveCN is the entry point. For a new note it inserts the header
''' and sends each detail through saveCNdtl, which for returns writes an item row and takes the
''' stock out through returnItemSingle. It then adds the note total to vendorbill.paidamount and
''' posts through BookKeeping. For an existing note it first puts earlier stock back with
''' editAPCNRefillItem, then re-saves or updates the details, marks dropped item rows offline '3'
''' and applies only the change in total to the bill. getnewCreditNoteNo, getCN, getCNdtl and
''' layoutCNDtl handle numbering, read-back and grid setup.
''' </summary>
Public Class clsCreditNoteAP
    ''' <summary>
    ''' Takes one returned line's quantity out of stock, then opens the batch dialog for
    ''' batch-tracked items. The quantity check below only warns and records an alert; it does not
    ''' return, so the deductItemQty call runs either way.
    ''' </summary>
    Private Sub returnItemSingle(ByVal c As creditmemoAP, ByVal cndtl As creditmemoap_dtl)
        Dim balanceuuid As String
        Dim itemuuid As String = cndtl.itemuuid
        Dim currentOnHand As Double
        Dim itemQty As Double = cndtl.itemqty
        Dim transactionuuid As String
        Dim ipc As Boolean
        Dim rtn As Integer
        Dim batchAdjust() As String

        currentOnHand = inventory3x_cls.getOnHand(itemuuid) 'DB
        ' Example: returning 5 when 3 are on hand shows the message and stores an alert tied to
        ' the note's cnuuid, then continues.
        If itemQty > currentOnHand Then
            Dim itemCode As String = inventory3x_cls.getItemCode(itemuuid) 'DB
            Dim frm As New frmTopMsgBox
            frm.showMsg("Not enough on hand quantity to return for item. A/P credit note proceed without returning (" & itemCode & ").", True, "Ok", True, "", False, "", False, 1300, False, True)
            alert_dll.insertAlert("", c.cnuuid, "", "Not enough on hand quantity to return for item. A/P credit note proceed without returning (" & itemCode & ").", ixlavel.clsAlert3x.alertType.others, WELSALIX3x.currentAdminUUID, "", 0, False)
        End If

        ' transactionuuid goes into deductItemQty and is later handed to frmBatchAdjust, so the
        ' dialog works on the same transaction the deduction produced.
        transactionuuid = ""
        ' The quantity is negated (5 becomes -5). The note uuid and detail uuid are passed as
        ' references, and editAPCNRefillItem later finds this line's transaction by refuuid =
        ' cnuuid, refuuid1 = ap_cnitemuuid and itemqty < 0.
        rtn = inventory3x_cls.deductItemQty(itemuuid, cndtl.unituuid, itemQty * -1, batchAdjust, "A/P credit note " & c.cnno, transactionuuid, Val(cndtl.taxableAmount), c.cnuuid, cndtl.ap_cnitemuuid, c.vendoruuid) 'DB
        ipc = inventory3x_cls.isPhysicalCheck(itemuuid)
        balanceuuid = inventory3x_cls.getItemBatchFifo(itemuuid)  'DB
        ' The batch dialog opens only when the item has a FIFO balance (neither "Ignore" nor
        ' empty) and isPhysicalCheck is true. It gets the same negated quantity as the deduction.
        If balanceuuid <> "Ignore" And balanceuuid <> "" And ipc = True Then
            frmBatchAdjust.itemQty = itemQty * -1
            frmBatchAdjust.itemuuid = itemuuid
            frmBatchAdjust.transactionuuid = transactionuuid
            frmBatchAdjust.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Used when an existing note is edited, before its details are saved again. For each live item
    ''' row (offline not '3'), it adds the old quantity back to the batch balance the earlier return
    ''' drew from and records a positive transaction. updateCNdtl can then deduct the new quantity
    ''' from restored stock.
    ''' </summary>
    Private Sub editAPCNRefillItem(ByVal c As creditmemoAP)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = "select itemuuid, itemqty, ap_cnitemuuid from creditmemoinvitem_ap where ap_cnuuid = '" & c.cnuuid & "' and (offline is null or offline != '3');"
        Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
        Dim dt As New DataTable
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            ' A VB array declared with an upper bound of Rows.Count has Rows.Count + 1 slots. With
            ' 3 rows, indexes 0 to 3 exist and slot 3 keeps its default value when the array goes
            ' to the cache update.
            Dim cacheStr(dt.Rows.Count) As ixlavel.onHandCacheList
            Dim c_index As Integer = 0
            Dim balanceuuid As String
            For Each dr In dt.Rows
                Dim ipc As Boolean = inventory3x_cls.isPhysicalCheck(dr("itemuuid").ToString)
                balanceuuid = inventory3x_cls.getItemBatchFifo(dr("itemuuid").ToString)
                ' Only batch-tracked, physical-check items are refilled here. This is the same
                ' test returnItemSingle uses to decide on the batch dialog.
                If balanceuuid <> "Ignore" And balanceuuid <> "" And ipc = True Then
                    ' top(1) takes a single negative transaction for this note and line. The
                    ' balance row it names is the one the quantity is returned to.
                    sql = "select top(1) balanceuuid from inventoryitem_transaction where refuuid = '" & c.cnuuid & "' and itemuuid = '" & dr("itemuuid").ToString & "' and itemqty < 0 and refuuid1 = '" & dr("ap_cnitemuuid").ToString & "';"
                    sql = tsql_mysql.t_my_select(sql)
                    cmd.CommandText = sql
                    Dim balanceuuid1 As String = cmd.ExecuteScalar

                    ' Val turns the stored quantity into a number, so an item row with itemqty 4
                    ' raises that balance by 4.
                    sql = "update inventoryitem_balance set balance = balance + '" & Val(dr("itemqty")).ToString & "' where balanceuuid = '" & balanceuuid1 & "';"
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    cacheStr(c_index).itemuuid = dr("itemuuid").ToString
                    cacheStr(c_index).qty = Val(dr("itemqty"))
                    cacheStr(c_index).location = WELSALIX3x.locuuid

                    Dim autoid As String = System.Guid.NewGuid.ToString
                    ' The refill transaction is written with an empty refuuid and a positive
                    ' quantity. Because of that, the lookup above never picks it up on a later
                    ' edit. Price and itemid are 0, and offline is '1'.
                    sql = "Insert into inventoryitem_transaction (transactionuuid,itemuuid,itemqty,itemprice,itemid,balanceuuid,description,refuuid,companyid,transactiondate,locuuid,vendoruuid,refuuid1,offline) values ('" & autoid & "','" & dr("itemuuid").ToString & "','" & Val(dr("itemqty")).ToString & "','0','0','" & balanceuuid1 & "',@description,'','" & WELSALIX3x.companyid & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','" & WELSALIX3x.locuuid & "',@vendoruuid,'','1')"
                    cmd.CommandText = sql
                    ' The same command is reused on every loop pass, so parameters are cleared
                    ' before they are added and cleared again afterwards. Otherwise @description
                    ' and @vendoruuid would be added twice.
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@description", "Edit A/P credit note " & c.cnno)
                    cmd.Parameters.AddWithValue("@vendoruuid", Convert.ToString(c.vendoruuid))
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()
                Else
                    ' Rows that are skipped still take a blank cache entry, so c_index stays
                    ' aligned with the row position.
                    cacheStr(c_index).itemuuid = ""
                    cacheStr(c_index).qty = 0
                    cacheStr(c_index).location = ""
                End If
                c_index += 1
            Next
            ' The on-hand cache is updated once, with the whole array, after every row has been
            ' handled.
            invItem_dll.updateOnHandCache(cacheStr)
        End If
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' For returns, this builds an insert for a new creditmemoinvitem_ap row with a fresh
    ''' ap_cnitemuuid and calls returnItemSingle before that insert executes. Otherwise it inserts a
    ''' creditmemoinv_ap row that links the note to its bill with the note total. It returns
    ''' cndtl.ap_cnitemuuid, which in the non-return path is whatever the detail already held.
    ''' </summary>
    Public Function saveCNdtl(ByVal c As creditmemoAP, ByVal cndtl As creditmemoap_dtl, ByVal returngoods As Boolean) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        If returngoods = True Then
            cndtl.ap_cnitemuuid = Guid.NewGuid.ToString
            ' The item row is stamped with the current time and offline '1'. The statement is only
            ' assigned here and runs after both branches join.
            cmd.CommandText = "INSERT INTO creditmemoinvitem_ap(ap_cnitemuuid, companyid, ap_cnuuid, locuuid, refdtluuid, itemuuid, itemqty, unituuid, datecreation, insertby, offline) values ('" & cndtl.ap_cnitemuuid & "', '" & cndtl.companyid & "', '" & cndtl.ap_cnuuid & "', '" & cndtl.locuuid & "', '" & cndtl.refdtluuid & "', '" & cndtl.itemuuid & "', '" & cndtl.itemqty & "', '" & cndtl.unituuid & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & cndtl.insertby & "', '1')"
            returnItemSingle(c, cndtl)
        Else
            ' This generated uuid is used only as cninv_apuuid. It is not stored on cndtl, so it
            ' is not the value returned.
            Dim creditmemodetailuuid As String = Guid.NewGuid.ToString
            cmd.CommandText = "INSERT INTO creditmemoinv_ap(companyid, cnuuid, cninv_apuuid, cnno, invoiceuuid, remark, amount, datecreation, insertby, offline) values (@companyid, @cnuuid, @cninv_apuuid, @cnno, @invoiceuuid, @remark, @amount, @datecreation, @insertby, '1')"
            cmd.Parameters.AddWithValue("@companyid", Convert.ToString(c.companyid))
            cmd.Parameters.AddWithValue("@cnuuid", Convert.ToString(c.cnuuid))
            cmd.Parameters.AddWithValue("@cninv_apuuid", creditmemodetailuuid)
            cmd.Parameters.AddWithValue("@cnno", Convert.ToString(c.cnno))
            cmd.Parameters.AddWithValue("@invoiceuuid", Convert.ToString(c.billuuid))
            cmd.Parameters.AddWithValue("@remark", Convert.ToString(c.note))
            cmd.Parameters.AddWithValue("@amount", c.totalamount.ToString)
            cmd.Parameters.AddWithValue("@datecreation", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@insertby", Convert.ToString(c.insertby))
        End If
        ' Both branches pass the statement through tsql_mysql.t_my_insert before it runs once.
        ' Parameters added in the second branch travel with it.
        cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return cndtl.ap_cnitemuuid
    End Function

    ''' <summary>
    ''' Used for return lines that already have an ap_cnitemuuid. Because saveCN has just refilled
    ''' the old quantity, deducting the full new quantity gives the net change. For example, old 5
    ''' refilled then new 3 deducted leaves stock 2 higher than before the edit. The row is then
    ''' rewritten with offline '2'.
    ''' </summary>
    Public Function updateCNdtl(ByVal c As creditmemoAP, ByVal cndtl As creditmemoap_dtl) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim sql As String
        cmd.Connection.Open()
        returnItemSingle(c, cndtl)
        sql = "update creditmemoinvitem_ap set ap_cnitemuuid = '" & cndtl.ap_cnitemuuid & "', ap_cnuuid = '" & cndtl.ap_cnuuid & "', locuuid = '" & cndtl.locuuid & "', refdtluuid = '" & cndtl.refdtluuid & "', itemuuid = '" & cndtl.itemuuid & "', itemqty = '" & cndtl.itemqty & "', unituuid = '" & cndtl.unituuid & "', offline = '2' where ap_cnitemuuid= '" & cndtl.ap_cnitemuuid & "';"
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return cndtl.ap_cnitemuuid
    End Function

    ''' <summary>
    ''' An empty cnuuid means a new note. Any other value is treated as an edit of the stored note
    ''' with that uuid.
    ''' </summary>
    Public Function saveCN(ByVal cn As creditmemoAP, ByVal cndtl() As creditmemoap_dtl) As creditmemoAP
        If cn.cnuuid = "" Then
            Dim newBookKeeping As BookKeeping
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            ' The new uuid is set on the passed object, so the returned cn and every detail see
            ' the same value.
            cn.cnuuid = Guid.NewGuid.ToString
            Dim sql As String
            ' New headers get datedelete '1900-01-01 00:00:00' and offline 1.
            sql = "Insert into creditmemo_ap (companyid, branchuuid, cnuuid, cnno, cndate, totalamount, salesperson, attn, cntype, note, datecreation, dateupdate, insertby, updateby, currency_id, currency_rate, currencyuuid, billuuid, vendoruuid, termid, cncategory, datedelete, offline) " &
                "Values (@companyid, @branchuuid, @cnuuid, @cnno, @cndate, @totalamount, @salesperson, @attn, @cntype, @note, @datecreation, @dateupdate, @insertby, @updateby, @currency_id, @currency_rate, @currencyuuid, @billuuid, @vendoruuid, @termid, @cncategory, '1900-01-01 00:00:00', 1)"
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@companyid", cn.companyid.ToString)
            cmd.Parameters.AddWithValue("@branchuuid", cn.branchuuid.ToString)
            cmd.Parameters.AddWithValue("@cnuuid", cn.cnuuid.ToString)
            cmd.Parameters.AddWithValue("@cnno", cn.cnno.ToString)
            cmd.Parameters.AddWithValue("@cndate", cn.cndate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@totalamount", cn.totalamount.ToString)
            cmd.Parameters.AddWithValue("@salesperson", cn.salesperson.ToString)
            cmd.Parameters.AddWithValue("@attn", cn.attn.ToString)
            cmd.Parameters.AddWithValue("@cntype", cn.cntype.ToString)
            cmd.Parameters.AddWithValue("@note", cn.note.ToString)
            cmd.Parameters.AddWithValue("@datecreation", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@dateupdate", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@insertby", cn.insertby.ToString)
            cmd.Parameters.AddWithValue("@updateby", cn.updateby.ToString)
            cmd.Parameters.AddWithValue("@currency_id", cn.currency_id.ToString)
            cmd.Parameters.AddWithValue("@currency_rate", cn.currency_rate.ToString)
            cmd.Parameters.AddWithValue("@currencyuuid", cn.currencyuuid.ToString)
            cmd.Parameters.AddWithValue("@billuuid", cn.billuuid.ToString)
            cmd.Parameters.AddWithValue("@vendoruuid", cn.vendoruuid.ToString)
            cmd.Parameters.AddWithValue("@termid", cn.termid.ToString)
            cmd.Parameters.AddWithValue("@cncategory", cn.cncategory.ToString)
            cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
            cmd.ExecuteNonQuery()

            ' Each detail gets the parent uuid. Only details without an ap_cnitemuuid are saved.
            ' cntype "Return" saves item rows with stock movement, "Discount" saves a bill link,
            ' and any other cntype saves nothing. Nothing entries in the array are skipped.
            For Each c In cndtl
                If c IsNot Nothing Then
                    c.ap_cnuuid = cn.cnuuid.ToString
                    If c.ap_cnitemuuid = "" Then
                        If cn.cntype = "Return" Then
                            c.ap_cnitemuuid = saveCNdtl(cn, c, True)
                        ElseIf cn.cntype = "Discount" Then
                            c.ap_cnitemuuid = saveCNdtl(cn, c, False)
                        End If
                    End If
                End If
            Next

            ' Parameters from the header insert are cleared because @billuuid is added again for
            ' this statement. A new note of 200 raises the bill's paidamount by 200.
            cmd.Parameters.Clear()
            cmd.CommandText = "update vendorbill set paidamount = paidamount + '" & cn.totalamount.ToString & "' where billuuid = @billuuid;"
            cmd.Parameters.AddWithValue("@billuuid", cn.billuuid.ToString)
            cmd.ExecuteNonQuery()
            ' The connection is closed before BookKeeping runs, and BookKeeping receives db_conn
            ' and WELSALIX3x.
            cmd.Connection.Close()

            '3
            newBookKeeping = New BookKeeping(db_conn, WELSALIX3x)
            newBookKeeping.bookKeeping_newCreditNoteAP(cn, cndtl)
            '3 end
        Else
            Dim oldAmount As Double
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            If cn.cncategory Is Nothing Then
                cn.cncategory = ""
            End If
            ' The stored total is read before the header is overwritten. Later it supplies the
            ' difference applied to the bill.
            cmd.CommandText = "select totalamount from creditmemo_ap where cnuuid='" & cn.cnuuid & "'"
            cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
            oldAmount = cmd.ExecuteScalar
            cmd.CommandText = "Update creditmemo_ap set cnno=@cnno, cndate=@cndate, totalamount=@totalamount, salesperson=@salesperson, attn=@attn, cntype=@cntype, note=@note, currency_rate=@currency_rate, currencyuuid=@currencyuuid, vendoruuid=@vendoruuid, billuuid=@billuuid, dateupdate=@dateupdate, updateby=@updateby, offline =2 where cnuuid='" & cn.cnuuid & "'"
            cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
            cmd.Parameters.AddWithValue("@cnno", cn.cnno.ToString)
            cmd.Parameters.AddWithValue("@cndate", cn.cndate.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@totalamount", cn.totalamount.ToString)
            cmd.Parameters.AddWithValue("@salesperson", cn.salesperson.ToString)
            cmd.Parameters.AddWithValue("@attn", cn.attn.ToString)
            cmd.Parameters.AddWithValue("@cntype", cn.cntype.ToString)
            cmd.Parameters.AddWithValue("@note", cn.note.ToString)
            cmd.Parameters.AddWithValue("@currency_rate", cn.currency_rate.ToString)
            cmd.Parameters.AddWithValue("@currencyuuid", cn.currencyuuid.ToString)
            cmd.Parameters.AddWithValue("@vendoruuid", cn.vendoruuid.ToString)
            cmd.Parameters.AddWithValue("@billuuid", cn.billuuid.ToString)
            cmd.Parameters.AddWithValue("@dateupdate", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@updateby", cn.updateby.ToString)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            ' This must run after the header update and before the detail loop. Stock from the
            ' previous saved lines is restored first, so the loop's deductions reflect only the
            ' new quantities.
            editAPCNRefillItem(cn)
            ' Builds a quoted, comma-separated list such as 'a','b' of every detail uuid the edit
            ' keeps. It feeds the NOT IN filter below.
            Dim cnitemuuid As String = ""
            For Each c In cndtl
                If c IsNot Nothing Then
                    If c.ap_cnitemuuid = "" Then
                        c.ap_cnuuid = cn.cnuuid.ToString
                        ' For a Discount note, new details are left unsaved on edit, and their
                        ' ap_cnitemuuid stays empty.
                        If cn.cntype = "Return" Then
                            c.ap_cnitemuuid = saveCNdtl(cn, c, True)
                        ElseIf cn.cntype = "Discount" Then
                        End If
                    Else
                        ' Existing lines are updated only on Return notes. updateCNdtl returns the
                        ' same uuid it was given.
                        If cn.cntype = "Return" Then
                            c.ap_cnitemuuid = updateCNdtl(cn, c)
                        End If
                    End If

                    ' Every non-Nothing detail is added, including ones whose uuid is still empty.
                    ' Those add '' to the list.
                    If cnitemuuid = "" Then
                        cnitemuuid = "'" & c.ap_cnitemuuid & "'"
                    Else
                        cnitemuuid = cnitemuuid & ",'" & c.ap_cnitemuuid & "'"
                    End If
                End If
            Next

            ' This updates every creditmemoinv_ap row of the note with the new number, bill,
            ' remark and total, and marks them offline '2'.
            cmd.CommandText = "update creditmemoinv_ap set cnno = @cnno, invoiceuuid = @invoiceuuid, remark = @remark, amount = '" & cn.totalamount.ToString & "', offline = '2' where cnuuid = '" & cn.cnuuid & "';"
            cmd.Parameters.AddWithValue("@cnno", Convert.ToString(cn.cnno))
            cmd.Parameters.AddWithValue("@invoiceuuid", Convert.ToString(cn.billuuid))
            cmd.Parameters.AddWithValue("@remark", Convert.ToString(cn.note))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' Item rows of this note whose uuid is not in the list are marked offline '3'.
            ' editAPCNRefillItem skips offline '3' rows on later edits. When the list is empty, no
            ' row is marked.
            If cnitemuuid <> "" Then
                cmd.CommandText = "update creditmemoinvitem_ap set offline = '3' where ap_cnuuid = '" & cn.cnuuid & "' and ap_cnitemuuid not in (" & cnitemuuid & ");"
                cmd.ExecuteNonQuery()
            End If

            ' Only the change is applied to the bill. Old 200 and new 150 adds -50, which lowers
            ' paidamount by 50.
            cmd.CommandText = "update vendorbill set paidamount = paidamount + '" & (cn.totalamount - oldAmount).ToString & "' where billuuid = @billuuid;"
            cmd.Parameters.AddWithValue("@billuuid", cn.billuuid.ToString)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            '3
            Dim newBookKeeping As BookKeeping
            newBookKeeping = New BookKeeping(db_conn, WELSALIX3x)
            newBookKeeping.bookKeeping_newCreditNoteAP(cn, cndtl)
            '3 end
        End If
        Return cn
    End Function

    ''' <summary>
    ''' Reads companyinfo.branch_config for the current company. Val turns it into a number, so only
    ''' 1 gives True; 0, any other number or a non-numeric value gives False.
    ''' </summary>
    Public Function getBranchConfig() As Boolean
        Dim branch_config As Integer
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select branch_config from companyinfo where companyid=" & WELSALIX3x.companyid
        branch_config = Val(cmd.ExecuteScalar.ToString)
        cmd.Connection.Close()
        If branch_config = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds a note number from a prefix and a zero-padded counter, taken from branch or company
    ''' settings depending on getBranchConfig. The stored CM_SUF string is the counter, and its
    ''' length sets the padding. With CM_PRE "CN" and CM_SUF "0042" it returns "CN0042". When save
    ''' is true it also stores "0043".
    ''' </summary>
    Public Function getnewCreditNoteNo(ByVal save As Boolean) As String
        Dim branch_config As Boolean
        Dim prefix As String = ""
        Dim sufValue As Integer
        Dim sufLenStr As String = ""
        Dim output As String
        Dim zeroStr As String
        Dim newValue As String
        branch_config = getBranchConfig()

        If branch_config = True Then
            prefix = WELSALIX3x.getConfigPara_branch("CM_PRE")
            sufLenStr = WELSALIX3x.getConfigPara_branch("CM_SUF")
        Else
            prefix = WELSALIX3x.getConfigPara("CM_PRE")
            sufLenStr = WELSALIX3x.getConfigPara("CM_SUF")
        End If
        sufValue = Val(sufLenStr)

        zeroStr = ""
        ' One '0' is added per character of the stored suffix, so "0042" gives the format "0000".
        For i As Integer = 0 To sufLenStr.Length - 1
            zeroStr = zeroStr & "0"
        Next

        If save = True Then
            ' The incremented value is stored, not the returned one. If the counter outgrows the
            ' padding, "9999" is saved as "10000", and the next call pads to five digits.
            newValue = (sufValue + 1).ToString(zeroStr)
            If branch_config = True Then
                WELSALIX3x.setConfigPara_branch("CM_SUF", newValue)
            Else
                WELSALIX3x.setConfigPara("CM_SUF", newValue)
            End If
        End If

        ' The number returned is the counter before any increment, so a save call hands out the
        ' current number and moves the stored counter on by one.
        output = prefix & sufValue.ToString(zeroStr)
        Return output
    End Function

    ''' <summary>
    ''' Loads one note header through the "Credit Note AP" report source, filtered by cnuuid. The
    ''' report's creditnotedate maps to cndate and knockoffamount maps to totalamount. If no row
    ''' matches, a new creditmemoAP is returned with none of these fields set.
    ''' </summary>
    Public Function getCN(ByVal cnuuid As String) As creditmemoAP
        Dim output As New creditmemoAP
        Dim dt As DataTable
        Dim rp As New clsReportDB
        dt = rp.getReportDataSource("Credit Note AP", " and cnuuid = '" & cnuuid & "' ", "", Nothing, "")
        If dt.Rows.Count > 0 Then
            output.cnuuid = dt.Rows(0)("cnuuid").ToString
            output.cnno = dt.Rows(0)("cnno").ToString
            output.cndate = dt.Rows(0)("creditnotedate")
            output.totalamount = dt.Rows(0)("knockoffamount")
            output.salesperson = dt.Rows(0)("salesperson")
            output.currency_rate = Val(dt.Rows(0)("currency_rate").ToString)
            output.currencyuuid = dt.Rows(0)("currencyuuid").ToString
            output.cntype = dt.Rows(0)("cntype").ToString
            output.note = dt.Rows(0)("note").ToString
            output.vendoruuid = dt.Rows(0)("vendoruuid").ToString
            output.billuuid = dt.Rows(0)("billuuid").ToString
        End If
        Return output
    End Function

    ''' <summary>
    ''' Reads a note's creditmemodtl rows, leaving out rows marked offline '3', into a creditNoteDtl
    ''' array. Each field is assigned in its own Try, so a value that fails to convert, such as a
    ''' database null, skips only that field and the row keeps loading.
    ''' </summary>
    Public Function getCNdtl(ByVal cnuuid As String) As creditNoteDtl()
        Dim sql As String
        Dim dt As DataTable
        Dim ndtl As New creditNoteDtl
        Dim ndtls() As creditNoteDtl
        sql = "Select c.creditmemodetailid, c.creditmemodetailuuid, c.companyid, c.cnuuid,c.locuuid, c.refdtluuid, c.refno, c.gluuid, c.itemuuid, c.description, c.tax, c.itemcode, c.itemqty, c.uprice, c.unituuid, c.datecreation, c.insertby From creditmemodtl c where c.cnuuid = '" & cnuuid & "' and (offline != '3' or offline is null);"
        dt = New DataTable
        Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
        da.Fill(dt)
        ' ReDim to Rows.Count - 1 gives one slot per row. With zero rows the bound is -1 and an
        ' empty array is returned.
        ReDim ndtls(dt.Rows.Count - 1)
        If dt.Rows.Count > 0 Then
            For i As Integer = 0 To dt.Rows.Count - 1
                Try
                    ndtls(i).cn.companyid = dt(i).Item("companyid")
                Catch ex As Exception
                End Try
                Try
                    ndtls(i).cn.cnuuid = dt(i).Item("cnuuid")
                Catch ex As Exception
                End Try
                Try
                    ndtls(i).cn.locuuid = dt(i).Item("locuuid")
                Catch ex As Exception
                End Try
                Try
                    ndtls(i).cn.refdtluuid = dt(i).Item("refdtluuid")
                Catch ex As Exception
                End Try
                Try
                    ndtls(i).cn.refno = dt(i).Item("refno")
                Catch ex As Exception
                End Try
                Try
                    ndtls(i).cn.gluuid = dt(i).Item("gluuid")
                Catch ex As Exception
                End Try
                Try
                    ndtls(i).cn.itemuuid = dt(i).Item("itemuuid")
                Catch ex As Exception
                End Try
                Try
                    ndtls(i).cn.description = dt(i).Item("description")
                Catch ex As Exception
                End Try
                Try
                    ndtls(i).cn.itemcode = dt(i).Item("itemcode")
                Catch ex As Exception
                End Try
                Try
                    ndtls(i).cn.itemqty = dt(i).Item("itemqty")
                Catch ex As Exception
                End Try
                Try
                    ndtls(i).cn.uprice = dt(i).Item("uprice")
                Catch ex As Exception
                End Try
                Try
                    ndtls(i).cn.tax = dt(i).Item("tax")
                Catch ex As Exception
                End Try
                Try
                    ndtls(i).cn.unituuid = dt(i).Item("unituuid")
                Catch ex As Exception
                End Try
                Try
                    ndtls(i).cn.datecreation = dt(i).Item("datecreation")
                Catch ex As Exception
                End Try
                Try
                    ndtls(i).cn.insertby = dt(i).Item("insertby")
                Catch ex As Exception
                End Try
            Next
        End If
        Return ndtls
    End Function

    ''' <summary>
    ''' Clears the grid and rebuilds its columns. Each column's name is also its header text, and
    ''' columns are later looked up by these names. The uuid columns come first and are hidden, and
    ''' the visible columns follow from No to tax value, with widths in pixels.
    ''' </summary>
    Public Sub layoutCNDtl(ByRef dgwCNdtl As DataGridView)
        dgwCNdtl.Rows.Clear()
        dgwCNdtl.Columns.Clear()
        dgwCNdtl.Columns.Add("creditmemodetailuuid", "creditmemodetailuuid")
        dgwCNdtl.Columns("creditmemodetailuuid").Width = 50
        dgwCNdtl.Columns("creditmemodetailuuid").Visible = False
        dgwCNdtl.Columns.Add("glaccuuid", "glaccuuid")
        dgwCNdtl.Columns("glaccuuid").Width = 50
        dgwCNdtl.Columns("glaccuuid").Visible = False
        dgwCNdtl.Columns.Add("refuuuid", "refuuuid")
        dgwCNdtl.Columns("refuuuid").Width = 50
        dgwCNdtl.Columns("refuuuid").Visible = False
        dgwCNdtl.Columns.Add("itemuuid", "itemuuid")
        dgwCNdtl.Columns("itemuuid").Width = 50
        dgwCNdtl.Columns("itemuuid").Visible = False
        dgwCNdtl.Columns.Add("unituuid", "unituuid")
        dgwCNdtl.Columns("unituuid").Width = 50
        dgwCNdtl.Columns("unituuid").Visible = False
        dgwCNdtl.Columns.Add("No", "No")
        dgwCNdtl.Columns("No").Width = 50
        dgwCNdtl.Columns.Add("Item", "Item")
        dgwCNdtl.Columns("Item").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwCNdtl.Columns("Item").Width = 120
        dgwCNdtl.Columns.Add("Desc", "Desc")
        dgwCNdtl.Columns("Desc").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwCNdtl.Columns("Desc").Width = 140
        dgwCNdtl.Columns.Add("Ref", "Ref")
        dgwCNdtl.Columns("Ref").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwCNdtl.Columns("Ref").Width = 50
        dgwCNdtl.Columns.Add("Refuuid", "Refuuid")
        dgwCNdtl.Columns("Refuuid").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwCNdtl.Columns("Refuuid").Width = 50
        dgwCNdtl.Columns("Refuuid").Visible = False
        dgwCNdtl.Columns.Add("Qty", "Qty")
        dgwCNdtl.Columns("Qty").Width = 60
        dgwCNdtl.Columns.Add("Unit price", "Unit price")
        dgwCNdtl.Columns("Unit price").Width = 120
        dgwCNdtl.Columns.Add("Debit", "Debit")
        dgwCNdtl.Columns("Debit").Width = 60
        dgwCNdtl.Columns.Add("Credit", "Credit")
        dgwCNdtl.Columns("Credit").Width = 60
        dgwCNdtl.Columns.Add("tax", "tax")
        dgwCNdtl.Columns("tax").Width = 60
        dgwCNdtl.Columns.Add("tax value", "tax value")
        dgwCNdtl.Columns("tax value").Width = 100
    End Sub

End Class
