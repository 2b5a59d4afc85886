' Manages member consignment documents: a header row in member_consignment, detail rows in
' member_consignmentdtl, and the stock movements they cause in inventoryitem_balance,
' inventoryitem_transaction and inventory_barcode. saveMemberConsignment writes the header and
' then rebuilds the details. Rebuilding first calls releaseItemToBalance to undo the stock effect
' of the previous save, then inserts every detail again and deducts stock per serial or per batch.
' voidInvoice and deleteInvoice also undo stock through releaseItemToBalance, with different
' flags. The offline column is written as '1' on insert, '2' on update and '3' for rows treated as
' removed, and several reads skip '3'. Numbering combines a prefix and a zero-padded suffix
' counter, read from branch or company configuration depending on getBranchConfig.
Imports ixlavel
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls

''' <summary>
''' Every database method takes a command from getCmd or getAdp, opens the connection itself and
''' closes it before returning, so calls between methods share no connection or transaction.
''' </summary>
Public Class clsMemberConsignment

    ''' <summary>
    ''' Header object edited in a DevExpress property grid; its public properties become grid rows
    ''' and are read by the save and load methods.
    ''' </summary>
    Public Class memberConsignment
        Public Property member_consignmentuuid As String
        ''' <summary>
        ''' These private fields are not properties, so neither the grid nor the save methods read
        ''' them; saveMemberConsignment writes company, creation and user values from WELSALIX3x
        ''' instead.
        ''' </summary>
        Private _companyid As Integer
        Public Property customeruuid As String
        Public Property branchuuid As String
        Public Property member_consignmentdate As Date
        Public Property member_consignmentno As String
        Public Property salespersonuuid As String
        Public Property status As String
        Public Property totalamount As Double
        Public Property remark As String
        Private _datedelete As Date
        Private _datecreation As Date
        Private _dateupdate As Date
        Private _insertby As Integer
        Private _updateby As Integer
        Public Property hidden_remark As String
        Public Property void_reason As String
        Public Property rounding_value As Double
        Public Property comname As String

        ''' <summary>
        ''' Expects pg to already show a memberConsignment, with rows named "row" plus the property
        ''' name grouped under a category named "categoryMisc". If that category or the status and
        ''' salesperson rows are absent, the lookups at the end return Nothing and the move fails.
        ''' </summary>
        Public Sub layout(ByRef pg As PropertyGridControl)
            Dim qry As New clsReportDB

            Dim itemstatus As New RepositoryItemComboBox
            itemstatus.NullText = ""
            itemstatus.Items.Add("Pending")
            itemstatus.Items.Add("Completed")
            pg.RepositoryItems.Add(itemstatus)

            ' The employee data source must expose adminuuid, usercode and username columns,
            ' because the lookup binds to adminuuid and shows only the two name columns.
            Dim ar As Object = qry.getReportDataSource("Admin Employee", "", "", Nothing, "")
            Dim rilpg As New RepositoryItemLookUpEdit
            rilpg.DataSource = ar
            rilpg.NullText = ""
            rilpg.PopulateColumns()
            Dim colinfo_pgAR As LookUpColumnInfo
            ' PopulateColumns creates a column for every field, so each one is hidden first and
            ' only usercode and username are shown again with new captions.
            For Each colinfo_pgAR In rilpg.Columns
                colinfo_pgAR.Visible = False
                Select Case colinfo_pgAR.FieldName
                    Case "usercode"
                        colinfo_pgAR.Caption = "UserName"
                        colinfo_pgAR.Visible = True
                    Case "username"
                        colinfo_pgAR.Visible = True
                        colinfo_pgAR.Caption = "Name"
                End Select
            Next
            ' The grid shows the user code, but the value stored in salespersonuuid is the
            ' matching adminuuid.
            rilpg.DisplayMember = "usercode"
            rilpg.ValueMember = "adminuuid"
            pg.RepositoryItems.Add(rilpg)

            ' Only the child rows one level below each top-level row are visited. Each is hidden
            ' first, so any property not matched below stays invisible; only status, salesperson,
            ' remark and hidden remark are shown.
            For Each row As DevExpress.XtraVerticalGrid.Rows.BaseRow In pg.Rows
                For Each rowc As DevExpress.XtraVerticalGrid.Rows.BaseRow In row.ChildRows
                    rowc.Properties.Row.Visible = False
                    Select Case rowc.Name
                        Case "rowstatus"
                            rowc.Properties.Caption = "Status"
                            rowc.Properties.RowEdit = itemstatus
                            rowc.Properties.Row.Visible = True
                        Case "rowsalespersonuuid"
                            rowc.Properties.Caption = "Sales Person"
                            rowc.Properties.RowEdit = rilpg
                            rowc.Properties.Row.Visible = True
                        Case "rowremark"
                            rowc.Properties.Caption = "Remark"
                            Dim rpmemo As New RepositoryItemMemoEdit
                            rowc.Properties.RowEdit = rpmemo
                            rowc.Properties.Row.Visible = True
                            ' A 50-pixel row gives the memo editor room for several lines of
                            ' remark text.
                            rowc.Properties.Row.Height = 50
                        Case "rowhidden_remark"
                            rowc.Properties.Caption = "Hidden Remark"
                            Dim rpmemo_hd As New RepositoryItemMemoEdit
                            rowc.Properties.RowEdit = rpmemo_hd
                            rowc.Properties.Row.Visible = True
                            rowc.Properties.Row.Height = 50
                    End Select
                Next
            Next
            Dim crow As New DevExpress.XtraVerticalGrid.Rows.CategoryRow
            crow.Properties.Caption = "Member Consignment"
            crow.Name = "memberConsignment"
            ' Looking the category up by name first keeps a second call on the same grid from
            ' adding another category with that name.
            If pg.Rows(crow.Name) Is Nothing Then
                pg.Rows.Add(crow)
            End If
            Dim rw As DevExpress.XtraVerticalGrid.Rows.BaseRow
            ' Moves status and salesperson out of the Misc category into the new "Member
            ' Consignment" category; remark and hidden remark stay where they are.
            rw = pg.Rows("categoryMisc").ChildRows("rowstatus")
            pg.MoveRow(rw, crow, False)
            rw = pg.Rows("categoryMisc").ChildRows("rowsalespersonuuid")
            pg.MoveRow(rw, crow, False)

        End Sub
    End Class

    ''' <summary>
    ''' Detail line with public fields. When serialCtrl is 1, serialuuid holds comma-separated
    ''' serial uuids. optionsuuid holds item group uuids joined by "|~|".
    ''' </summary>
    Public Class memberConsignmentDtl
        Public member_consignmentdtlid As Integer
        Public companyid As Integer
        Public member_consignmentuuid As String
        Public member_consignmentno As String
        Public itemdesc As String
        Public remark As String
        Public itemuuid As String
        Public priceuuid As String
        Public unituuid As String
        Public locuuid As String
        Public quantity As Double
        Public price As Double
        Public member_consignmentdate As Date
        Public balanceuuid As String
        Public datecreation As Date
        Public insertby As Integer
        Public orderno As Integer
        Public member_consignmentdtluuid As String
        Public itemcost As Double
        Public itemcode As String
        Public subtotal As Double
        Public serial As String
        Public serialuuid As String
        Public serialCtrl As Integer
        Public unitname As String
        Public options As String
        Public optionsuuid As String
    End Class

    ''' <summary>
    ''' Option row linking an item group to a document line through docuuid.
    ''' </summary>
    Public Class doc_option
        Public doc_op_uuid As String
        Public companyid As Integer
        Public docuuid As String
        Public itemgroupuuid As String
        Public option_name As String
        Public option_price As Double
    End Class

    ''' <summary>
    ''' Does nothing when the consignment has no uuid. Stock is released before the status changes,
    ''' with voidConsignment True, so reversing transactions are written and the originals are kept.
    ''' Ledger rows are then removed by passing the consignment uuid as the refuuid, and finally the
    ''' header is marked Void.
    ''' </summary>
    Public Sub voidInvoice(ByVal inv As memberConsignment)
        Dim SQLcmd As SqlClient.SqlCommand
        If inv.member_consignmentuuid <> "" Then
            SQLcmd = getCmd()
            ' releaseItemToBalance and the accounting object use their own connections; this one
            ' serves only the final UPDATE.
            SQLcmd.Connection.Open()
            releaseItemToBalance(inv, "", True)
            Dim acco As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
            acco.delGeneralLedger_via_refuuid(inv.member_consignmentuuid)
            SQLcmd.CommandText = "UPDATE member_consignment SET status='Void', offline = '2' WHERE member_consignmentuuid=@member_consignmentuuid;"
            SQLcmd.Parameters.Clear()
            SQLcmd.Parameters.AddWithValue("@member_consignmentuuid", inv.member_consignmentuuid)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Stock is released the same way as for a void. The consignment uuid is then used as the
    ''' invoiceuuid key to set offline 3 on invoice and invoicedetail rows; the member_consignment
    ''' row itself is not changed here.
    ''' </summary>
    Public Sub deleteInvoice(ByVal inv As memberConsignment)
        If inv.member_consignmentuuid <> "" Then
            Dim SQLcmd As SqlClient.SqlCommand
            SQLcmd = getCmd()
            SQLcmd.Connection.Open()
            releaseItemToBalance(inv, "", True)
            SQLcmd.CommandText = "Update invoice set offline =3 where invoiceuuid=@invoiceuuid"
            SQLcmd.Parameters.Clear()
            SQLcmd.Parameters.AddWithValue("@invoiceuuid", inv.member_consignmentuuid)
            SQLcmd.ExecuteNonQuery()
            ' The @invoiceuuid parameter from the previous statement is still attached and is
            ' reused.
            SQLcmd.CommandText = "Update invoicedetail set offline =3 where invoiceuuid=@invoiceuuid"
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Links each barcode that has a serialuuid to its dtluuid and marks it updated; a null dtluuid
    ''' is stored as an empty string. An empty array only opens and closes the connection.
    ''' </summary>
    Public Sub saveSerial(ByVal s() As clsInventory3x.inventory_barcode)
        Dim SQLcmd As SqlClient.SqlCommand
        Dim q As String
        SQLcmd = getCmd()
        SQLcmd.Connection.Open()
        For Each ser As clsInventory3x.inventory_barcode In s
            If ser.serialuuid <> "" Then
                q = "update inventory_barcode set dtluuid = @dtluuid, offline =2 where serialuuid = @serialuuid"
                SQLcmd.CommandText = q
                SQLcmd.Parameters.Clear()
                SQLcmd.Parameters.AddWithValue("@dtluuid", If(ser.dtluuid, ""))
                SQLcmd.Parameters.AddWithValue("@serialuuid", ser.serialuuid)
                SQLcmd.ExecuteNonQuery()
            End If
        Next
        SQLcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Works on clsInvoice.doc_option, not on the doc_option class declared here. Options without
    ''' an itemgroupuuid are skipped. A missing doc_op_uuid means a new row: a GUID is assigned to
    ''' the caller's object and the row is inserted with offline '1'. Otherwise the existing row is
    ''' updated with offline '2'.
    ''' </summary>
    Public Sub saveOption(ByVal opts() As clsInvoice.doc_option)
        Dim SQLcmd As SqlClient.SqlCommand
        Dim q, q2 As String
        SQLcmd = getCmd()
        SQLcmd.Connection.Open()
        For Each opt As clsInvoice.doc_option In opts
            If opt.itemgroupuuid <> "" Then
                If opt.doc_op_uuid = "" Then
                    opt.doc_op_uuid = System.Guid.NewGuid.ToString
                    q = "Insert into doc_option(doc_op_uuid, companyid, docuuid, itemgroupuuid, option_name, option_price, offline) values (@doc_op_uuid,'" & WELSALIX3x.companyid & "',@docuuid,@itemgroupuuid,@option_name,'" & opt.option_price & "', '1')"
                    SQLcmd.CommandText = q
                Else
                    q2 = "update doc_option set docuuid = @docuuid, option_name= @option_name, itemgroupuuid=@itemgroupuuid, option_price = '" & opt.option_price & "', offline = '2' where doc_op_uuid = @doc_op_uuid"
                    SQLcmd.CommandText = q2
                End If
                ' Parameters are added after the statement is chosen, and both statements use the
                ' same four names, so one set of parameters serves either path.
                SQLcmd.Parameters.Clear()
                SQLcmd.Parameters.AddWithValue("@option_name", If(opt.option_name, ""))
                SQLcmd.Parameters.AddWithValue("@doc_op_uuid", If(opt.doc_op_uuid, ""))
                SQLcmd.Parameters.AddWithValue("@docuuid", If(opt.docuuid, ""))
                SQLcmd.Parameters.AddWithValue("@itemgroupuuid", If(opt.itemgroupuuid, ""))
                SQLcmd.ExecuteNonQuery()
            End If
        Next
        SQLcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' An empty member_consignmentuuid selects insert, otherwise update. After either path the
    ''' detail rows are rebuilt with invoicedtl. The same instance is returned, so a new record
    ''' comes back with its generated uuid and number filled in.
    ''' </summary>
    Public Function saveMemberConsignment(ByVal inv As memberConsignment, ByVal invoicedtl() As memberConsignmentDtl, ByVal supressMsgBox As Boolean) As memberConsignment
        'save member consigment
        If inv.member_consignmentuuid = "" Then 'new
            Dim SQLcmd As SqlClient.SqlCommand
            SQLcmd = getCmd()
            SQLcmd.Connection.Open()
            inv.member_consignmentuuid = System.Guid.NewGuid.ToString
            ' "<<New>>" and empty both mean no number was chosen. The next number is then taken
            ' with save True, which also advances the stored suffix counter.
            If inv.member_consignmentno = "<<New>>" Or inv.member_consignmentno = "" Then
                inv.member_consignmentno = getnewMemberConsignmentNo(True)
            End If
            ' On insert the branch comes from WELSALIX3x.currentBranchUUID, not from
            ' inv.branchuuid. Creation and update times are both set to now, creator and updater
            ' are both the current admin, datedelete is set to 1900-01-01 and void_reason is
            ' empty.
            SQLcmd.CommandText = "INSERT INTO member_consignment(member_consignmentuuid, companyid, customeruuid, branchuuid, member_consignmentdate, member_consignmentno, salespersonuuid, status, totalamount, remark, datedelete, datecreation, dateupdate, insertby, updateby, hidden_remark, void_reason, rounding_value, offline) VALUES (@member_consignmentuuid, " & WELSALIX3x.companyid & ", @customeruuid,'" & WELSALIX3x.currentBranchUUID & "', '" & inv.member_consignmentdate.ToString("yyyy-MM-dd HH:mm:ss") & "', @member_consignmentno, @salespersonuuid, @status, '" & inv.totalamount.ToString & "', '" & qualifySQL(inv.remark) & "', '1900-01-01 00:00:00', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.currentAdminID & "', '" & WELSALIX3x.currentAdminID & "', '" & qualifySQL(inv.hidden_remark) & "', '', '" & inv.rounding_value & "', '1')"
            SQLcmd.Parameters.AddWithValue("@member_consignmentno", If(inv.member_consignmentno, ""))
            SQLcmd.Parameters.AddWithValue("@status", If(inv.status, ""))
            SQLcmd.Parameters.AddWithValue("@member_consignmentuuid", inv.member_consignmentuuid)
            SQLcmd.Parameters.AddWithValue("@customeruuid", If(inv.customeruuid, ""))
            SQLcmd.Parameters.AddWithValue("@salespersonuuid", If(inv.salespersonuuid, ""))
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Connection.Close()
        Else 'update
            Dim SQLcmd As SqlClient.SqlCommand
            SQLcmd = getCmd()
            SQLcmd.Connection.Open()
            ' On update the branch comes from inv.branchuuid, and void_reason is written from the
            ' object. Creation date and creator are left unchanged.
            SQLcmd.CommandText = "update member_consignment set customeruuid = @customeruuid, branchuuid = @branchuuid, member_consignmentdate = '" & inv.member_consignmentdate.ToString("yyyy-MM-dd HH:mm:ss") & "', member_consignmentno = @member_consignmentno, salespersonuuid = @salespersonuuid, status = @status, totalamount = '" & inv.totalamount.ToString & "', remark = '" & qualifySQL(inv.remark) & "', dateupdate = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', updateby = '" & WELSALIX3x.currentAdminID & "', hidden_remark = '" & qualifySQL(inv.hidden_remark) & "', void_reason = @void_reason, rounding_value = '" & inv.rounding_value & "', offline = '2' where member_consignmentuuid = @member_consignmentuuid;"
            SQLcmd.Parameters.AddWithValue("@member_consignmentno", If(inv.member_consignmentno, ""))
            SQLcmd.Parameters.AddWithValue("@status", If(inv.status, ""))
            SQLcmd.Parameters.AddWithValue("@void_reason", If(inv.void_reason, ""))
            SQLcmd.Parameters.AddWithValue("@customeruuid", If(inv.customeruuid, ""))
            SQLcmd.Parameters.AddWithValue("@branchuuid", If(inv.branchuuid, ""))
            SQLcmd.Parameters.AddWithValue("@salespersonuuid", If(inv.salespersonuuid, ""))
            SQLcmd.Parameters.AddWithValue("@member_consignmentuuid", inv.member_consignmentuuid)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Connection.Close()
        End If
        'save detail
        saveMemberConsignmentDtl(inv, invoicedtl)
        Dim x As New BookKeeping(db_conn, WELSALIX3x)
        ' Returns the instance that was passed in, now holding the uuid and number.
        Return inv
    End Function

    ''' <summary>
    ''' Undoes the stock effect of every non-removed transaction whose refuuid is the consignment
    ''' uuid. The two flags select what happens to those transactions. With an invoice number or
    ''' voidConsignment True, a reversing transaction is inserted for each one. With neither, the
    ''' originals are marked offline '3' instead.
    ''' </summary>
    Public Sub releaseItemToBalance(ByVal inv As memberConsignment, ByVal releaseForInvoiceNo As String, ByVal voidConsignment As Boolean)
        Dim SQLcmd As SqlClient.SqlCommand
        SQLcmd = getCmd()
        SQLcmd.Connection.Open()
        Dim adata As DataTable
        Dim q As String
        Dim aItem As onHandCacheList() = Nothing
        Dim strLog As String
        Dim newtransUUID As String
        q = ""
        ' refuuid2 is read twice, once as serialuuid for the barcode release and once for copying
        ' into the reversing row; coalesce turns nulls into 0 or empty strings.
        q = "select coalesce(itemqty, 0) as itemqty, coalesce(balanceuuid, '') as balanceuuid, coalesce(refuuid2, '') as serialuuid, itemuuid, coalesce(locuuid, '') as locuuid, coalesce(itemprice, 0) as itemprice, coalesce(refuuid, '') as refuuid, coalesce(refuuid1, '') as refuuid1, coalesce(refuuid2, '') as refuuid2 from inventoryitem_transaction where refuuid = @refuuid and (offline != '3' or offline is null);"
        adata = New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(q)
        adp.SelectCommand.Parameters.AddWithValue("@refuuid", If(inv.member_consignmentuuid, ""))
        adp.Fill(adata)

        If adata.Rows.Count > 0 Then
            ' Each row is read as an untyped object, so the Item calls are resolved at run time.
            For Each a In adata.Rows
                If a.Item("balanceuuid").ToString <> "" Then
                    ' Adds back the negated transaction quantity. For example, a row with itemqty
                    ' -2 yields "balance = balance + 2", and a serial row with -1 adds 1 back.
                    ' Rows without a balanceuuid are skipped here.
                    SQLcmd.CommandText = "update inventoryitem_balance set balance = balance + " & (Val(a.Item("itemqty").ToString) * -1) & ", offline = '2' where balanceuuid = @balanceuuid;"
                    SQLcmd.Parameters.Clear()
                    SQLcmd.Parameters.AddWithValue("@balanceuuid", a.Item("balanceuuid").ToString)
                    SQLcmd.ExecuteNonQuery()
                    If a.Item("serialuuid").ToString <> "" Then
                        ' The serial becomes active again and is unlinked from the detail line it
                        ' was sold under.
                        SQLcmd.CommandText = "update inventory_barcode set offline = '2', status='active', dtluuid='' where companyid = '" & WELSALIX3x.companyid & "' and serialuuid = @serialuuid;"
                        SQLcmd.Parameters.Clear()
                        SQLcmd.Parameters.AddWithValue("@serialuuid", a.Item("serialuuid").ToString)
                        SQLcmd.ExecuteNonQuery()
                    End If
                    ' The description records why the stock came back. An invoice number takes
                    ' priority over the void flag when both are given.
                    If releaseForInvoiceNo <> "" Or voidConsignment = True Then
                        strLog = ""
                        If releaseForInvoiceNo <> "" Then
                            strLog = "Item returned from Member Consignment " & inv.member_consignmentno & " For Invoice " & releaseForInvoiceNo
                        Else
                            strLog = "Item returned from void member consigment " & inv.member_consignmentno
                        End If
                        newtransUUID = System.Guid.NewGuid.ToString
                        ' The reversing row has the opposite quantity (for example +2 for -2) and
                        ' keeps the original refuuid, refuuid1, refuuid2 and balanceuuid. A later
                        ' call on this consignment therefore reads it as well.
                        q = "insert into inventoryitem_transaction(transactionuuid, locuuid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, refuuid1,refuuid2, itemid, balanceuuid, offline) values('" & newtransUUID & "', @locuuid, @itemuuid, '" & (Val(a.Item("itemqty").ToString) * -1) & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.companyid & "', '" & Val(a.Item("itemprice").ToString) & "', @description, @refuuid, @refuuid1, @refuuid2, '0', @balanceuuid, '1')"
                        SQLcmd.CommandText = q
                        SQLcmd.Parameters.Clear()
                        SQLcmd.Parameters.AddWithValue("@description", strLog)
                        SQLcmd.Parameters.AddWithValue("@locuuid", a.Item("locuuid").ToString)
                        SQLcmd.Parameters.AddWithValue("@itemuuid", a.Item("itemuuid").ToString)
                        SQLcmd.Parameters.AddWithValue("@refuuid", a.Item("refuuid").ToString)
                        SQLcmd.Parameters.AddWithValue("@refuuid1", a.Item("refuuid1").ToString)
                        SQLcmd.Parameters.AddWithValue("@refuuid2", a.Item("refuuid2").ToString)
                        SQLcmd.Parameters.AddWithValue("@balanceuuid", a.Item("balanceuuid").ToString)
                        SQLcmd.ExecuteNonQuery()
                    End If
                End If
                ' Runs for every transaction row, including those without a balanceuuid. It always
                ' uses WELSALIX3x.locuuid rather than the row's location.
                aItem = invItem_dll.appendOnHandCache(aItem, a.Item("itemuuid"), (Val(a.Item("itemqty").ToString) * -1).ToString, WELSALIX3x.locuuid)
            Next
        End If

        ' In a plain re-save the original transactions are marked offline '3'. The select above
        ' skips them next time, so a stock movement is never reversed twice.
        If inv.member_consignmentuuid <> "" And releaseForInvoiceNo = "" And voidConsignment = False Then
            'remark the releaseStock as cancel
            q = "update inventoryitem_transaction set offline = '3' where refuuid = @refuuid;"
            SQLcmd.CommandText = q
            SQLcmd.Parameters.Clear()
            SQLcmd.Parameters.AddWithValue("@refuuid", inv.member_consignmentuuid)
            SQLcmd.ExecuteNonQuery()
        End If

        ' The cache is pushed only when at least one transaction row was found.
        If aItem IsNot Nothing AndAlso aItem.Length > 0 Then invItem_dll.updateOnHandCache(aItem)
        SQLcmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Rebuilds all detail rows of a consignment and deducts stock for each. Old stock effects are
    ''' released first, and old detail rows and their options are marked offline '3'. Every
    ''' non-Nothing detail is then inserted again with offline '1'.
    ''' </summary>
    Private Function saveMemberConsignmentDtl(ByVal inv As memberConsignment, ByVal dtls() As memberConsignmentDtl) As String
        Dim SQLcmd, SQLcmd2 As SqlClient.SqlCommand
        Dim strSQL As String
        Dim quantity As Double
        Dim rsMisc As Object
        Dim ser As String
        Dim newtransUUID As String
        Dim itembatchBalance As Double
        Dim batchLotQtyUse As Double
        Dim aItem As onHandCacheList()

        SQLcmd = getCmd()
        SQLcmd.Connection.Open()
        ' A second command is needed because the reader opened on SQLcmd keeps its connection
        ' busy; the updates made while reading go through SQLcmd2.
        SQLcmd2 = getCmd()
        SQLcmd2.Connection.Open()

        strSQL = ""
        '---- return batch, batch balance, serialbarcode back to inventorybalance
        releaseItemToBalance(inv, "", False)


        ' Marks the options of every detail row ever stored for this consignment, whatever its
        ' offline value, before the detail rows themselves are marked removed.
        strSQL = "update doc_option set offline = '3' where docuuid in (select member_consignmentdtluuid from member_consignmentdtl where member_consignmentuuid = @member_consignmentuuid);"
        SQLcmd.CommandText = strSQL
        SQLcmd.Parameters.Clear()
        SQLcmd.Parameters.AddWithValue("@member_consignmentuuid", If(inv.member_consignmentuuid, ""))
        SQLcmd.ExecuteNonQuery()
        strSQL = "update member_consignmentdtl set offline = '3' where member_consignmentuuid = @member_consignmentuuid;"
        SQLcmd.CommandText = strSQL
        ' The @member_consignmentuuid parameter from the options statement is still attached and
        ' is reused.
        SQLcmd.ExecuteNonQuery()

        'balance deduction
        aItem = Nothing

        ' The detail uuid is taken from the caller, not generated here. Barcode links, transaction
        ' refuuid1 and options all depend on it, and an unset uuid is stored as an empty string.
        For Each dtl In dtls
            If Not dtl Is Nothing Then

                SQLcmd.CommandText = "INSERT INTO member_consignmentdtl (companyid, member_consignmentuuid, member_consignmentno, itemdesc, remark, itemuuid, priceuuid, unituuid, locuuid, quantity, price, member_consignmentdate, balanceuuid, datecreation, insertby, orderno, member_consignmentdtluuid, itemcost, itemcode, subtotal, offline) VALUES ('" & WELSALIX3x.companyid & "', @member_consignmentuuid, @member_consignmentno, '" & qualifySQL(dtl.itemdesc) & "', '" & qualifySQL(dtl.remark) & "', @itemuuid, @priceuuid, @unituuid, @locuuid, '" & dtl.quantity.ToString & "', '" & dtl.price.ToString & "', '" & dtl.member_consignmentdate.ToString("yyyy-MM-dd HH:mm:ss") & "', @balanceuuid, '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.currentAdminID & "', '" & dtl.orderno.ToString & "', @member_consignmentdtluuid, '" & dtl.itemcost.ToString & "', '" & qualifySQL(dtl.itemcode) & "', '" & dtl.subtotal.ToString & "', '1')"
                SQLcmd.Parameters.Clear()
                SQLcmd.Parameters.AddWithValue("@member_consignmentno", If(dtl.member_consignmentno, ""))
                SQLcmd.Parameters.AddWithValue("@member_consignmentuuid", If(inv.member_consignmentuuid, ""))
                SQLcmd.Parameters.AddWithValue("@itemuuid", If(dtl.itemuuid, ""))
                SQLcmd.Parameters.AddWithValue("@priceuuid", If(dtl.priceuuid, ""))
                SQLcmd.Parameters.AddWithValue("@unituuid", If(dtl.unituuid, ""))
                SQLcmd.Parameters.AddWithValue("@locuuid", If(dtl.locuuid, ""))
                SQLcmd.Parameters.AddWithValue("@balanceuuid", If(dtl.balanceuuid, ""))
                SQLcmd.Parameters.AddWithValue("@member_consignmentdtluuid", If(dtl.member_consignmentdtluuid, ""))
                SQLcmd.ExecuteNonQuery()

                ' Serial-controlled lines deduct one unit per matched barcode, and dtl.quantity is
                ' not used. For example, "a,b" becomes "in (@serial0, @serial1)". Uuids with no
                ' barcode row deduct nothing, and an empty serialuuid becomes a single empty
                ' parameter.
                If dtl.serialCtrl = 1 Then 'track by imei

                    Dim serials() As String = If(dtl.serialuuid, "").Split(","c)
                    Dim serialNames As New List(Of String)
                    SQLcmd.Parameters.Clear()
                    For i As Integer = 0 To serials.Length - 1
                        serialNames.Add("@serial" & i.ToString)
                        SQLcmd.Parameters.AddWithValue("@serial" & i.ToString, serials(i))
                    Next
                    ser = String.Join(", ", serialNames)
                    strSQL = "select serialuuid, balanceuuid from inventory_barcode where serialuuid in (" & ser & ");"
                    SQLcmd.CommandText = strSQL
                    rsMisc = SQLcmd.ExecuteReader
                    While rsMisc.Read
                        ' Each matched barcode takes one unit from its own balance row, so the
                        ' deduction follows the barcode's balanceuuid rather than the detail's.
                        strSQL = "update inventoryitem_balance set balance = balance - 1 where companyid = '" & WELSALIX3x.companyid & "' AND balanceuuid=@balanceuuid;"
                        SQLcmd2.CommandText = strSQL
                        SQLcmd2.Parameters.Clear()
                        SQLcmd2.Parameters.AddWithValue("@balanceuuid", rsMisc.Item("balanceuuid").ToString)
                        SQLcmd2.ExecuteNonQuery()
                        strSQL = " update inventory_barcode set status = 'sold', dtluuid=@dtluuid where companyid = '" & WELSALIX3x.companyid & "' AND serialuuid = @serialuuid;"
                        SQLcmd2.CommandText = strSQL
                        SQLcmd2.Parameters.Clear()
                        SQLcmd2.Parameters.AddWithValue("@dtluuid", If(dtl.member_consignmentdtluuid, ""))
                        SQLcmd2.Parameters.AddWithValue("@serialuuid", rsMisc.Item("serialuuid").ToString)
                        SQLcmd2.ExecuteNonQuery()

                        newtransUUID = System.Guid.NewGuid.ToString
                        ' The transaction is dated with the consignment date, not now, and carries
                        ' the serial in refuuid2. releaseItemToBalance uses that value to
                        ' reactivate the barcode later.
                        strSQL = "insert into inventoryitem_transaction(transactionuuid, locuuid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, refuuid1,refuuid2, itemid, balanceuuid, offline) values('" & newtransUUID & "', @locuuid, @itemuuid, '-1', '" & inv.member_consignmentdate.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.companyid & "', '" & dtl.price & "', @description, @refuuid, @refuuid1, @refuuid2, '0', @balanceuuid, '1');"
                        SQLcmd2.CommandText = strSQL
                        SQLcmd2.Parameters.Clear()
                        SQLcmd2.Parameters.AddWithValue("@description", "Member Consignment " & inv.member_consignmentno)
                        SQLcmd2.Parameters.AddWithValue("@locuuid", If(dtl.locuuid, ""))
                        SQLcmd2.Parameters.AddWithValue("@itemuuid", If(dtl.itemuuid, ""))
                        SQLcmd2.Parameters.AddWithValue("@refuuid", If(inv.member_consignmentuuid, ""))
                        SQLcmd2.Parameters.AddWithValue("@refuuid1", If(dtl.member_consignmentdtluuid, ""))
                        SQLcmd2.Parameters.AddWithValue("@refuuid2", rsMisc.Item("serialuuid").ToString)
                        SQLcmd2.Parameters.AddWithValue("@balanceuuid", rsMisc.Item("balanceuuid").ToString)
                        SQLcmd2.ExecuteNonQuery()
                        aItem = invItem_dll.appendOnHandCache(aItem, dtl.itemuuid, "-1", WELSALIX3x.locuuid)
                    End While
                    rsMisc.Close()
                Else

                    ' Non-serial lines consume positive balances for the item and location, oldest
                    ' datereceive first. For example, a quantity of 5 against batches of 3 and 4
                    ' uses 3, leaving 2, then uses 2 and stops.
                    strSQL = "select * from inventoryitem_balance where itemuuid = @itemuuid and locuuid = @locuuid and balance > '0' and (offline is null or offline != '3') order by datereceive;"
                    SQLcmd.CommandText = strSQL
                    SQLcmd.Parameters.Clear()
                    SQLcmd.Parameters.AddWithValue("@itemuuid", If(dtl.itemuuid, ""))
                    SQLcmd.Parameters.AddWithValue("@locuuid", If(dtl.locuuid, ""))
                    rsMisc = SQLcmd.ExecuteReader
                    quantity = dtl.quantity
                    While rsMisc.Read
                        itembatchBalance = Val(rsMisc.Item("balance").ToString)
                        batchLotQtyUse = 0
                        ' If total stock is short, the reader runs out while quantity is still
                        ' above zero, and the rest is not deducted or recorded. A quantity of 0
                        ' writes one zero-quantity transaction. A negative quantity such as -2
                        ' raises the first batch by 2.
                        If quantity >= itembatchBalance Then
                            batchLotQtyUse = itembatchBalance
                            quantity = quantity - itembatchBalance
                        ElseIf quantity < itembatchBalance Then
                            batchLotQtyUse = quantity
                            quantity = 0
                        End If
                        strSQL = "update inventoryitem_balance set balance = balance - '" & batchLotQtyUse & "', offline = '2' where balanceuuid = @balanceuuid;"
                        SQLcmd2.CommandText = strSQL
                        SQLcmd2.Parameters.Clear()
                        SQLcmd2.Parameters.AddWithValue("@balanceuuid", rsMisc.Item("balanceuuid").ToString)
                        SQLcmd2.ExecuteNonQuery()

                        newtransUUID = System.Guid.NewGuid.ToString
                        strSQL = "insert into inventoryitem_transaction(transactionuuid, locuuid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, refuuid1, itemid, balanceuuid, offline) values('" & newtransUUID & "', @locuuid, @itemuuid, '" & batchLotQtyUse * -1 & "', '" & inv.member_consignmentdate.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.companyid & "', '" & dtl.price & "', @description, @refuuid, @refuuid1, '0', @balanceuuid, '1');"
                        SQLcmd2.CommandText = strSQL
                        SQLcmd2.Parameters.Clear()
                        SQLcmd2.Parameters.AddWithValue("@description", "Member Consignment " & inv.member_consignmentno)
                        SQLcmd2.Parameters.AddWithValue("@locuuid", If(dtl.locuuid, ""))
                        SQLcmd2.Parameters.AddWithValue("@itemuuid", If(dtl.itemuuid, ""))
                        SQLcmd2.Parameters.AddWithValue("@refuuid", If(inv.member_consignmentuuid, ""))
                        SQLcmd2.Parameters.AddWithValue("@refuuid1", If(dtl.member_consignmentdtluuid, ""))
                        SQLcmd2.Parameters.AddWithValue("@balanceuuid", rsMisc.Item("balanceuuid").ToString)
                        SQLcmd2.ExecuteNonQuery()
                        ' The cache receives the same negative amount as the transaction for each
                        ' batch touched.
                        aItem = invItem_dll.appendOnHandCache(aItem, dtl.itemuuid, batchLotQtyUse * -1, WELSALIX3x.locuuid)
                        If quantity = 0 Then Exit While
                    End While
                    rsMisc.Close()
                End If

                ' Options are saved only after the line's stock has been deducted; lines without
                ' optionsuuid add nothing.
                saveInvDtlOptions(inv, dtl)
            End If
        Next
        If aItem IsNot Nothing AndAlso aItem.Length > 0 Then invItem_dll.updateOnHandCache(aItem)
        SQLcmd.Connection.Close()
        SQLcmd2.Connection.Close()
        ' Always returns Nothing; callers get nothing from the return value.
        Return Nothing
    End Function

    ''' <summary>
    ''' Stores the item group options in optionsuuid for one detail line. For example, "g1|~|g2" is
    ''' split into g1 and g2. Each group without a doc_option row for this detail is inserted, and
    ''' rows for groups not in the list are marked '3'.
    ''' </summary>
    Private Sub saveInvDtlOptions(ByVal inv As memberConsignment, ByVal dtl As memberConsignmentDtl)
        If dtl.optionsuuid <> "" Then
            Dim q, qoptionuuid, insertuuid As String
            Dim arr_option() As String
            Dim SQLcmd3 As SqlClient.SqlCommand
            SQLcmd3 = getCmd()
            SQLcmd3.Connection.Open()
            ' Replacing "|~|" with "~" first lets a single-character split separate the uuids.
            arr_option = dtl.optionsuuid.Replace("|~|", "~").Split(CType("~", Char))
            Dim xexist As Integer
            qoptionuuid = ""
            For Each _str As String In arr_option
                q = ""
                ' The count matches docuuid and itemgroupuuid whatever the offline value, so any
                ' stored row for the pair counts as present.
                q = "select count(itemgroupuuid) from doc_option where docuuid = @docuuid and itemgroupuuid = @itemgroupuuid;"
                SQLcmd3.CommandText = q
                SQLcmd3.Parameters.Clear()
                SQLcmd3.Parameters.AddWithValue("@docuuid", If(dtl.member_consignmentdtluuid, ""))
                SQLcmd3.Parameters.AddWithValue("@itemgroupuuid", _str)
                xexist = 0
                ' If the count query fails, xexist stays 0 and the group is inserted.
                Try
                    xexist = CType(SQLcmd3.ExecuteScalar(), Integer)
                Catch ex As Exception
                End Try
                If xexist = 0 Then
                    insertuuid = System.Guid.NewGuid.ToString
                    ' The insert reuses the @docuuid and @itemgroupuuid parameters still attached
                    ' from the count query.
                    q = "insert into doc_option(doc_op_uuid, docuuid, itemgroupuuid, companyid, offline) values('" & insertuuid & "', @docuuid, @itemgroupuuid, '" & WELSALIX3x.companyid & "', '1');"
                    SQLcmd3.CommandText = q
                    SQLcmd3.ExecuteNonQuery()
                End If
            Next
            ' Splitting on the full "|~|" keeps each uuid whole. For example, two groups produce
            ' "not in (@opt0, @opt1)", and only this detail's rows are affected.
            Dim optionParts() As String = dtl.optionsuuid.Split(New String() {"|~|"}, StringSplitOptions.None)
            Dim optionNames As New List(Of String)
            SQLcmd3.Parameters.Clear()
            SQLcmd3.Parameters.AddWithValue("@docuuid", If(dtl.member_consignmentdtluuid, ""))
            For i As Integer = 0 To optionParts.Length - 1
                optionNames.Add("@opt" & i.ToString)
                SQLcmd3.Parameters.AddWithValue("@opt" & i.ToString, optionParts(i))
            Next
            qoptionuuid = String.Join(", ", optionNames)
            SQLcmd3.CommandText = "update doc_option set offline = '3' where docuuid = @docuuid and itemgroupuuid not in (" & qoptionuuid & ") and companyid = '" & WELSALIX3x.companyid & "';"
            SQLcmd3.ExecuteNonQuery()
            SQLcmd3.Connection.Close()
        End If

    End Sub

    ''' <summary>
    ''' Builds the number from the stored prefix and the suffix counter, padded to the stored
    ''' suffix's width. For example, prefix "MC" and suffix "0041" give "MC0041", and with save True
    ''' the suffix "0042" is stored. The stored suffix is therefore always the next number to hand
    ''' out.
    ''' </summary>
    Public Function getnewMemberConsignmentNo(ByVal save As Boolean) As String
        Dim x As Boolean = WELSALIX3x.getBranchConfig
        Dim Prefix As String = ""
        Dim Suffix As String = ""
        If x = True Then
            Prefix = WELSALIX3x.getConfigPara_branch("MEMCONSIGN_PRE")
            Suffix = WELSALIX3x.getConfigPara_branch("MEMCONSIGN_SUF")
        Else
            Prefix = WELSALIX3x.getConfigPara("MEMCONSIGN_PRE")
            Suffix = WELSALIX3x.getConfigPara("MEMCONSIGN_SUF")
        End If
        ' Val reads only leading digits, so an empty or non-numeric suffix counts as 0. An empty
        ' suffix also gives an empty format string, which prints the plain number.
        Dim sufNo As Integer = Val(Suffix)
        Dim str As String = ""
        Dim newSuffix As String
        For i = 0 To Suffix.Length - 1
            str += "0"
        Next
        If save Then
            ' Zero-padding sets a minimum width but never truncates. After "9999" the stored
            ' suffix becomes "10000", and later numbers take five digits.
            newSuffix = (sufNo + 1).ToString(str)
            If x = True Then
                WELSALIX3x.setConfigPara_branch("MEMCONSIGN_SUF", newSuffix)
            Else
                WELSALIX3x.setConfigPara("MEMCONSIGN_SUF", newSuffix)
            End If
        End If
        Dim newNo As String = Prefix & sufNo.ToString(str)
        Return newNo
    End Function

    ''' <summary>
    ''' Loads the item's prices that are not marked removed and binds price as the displayed value
    ''' and priceuuid as the value. The selection is cleared first. Only when more than one price
    ''' exists is the selling price chosen; a single price stays unselected.
    ''' </summary>
    Public Sub populateItemPrice(ByRef ctrl As ComboBox, ByVal itemuuid As String)
        Dim dataAdapter As SqlClient.SqlDataAdapter
        Dim qryPriceUUID As String
        Dim dttmp As New DataTable
        ' The format text contains no date specifiers, so it gives the literal "1999-01-01" as the
        ' default for missing effective dates; CONVERT style 20 formats the others as yyyy-mm-dd
        ' hh:mi:ss.
        dataAdapter = getAdp("Select p.priceuuid, p.itemuuid, c.code, p.price, p.cost, p.average_cost, p.selling_unit, p.qty, p.unit_price, p.discount, p.discount1, p.discount2, p.discounttype, p.up_net, p.currency, p.membership_category_uuid, p.allbranch, p.allcategory, p.costtype, CONVERT(nvarchar(50), COALESCE(P.effective_fr,'" & Date.Now.ToString("1999-01-01") & "'),20) as effective_fr,CONVERT(nvarchar(50), COALESCE(P.effective_to,'" & Date.Now.ToString("1999-01-01") & "'),20) as effective_to, p.sales_agent_comm_entitle, unit.unitname, p.locuuid,  m.category_desc, p.min_qty, p.qty_change, p.time_from, p.time_to, COALESCE(p.promo_time_type, '') as promo_time_type, membership_fixprice, membership_fixprice_enable From itemprice p Left Join membership_category m On p.membership_category_uuid = m.membership_category_uuid Left Join unit On p.selling_unit = unit.unituuid Left Join currencies c On p.currency = c.currencies_id where p.itemuuid=@itemuuid  and (p.offline !=3 or p.offline='' or p.offline is null)")
        dataAdapter.SelectCommand.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        dataAdapter.Fill(dttmp)
        ctrl.DataSource = dttmp
        ctrl.DisplayMember = "price"
        ctrl.ValueMember = "priceuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
        If dttmp.Rows.Count > 1 Then
            qryPriceUUID = inventory3x_cls.getSelllingPriceUUID(itemuuid)
            ctrl.SelectedValue = qryPriceUUID
        End If
    End Sub

   
    ''' <summary>
    ''' Lists locations of the current branch and company whose datedelete is before 1950 or null.
    ''' Exactly one location is selected automatically; otherwise nothing is selected.
    ''' </summary>
    Public Sub populateLoc(ByRef ctrl As ComboBox)
        Dim dataAdapter As SqlClient.SqlDataAdapter
        Dim dttmp As New DataTable
        dataAdapter = getAdp("Select locname,locuuid from inventorylocation where branchid=" & WELSALIX3x.branchid & " and companyid=" & WELSALIX3x.companyid & " and (datedelete <'1950-1-1' or datedelete is null)")
        dataAdapter.Fill(dttmp)
        ctrl.DataSource = dttmp
        ctrl.DisplayMember = "locname"
        ctrl.ValueMember = "locuuid"
        If dttmp.Rows.Count = 1 Then
            ctrl.SelectedIndex = 0
        Else
            ctrl.SelectedIndex = -1
        End If
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Returns an empty memberConsignment when no row matches, and does not check offline. Each
    ''' selected column is assigned directly, so a DBNull value cannot be converted to the property
    ''' type. This includes comname when the left join finds no customer.
    ''' </summary>
    Public Function getMemberConsignment(ByVal invoiceuuid As String) As memberConsignment
        Dim inv As New memberConsignment
        Dim q As String
        Dim dtb As DataTable
        Dim dta As SqlClient.SqlDataAdapter
        q = "select mc.member_consignmentuuid, mc.customeruuid, mc.branchuuid, mc.member_consignmentdate, mc.member_consignmentno, mc.salespersonuuid, mc.status, mc.totalamount, mc.remark, mc.hidden_remark, mc.void_reason, mc.rounding_value, c.comname from member_consignment mc left join customer c on c.customeruuid = mc.customeruuid where member_consignmentuuid = @member_consignmentuuid;"

        dtb = New DataTable
        dta = getAdp(q)
        dta.SelectCommand.Parameters.AddWithValue("@member_consignmentuuid", If(invoiceuuid, ""))
        dta.Fill(dtb)
        If dtb.Rows.Count > 0 Then
            inv.member_consignmentuuid = dtb(0).Item("member_consignmentuuid")
            inv.customeruuid = dtb(0).Item("customeruuid")
            inv.branchuuid = dtb(0).Item("branchuuid")
            inv.member_consignmentdate = CType(dtb(0).Item("member_consignmentdate"), Date)
            inv.member_consignmentno = dtb(0).Item("member_consignmentno")
            inv.status = dtb(0).Item("status")
            inv.totalamount = dtb(0).Item("totalamount")
            inv.remark = dtb(0).Item("remark")
            inv.hidden_remark = dtb(0).Item("hidden_remark")
            inv.void_reason = dtb(0).Item("void_reason")
            inv.salespersonuuid = dtb(0).Item("salespersonuuid")
            inv.rounding_value = dtb(0).Item("rounding_value")
            inv.comname = dtb(0).Item("comname")
        End If
        Return inv
    End Function

    ''' <summary>
    ''' Price times quantity, for example 12.5 × 4 = 50; options and rounding are not included.
    ''' </summary>
    Public Function calcSubTotal(ByVal _invdtl As memberConsignmentDtl) As Double
        Dim xvar As Double
        xvar = _invdtl.price * _invdtl.quantity
        Return xvar
    End Function
    ''' <summary>
    ''' Returns two strings: group names joined by "," and item group uuids joined by "|~|". The
    ''' second has the format saveInvDtlOptions expects in optionsuuid. Options marked '3' are
    ''' skipped, and an empty detail uuid returns two empty strings.
    ''' </summary>
    Public Function getOptions(ByVal invdtluuid As String) As String()
        Dim q As String
        Dim x, xID As String

        If invdtluuid <> "" Then
            Dim SQLcmd As SqlClient.SqlCommand
            SQLcmd = getCmd()
            SQLcmd.Connection.Open()
            q = ""
            q = "select do.itemgroupuuid, ig.groupname from doc_option do left join item_group ig on do.itemgroupuuid = ig.itemgroupuuid where do.docuuid = @docuuid and do.companyid = '" & WELSALIX3x.companyid & "' and (do.offline <> '3' or do.offline is null);"
            SQLcmd.CommandText = q
            SQLcmd.Parameters.Clear()
            SQLcmd.Parameters.AddWithValue("@docuuid", invdtluuid)
            Dim opt_dtb As SqlClient.SqlDataReader
            opt_dtb = SQLcmd.ExecuteReader
            x = ""
            xID = ""
            While opt_dtb.Read
                If xID = "" Then
                    xID = opt_dtb.Item("itemgroupuuid").ToString
                    x = opt_dtb.Item("groupname").ToString
                Else
                    xID = xID & "|~|" & opt_dtb.Item("itemgroupuuid").ToString
                    x = x & "," & opt_dtb.Item("groupname").ToString
                End If
            End While
            opt_dtb.Close()
            SQLcmd.Connection.Close()
            Return New String() {x, xID}
        End If
        Return New String() {"", ""}
    End Function

    ''' <summary>
    ''' Writes the prefix to the same level, branch or company, that getnewMemberConsignmentNo reads
    ''' from.
    ''' </summary>
    Public Sub saveMemberConsignmentPrefix(ByVal InvPrefix As String)
        'Predix
        If WELSALIX3x.getBranchConfig = False Then
            WELSALIX3x.setConfigPara("MEMCONSIGN_PRE", InvPrefix)
        Else
            WELSALIX3x.setConfigPara_branch("MEMCONSIGN_PRE", InvPrefix)
        End If


    End Sub
    ''' <summary>
    ''' The stored suffix is both the next counter value and the pad width. Saving "0100", for
    ''' example, makes the next number end in 0100.
    ''' </summary>
    Public Sub saveMemberConsignmentSuffix(ByVal InvSuffix As String)
        If WELSALIX3x.getBranchConfig = False Then
            WELSALIX3x.setConfigPara("MEMCONSIGN_SUF", InvSuffix)
        Else
            WELSALIX3x.setConfigPara_branch("MEMCONSIGN_SUF", InvSuffix)
        End If


    End Sub

    ''' <summary>
    ''' Reads the prefix from branch or company configuration, matching the level used when it is
    ''' saved.
    ''' </summary>
    Public Function getMemberConsignmentPrefix() As String
        Dim txt As String = ""
        'Predix
        If WELSALIX3x.getBranchConfig = False Then
            txt = WELSALIX3x.getConfigPara("MEMCONSIGN_PRE")
        Else
            txt = WELSALIX3x.getConfigPara_branch("MEMCONSIGN_PRE")
        End If
        Return txt
    End Function

    ''' <summary>
    ''' Returns the stored counter, which is the next number to hand out, without advancing it.
    ''' </summary>
    Public Function getMemberConsignmentSuffix() As String
        Dim txt As String = ""
        If WELSALIX3x.getBranchConfig = False Then
            txt = WELSALIX3x.getConfigPara("MEMCONSIGN_SUF")
        Else
            txt = WELSALIX3x.getConfigPara_branch("MEMCONSIGN_SUF")
        End If
        Return txt
    End Function
End Class
