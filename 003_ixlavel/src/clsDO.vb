''' <summary>
''' Reads and writes stock requests and stock issues with their detail lines, using SQL text built
''' from escaped strings, and keeps numbering and text settings in configuration parameters that are
''' either branch-level or general. Saving a header draws a fresh number from a prefix/suffix
''' counter when the header number is "&lt;&lt;New&gt;&gt;", writes the header, then passes the
''' lines to the matching detail saver. Detail savers never edit lines in place: they flag the
''' existing rows with offline '3' and insert new rows with new GUIDs, and the detail readers skip
''' flagged rows. Saving an issue also reverses the inventory postings of the previous save before
''' deducting stock again, either per serial or oldest balance first. On-hand changes are collected
''' and written once at the end. The constructor stores the objects that the public methods rely on,
''' so it has to run first.
''' </summary>
Public Class clsDO

    ''' <summary>
    ''' Source of commands and adapters. Each method takes a fresh command from it, then opens and
    ''' closes that command's connection itself.
    ''' </summary>
    Private db As dbComm
    ''' <summary>
    ''' Supplies configuration reads and writes, the branch-config flag, and the company, branch,
    ''' admin and location ids written into rows.
    ''' </summary>
    Private welsalix3x As WelsalixOnline
    ''' <summary>
    ''' Built in the constructor from the same db and welsalix3x. Only saveStockIssueDtl uses it, to
    ''' collect and then write on-hand cache changes.
    ''' </summary>
    Private invItem_dll As InventoryItem

    ''' <summary>
    ''' Makes a value safe to place between single quotes in SQL text by doubling each quote, so
    ''' don't becomes don''t. Nothing and DBNull both become an empty string, which lets reader
    ''' values be passed in directly.
    ''' </summary>
    Private Function sqlText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return Replace(value.ToString, "'", "''")
    End Function

    ''' <summary>
    ''' Reads the branch-level copy of the parameter when getBranchConfig is True and the general
    ''' copy otherwise. The same switch is repeated in every config getter and setter below, so a
    ''' value only shows up in the scope it was saved in.
    ''' </summary>
    Public Function getTermsConds() As String
        Dim ret As String = ""
        Dim branchConf As Boolean = welsalix3x.getBranchConfig

        If branchConf = True Then
            ret = welsalix3x.getConfigPara_branch("DO_T&C")
        Else
            ret = welsalix3x.getConfigPara("DO_T&C")
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Writes to the same scope that getTermsConds reads from. A value saved while the branch flag
    ''' is off is not seen after the flag is switched on.
    ''' </summary>
    Public Sub saveDOTNC(ByVal DOTNC As String)
        If welsalix3x.getBranchConfig = False Then
            welsalix3x.setConfigPara("DO_T&C", DOTNC)
        Else
            welsalix3x.setConfigPara_branch("DO_T&C", DOTNC)
        End If
    End Sub

    ''' <summary>
    ''' Checks the branch flag again on every call instead of caching it, so the scope follows the
    ''' current setting.
    ''' </summary>
    Public Function getDOPrefix() As String
        Dim ret As String = ""

        If welsalix3x.getBranchConfig = False Then
            ret = welsalix3x.getConfigPara("DO_PRE")
        Else
            ret = welsalix3x.getConfigPara_branch("DO_PRE")
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Counterpart of getDOPrefix and uses the same parameter key, so a saved value is returned by
    ''' the next getDOPrefix call in the same scope.
    ''' </summary>
    Public Sub saveDOPrefix(ByVal DOPrefix As String)
        If welsalix3x.getBranchConfig = False Then
            welsalix3x.setConfigPara("DO_PRE", DOPrefix)
        Else
            welsalix3x.setConfigPara_branch("DO_PRE", DOPrefix)
        End If
    End Sub

    ''' <summary>
    ''' Same scope switch as getDOPrefix, for the DO_SUF parameter.
    ''' </summary>
    Public Function getDOSuffix() As String
        Dim ret As String = ""

        If welsalix3x.getBranchConfig = False Then
            ret = welsalix3x.getConfigPara("DO_SUF")
        Else
            ret = welsalix3x.getConfigPara_branch("DO_SUF")
        End If

        Return ret
    End Function

    Public Sub saveDOSuffix(ByVal DOSuffix As String)
        If welsalix3x.getBranchConfig = False Then
            welsalix3x.setConfigPara("DO_SUF", DOSuffix)
        Else
            welsalix3x.setConfigPara_branch("DO_SUF", DOSuffix)
        End If
    End Sub

    'SRN is Stock Request Number
    Public Function getNewStockRequestNo(save As Boolean) As String
        ' Builds the next number from two stored parameters: a fixed prefix and a zero-padded
        ' counter (the suffix). It returns the current counter value and, when save is True,
        ' stores the counter plus one for the next caller. With save False it only previews the
        ' number.
        Dim branchConfig As Boolean = welsalix3x.getBranchConfig
        Dim no As String = ""
        Dim newPre As String = ""
        Dim newSuf As String = ""

        If branchConfig = False Then
            newPre = welsalix3x.getConfigPara("SRN_PRE")
            newSuf = welsalix3x.getConfigPara("SRN_SUF")
        Else
            newPre = welsalix3x.getConfigPara_branch("SRN_PRE")
            newSuf = welsalix3x.getConfigPara_branch("SRN_SUF")
        End If

        ' Val reads the leading digits, so a stored suffix of "0042" gives 42.
        Dim numSuf As Int32 = Val(newSuf)
        Dim zeros As String = ""
        ' Builds one "0" per character of the stored suffix, so "0042" yields the format "0000"
        ' and the counter keeps its width.
        For i = 0 To newSuf.Length - 1
            zeros &= "0"
        Next

        ' Only saving callers such as saveStockRequest advance the counter. Two previews in a row
        ' therefore return the same number.
        If save = True Then
            Dim newnum As Int32 = numSuf + 1
            ' Example: the suffix "0042" is stored back as "0043". A counter of "999" becomes
            ' 1000, formatted with "000" as "1000", so the width grows to four digits from then
            ' on.
            Dim newnumstr As String = newnum.ToString(zeros)
            If branchConfig = False Then
                welsalix3x.setConfigPara("SRN_SUF", newnumstr)
            Else
                welsalix3x.setConfigPara_branch("SRN_SUF", newnumstr)
            End If
        End If

        ' The returned number uses the value from before the increment, for example prefix plus
        ' "0042" while "0043" is stored.
        no = newPre & numSuf.ToString(zeros)
        Return no
    End Function

    'SIN is Stock Issue Number
    Public Function getNewStockIssueNo(save As Boolean) As String
        ' Same scheme as getNewStockRequestNo, with the SI_PRE and SI_SUF keys. saveStockIssue
        ' calls it with save True, so each new issue uses up one number.
        Dim branchConfig As Boolean = welsalix3x.getBranchConfig
        Dim no As String = ""
        Dim newPre As String = ""
        Dim newSuf As String = ""

        If branchConfig = False Then
            newPre = welsalix3x.getConfigPara("SI_PRE")
            newSuf = welsalix3x.getConfigPara("SI_SUF")
        Else
            newPre = welsalix3x.getConfigPara_branch("SI_PRE")
            newSuf = welsalix3x.getConfigPara_branch("SI_SUF")
        End If

        Dim numSuf As Int32 = Val(newSuf)
        Dim zeros As String = ""
        For i = 0 To newSuf.Length - 1
            zeros &= "0"
        Next

        If save = True Then
            Dim newnum As Int32 = numSuf + 1
            Dim newnumstr As String = newnum.ToString(zeros)
            If branchConfig = False Then
                welsalix3x.setConfigPara("SI_SUF", newnumstr)
            Else
                welsalix3x.setConfigPara_branch("SI_SUF", newnumstr)
            End If
        End If

        no = newPre & numSuf.ToString(zeros)
        Return no
    End Function

    ''' <summary>
    ''' Inserts or updates the request header on its own connection and closes it. It then replaces
    ''' all detail lines through saveStockRequestDtl and returns the request uuid, which is new when
    ''' the header was new.
    ''' </summary>
    Public Function saveStockRequest(ByVal sr As stockRequest, ByVal srdtl() As stockRequestDtl) As String
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim sql As String = ""

        ' "<<New>>" marks a header that has not been saved yet. Any other number is treated as an
        ' existing row, looked up by requestuuid.
        If sr.requestno = "<<New>>" Then
            Dim newuuid As Guid = Guid.NewGuid
            sr.requestuuid = newuuid.ToString

            ' The request counter is advanced here, before the insert statement runs.
            sr.requestno = getNewStockRequestNo(True)

            ' New rows are stamped with the current company, branch and admin, with the local
            ' clock as datecreation, and with offline '1'.
            sql = "INSERT INTO stockrequest (requestuuid, companyid, branchuuid, requestno, requestdate, requestperson" _
                & ", fr_locuuid, to_locuuid, description, status, insertby, termcon, datecreation, offline) values('" _
                & sr.requestuuid & "', '" & sqlText(welsalix3x.companyid) & "', '" & sqlText(welsalix3x.currentBranchUUID) & "', '" & sqlText(sr.requestno) & "', '" _
                & sr.requestdate.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & sr.requestperson.ToString & "', '" _
                & sqlText(sr.fr_locuuid) & "', '" & sqlText(sr.to_locuuid) & "', '" & sqlText(sr.description) & "', '" & sqlText(sr.status) & "', '" _
                & sqlText(welsalix3x.currentAdminID) & "', '" & sqlText(sr.termcon) & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1')"
        Else
            ' The update leaves requestno, status and branch unchanged and sets offline to '2'.
            ' Status changes reach this table through saveStockIssue.
            sql = "update stockrequest set requestdate = '" & sr.requestdate.ToString("yyyy-MM-dd HH:mm:ss") _
                & "', requestperson = '" & sr.requestperson.ToString _
                & "', fr_locuuid = '" & sqlText(sr.fr_locuuid) _
                & "', to_locuuid = '" & sqlText(sr.to_locuuid) & "', description = '" & sqlText(sr.description) _
                & "', dateupdate = '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") _
                & "', updateby = '" & sqlText(welsalix3x.currentAdminID) _
                & "', termcon = '" & sqlText(sr.termcon) _
                & "', offline = '2' where requestuuid = '" & sqlText(sr.requestuuid) & "';"
        End If

        cmd.CommandText = sql
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        ' Runs after the header connection is closed. It relies on sr.requestuuid, which the
        ' insert branch has just filled in.
        saveStockRequestDtl(sr, srdtl)
        Return sr.requestuuid
    End Function

    ''' <summary>
    ''' Replaces rather than edits the lines: every existing detail row of the request is flagged
    ''' offline '3', then each passed line is inserted again with a new uuid. The uuid of a line
    ''' therefore changes on every save.
    ''' </summary>
    Public Sub saveStockRequestDtl(ByVal sr As stockRequest, ByVal srdtl() As stockRequestDtl)
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim sql As String = ""

        ' getStockRequestDtl filters out offline '3', so after this statement the old lines
        ' disappear from reads while staying in the table.
        sql = "update stockrequestdtl set offline = '3' where requestuuid = '" & sqlText(sr.requestuuid) & "';"
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()

        ' With an empty array the request ends up with no active lines.
        For Each srdtlx In srdtl
            Dim dtluuid As String = Guid.NewGuid.ToString
            sql = "insert into stockrequestdtl(requestdtluuid, requestuuid, itemuuid, itemqty, qtyunituuid, remark, companyid, fr_locuuid, to_locuuid, insertby, datecreation, offline) " _
                & "values('" & dtluuid & "', '" & sqlText(sr.requestuuid) & "', '" & sqlText(srdtlx.itemuuid) & "', '" _
                & srdtlx.itemqty.ToString & "', '" & sqlText(srdtlx.qtyunituuid) & "', '" & sqlText(srdtlx.remark) & "', '" & sqlText(welsalix3x.companyid) _
                & "', '" & sqlText(srdtlx.fr_locuuid) & "', '" & sqlText(srdtlx.to_locuuid) _
                & "', '" & sqlText(welsalix3x.currentAdminID) _
            & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1')"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        Next

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Fills a list-style control, bound late through Object parameters, with the locations that
    ''' the permission group may move stock from. The control needs DataSource, DisplayMember,
    ''' ValueMember and SelectedIndex.
    ''' </summary>
    Public Sub loadInvLocGroupPermFrom(ByVal groupPermissionuuid, ByVal ctrl, Optional locuuid = "")
        Dim dt As New DataTable

        Dim tofilters As String = ""
        ' When a location uuid is given, the list is narrowed to that single location.
        If locuuid <> "" Then
            tofilters &= " and il.locuuid = '" & sqlText(locuuid) & "' "
        End If

        Dim sql As String = ""
        ' Only mappings with direction 'from' are listed. Mappings flagged offline '3' are
        ' skipped, and a NULL offline value counts as active.
        sql = "select il.locuuid, il.locname from inventorylocation_groupperm ig left join inventorylocation il on il.locuuid = ig.locuuid where ig.companyid = '" & sqlText(welsalix3x.companyid) & "' and ig.grpPermUUID = '" & sqlText(groupPermissionuuid) & "' and direction = 'from' and (ig.offline != '3' or ig.offline is null) " & tofilters & ";"
        Dim da As SqlClient.SqlDataAdapter = db.getAdp(sql)
        da.Fill(dt)

        ctrl.DataSource = dt
        ctrl.DisplayMember = "locname"
        ctrl.ValueMember = "locuuid"
        ' Clears the selection that binding would otherwise set to the first row, so the user has
        ' to pick a location.
        ctrl.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Same as loadInvLocGroupPermFrom, but for direction 'to' and without the single-location
    ''' filter.
    ''' </summary>
    Public Sub loadInvLocGroupPermTo(ByVal groupPermissionuuid, ByVal ctrl)
        Dim dt As New DataTable

        Dim sql As String = ""
        sql = "select il.locuuid, il.locname from inventorylocation_groupperm ig left join inventorylocation il on il.locuuid = ig.locuuid where ig.companyid = '" & sqlText(welsalix3x.companyid) & "' and ig.grpPermUUID = '" & sqlText(groupPermissionuuid) & "' and direction = 'to' and (ig.offline != '3' or ig.offline is null);"
        Dim da As SqlClient.SqlDataAdapter = db.getAdp(sql)
        da.Fill(dt)

        ctrl.DataSource = dt
        ctrl.DisplayMember = "locname"
        ctrl.ValueMember = "locuuid"
        ctrl.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Loads one request header by uuid. Unlike the detail readers, it does not filter on offline.
    ''' </summary>
    Public Function getStockRequest(ByVal requestuuid As String) As stockRequest
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim sql As String = ""
        Dim reader As SqlClient.SqlDataReader

        Dim ret As stockRequest = Nothing

        sql = "select * from stockrequest where requestuuid = '" & sqlText(requestuuid) & "';"
        cmd.CommandText = sql
        reader = cmd.ExecuteReader
        ' If several rows match, the last one read wins. If none match, ret is returned as
        ' declared.
        While reader.Read
            ret.requestuuid = reader.Item("requestuuid").ToString
            ret.branchuuid = reader.Item("branchuuid").ToString
            ret.requestno = reader.Item("requestno").ToString
            ret.requestdate = CDate(reader.Item("requestdate").ToString)
            ret.requestperson = CInt(reader.Item("requestperson").ToString)
            ret.fr_locuuid = reader.Item("fr_locuuid").ToString
            ret.to_locuuid = reader.Item("to_locuuid").ToString
            ret.description = reader.Item("description").ToString
            ret.status = reader.Item("status").ToString
            ret.termcon = reader.Item("termcon").ToString
        End While
        reader.Close()
        cmd.Connection.Close()

        Return ret
    End Function

    ''' <summary>
    ''' Loads the active lines of a request into an array sized to the row count. Removed lines
    ''' (offline '3') are excluded.
    ''' </summary>
    Public Function getStockRequestDtl(ByVal requestuuid As String) As stockRequestDtl()
        Dim sql As String = ""
        Dim dt As New DataTable

        sql = "select * from stockrequestdtl where requestuuid = '" & sqlText(requestuuid) & "' and (offline <> '3' or offline is null);"
        Dim da As SqlClient.SqlDataAdapter = db.getAdp(sql)
        da.Fill(dt)

        If dt.Rows.Count > 0 Then
            ' The upper bound is count minus one, so the array has exactly one element per row.
            Dim ret(dt.Rows.Count - 1) As stockRequestDtl
            Dim i As Int32 = 0

            For Each dr As DataRow In dt.Rows
                ret(i).requestdtluuid = dr.Item("requestdtluuid").ToString
                ret(i).requestuuid = dr.Item("requestuuid").ToString
                ret(i).itemuuid = dr.Item("itemuuid").ToString
                ret(i).itemqty = CDbl(dr.Item("itemqty").ToString)
                ret(i).qtyunituuid = dr.Item("qtyunituuid").ToString
                ret(i).remark = dr.Item("remark").ToString

                i += 1
            Next

            Return ret
        Else
            ' With no lines, a two-element array comes back. Element 0 carries the request uuid
            ' with blank item, unit and remark and quantity 0, and element 1 stays at its default.
            Dim ret(1) As stockRequestDtl
            ret(0).requestuuid = requestuuid
            ret(0).itemuuid = ""
            ret(0).itemqty = 0
            ret(0).qtyunituuid = ""
            ret(0).remark = ""

            Return ret
        End If
    End Function

    ''' <summary>
    ''' Saves the issue header the same way saveStockRequest does. It can also copy a Completed
    ''' status onto the linked request, then rebuilds the lines and stock postings through
    ''' saveStockIssueDtl and returns the issue uuid.
    ''' </summary>
    Public Function saveStockIssue(ByVal si As stockIssue, ByVal sidtl() As stockIssueDtl) As String
        Dim cmd As SqlClient.SqlCommand = db.getCmd

        cmd.Connection.Open()
        Dim sql As String = ""

        If si.issueno = "<<New>>" Then
            Dim newuuid As Guid = Guid.NewGuid
            si.issueuuid = newuuid.ToString

            si.issueno = getNewStockIssueNo(True)

            ' New issues are always inserted with status 'Pending', whatever si.status holds.
            sql = "insert into stockissue (issueuuid, companyid, issueno, issuedate, issueperson, description" _
                & ", fr_locuuid, to_locuuid, insertby, branchuuid, internal_use, salesorderno, souuid, status, stock_recovery_alert" _
                & ", stock_recover_by_adminuuid, stock_recover_received_by, stock_recovery_refno, stock_recovered_date, stock_recovery_remark" _
                & ", datecreation, requestuuid, offline) values('" _
                & si.issueuuid & "', '" & sqlText(welsalix3x.companyid) & "', '" & sqlText(si.issueno) & "', '" _
                & si.issuedate.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & sqlText(si.issueperson) & "', '" & sqlText(si.description) _
                & "', '" & sqlText(si.fr_locuuid) & "', '" & sqlText(si.to_locuuid) _
                & "', '" & sqlText(welsalix3x.currentAdminID) & "', '" & sqlText(welsalix3x.currentBranchUUID) & "', '" & si.internal_use & "', '" & sqlText(si.salesorderno) _
                & "', '" & sqlText(si.souuid) & "', 'Pending', '" & si.stock_recovery_alert.ToString("yyyy-MM-dd HH:mm:ss") _
                & "', '" & sqlText(si.stock_recover_by_adminuuid) & "', '" & sqlText(si.stock_recover_received_by) & "', '" & sqlText(si.stock_recovery_refno) _
                & "', '" & si.stock_recovered_date.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & sqlText(si.stock_recovery_remark) _
                & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & sqlText(si.requestuuid) & "', '1')"
        Else
            ' The update leaves issueno, status and branch unchanged and sets offline to '2'.
            sql = "update stockissue set issueperson = '" & sqlText(si.issueperson) _
                & "', issuedate = '" & si.issuedate.ToString("yyyy-MM-dd HH:mm:ss") _
                & "', fr_locuuid = '" & sqlText(si.fr_locuuid) & "', to_locuuid = '" & sqlText(si.to_locuuid) _
                & "', description = '" & sqlText(si.description) _
                & "', updateby = '" & sqlText(welsalix3x.currentAdminID) _
                & "', dateupdate = '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") _
                & "', internal_use = '" & si.internal_use _
                & "', salesorderno = '" & sqlText(si.salesorderno) _
                & "', souuid = '" & sqlText(si.souuid) _
                & "', stock_recovery_alert = '" & si.stock_recovery_alert.ToString("yyyy-MM-dd HH:mm:ss") _
                & "', stock_recover_by_adminuuid = '" & sqlText(si.stock_recover_by_adminuuid) _
                & "', stock_recover_received_by = '" & sqlText(si.stock_recover_received_by) _
                & "', stock_recovery_refno = '" & sqlText(si.stock_recovery_refno) _
                & "', stock_recovered_date = '" & si.stock_recovered_date.ToString("yyyy-MM-dd HH:mm:ss") _
                & "', stock_recovery_remark = '" & sqlText(si.stock_recovery_remark) _
                & "', requestuuid = '" & sqlText(si.requestuuid) _
                & "', offline = '2' where issueuuid = '" & sqlText(si.issueuuid) & "';"
        End If

        cmd.CommandText = sql
        cmd.ExecuteNonQuery()

        ' The linked request takes the issue's status only when the status is exactly "Completed"
        ' and a request uuid is present. The plain And evaluates both conditions.
        If si.status = "Completed" And si.requestuuid <> "" Then
            sql = "update stockrequest set status = '" & sqlText(si.status) & "', offline = '2' where requestuuid = '" & sqlText(si.requestuuid) & "';"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End If

        cmd.Connection.Close()

        ' Runs after the header is written, so both a new and an existing issue have an issueuuid
        ' to hang the lines and transactions on.
        saveStockIssueDtl(si, sidtl)
        Return si.issueuuid
    End Function

    ''' <summary>
    ''' Rebuilds everything an issue posted to stock. It first undoes the previous save (restores
    ''' balances, reactivates barcodes, flags old transactions, matrix rows and lines as offline
    ''' '3'), then inserts the lines again and deducts stock for each. On-hand cache changes from
    ''' both phases are collected and flushed once at the end.
    ''' </summary>
    Public Sub saveStockIssueDtl(ByVal si As stockIssue, ByVal sidtl() As stockIssueDtl)
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()

        ' A second command runs the writes while a reader from cmd is still open on its own
        ' command.
        Dim cmd2 As SqlClient.SqlCommand = db.getCmd
        cmd2.Connection.Open()

        Dim sql As String = ""

        ' Reversal step: each active transaction posted for this issue is undone against the
        ' balance row it touched. This has to happen before those transactions are flagged offline
        ' '3' further down.
        sql = "select balanceuuid, itemqty, itemuuid from inventoryitem_transaction where refuuid = '" & sqlText(si.issueuuid) & "' and (offline != '3' or offline is null);"
        cmd.CommandText = sql
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim onhandcache() As onHandCacheList = Nothing
        While reader.Read
            ' Transactions store issued quantities as negatives, so a stored -5 adds 5 back to the
            ' balance.
            sql = "update inventoryitem_balance set balance = balance + " & (Val(reader.Item("itemqty").ToString) * -1) & " where balanceuuid = '" & sqlText(reader.Item("balanceuuid")) & "';"
            cmd2.CommandText = sql
            cmd2.ExecuteNonQuery()

            ' The restored amount (+5 in that example) also goes into the cache, so the final
            ' flush nets it against the new deductions.
            onhandcache = invItem_dll.appendOnHandCache(onhandcache, reader.Item("itemuuid"), (Val(reader.Item("itemqty").ToString) * -1).ToString, welsalix3x.locuuid)
        End While
        reader.Close()

        ' Serials issued last time are set back to 'active' so they can be picked again by the new
        ' lines.
        sql = "select * from stockissuedtl_matrix where issuedtluuid in (select issuedtluuid from stockissuedtl where issueuuid = '" & sqlText(si.issueuuid) & "' and (offline != '3' or offline is null)) and (offline != '3' or offline is null);"
        cmd.CommandText = sql
        reader = cmd.ExecuteReader
        While reader.Read
            sql = "update inventory_barcode set status = 'active', offline = '2' where serialuuid = '" & sqlText(reader.Item("serialuuid").ToString) & "';"
            cmd2.CommandText = sql
            cmd2.ExecuteNonQuery()
        End While
        reader.Close()

        ' Skipped when the issue uuid is empty, so transactions with an empty refuuid are never
        ' flagged.
        If si.issueuuid <> "" Then
            sql = "update inventoryitem_transaction set offline = '3' where refuuid = '" & sqlText(si.issueuuid) & "';"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End If

        ' Must run before stockissuedtl is flagged below: the subquery only finds lines that are
        ' not yet offline '3', and would match nothing afterwards.
        sql = "update stockissuedtl_matrix set offline = '3' where issuedtluuid in (select issuedtluuid from stockissuedtl where issueuuid = '" & sqlText(si.issueuuid) & "' and (offline != '3' or offline is null));"
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()

        sql = "update stockissuedtl set offline = '3' where issueuuid = '" & sqlText(si.issueuuid) & "';"
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()

        ' Each line gets a new detail uuid. The matrix rows and transactions posted for the line
        ' refer to it as issuedtluuid and refuuid1.
        For Each si_dtl In sidtl
            Dim dtluuid As String = Guid.NewGuid.ToString
            sql = "insert into stockissuedtl(issuedtluuid, issueuuid, itemuuid, fr_locuuid, to_locuuid, itemqty, itemprice, remark, companyid, requestuuid, qtyunituuid, offline) " _
                & "values( '" & dtluuid & "', '" & sqlText(si.issueuuid) & "', '" & sqlText(si_dtl.itemuuid) _
                & "', '" & sqlText(si_dtl.fr_locuuid) & "', '" & sqlText(si_dtl.to_locuuid) & "', '" & si_dtl.itemqty & "', '" & si_dtl.itemprice _
                & "', '" & sqlText(si_dtl.remark) & "', '" & sqlText(welsalix3x.companyid) & "', '" & sqlText(si_dtl.requestuuid) & "', '" & sqlText(si_dtl.qtyunituuid) _
                & "', '1');"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Serial-controlled lines deduct one unit per listed serial. Other lines deduct the
            ' quantity from balances, oldest receipt first.
            If si_dtl.serialctrl = "1" Then
                ' The serial uuids arrive joined by "|~|", the same join getStockIssueDtlMatrix
                ' produces. "a|~|b" becomes the IN list 'a','b'.
                Dim arrSerialuuid As String = "'" & Replace(sqlText(si_dtl.serialuuid), "|~|", "','") & "'"
                sql = "select serialuuid, balanceuuid from inventory_barcode where serialuuid in (" & arrSerialuuid & ");"
                cmd.CommandText = sql
                reader = cmd.ExecuteReader
                While reader.Read
                    Dim sql2 As String

                    ' Each serial found takes exactly one unit off the balance row it belongs to,
                    ' whatever si_dtl.itemqty says.
                    sql2 = "update inventoryitem_balance set balance = balance - 1 where companyid = '" _
                            & sqlText(welsalix3x.companyid) & "' AND balanceuuid='" & sqlText(reader.Item("balanceuuid").ToString) & "';"
                    cmd2.CommandText = sql2
                    cmd2.ExecuteNonQuery()

                    sql2 = " update inventory_barcode set status = 'deactive' where companyid = '" _
                            & sqlText(welsalix3x.companyid) & "' AND serialuuid = '" & sqlText(reader.Item("serialuuid").ToString) & "';"
                    cmd2.CommandText = sql2
                    cmd2.ExecuteNonQuery()

                    Dim matrixuuid As String = Guid.NewGuid.ToString
                    ' Links the serial to the new detail line. Reloading the issue and the next
                    ' reversal both find the serial through this row.
                    sql2 = "insert into stockissuedtl_matrix(matrixuuid, issuedtlid, issuedtluuid, serial_id, serialuuid ,balanceuuid, composite, companyid, offline) " _
                            & "values('" & matrixuuid & "', '', '" & dtluuid _
                            & "', '0', '" & sqlText(reader.Item("serialuuid").ToString) & "','" _
                            & sqlText(reader.Item("balanceuuid").ToString) & "','N','" _
                            & sqlText(welsalix3x.companyid) & "', '1');"
                    cmd2.CommandText = sql2
                    cmd2.ExecuteNonQuery()

                    Dim transuuid As String = Guid.NewGuid.ToString
                    ' A -1 transaction with the serial in refuuid2. The reversal step at the start
                    ' of the next save adds that 1 back.
                    sql2 = "insert into inventoryitem_transaction(transactionuuid, locuuid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, refuuid1, refuuid2, itemid, balanceuuid, offline) " _
                            & "values('" & transuuid & "', '" & sqlText(si_dtl.fr_locuuid) & "', '" & sqlText(si_dtl.itemuuid) & "', '-1', '" & si.issuedate.ToString("yyyy-MM-dd HH:mm:ss") _
                            & "', '" & sqlText(welsalix3x.companyid) & "', '" & si_dtl.itemprice _
                            & "', 'issue', '" & sqlText(si.issueuuid) & "', '" & dtluuid & "', '" & sqlText(reader.Item("serialuuid").ToString) & "', '" & "0" & "', '" & sqlText(reader.Item("balanceuuid").ToString) _
                            & "', '1');"
                    cmd2.CommandText = sql2
                    cmd2.ExecuteNonQuery()

                    onhandcache = invItem_dll.appendOnHandCache(onhandcache, si_dtl.itemuuid, "-1", welsalix3x.locuuid)
                End While
                reader.Close()
            Else
                ' Positive balances of the item at the line's source location, oldest datereceive
                ' first, so stock is consumed first-in first-out.
                sql = "select * from inventoryitem_balance where itemuuid = '" & sqlText(si_dtl.itemuuid) _
                    & "' and locuuid = '" & sqlText(si_dtl.fr_locuuid) & "' and balance > '0' and (offline is null or offline != '3') order by datereceive;"
                cmd.CommandText = sql
                reader = cmd.ExecuteReader
                ' Tracks how much of the line quantity still has to be taken from later balance
                ' rows.
                Dim remainder As Double = si_dtl.itemqty
                While reader.Read
                    Dim havening As Double = Val(reader.Item("balance").ToString)
                    Dim applied As Double = 0

                    ' Example: 7 to issue against balances 5 then 4. The first row takes 5,
                    ' leaving 2. The second row takes 2, leaving 0, and the loop stops.
                    If remainder >= havening Then
                        applied = havening
                        remainder = remainder - havening
                    ElseIf remainder < havening Then
                        applied = remainder
                        remainder = 0
                    End If

                    ' Each balance row gets its own negative transaction for the amount applied,
                    ' so a later reversal can restore exactly what was taken from that row.
                    sql = "update inventoryitem_balance set balance = balance - '" & applied _
                        & "', offline = '2' where balanceuuid = '" & sqlText(reader.Item("balanceuuid").ToString) & "';"
                    cmd2.CommandText = sql
                    cmd2.ExecuteNonQuery()

                    Dim transuuid As String = Guid.NewGuid.ToString
                    sql = "insert into inventoryitem_transaction(transactionuuid, locuuid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, refuuid1, itemid, balanceuuid, offline) " _
                        & "values('" & transuuid & "', '" & sqlText(si_dtl.fr_locuuid) & "', '" & sqlText(si_dtl.itemuuid) & "', '" & applied * -1 & "', '" & si.issuedate.ToString("yyyy-MM-dd HH:mm:ss") _
                        & "', '" & sqlText(welsalix3x.companyid) & "', '" & si_dtl.itemprice _
                        & "', 'issue', '" & sqlText(si.issueuuid) & "', '" & dtluuid _
                        & "', '0', '" & sqlText(reader.Item("balanceuuid").ToString) _
                        & "', '1');"
                    cmd2.CommandText = sql
                    cmd2.ExecuteNonQuery()

                    ' Cache entries are collected for the whole issue and written once at the end.
                    ' They are keyed by welsalix3x.locuuid, not the line's fr_locuuid.
                    onhandcache = invItem_dll.appendOnHandCache(onhandcache, si_dtl.itemuuid, applied * -1, welsalix3x.locuuid)

                    ' Stops early once the line is covered. If the balances run out first, the
                    ' loop just ends and only the available stock is deducted.
                    If remainder = 0 Then
                        Exit While
                    End If
                End While
                reader.Close()
            End If

        Next

        ' The cache stays Nothing when nothing was reversed or deducted, so the flush is skipped.
        If Not (onhandcache Is Nothing) Then
            If onhandcache.Length > 0 Then
                invItem_dll.updateOnHandCache(onhandcache)
            End If
        End If

        cmd.Connection.Close()
        cmd2.Connection.Close()
    End Sub

    ''' <summary>
    ''' Loads one active issue header by uuid, together with the number of its linked request.
    ''' </summary>
    Public Function getStockIssue(ByVal issueuuid As String) As stockIssue
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim sql As String = ""
        Dim reader As SqlClient.SqlDataReader
        Dim ret As stockIssue = Nothing

        ' The left join leaves stockrequestno empty when the issue has no request or the request
        ' is not found.
        sql = "select a.*, b.requestno as stockrequestno from stockissue a left join stockrequest b on b.requestuuid = a.requestuuid where issueuuid = '" & sqlText(issueuuid) & "' and (a.offline != '3' or a.offline is null);"
        cmd.CommandText = sql
        reader = cmd.ExecuteReader
        While reader.Read
            ret.issueuuid = reader.Item("issueuuid").ToString
            ret.branchuuid = reader.Item("branchuuid").ToString
            ret.issueno = reader.Item("issueno").ToString
            ret.issuedate = CDate(reader.Item("issuedate").ToString)
            ret.issueperson = reader.Item("issueperson").ToString
            ret.requestno = reader.Item("stockrequestno").ToString
            ret.requestuuid = reader.Item("requestuuid").ToString
            ret.fr_locuuid = reader.Item("fr_locuuid").ToString
            ret.to_locuuid = reader.Item("to_locuuid").ToString
            ret.description = reader.Item("description").ToString
            ret.notes = reader.Item("notes").ToString
            ret.status = reader.Item("status").ToString
            ' CInt requires internal_use to hold a whole-number value.
            ret.internal_use = CInt(reader.Item("internal_use").ToString)
        End While
        reader.Close()
        cmd.Connection.Close()

        Return ret
    End Function

    ''' <summary>
    ''' Loads the active lines of an issue with the quantity requested for each and the serials
    ''' attached to each line. The array has the same shape as getStockRequestDtl's, including the
    ''' two-element result when nothing is found.
    ''' </summary>
    Public Function getStockIssueDtl(ByVal issueuuid As String) As stockIssueDtl()
        Dim sql As String = ""
        Dim dt As New DataTable

        ' Request lines are joined on the request uuid only. The WHERE then keeps pairs whose item
        ' and quantity match the issue line, or rows where no request line joined at all.
        sql = "select sid.issuedtluuid, sid.issueuuid, sid.itemuuid, sid.fr_locuuid, sid.to_locuuid, sid.itemqty, sid.qtyunituuid, sid.itemprice, sid.remark, sid.requestuuid, srd.itemqty as requestedqty from stockissuedtl sid left join stockissue si on si.issueuuid = sid.issueuuid left join stockrequestdtl srd on srd.requestuuid = si.requestuuid and (srd.offline != '3' or srd.offline is null) where sid.issueuuid = '" & sqlText(issueuuid) & "' and (sid.itemuuid = srd.itemuuid or srd.itemuuid is null) and (sid.itemqty = srd.itemqty or srd.itemqty is null) and (sid.offline != '3' or sid.offline is null);"
        Dim da As SqlClient.SqlDataAdapter = db.getAdp(sql)
        da.Fill(dt)

        If dt.Rows.Count > 0 Then
            Dim ret(dt.Rows.Count - 1) As stockIssueDtl
            Dim i As Int32 = 0

            For Each dr As DataRow In dt.Rows
                ret(i).issuedtluuid = dr.Item("issuedtluuid").ToString
                ret(i).issueuuid = dr.Item("issueuuid").ToString
                ret(i).itemuuid = dr.Item("itemuuid").ToString
                ret(i).fr_locuuid = dr.Item("fr_locuuid").ToString
                ret(i).to_locuuid = dr.Item("to_locuuid").ToString
                ret(i).itemqty = CDbl(dr.Item("itemqty").ToString)
                ret(i).qtyunituuid = dr.Item("qtyunituuid").ToString
                ret(i).itemprice = CDbl(dr.Item("itemprice").ToString)
                ret(i).remark = dr.Item("remark").ToString

                ret(i).requestuuid = dr.Item("requestuuid").ToString
                ' Empty when no request line joined.
                ret(i).requestedqty = dr.Item("requestedqty").ToString

                ' One extra query per line. It returns the serial uuids joined by "|~|" and the
                ' serial numbers joined by commas.
                Dim serialArr() As String = getStockIssueDtlMatrix(dr.Item("issuedtluuid").ToString)
                ret(i).serialuuid = serialArr(0)
                ret(i).serialno = serialArr(1)

                i += 1
            Next

            Return ret
        Else
            ' Same empty result shape as getStockRequestDtl: element 0 carries the issue uuid and
            ' blank values.
            Dim ret(1) As stockIssueDtl
            ret(0).issueuuid = issueuuid
            ret(0).itemuuid = ""
            ret(0).itemqty = 0
            ret(0).qtyunituuid = ""
            ret(0).remark = ""
            Return ret
        End If
    End Function

    ''' <summary>
    ''' Joins the active serials of one issue line into two strings. Element 0 holds the uuids in
    ''' the "|~|" form that saveStockIssueDtl splits, and element 1 holds the readable serial
    ''' numbers separated by commas.
    ''' </summary>
    Public Function getStockIssueDtlMatrix(ByVal issuedtluuid As String) As String()
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        Dim sql As String = ""
        Dim reader As SqlClient.SqlDataReader

        Dim serialuuidFinal As String = ""
        Dim serialFinal As String = ""

        sql = "select sm.serialuuid, ib.serial from stockissuedtl_matrix sm left join inventory_barcode ib on ib.serialuuid = sm.serialuuid where issuedtluuid = '" & sqlText(issuedtluuid) & "' and (sm.offline != '3' or sm.offline is null);"
        cmd.CommandText = sql
        reader = cmd.ExecuteReader

        serialuuidFinal = ""
        serialFinal = ""
        While reader.Read
            ' Example: serials u1/S1 and u2/S2 give "u1|~|u2" and "S1,S2". A line without serials
            ' gives two empty strings.
            If serialuuidFinal = "" Then
                serialuuidFinal = reader.Item("serialuuid").ToString
                serialFinal = reader.Item("serial").ToString
            Else
                serialuuidFinal &= "|~|" & reader.Item("serialuuid").ToString
                serialFinal &= "," & reader.Item("serial").ToString
            End If
        End While
        reader.Close()
        cmd.Connection.Close()

        Dim retArr(1) As String
        retArr(0) = serialuuidFinal
        retArr(1) = serialFinal

        Return retArr
    End Function

    'SR is Stock Receive Number
    Public Function getNewStockReceiveNo(save As Boolean) As String
        ' Same counter scheme as getNewStockRequestNo, with the SR_PRE and SR_SUF keys. Nothing in
        ' this class calls it.
        Dim branchConfig As Boolean = welsalix3x.getBranchConfig
        Dim no As String = ""
        Dim newPre As String = ""
        Dim newSuf As String = ""

        If branchConfig = False Then
            newPre = welsalix3x.getConfigPara("SR_PRE")
            newSuf = welsalix3x.getConfigPara("SR_SUF")
        Else
            newPre = welsalix3x.getConfigPara_branch("SR_PRE")
            newSuf = welsalix3x.getConfigPara_branch("SR_SUF")
        End If

        Dim numSuf As Int32 = Val(newSuf)
        Dim zeros As String = ""
        For i = 0 To newSuf.Length - 1
            zeros &= "0"
        Next

        If save = True Then
            Dim newnum As Int32 = numSuf + 1
            Dim newnumstr As String = newnum.ToString(zeros)
            If branchConfig = False Then
                welsalix3x.setConfigPara("SR_SUF", newnumstr)
            Else
                welsalix3x.setConfigPara_branch("SR_SUF", newnumstr)
            End If
        End If

        no = newPre & numSuf.ToString(zeros)
        Return no
    End Function

    ''' <summary>
    ''' Stores the shared configuration object and the database helper. The other methods rely on
    ''' these being set.
    ''' </summary>
    Public Sub New(ByVal welsalix3x_ As WelsalixOnline, ByVal db_ As dbComm)
        welsalix3x = welsalix3x_
        db = db_

        ' The inventory helper receives the same db and welsalix3x, so its cache writes use the
        ' same connection source and company context as this class.
        invItem_dll = New InventoryItem(db, welsalix3x)
    End Sub

End Class
