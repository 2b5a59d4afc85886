' Records stock requests and stock issues in SQL Server and keeps inventory balances, barcodes and
' transactions in step with them. Document numbers come from prefix and suffix counters in branch
' or global configuration, read and written through the shared WelsalixOnline object. Each save
' method assigns a new uuid and number when the number is "<<New>>", writes the header, closes
' that connection, then calls the matching detail saver, which opens its own command. Detail saves
' replace lines by marking old rows offline = '3' and inserting new ones; reads treat offline '3'
' as deleted, while '1' marks inserted rows and '2' updated ones. Issue detail saves undo the
' previous stock effects before applying new ones, and send all on-hand deltas to InventoryItem in
' one batch at the end.
Imports System.Data.SqlClient

''' <summary>
''' Only usable after New has set db, welsalix3x and invItem_dll, since every method uses these
''' fields directly.
''' </summary>
Public Class clsStock
    ''' <summary>
    ''' Supplies SqlCommand and SqlDataAdapter objects; each method opens and closes cmd.Connection
    ''' itself around its statements.
    ''' </summary>
    Private db As dbComm
    ''' <summary>
    ''' Session and configuration source: company, branch, admin and location ids, plus the
    ''' numbering counters read and advanced by the getNew...No methods.
    ''' </summary>
    Private welsalix3x As WelsalixOnline
    ''' <summary>
    ''' Inventory helper that collects on-hand quantity deltas and applies them; used only by
    ''' saveStockIssueDtl.
    ''' </summary>
    Private invItem_dll As ixlavel.InventoryItem

    ''' <summary>
    ''' Nothing becomes an empty string, so every parameter is bound even when the field is unset;
    ''' all values are bound as text.
    ''' </summary>
    Private Sub addParam(cmd As SqlCommand, name As String, value As String)
        cmd.Parameters.AddWithValue(name, If(value, ""))
    End Sub

    ''' <summary>
    ''' Returns the prefix plus the stored SRN_SUF counter at the stored width; with save True it
    ''' also writes back counter + 1 at the same width, so the returned number is the one being
    ''' consumed. Example: SRN_SUF "0042" gives format "0000", returns prefix &amp; "0042" and
    ''' stores "0043"; "999" returns "999" and stores "1000", because a zero format only sets a
    ''' minimum width.
    ''' </summary>
    Public Function getNewStockRequestNo(save As Boolean) As String
        Dim getNewRequestNo As String = ""
        ' The same flag picks where the counter is read and where it is written back, so both
        ' happen in one place.
        Dim bc As Boolean = welsalix3x.getBranchConfig
        Dim requestNoPrefix As String = ""
        Dim nextNo As Integer = 0
        Dim nextNoVal As Integer = 0
        Dim requestNoSuffix As String = ""
        Dim newTxt As String = ""

        If bc = True Then
            requestNoPrefix = welsalix3x.getConfigPara_branch("SRN_PRE") 'ADJ
            requestNoSuffix = welsalix3x.getConfigPara_branch("SRN_SUF")
        Else
            requestNoPrefix = welsalix3x.getConfigPara("SRN_PRE") 'ADJ
            requestNoSuffix = welsalix3x.getConfigPara("SRN_SUF")
        End If

        ' Val reads the leading digits, so "0042" becomes 42.
        nextNo = Val(requestNoSuffix)
        newTxt = ""
        ' Builds one "0" per suffix character, keeping the leading zeros in both the returned and
        ' the stored number.
        For i = 0 To requestNoSuffix.Length - 1
            newTxt = newTxt & "0"
        Next

        ' Preview calls with save False leave the counter untouched, so repeated previews show the
        ' same number.
        If save = True Then
            nextNoVal = nextNo + 1
            Dim nextNoStr As String = nextNoVal.ToString(newTxt)

            If bc = True Then 'Global Config
                welsalix3x.setConfigPara_branch("SRN_SUF", nextNoStr)
            Else
                welsalix3x.setConfigPara("SRN_SUF", nextNoStr)
            End If

        End If

        getNewRequestNo = requestNoPrefix & nextNo.ToString(newTxt)
        Return getNewRequestNo
    End Function

    ''' <summary>
    ''' Same counter scheme as getNewStockRequestNo, using the SI_PRE and SI_SUF keys;
    ''' saveStockIssue calls it with save True for new issues.
    ''' </summary>
    Public Function getNewStockIssueNo(save As Boolean) As String
        Dim getNewIssueNo As String = ""
        Dim bc As Boolean = welsalix3x.getBranchConfig
        Dim issueNoPrefix As String = ""
        Dim nextNo As Integer = 0
        Dim nextNoVal As Integer = 0
        Dim issueNoSuffix As String = ""
        Dim newTxt As String = ""

        If bc = True Then
            issueNoPrefix = welsalix3x.getConfigPara_branch("SI_PRE") 'ADJ
            issueNoSuffix = welsalix3x.getConfigPara_branch("SI_SUF")
        Else
            issueNoPrefix = welsalix3x.getConfigPara("SI_PRE") 'ADJ
            issueNoSuffix = welsalix3x.getConfigPara("SI_SUF")
        End If

        nextNo = Val(issueNoSuffix)
        newTxt = ""
        For i = 0 To issueNoSuffix.Length - 1
            newTxt = newTxt & "0"
        Next

        If save = True Then
            nextNoVal = nextNo + 1
            Dim nextNoStr As String = nextNoVal.ToString(newTxt)

            If bc = True Then 'Global Config
                welsalix3x.setConfigPara_branch("SI_SUF", nextNoStr)
            Else
                welsalix3x.setConfigPara("SI_SUF", nextNoStr)
            End If

        End If

        getNewIssueNo = issueNoPrefix & nextNo.ToString(newTxt)
        Return getNewIssueNo
    End Function

    ''' <summary>
    ''' Inserts or updates one stockrequest header, then replaces its lines through
    ''' saveStockRequestDtl, and returns the request uuid.
    ''' </summary>
    Public Function saveStockRequest(sr As stockRequest, srdtl() As stockRequestDtl) As String
        Dim stmt As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        stmt = ""
        ' "<<New>>" marks an unsaved request: it gets a fresh uuid and consumes the next request
        ' number. Any other value updates the row matching the existing requestuuid.
        If sr.requestno = "<<New>>" Then
            sr.requestuuid = Guid.NewGuid().ToString()
            sr.requestno = Me.getNewStockRequestNo(True)
            ' offline '1' flags a new row. requestdate, requestperson and the creation time are
            ' written into the text; the other values are parameters.
            stmt = "INSERT INTO stockrequest (requestuuid, companyid, branchuuid, requestno, requestdate, requestperson, fr_locuuid, to_locuuid, description, status, insertby, termcon, datecreation, offline) " _
                 & "values(@requestuuid, @companyid, @branchuuid, @requestno, '" & sr.requestdate.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & sr.requestperson.ToString() & "', @fr_locuuid, @to_locuuid, @description, @status, @adminid, @termcon, '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1')"
        Else
            ' The update leaves requestno, status, company and branch unchanged and sets offline
            ' '2'.
            stmt = "update stockrequest set requestdate = '" & sr.requestdate.ToString("yyyy-MM-dd HH:mm:ss") & "', requestperson = '" & sr.requestperson.ToString() & "', fr_locuuid = @fr_locuuid, to_locuuid = @to_locuuid, description = @description, dateupdate = '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', updateby = @adminid, termcon = @termcon, offline = '2' where requestuuid = @requestuuid;"
        End If

        cmd.CommandText = stmt
        ' All ten parameters are bound in both cases, although the update statement references
        ' only some of them.
        cmd.Parameters.Clear()
        addParam(cmd, "@requestuuid", sr.requestuuid)
        addParam(cmd, "@companyid", welsalix3x.companyid)
        addParam(cmd, "@branchuuid", welsalix3x.currentBranchUUID)
        addParam(cmd, "@requestno", sr.requestno)
        addParam(cmd, "@fr_locuuid", sr.fr_locuuid)
        addParam(cmd, "@to_locuuid", sr.to_locuuid)
        addParam(cmd, "@description", sr.description)
        addParam(cmd, "@status", sr.status)
        addParam(cmd, "@adminid", welsalix3x.currentAdminID)
        addParam(cmd, "@termcon", sr.termcon)
        cmd.ExecuteNonQuery()

        ' The header connection is closed before the detail save, which opens its own command.
        cmd.Connection.Close()
        saveStockRequestDtl(sr, srdtl)
        ' For a new request this is the uuid generated above, so callers can reload the saved
        ' record by it.
        Return sr.requestuuid
    End Function

    ''' <summary>
    ''' Replaces the request's lines: every existing line is marked offline '3' and each entry of
    ''' srdtl is inserted with a new uuid, so line uuids change on every save. An empty array leaves
    ''' the request with no live lines.
    ''' </summary>
    Public Sub saveStockRequestDtl(sr As stockRequest, srdtl() As stockRequestDtl)
        Dim stmt As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        stmt = ""

        stmt = "update stockrequestdtl set offline = '3' where requestuuid = @requestuuid;"
        cmd.CommandText = stmt
        cmd.Parameters.Clear()
        addParam(cmd, "@requestuuid", sr.requestuuid)
        cmd.ExecuteNonQuery()

        ' Locations come from each line rather than the header, so a line may name locations other
        ' than the header's.
        For Each item As stockRequestDtl In srdtl
            Dim iUuid As String = Guid.NewGuid().ToString
            stmt = "insert into stockrequestdtl(requestdtluuid, requestuuid, itemuuid, itemqty, qtyunituuid, remark, companyid, fr_locuuid, to_locuuid, insertby, datecreation, offline) " _
                & "values(@requestdtluuid, @requestuuid, @itemuuid, '" & item.itemqty.ToString() & "', @qtyunituuid, @remark, @companyid, @fr_locuuid, @to_locuuid, @adminid, '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1')"
            cmd.CommandText = stmt
            cmd.Parameters.Clear()
            addParam(cmd, "@requestdtluuid", iUuid)
            addParam(cmd, "@requestuuid", sr.requestuuid)
            addParam(cmd, "@itemuuid", item.itemuuid)
            addParam(cmd, "@qtyunituuid", item.qtyunituuid)
            addParam(cmd, "@remark", item.remark)
            addParam(cmd, "@companyid", welsalix3x.companyid)
            addParam(cmd, "@fr_locuuid", item.fr_locuuid)
            addParam(cmd, "@to_locuuid", item.to_locuuid)
            addParam(cmd, "@adminid", welsalix3x.currentAdminID)
            cmd.ExecuteNonQuery()
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Fills a list control with the 'from' locations granted to a permission group, skipping rows
    ''' marked offline '3'; a non-empty locuuid narrows the list to that one location. The
    ''' parameters are untyped, so ctrl is late-bound and only needs DataSource, DisplayMember,
    ''' ValueMember and SelectedIndex.
    ''' </summary>
    Public Sub loadInvLocGroupPermFrom(groupPermissionuuid, ctrl, Optional locuuid = "")
        Dim dt As New DataTable
        Dim stmt As String

        Dim extend_stmt As String = ""
        If locuuid <> "" Then
            extend_stmt = extend_stmt & " and il.locuuid = @locuuid "
        End If

        stmt = ""
        stmt = "select il.locuuid, il.locname from inventorylocation_groupperm ig left join inventorylocation il on il.locuuid = ig.locuuid where ig.companyid = @companyid and ig.grpPermUUID = @grpPermUUID and direction = 'from' and (ig.offline != '3' or ig.offline is null) " & extend_stmt & ";"
        Dim da As SqlDataAdapter = db.getAdp(stmt)
        addParam(da.SelectCommand, "@companyid", welsalix3x.companyid)
        addParam(da.SelectCommand, "@grpPermUUID", groupPermissionuuid)
        ' @locuuid is bound even when the filter clause is absent; the statement then ignores it.
        addParam(da.SelectCommand, "@locuuid", locuuid)
        da.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "locname"
        ctrl.ValueMember = "locuuid"
        ' -1 leaves nothing selected after binding, so no location is picked until the user
        ' chooses one.
        ctrl.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Same as loadInvLocGroupPermFrom for direction 'to', without the single-location filter.
    ''' </summary>
    Public Sub loadInvLocGroupPermTo(groupPermissionuuid, ctrl)
        Dim dt As New DataTable
        Dim stmt As String
        stmt = ""
        stmt = "select il.locuuid, il.locname from inventorylocation_groupperm ig left join inventorylocation il on il.locuuid = ig.locuuid where ig.companyid = @companyid and ig.grpPermUUID = @grpPermUUID and direction = 'to' and (ig.offline != '3' or ig.offline is null);"
        Dim da As SqlDataAdapter = db.getAdp(stmt)
        addParam(da.SelectCommand, "@companyid", welsalix3x.companyid)
        addParam(da.SelectCommand, "@grpPermUUID", groupPermissionuuid)
        da.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "locname"
        ctrl.ValueMember = "locuuid"
        ctrl.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Reads the header into a stockRequest: if several rows match, the last row read wins, and
    ''' with no match the default value is returned. Unlike getStockRequestDtl, this query does not
    ''' filter on offline.
    ''' </summary>
    Public Function getStockRequest(requestuuid As String) As stockRequest
        Dim stmt As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim dr As SqlDataReader
        Dim resultset As stockRequest = Nothing
        stmt = ""

        stmt = "select * from stockrequest where requestuuid = @requestuuid;"
        cmd.CommandText = stmt
        cmd.Parameters.Clear()
        addParam(cmd, "@requestuuid", requestuuid)
        dr = cmd.ExecuteReader()
        While dr.Read()
            resultset.requestuuid = dr("requestuuid").ToString
            resultset.branchuuid = dr("branchuuid").ToString
            resultset.requestno = dr("requestno").ToString
            ' CDate and CInt throw when the stored text does not convert; for example, a null
            ' requestperson reads as "" and makes CInt fail.
            resultset.requestdate = CDate(dr("requestdate").ToString)
            resultset.requestperson = CInt(dr("requestperson").ToString)
            resultset.fr_locuuid = dr("fr_locuuid").ToString
            resultset.to_locuuid = dr("to_locuuid").ToString
            resultset.description = dr("description").ToString
            resultset.status = dr("status").ToString
            resultset.termcon = dr("termcon").ToString
        End While
        dr.Close()
        cmd.Connection.Close()
        Return resultset
    End Function

    ''' <summary>
    ''' Returns the live lines (offline not '3') as an array in query order.
    ''' </summary>
    Public Function getStockRequestDtl(requestuuid As String) As stockRequestDtl()
        Dim dt As New DataTable
        Dim stmt As String
        stmt = ""
        stmt = "select * from stockrequestdtl where requestuuid = @requestuuid and (offline <> '3' or offline is null);"
        Dim da As SqlDataAdapter = db.getAdp(stmt)
        addParam(da.SelectCommand, "@requestuuid", requestuuid)
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            Dim srdtl(dt.Rows.Count - 1) As stockRequestDtl
            Dim i As Integer = 0
            For Each dr As DataRow In dt.Rows
                srdtl(i).requestdtluuid = dr("requestdtluuid").ToString
                srdtl(i).requestuuid = dr("requestuuid").ToString
                srdtl(i).itemuuid = dr("itemuuid").ToString
                ' The text value is converted implicitly to the field's type, so a non-numeric
                ' itemqty would throw here.
                srdtl(i).itemqty = dr("itemqty").ToString
                srdtl(i).qtyunituuid = dr("qtyunituuid").ToString
                srdtl(i).remark = dr("remark").ToString
                i = i + 1
            Next

            Return srdtl
        Else
            ' With no lines, it returns an array with upper bound 1, so two elements, where only
            ' element 0 is filled as a blank line for the given request.
            Dim srdtl(1) As stockRequestDtl
            srdtl(0).requestuuid = requestuuid
            srdtl(0).itemuuid = ""
            srdtl(0).itemqty = 0.0
            srdtl(0).qtyunituuid = ""
            srdtl(0).remark = ""
            Return srdtl
        End If

    End Function

    ''' <summary>
    ''' Same insert-or-update pattern as saveStockRequest, keyed on issueno "&lt;&lt;New&gt;&gt;". A
    ''' new issue is stored with status 'Pending' whatever si.status holds, and an update leaves the
    ''' stored status as it was.
    ''' </summary>
    Public Function saveStockIssue(si As stockIssue, sidtl() As stockIssueDtl) As String
        Dim stmt As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        stmt = ""
        If si.issueno = "<<New>>" Then
            si.issueuuid = Guid.NewGuid().ToString()
            si.issueno = Me.getNewStockIssueNo(True)
            ' issuedate, internal_use and the two recovery dates go into the text; all other
            ' values are parameters.
            stmt = "insert into stockissue (issueuuid, companyid, issueno, issuedate, issueperson, description, fr_locuuid, to_locuuid, insertby, branchuuid, internal_use, salesorderno, souuid, status, stock_recovery_alert, stock_recover_by_adminuuid, stock_recover_received_by, stock_recovery_refno, stock_recovered_date, stock_recovery_remark, datecreation, requestuuid, offline) " _
                   & "values(@issueuuid, @companyid, @issueno, '" & si.issuedate.ToString("yyyy-MM-dd HH:mm:ss") & "', @issueperson, @description, " _
                   & "@fr_locuuid, @to_locuuid, @adminid, @branchuuid, '" & CStr(si.internal_use) & "', @salesorderno, @souuid, " _
                   & "'Pending', '" & si.stock_recovery_alert.ToString("yyyy-MM-dd HH:mm:ss") & "', @stock_recover_by_adminuuid, @stock_recover_received_by, @stock_recovery_refno, '" & si.stock_recovered_date.ToString("yyyy-MM-dd HH:mm:ss") _
                   & "', @stock_recovery_remark, '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @requestuuid, '1')"
        Else
            stmt = "update stockissue set issueperson = @issueperson, issuedate = '" & si.issuedate.ToString("yyyy-MM-dd HH:mm:ss") & "', fr_locuuid = @fr_locuuid, to_locuuid = @to_locuuid, description = @description, updateby = @adminid, dateupdate = '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', internal_use = '" & CStr(si.internal_use) & "', salesorderno = @salesorderno, souuid = @souuid, stock_recovery_alert = '" & si.stock_recovery_alert.ToString("yyyy-MM-dd HH:mm:ss") & "', stock_recover_by_adminuuid = @stock_recover_by_adminuuid, stock_recover_received_by = @stock_recover_received_by, stock_recovery_refno = @stock_recovery_refno, stock_recovered_date = '" & si.stock_recovered_date.ToString("yyyy-MM-dd HH:mm:ss") & "', stock_recovery_remark = @stock_recovery_remark, requestuuid = @requestuuid, offline = '2' where issueuuid = @issueuuid;"
        End If

        cmd.CommandText = stmt
        cmd.Parameters.Clear()
        addParam(cmd, "@issueuuid", si.issueuuid)
        addParam(cmd, "@companyid", welsalix3x.companyid)
        addParam(cmd, "@issueno", si.issueno)
        addParam(cmd, "@issueperson", si.issueperson)
        addParam(cmd, "@description", si.description)
        addParam(cmd, "@fr_locuuid", si.fr_locuuid)
        addParam(cmd, "@to_locuuid", si.to_locuuid)
        addParam(cmd, "@adminid", welsalix3x.currentAdminID)
        addParam(cmd, "@branchuuid", welsalix3x.currentBranchUUID)
        addParam(cmd, "@salesorderno", si.salesorderno)
        addParam(cmd, "@souuid", si.souuid)
        addParam(cmd, "@stock_recover_by_adminuuid", si.stock_recover_by_adminuuid)
        addParam(cmd, "@stock_recover_received_by", si.stock_recover_received_by)
        addParam(cmd, "@stock_recovery_refno", si.stock_recovery_refno)
        addParam(cmd, "@stock_recovery_remark", si.stock_recovery_remark)
        addParam(cmd, "@requestuuid", si.requestuuid)
        cmd.ExecuteNonQuery()

        ' Completing an issue that came from a request copies its status onto that request,
        ' reusing the same open connection with fresh parameters.
        If si.status = "Completed" And si.requestuuid <> "" Then
            stmt = "update stockrequest set status = @status, dateupdate = '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', offline = '2' where requestuuid = @requestuuid;"
            cmd.CommandText = stmt
            cmd.Parameters.Clear()
            addParam(cmd, "@status", si.status)
            addParam(cmd, "@requestuuid", si.requestuuid)
            cmd.ExecuteNonQuery()
        End If

        ' The detail save runs after the header, so a new issue already has its uuid for the line
        ' rows and transactions.
        cmd.Connection.Close()
        saveStockIssueDtl(si, sidtl)
        Return si.issueuuid
    End Function

    ''' <summary>
    ''' Rebuilds an issue's stock effects in three phases. First it undoes the balances, barcodes
    ''' and transactions left by the previous save; then it marks the old transactions, matrix rows
    ''' and lines offline '3'; finally it inserts the new lines and deducts stock for each. Every
    ''' on-hand delta, from the reversal and from the new deductions, is gathered in cache and
    ''' passed to InventoryItem once at the end.
    ''' </summary>
    Public Sub saveStockIssueDtl(si As stockIssue, sidtl() As stockIssueDtl)
        Dim stmt As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()

        ' cmd2 runs the updates and inserts while a reader is open on cmd, because an open
        ' SqlDataReader keeps its connection busy until it is closed.
        Dim cmd2 As SqlCommand = db.getCmd
        cmd2.Connection.Open()
        stmt = ""
        Dim dr As SqlDataReader

        ' Earlier transactions of this issue hold negative quantities, so adding the negated value
        ' restores the balance: a stored -5 becomes balance + 5.
        stmt = "select balanceuuid, itemqty, itemuuid from inventoryitem_transaction where refuuid = @issueuuid and (offline != '3' or offline is null);"
        cmd.CommandText = stmt
        cmd.Parameters.Clear()
        addParam(cmd, "@issueuuid", si.issueuuid)
        dr = cmd.ExecuteReader()
        Dim cache() As onHandCacheList = Nothing
        While dr.Read
            stmt = "update inventoryitem_balance set balance = balance + " & CStr(Val(dr("itemqty").ToString) * (-1)) & " where balanceuuid = @balanceuuid;"
            cmd2.CommandText = stmt
            cmd2.Parameters.Clear()
            addParam(cmd2, "@balanceuuid", dr("balanceuuid").ToString)
            cmd2.ExecuteNonQuery()

            ' Records the reversal (+5 in that example) for the on-hand cache against the session
            ' location welsalix3x.locuuid, not the line's location.
            cache = invItem_dll.appendOnHandCache(cache, dr("itemuuid"), (Val(dr("itemqty").ToString) * (-1)).ToString(), welsalix3x.locuuid)
        End While
        dr.Close()

        ' Serials used by the old live lines are set back to 'active' so the new lines below can
        ' issue them again.
        stmt = "select * from stockissuedtl_matrix where issuedtluuid in (select issuedtluuid from stockissuedtl where issueuuid = @issueuuid and (offline != '3' or offline is null)) and (offline != '3' or offline is null);"
        cmd.CommandText = stmt
        cmd.Parameters.Clear()
        addParam(cmd, "@issueuuid", si.issueuuid)
        dr = cmd.ExecuteReader
        While dr.Read
            stmt = "update inventory_barcode set status = 'active', offline = '2' where serialuuid = @serialuuid;"
            cmd2.CommandText = stmt
            cmd2.Parameters.Clear()
            addParam(cmd2, "@serialuuid", dr("serialuuid").ToString)
            cmd2.ExecuteNonQuery()
        End While
        dr.Close()

        ' Order matters: transactions and matrix rows are marked before the lines, because the
        ' matrix subquery only finds lines not yet marked offline '3'.
        If si.issueuuid <> "" Then 'entry issue, line issuedtl, line transaction, line issuedtl_matrix
            stmt = "update inventoryitem_transaction set offline = '3' where refuuid = @issueuuid;"
            cmd.CommandText = stmt
            cmd.Parameters.Clear()
            addParam(cmd, "@issueuuid", si.issueuuid)
            cmd.ExecuteNonQuery()
        End If

        stmt = "update stockissuedtl_matrix set offline = '3' where issuedtluuid in (select issuedtluuid from stockissuedtl where issueuuid = @issueuuid and (offline != '3' or offline is null));"
        cmd.CommandText = stmt
        cmd.Parameters.Clear()
        addParam(cmd, "@issueuuid", si.issueuuid)
        cmd.ExecuteNonQuery()

        stmt = "update stockissuedtl set offline = '3' where issueuuid = @issueuuid;"
        cmd.CommandText = stmt
        cmd.Parameters.Clear()
        addParam(cmd, "@issueuuid", si.issueuuid)
        cmd.ExecuteNonQuery()

        ' Each line gets a new uuid, which links the matrix rows and transactions written for it
        ' through issuedtluuid and refuuid1.
        For Each item As stockIssueDtl In sidtl
            Dim d_uuid As String = Guid.NewGuid().ToString
            ' Quantity and price are written into the text; this quantity is stored as entered,
            ' whatever is actually deducted below.
            stmt = "insert into stockissuedtl(issuedtluuid, issueuuid, itemuuid, fr_locuuid, to_locuuid, itemqty, itemprice, remark, companyid, requestuuid, qtyunituuid, offline) values( " _
                   & "@issuedtluuid, @issueuuid, @itemuuid, @fr_locuuid, @to_locuuid, '" & CStr(item.itemqty) & "', '" & CStr(item.itemprice) & "', @remark, @companyid, @requestuuid, @qtyunituuid, '1');"
            cmd.CommandText = stmt
            cmd.Parameters.Clear()
            addParam(cmd, "@issuedtluuid", d_uuid)
            addParam(cmd, "@issueuuid", si.issueuuid)
            addParam(cmd, "@itemuuid", item.itemuuid)
            addParam(cmd, "@fr_locuuid", item.fr_locuuid)
            addParam(cmd, "@to_locuuid", item.to_locuuid)
            addParam(cmd, "@remark", item.remark)
            addParam(cmd, "@companyid", welsalix3x.companyid)
            addParam(cmd, "@requestuuid", item.requestuuid)
            addParam(cmd, "@qtyunituuid", item.qtyunituuid)
            cmd.ExecuteNonQuery()

            ' Serial-controlled lines carry their serial uuids joined by "|~|", the same format
            ' that getStockIssueDtlMatrix returns.
            If item.serialctrl = "1" Then
                Dim serialUuids() As String = Split(item.serialuuid, "|~|")
                Dim serialUuidStr As String = ""
                cmd.Parameters.Clear()
                ' One parameter per serial; for example, two serials give "@serial0,@serial1"
                ' inside the IN list.
                For s As Integer = 0 To serialUuids.Length - 1
                    If s > 0 Then
                        serialUuidStr = serialUuidStr & ","
                    End If
                    serialUuidStr = serialUuidStr & "@serial" & s
                    addParam(cmd, "@serial" & s, serialUuids(s))
                Next
                stmt = "select serialuuid, balanceuuid from inventory_barcode where serialuuid in (" & serialUuidStr & ");"
                cmd.CommandText = stmt
                ' Only serials found in inventory_barcode are processed. Each moves one unit:
                ' balance - 1, barcode 'deactive', one matrix row, and a -1 transaction carrying
                ' the serial in refuuid2.
                dr = cmd.ExecuteReader
                While dr.Read
                    stmt = "update inventoryitem_balance set balance = balance - 1 where companyid = @companyid AND balanceuuid=@balanceuuid;" 'sync balance
                    cmd2.CommandText = stmt
                    cmd2.Parameters.Clear()
                    addParam(cmd2, "@companyid", welsalix3x.companyid)
                    addParam(cmd2, "@balanceuuid", dr("balanceuuid").ToString)
                    cmd2.ExecuteNonQuery()   'update balance

                    stmt = " update inventory_barcode set status = 'deactive' where companyid = @companyid AND serialuuid = @serialuuid;" 'sync barcode
                    cmd2.CommandText = stmt
                    cmd2.Parameters.Clear()
                    addParam(cmd2, "@companyid", welsalix3x.companyid)
                    addParam(cmd2, "@serialuuid", dr("serialuuid").ToString)
                    cmd2.ExecuteNonQuery() 'update barcode

                    Dim smuuid As String = Guid.NewGuid.ToString 'update stockissuedtl_matrix
                    stmt = "insert into stockissuedtl_matrix(matrixuuid, issuedtlid, issuedtluuid, serial_id, serialuuid ,balanceuuid, composite, companyid, offline) values(@matrixuuid, '', @issuedtluuid, '0', @serialuuid,@balanceuuid,'N',@companyid, '1');"
                    cmd2.CommandText = stmt
                    cmd2.Parameters.Clear()
                    addParam(cmd2, "@matrixuuid", smuuid)
                    addParam(cmd2, "@issuedtluuid", d_uuid)
                    addParam(cmd2, "@serialuuid", dr("serialuuid").ToString)
                    addParam(cmd2, "@balanceuuid", dr("balanceuuid").ToString)
                    addParam(cmd2, "@companyid", welsalix3x.companyid)
                    cmd2.ExecuteNonQuery()

                    Dim t_uuid As String = Guid.NewGuid().ToString
                    stmt = "insert into inventoryitem_transaction(transactionuuid, locuuid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, refuuid1, refuuid2, itemid, balanceuuid, offline) " _
                       & "values(@transactionuuid, @locuuid, @itemuuid, '-1', '" & si.issuedate.ToString("yyyy-MM-dd HH:mm:ss") & "', @companyid, '" & CStr(item.itemprice) & "', 'issue', @refuuid, @refuuid1, @refuuid2, '0', @balanceuuid, '1');"
                    cmd2.CommandText = stmt
                    cmd2.Parameters.Clear()
                    addParam(cmd2, "@transactionuuid", t_uuid)
                    addParam(cmd2, "@locuuid", item.fr_locuuid)
                    addParam(cmd2, "@itemuuid", item.itemuuid)
                    addParam(cmd2, "@companyid", welsalix3x.companyid)
                    addParam(cmd2, "@refuuid", si.issueuuid)
                    addParam(cmd2, "@refuuid1", d_uuid)
                    addParam(cmd2, "@refuuid2", dr("serialuuid").ToString)
                    addParam(cmd2, "@balanceuuid", dr("balanceuuid").ToString)
                    cmd2.ExecuteNonQuery()

                    cache = invItem_dll.appendOnHandCache(cache, item.itemuuid, "-1", welsalix3x.locuuid)
                End While
                dr.Close()
            Else

                ' Non-serial lines deduct first-in first-out from positive balance rows at the
                ' line's from-location, oldest datereceive first.
                stmt = "select * from inventoryitem_balance where itemuuid = @itemuuid and locuuid = @locuuid and balance > '0' and (offline is null or offline != '3') order by datereceive;"
                cmd.CommandText = stmt
                cmd.Parameters.Clear()
                addParam(cmd, "@itemuuid", item.itemuuid)
                addParam(cmd, "@locuuid", item.fr_locuuid)
                dr = cmd.ExecuteReader()

                Dim item_qty_left As Double = item.itemqty
                While dr.Read
                    Dim item_qty_avb As Double = Val(dr("balance").ToString)
                    Dim item_qty_deduct As Double = 0.0

                    ' Example: 7 requested against batches of 5 and 4 deducts 5 (2 left), then 2
                    ' from the second batch, and stops. If the batches run out first, the loop
                    ' ends with the remainder not deducted.
                    If item_qty_left >= item_qty_avb Then 'available qty deduct
                        item_qty_deduct = item_qty_avb
                        item_qty_left = item_qty_left - item_qty_avb
                    ElseIf item_qty_left < item_qty_avb Then
                        item_qty_deduct = item_qty_left
                        item_qty_left = 0.0
                    End If

                    ' The deducted amount is written into the text, and the row is marked offline
                    ' '2'.
                    stmt = "update inventoryitem_balance set balance = balance - '" & item_qty_deduct & "', offline = '2' where balanceuuid = @balanceuuid;"
                    cmd2.CommandText = stmt
                    cmd2.Parameters.Clear()
                    addParam(cmd2, "@balanceuuid", dr("balanceuuid").ToString)
                    cmd2.ExecuteNonQuery()

                    Dim t_uuid As String = Guid.NewGuid().ToString
                    ' The negative quantity stored here is what the reversal at the start of the
                    ' next save adds back.
                    stmt = "insert into inventoryitem_transaction(transactionuuid, locuuid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, refuuid1, itemid, balanceuuid, offline) " _
                           & "values(@transactionuuid, @locuuid, @itemuuid, '" & CStr(item_qty_deduct * (-1)) & "', '" & si.issuedate.ToString("yyyy-MM-dd HH:mm:ss") & "', @companyid, '" & CStr(item.itemprice) & "', 'issue', @refuuid, @refuuid1, '0', @balanceuuid, '1');"
                    cmd2.CommandText = stmt
                    cmd2.Parameters.Clear()
                    addParam(cmd2, "@transactionuuid", t_uuid)
                    addParam(cmd2, "@locuuid", item.fr_locuuid)
                    addParam(cmd2, "@itemuuid", item.itemuuid)
                    addParam(cmd2, "@companyid", welsalix3x.companyid)
                    addParam(cmd2, "@refuuid", si.issueuuid)
                    addParam(cmd2, "@refuuid1", d_uuid)
                    addParam(cmd2, "@balanceuuid", dr("balanceuuid").ToString)
                    cmd2.ExecuteNonQuery()

                    cache = invItem_dll.appendOnHandCache(cache, item.itemuuid, CStr(item_qty_deduct * (-1)), welsalix3x.locuuid)

                    ' Stops once the line is covered, leaving later batches untouched.
                    If item_qty_left = 0.0 Then
                        Exit While
                    End If
                End While
                dr.Close()
            End If


        Next

        ' cache is Nothing when neither the reversal nor any line produced a delta, so no update
        ' is sent.
        If Not cache Is Nothing Then
            If cache.Length > 0 Then
                Call invItem_dll.updateOnHandCache(cache)
            End If
        End If

        cmd.Connection.Close()
        cmd2.Connection.Close()
    End Sub

    ''' <summary>
    ''' Reads a live issue header together with the linked request's number, aliased stockrequestno
    ''' and empty when there is no request. The last row wins, and with no match the default value
    ''' is returned.
    ''' </summary>
    Public Function getStockIssue(issueuuid As String) As stockIssue
        Dim stmt As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim dr As SqlDataReader
        Dim resultset As stockIssue = Nothing
        stmt = ""

        stmt = "select a.*, b.requestno as stockrequestno from stockissue a left join stockrequest b on b.requestuuid = a.requestuuid where issueuuid = @issueuuid and (a.offline != '3' or a.offline is null);"
        cmd.CommandText = stmt
        cmd.Parameters.Clear()
        addParam(cmd, "@issueuuid", issueuuid)
        dr = cmd.ExecuteReader()
        While dr.Read()
            resultset.issueuuid = dr("issueuuid").ToString
            resultset.branchuuid = dr("branchuuid").ToString
            resultset.issueno = dr("issueno").ToString
            resultset.issuedate = CDate(dr("issuedate").ToString)
            resultset.issueperson = dr("issueperson").ToString
            resultset.requestno = dr("stockrequestno").ToString
            resultset.requestuuid = dr("requestuuid").ToString
            resultset.fr_locuuid = dr("fr_locuuid").ToString
            resultset.to_locuuid = dr("to_locuuid").ToString
            resultset.description = dr("description").ToString
            resultset.notes = dr("notes").ToString
            resultset.status = dr("status").ToString
            ' CInt throws when internal_use is null or not numeric.
            resultset.internal_use = CInt(dr("internal_use").ToString)
        End While
        dr.Close()
        cmd.Connection.Close()
        Return resultset
    End Function

    ''' <summary>
    ''' Returns live issue lines with the quantity from the linked request. A request line is paired
    ''' only when its item and quantity both equal the issue line's, and a line whose issue has no
    ''' live request lines gets an empty requestedqty. A line whose request has lines but none that
    ''' match is left out.
    ''' </summary>
    Public Function getStockIssueDtl(issueuuid As String) As stockIssueDtl()
        Dim dt As New DataTable
        Dim stmt As String
        stmt = ""
        stmt = "select sid.issuedtluuid, sid.issueuuid, sid.itemuuid, sid.fr_locuuid, sid.to_locuuid, sid.itemqty, sid.qtyunituuid, sid.itemprice, sid.remark, sid.requestuuid, srd.itemqty as requestedqty from stockissuedtl sid left join stockissue si on si.issueuuid = sid.issueuuid left join stockrequestdtl srd on srd.requestuuid = si.requestuuid and (srd.offline != '3' or srd.offline is null) where sid.issueuuid = @issueuuid and (sid.itemuuid = srd.itemuuid or srd.itemuuid is null) and (sid.itemqty = srd.itemqty or srd.itemqty is null) and (sid.offline != '3' or sid.offline is null);"
        Dim da As SqlDataAdapter = db.getAdp(stmt)
        addParam(da.SelectCommand, "@issueuuid", issueuuid)
        da.Fill(dt)

        If dt.Rows.Count > 0 Then
            Dim sidtl(dt.Rows.Count - 1) As stockIssueDtl
            Dim i As Integer = 0
            For Each dr As DataRow In dt.Rows
                sidtl(i).issuedtluuid = dr("issuedtluuid").ToString
                sidtl(i).issueuuid = dr("issueuuid").ToString
                sidtl(i).itemuuid = dr("itemuuid").ToString
                sidtl(i).fr_locuuid = dr("fr_locuuid").ToString
                sidtl(i).to_locuuid = dr("to_locuuid").ToString
                sidtl(i).itemqty = dr("itemqty").ToString
                sidtl(i).qtyunituuid = dr("qtyunituuid").ToString
                sidtl(i).itemprice = dr("itemprice").ToString
                sidtl(i).remark = dr("remark").ToString
                sidtl(i).requestuuid = dr("requestuuid").ToString
                sidtl(i).requestedqty = dr("requestedqty").ToString

                'get serialuuid and serialno
                Dim retval() As String = getStockIssueDtlMatrix(dr("issuedtluuid").ToString)
                ' retval(0) is the "|~|" list that saveStockIssueDtl splits when the line is saved
                ' again; retval(1) is comma-joined serial numbers for display. Each row opens its
                ' own connection through getStockIssueDtlMatrix.
                sidtl(i).serialuuid = retval(0)
                sidtl(i).serialno = retval(1)

                i = i + 1
            Next
            Return sidtl
        Else
            ' Same two-element placeholder as getStockRequestDtl, with only element 0 filled.
            Dim sidtl(1) As stockIssueDtl
            sidtl(0).issueuuid = issueuuid
            sidtl(0).itemuuid = ""
            sidtl(0).itemqty = 0.0
            sidtl(0).qtyunituuid = ""
            sidtl(0).remark = ""
            Return sidtl
        End If
    End Function

    ''' <summary>
    ''' Joins one line's live matrix rows with their barcodes and returns a two-element array:
    ''' serial uuids joined by "|~|" and serial numbers joined by ",", e.g. "u1|~|u2" and "SN1,SN2".
    ''' Both are empty when the line has no serials.
    ''' </summary>
    Public Function getStockIssueDtlMatrix(issuedtluuid As String) As String()
        Dim stmt As String
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        stmt = ""

        stmt = "select sm.serialuuid, ib.serial from stockissuedtl_matrix sm left join inventory_barcode ib on ib.serialuuid = sm.serialuuid where issuedtluuid = @issuedtluuid and (sm.offline != '3' or sm.offline is null);"
        cmd.CommandText = stmt
        cmd.Parameters.Clear()
        addParam(cmd, "@issuedtluuid", issuedtluuid)
        Dim dr As SqlDataReader = cmd.ExecuteReader()
        Dim serialuuid As String = ""
        Dim serialno As String = ""
        While dr.Read()
            ' An empty accumulator marks the first row, so separators go only between entries.
            If serialuuid = "" Then
                serialuuid = dr("serialuuid").ToString
                serialno = dr("serial").ToString
            Else
                serialuuid = serialuuid & "|~|" & dr("serialuuid").ToString
                serialno = serialno & "," & dr("serial").ToString
            End If
        End While
        dr.Close()
        cmd.Connection.Close()

        Dim ret(1) As String
        ret(0) = serialuuid
        ret(1) = serialno
        Return ret
    End Function

    ''' <summary>
    ''' Same counter scheme as getNewStockRequestNo, using the SR_PRE and SR_SUF keys of the stock
    ''' receive counter.
    ''' </summary>
    Public Function getNewStockReceiveNo(save As Boolean) As String
        Dim getNewIssueNo As String = ""
        Dim bc As Boolean = welsalix3x.getBranchConfig
        Dim issueNoPrefix As String = ""
        Dim nextNo As Integer = 0
        Dim nextNoVal As Integer = 0
        Dim issueNoSuffix As String = ""
        Dim newTxt As String = ""

        If bc = True Then
            issueNoPrefix = welsalix3x.getConfigPara_branch("SR_PRE") 'ADJ
            issueNoSuffix = welsalix3x.getConfigPara_branch("SR_SUF")
        Else
            issueNoPrefix = welsalix3x.getConfigPara("SR_PRE") 'ADJ
            issueNoSuffix = welsalix3x.getConfigPara("SR_SUF")
        End If

        nextNo = Val(issueNoSuffix)
        newTxt = ""
        For i = 0 To issueNoSuffix.Length - 1
            newTxt = newTxt & "0"
        Next

        If save = True Then
            nextNoVal = nextNo + 1
            Dim nextNoStr As String = nextNoVal.ToString(newTxt)

            If bc = True Then 'Global Config
                welsalix3x.setConfigPara_branch("SR_SUF", nextNoStr)
            Else
                welsalix3x.setConfigPara("SR_SUF", nextNoStr)
            End If

        End If

        getNewIssueNo = issueNoPrefix & nextNo.ToString(newTxt)
        Return getNewIssueNo
    End Function

    ''' <summary>
    ''' The InventoryItem helper is built from the same db and welsalix3x, so its cache updates use
    ''' the same database and session.
    ''' </summary>
    Public Sub New(welsalix3x_ As WelsalixOnline, db_ As dbComm)
        welsalix3x = welsalix3x_
        db = db_
        invItem_dll = New ixlavel.InventoryItem(db, welsalix3x)
    End Sub
End Class
