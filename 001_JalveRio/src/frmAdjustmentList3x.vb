' Shows one inventory item's stock movement history between two dates, optionally for a single
' location. populateItemTrans unions POS sale lines, on-hand rows, inventory transactions,
' receives and offline-4 transactions into one newest-first query, loads it into a freshly built
' grid, adds receive, receipt and adjustment details to each row, and totals the quantities.
' sel_itemuuid is the state every path shares: the item combo, an outside caller or the Load event
' sets it, and the adjust, receive, print and edit actions read it. Those actions open their
' dialogs and then reload the grid. Right-clicking an editable transaction row opens an editor
' behind a password permission check, and SBtnSave writes the change back.
Imports ixlavel

Partial Public Class frmAdjustmentList3x
    ''' <summary>
    ''' Id of the item whose history is shown. It may be set from outside before the form loads.
    ''' While it is empty, populateItemTrans does nothing and the adjust and quick-receive buttons
    ''' return early.
    ''' </summary>
    Public sel_itemuuid As String
    ''' <summary>
    ''' True while a combo is being bound. The item combo's SelectedIndexChanged handler checks it
    ''' so binding does not trigger a reload.
    ''' </summary>
    Private fillingItem As Boolean

    Private Sub frmAdjustmentList3x_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' The two disable_* permissions work in reverse: holding one switches its button off. The
        ' adjust button instead needs its permission to be enabled.
        If (WELSALIX3x.getPermission(WELSALIX3x.perm_disable_quick_receive)) Then
            btnQuickReceive.Enabled = False
        Else
            btnQuickReceive.Enabled = True
        End If

        If (WELSALIX3x.getPermission(WELSALIX3x.perm_disable_receive)) Then
            btnReceive.Enabled = False
        Else
            btnReceive.Enabled = True
        End If

        If (Not WELSALIX3x.getPermission(WELSALIX3x.perm_Adjustment_btn)) Then
            btnAdjust.Enabled = False
        Else
            btnAdjust.Enabled = True
        End If

        dtpAdjFrom.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtpAdjto.CustomFormat = "dd MMM yyyy  hh:mm tt"
        ' The formatted string is converted back to a Date under the current culture. It gives the
        ' first day of the current month at midnight, and the next line gives today at 23:59.
        dtpAdjFrom.Value = Date.Now.ToString("01 MMM yyyy 00:00")
        dtpAdjto.Value = Date.Now.ToString("dd MMM yyyy 23:59")
        ' Both combos must be bound before populateItemTrans runs, because it reads
        ' cboLocation.SelectedValue and the item selection.
        populateItemCombo()
        populateLocationCombo()
        populateItemTrans()


    End Sub

    ''' <summary>
    ''' Builds the whole history view. It runs one UNION query, uses each row's "no" marker to
    ''' decide whether to show, sum or grey the row, then runs a lookup per grid row on the same
    ''' connection to fill the notes, person and extra columns.
    ''' </summary>
    Private Sub populateItemTrans()
        If sel_itemuuid = "" Then Return
        Dim sql As String
        Dim sqlCommand As SqlClient.SqlCommand
        Dim sqlDR As SqlClient.SqlDataReader
        Dim i As Integer = 1
        Dim onhand As Double
        Dim balconsigned As Integer = 0

        Dim ttlQty As Double = 0
        Dim arr_extraNotes, arr_adjust As Dictionary(Of String, String)
        Dim strDateFilter As String = ""
        Dim strDateFilter1 As String = ""
        Dim strDateFilter2 As String = ""
        Dim strDateFilter3 As String = ""
        ' The bounds use :00 and :59 seconds, so both the start minute and the end minute are
        ' fully included.
        strDateFilter &= " and (pos.transdate>='" & dtpAdjFrom.Value.ToString("yyyy-MM-dd HH:mm:00") & "'"
        strDateFilter &= " and pos.transdate<='" & dtpAdjto.Value.ToString("yyyy-MM-dd HH:mm:59") & "')"
        strDateFilter1 &= " and (t.transactiondate>='" & dtpAdjFrom.Value.ToString("yyyy-MM-dd HH:mm:00") & "'"
        strDateFilter1 &= " and t.transactiondate<='" & dtpAdjto.Value.ToString("yyyy-MM-dd HH:mm:59") & "')"
        strDateFilter2 &= " and (r.datereceive>='" & dtpAdjFrom.Value.ToString("yyyy-MM-dd HH:mm:00") & "'"
        strDateFilter2 &= " and r.datereceive<='" & dtpAdjto.Value.ToString("yyyy-MM-dd HH:mm:59") & "')"

        ' A location filter is added only when a location value is selected. The on-hand filter
        ' (strDateFilter3) gets only this location part and never a date range.
        If cboLocation.SelectedValue <> "" Then
            strDateFilter &= " and posdtl.locuuid = '" & cboLocation.SelectedValue & "' "
            strDateFilter1 &= " and t.locuuid = '" & cboLocation.SelectedValue & "' "
            strDateFilter2 &= " and r.locuuid = '" & cboLocation.SelectedValue & "' "
            strDateFilter3 &= " and onhand.locuuid = '" & cboLocation.SelectedValue & "' "
        End If

        ' POS sale lines, with quantity negated so that sales count against the balance. The
        ' output column names of the whole UNION come from this first select, so later selects
        ' fill these positions whatever their own aliases say.
        Dim sql_1 As String = "Select 0 as no, i.itemuuid, i.itemcode, -1*posdtl.itemqty as itemqty, pos.transdate, " _
            & "posdtl.posdetailuuid, loc.locname, i.itemdesc as description, pos.transno as transno," _
            & "posdtl.itemcost * posdtl.itemqty As Cost, '' as refuuid1, '' as refuuid2, '' as paycomname, '' as transactionuuid, customeruuid, convert(nvarchar(255), posdtl.remark) as item_remark " _
            & "From posdetail posdtl " _
            & "Left Join inventoryitem i On posdtl.itemuuid = i.itemuuid " _
            & "Left Join inventorylocation loc On posdtl.locuuid = loc.locuuid " _
            & "Inner Join pos On posdtl.posuuid = pos.posuuid " _
            & "where (pos.offline = 1 or pos.offline = 0 or pos.offline = 2) and posdtl.itemuuid='" & sel_itemuuid & "' and posdtl.companyid=" & WELSALIX3x.companyid & strDateFilter

        ' Marker -1: online POS lines (offline = 0) with positive quantity. These rows are never
        ' shown. The read loop sums them into ttlQty, which is later added to the on-hand row.
        Dim sql_1_1 As String = "Select -1 as no, i.itemuuid, i.itemcode, 1*posdtl.itemqty as itemqty, pos.transdate, " _
            & "posdtl.posdetailuuid, loc.locname, i.itemdesc as description, pos.transno as transno ,'' As Cost1, '' as refuuid1, '' as refuuid2, '' as paycomname, '' as transactionuuid, customeruuid, '' as item_remark " _
            & "From posdetail posdtl " _
            & "Left Join inventoryitem i On posdtl.itemuuid = i.itemuuid " _
            & "Left Join inventorylocation loc On posdtl.locuuid = loc.locuuid " _
            & "Inner Join pos On posdtl.posuuid = pos.posuuid " _
            & "where (pos.offline = 0) and posdtl.itemuuid='" & sel_itemuuid & "' and posdtl.companyid=" & WELSALIX3x.companyid & strDateFilter

        ' Marker -2: current on-hand per location, stamped with the current time so it sorts near
        ' the top. The literal 'on hand' sits in the description position, and the enrichment loop
        ' finds the row by that text.
        Dim sql_2 As String = "Select -2 as no, i.itemuuid, i.itemcode, onhand.onhand, '" & Now.ToString("yyyy-MM-dd hh:mm:ss") & "' as dateonhand, onhand.itemuuid, " _
                            & "loc.locname, 'on hand' as locname, '' as transno,'' As Cost1, '' as refuuid1, '' as refuuid2, '' as paycomname, '' as transactionuuid, '' as customeruuid, '' as item_remark " _
                            & "From inventoryitem_onhand onhand " _
                            & "Left Join inventoryitem i On onhand.itemuuid = i.itemuuid " _
                            & "Left Join inventorylocation loc On onhand.locuuid = loc.locuuid  " _
                            & "where onhand.itemuuid='" & sel_itemuuid & "' and onhand.companyid='" & WELSALIX3x.companyid & "' " & strDateFilter3
        '' onhand qty
        Dim sql_3 As String = "Select 0 as no, i.itemuuid,i.itemcode, t.itemqty, t.transactiondate, t.refuuid, loc.locname, t.description, '' as transno ," _
            & "convert(nvarchar(255), t.itemprice) As Cost1, refuuid1, refuuid2, paycomname, transactionuuid, coalesce(customeruuid, '') as customeruuid, '' as item_remark " _
            & "From inventoryitem_transaction t " _
            & "Left Join inventoryitem i On t.itemuuid = i.itemuuid " _
            & "Left Join inventorylocation loc On t.locuuid = loc.locuuid " _
            & "LEFT JOIN vendor v ON v.vendor_uuid = t.vendoruuid " _
            & "where (t.offline is null or (t.offline <> '3' and t.offline <> '4')) " _
                & "and t.itemuuid ='" & sel_itemuuid & "' " _
                & "and (refuuid1 = '' or refuuid1 is null or (refuuid1 <> '' and (description like 'INV%' or description like 'Item returned%')) " _
                & "or description = 'issue' or description like 'Stock Issue Receive%' or description like 'Member Consignment%' or description like 'A/P Credit Note%') " _
            & "and refuuid != 'ADJUSTMENT' " _
            & "and t.companyid=" & WELSALIX3x.companyid & strDateFilter1
        ' Receives: receiveuuid lands in the posdetailuuid/refuuid position, 'receive' in the
        ' description position, and recnotes in the Notes position.
        Dim sql_5 As String = "Select 0 as no, i.itemuuid,i.itemcode, r.itemqty, r.datereceive, r.receiveuuid, loc.locname, " _
            & "'receive' as locname, convert(nvarchar(255),recnotes) as transno, r.itemcost as Cost, " _
            & "'' as refuuid1, '' as refuuid2, '' as paycomname, '' as transactionuuid, '' as customeruuid, '' as item_remark " _
            & "From invreceive r " _
            & "Left Join inventoryitem i On r.itemuuid = i.itemuuid " _
            & "Left Join inventorylocation loc On r.locuuid = loc.locuuid " _
            & "where r.itemuuid='" & sel_itemuuid & "' and r.companyid=" & WELSALIX3x.companyid & strDateFilter2
        ' Marker -4: offline-4 transactions, filtered like sql_3. They are later greyed and left
        ' out of the total, and their transactionuuid is blank so they cannot be edited.
        Dim sql_6 As String = "Select -4 as no, i.itemuuid,i.itemcode, t.itemqty, t.transactiondate, t.refuuid, loc.locname, t.description, '' as transno ," _
        & "convert(nvarchar(255), t.itemprice) As Cost1, refuuid1, refuuid2, paycomname, '' as transactionuuid, coalesce(customeruuid, '') as customeruuid, '' as item_remark " _
        & "From inventoryitem_transaction t " _
        & "Left Join inventoryitem i On t.itemuuid = i.itemuuid " _
        & "Left Join inventorylocation loc On t.locuuid = loc.locuuid " _
        & "LEFT JOIN vendor v ON v.vendor_uuid = t.vendoruuid " _
        & "where t.offline = '4' " _
            & "and t.itemuuid ='" & sel_itemuuid & "' " _
            & "and (refuuid1 = '' or refuuid1 is null or (refuuid1 <> '' and (description like 'INV%' or description like 'Item returned%')) " _
            & "or description = 'issue' or description like 'Stock Issue Receive%' or description like 'Member Consignment%' or description like 'A/P Credit Note%') " _
        & "and refuuid != 'ADJUSTMENT' " _
        & "and t.companyid=" & WELSALIX3x.companyid & strDateFilter1
        '' manual add + reduce (inventoryitem_transaction)

        sql = ""

        ' UNION drops rows that are identical in every column. The outer ORDER BY uses the first
        ' select's column name, transdate, so the newest rows come first.
        sql = "select * from (" & sql_1 & vbCrLf & " UNION " & sql_1_1 & vbCrLf & " UNION " & sql_2 & vbCrLf & " UNION " & sql_3 & vbCrLf & " UNION " & sql_5 & vbCrLf & " UNION " & sql_6 & ") z order by z.transdate desc"

        sql = tsql_mysql.t_my_select(sql)


        Dim datatoshowAdapter As SqlClient.SqlDataAdapter = getAdp(sql)


        ' Columns are rebuilt on every load, and their order matters. Rows.Add below fills them by
        ' position, and btnPrintAdjSlip reads indexes 2, 3, 4, 6 and 7 (Item, Qty, Date, locname,
        ' Desc).
        dgwItemTrans.Rows.Clear()
        dgwItemTrans.Columns.Clear()
        dgwItemTrans.Columns.Add("No", "No")
        dgwItemTrans.Columns("No").Width = 30

        dgwItemTrans.Columns.Add("itemuuid", "itemuuid")
        dgwItemTrans.Columns("itemuuid").Width = 30
        dgwItemTrans.Columns("itemuuid").Visible = False
        dgwItemTrans.Columns.Add("Item", "Item")
        dgwItemTrans.Columns("Item").Width = 90
        dgwItemTrans.Columns("Item").Visible = True

        dgwItemTrans.Columns.Add("Qty", "B.Qty")
        dgwItemTrans.Columns("Qty").Width = 50
        dgwItemTrans.Columns("Qty").Visible = True
        dgwItemTrans.Columns.Add("Date", "Date")
        dgwItemTrans.Columns("Date").Width = 130
        dgwItemTrans.Columns("Date").Visible = True

        dgwItemTrans.Columns.Add("refuuid", "refuuid")
        dgwItemTrans.Columns("refuuid").Width = 50
        dgwItemTrans.Columns("refuuid").Visible = False

        dgwItemTrans.Columns.Add("locname", "locname")
        dgwItemTrans.Columns("locname").Width = 50
        dgwItemTrans.Columns("locname").Visible = False

        dgwItemTrans.Columns.Add("Desc", "Desc")
        dgwItemTrans.Columns("Desc").Width = 150
        dgwItemTrans.Columns("Desc").Visible = True
        dgwItemTrans.Columns.Add("Notes", "Notes")
        dgwItemTrans.Columns("Notes").Width = 200
        dgwItemTrans.Columns("Notes").Visible = True
        dgwItemTrans.Columns.Add("Cost", "Cost")
        dgwItemTrans.Columns("Cost").Width = 50
        ' Cost values are still loaded into the grid. Only the column's visibility depends on the
        ' cost permission.
        dgwItemTrans.Columns("Cost").Visible = WELSALIX3x.getPermission(WELSALIX3x.perm_Cost)

        dgwItemTrans.Columns("Cost").DefaultCellStyle.Format = "0.00"

        dgwItemTrans.Columns.Add("paycomname", "Vendor")
        dgwItemTrans.Columns("paycomname").Width = 100
        dgwItemTrans.Columns("paycomname").Visible = True
        dgwItemTrans.Columns.Add("comname", "Customer")
        dgwItemTrans.Columns("comname").Width = 100
        dgwItemTrans.Columns("comname").Visible = True
        dgwItemTrans.Columns.Add("personid", "Opened By")
        dgwItemTrans.Columns("personid").Width = 100
        dgwItemTrans.Columns("personid").Visible = True
        dgwItemTrans.Columns.Add("remark", "Receipt Remark")
        dgwItemTrans.Columns("remark").Width = 300
        dgwItemTrans.Columns("remark").Visible = True
        dgwItemTrans.Columns.Add("extra", "Extra Notes")
        dgwItemTrans.Columns("extra").Width = 300
        dgwItemTrans.Columns("extra").Visible = True
        dgwItemTrans.Columns.Add("transactionuuid", "transactionuuid")
        dgwItemTrans.Columns("transactionuuid").Visible = False
        dgwItemTrans.Columns.Add("customeruuid", "customeruuid")
        dgwItemTrans.Columns("customeruuid").Visible = False
        dgwItemTrans.Columns.Add("item_remark", "Item Remark")
        dgwItemTrans.Columns("item_remark").Width = 300
        dgwItemTrans.Columns("item_remark").Visible = True


        ' A single command and connection serve the main reader and every per-row lookup. This
        ' works only because each reader is closed before the next ExecuteReader runs on the
        ' connection.
        sqlCommand = getCmd()
        sqlCommand.Connection.Open()
        sqlCommand.CommandText = sql
        sqlDR = sqlCommand.ExecuteReader
        i = 1
        balconsigned = 0
        ttlQty = 0

        Dim z As Integer = 0
        Dim listPOSdetail As String = ""

        ' Rows marked -1 only add to ttlQty. Every other row is added to the grid, and its refuuid
        ' is collected into a quoted, comma-separated list for the cache calls; for ids a and b
        ' the list is 'a','b'.
        While sqlDR.Read
            If sqlDR("no").ToString = "-1" Then
                ttlQty += Val(sqlDR("itemqty").ToString)
            Else
                ' The 18 values match the 18 columns in order. The four empty strings fill
                ' comname, personid, remark and extra, which the enrichment loop sets later.
                dgwItemTrans.Rows.Add(sqlDR("no").ToString, sqlDR("itemuuid").ToString, sqlDR("itemcode").ToString, sqlDR("itemqty").ToString, sqlDR("transdate").ToString, sqlDR("posdetailuuid").ToString, sqlDR("locname").ToString, sqlDR("description").ToString, sqlDR("transno").ToString, sqlDR("Cost"), sqlDR("paycomname"), "", "", "", "", sqlDR("transactionuuid"), sqlDR("customeruuid"), sqlDR("item_remark"))

                i += 1

                If sqlDR("posdetailuuid").ToString <> "" Then
                    If listPOSdetail = "" Then
                        listPOSdetail = "'" & sqlDR("posdetailuuid").ToString & "'"
                    Else
                        listPOSdetail &= ",'" & sqlDR("posdetailuuid").ToString & "'"
                    End If
                End If
            End If

        End While
        ' The main reader must be closed here, because the loop below opens new readers on the
        ' same connection.
        sqlDR.Close()


        Dim clsReportDB As New clsReportDB
        ' Both caches are keyed by refuuid. In a receipt entry, fields are joined by "~~" as
        ' customer, person, remark. Adjust entries are text appended to the Extra column.
        arr_extraNotes = clsReportDB.cacheReceiptData(listPOSdetail)
        arr_adjust = clsReportDB.cacheAdjustData(listPOSdetail, sel_itemuuid)

        For i = 0 To dgwItemTrans.Rows.Count - 1
            ' The on-hand row gets the unshown online-POS quantity added back. For example, on
            ' hand 10 plus ttlQty 3 becomes 13. Its cost is then the item cost at the current
            ' location times 13, and its date is blanked.
            If dgwItemTrans("Desc", i).Value = "on hand" Then
                Dim c_qty As Double = 0
                c_qty = Val(dgwItemTrans("Qty", i).Value) + ttlQty
                dgwItemTrans("Qty", i).Value = c_qty
                dgwItemTrans("Date", i).Value = ""
                dgwItemTrans("Cost", i).Value = WELSALIX3x.getItemCost(sel_itemuuid, WELSALIX3x.locuuid) * c_qty
                dgwItemTrans("Desc", i).Value = "on hand + sold qty"
            End If
            ' One query per grid row. Only rows whose refuuid matches a receiveuuid in invreceive2
            ' return data, and invreceive2 rows with offline 3 are skipped.
            sql = "select po.pono, po.podate, invr.dono, invr.dodate, invr.invoiceno, invr.invoicedate, coalesce(invr.recnotes, '') as recnotes, coalesce(invr.insertby, 0) as insertby from invreceive2 invr left join po on po.pouuid = invr.pouuid where receiveuuid = @receiveuuid and (invr.offline is null or invr.offline != '3');"

            sqlCommand.CommandText = sql
            sqlCommand.Parameters.Clear()
            sqlCommand.Parameters.AddWithValue("@receiveuuid", dgwItemTrans("refuuid", i).Value.ToString)

            Dim sqlDR2 As SqlClient.SqlDataReader = sqlCommand.ExecuteReader()
            While sqlDR2.Read
                ' If more than one receive row matches, each pass overwrites the Notes, Extra and
                ' personid cells, so the last row read wins.
                dgwItemTrans("Notes", i).Value = sqlDR2("pono").ToString & " (" & sqlDR2("podate").ToString & ")"

                Dim tmp_Text As String = ""

                If sqlDR2("dono").ToString <> "" Then
                    tmp_Text &= "DO No.: " & sqlDR2("dono").ToString & " (" & sqlDR2("dodate").ToString & ")" & vbCrLf
                End If
                If sqlDR2("invoiceno").ToString <> "" Then
                    tmp_Text &= "Inv No.: " & sqlDR2("invoiceno").ToString & " (" & sqlDR2("invoicedate").ToString & ")" & vbCrLf
                End If
                If sqlDR2("recnotes").ToString <> "" Then
                    tmp_Text &= sqlDR2("recnotes").ToString
                End If
                dgwItemTrans("Extra", i).Value = tmp_Text
                ' insertby is coalesced to 0 in the query, so CInt always receives a number.
                dgwItemTrans("personid", i).Value = WELSALIX3x.getAdminUserCodeFromAdminID(CInt(sqlDR2("insertby")))

            End While
            ' Receipt data, when present, replaces the personid set by the receive lookup above.
            If arr_extraNotes.ContainsKey(dgwItemTrans("refuuid", i).Value) Then
                Dim arr_extraNotes2() As String = Split(arr_extraNotes.Item(dgwItemTrans("refuuid", i).Value), "~~")
                dgwItemTrans("comname", i).Value = arr_extraNotes2(0)
                dgwItemTrans("personid", i).Value = arr_extraNotes2(1)
                dgwItemTrans("remark", i).Value = arr_extraNotes2(2)

            ElseIf Not arr_extraNotes.ContainsKey(dgwItemTrans("refuuid", i).Value) And Val(dgwItemTrans("Qty", i).Value) < 0 Then
                dgwItemTrans("personid", i).Value = WELSALIX3x.getAdminUserCodeFromAdminID(WELSALIX3x.getAdminIDviaUUID(dgwItemTrans("customeruuid", i).Value))
            End If

            ' Adjust notes go on a new line after any existing Extra text. Trim removes the
            ' leading line break when Extra was empty.
            If arr_adjust.ContainsKey(dgwItemTrans("refuuid", i).Value) Then
                Dim str As String = dgwItemTrans("Extra", i).Value.ToString
                str &= vbCrLf & arr_adjust.Item(dgwItemTrans("refuuid", i).Value)
                dgwItemTrans("Extra", i).Value = str.Trim
            End If


            ' This reader must be closed before the next iteration's ExecuteReader on the shared
            ' connection.
            sqlDR2.Close()
        Next


        ' The total adds every row except -4 rows, including the on-hand row with its added sold
        ' quantity. Grid column lookup ignores case, so "no" finds the "No" column.
        Dim k2 As Integer = 1
        Dim ttlOnHand As Double = 0
        For i = 0 To dgwItemTrans.Rows.Count - 1
            If dgwItemTrans("no", i).Value <> "-4" Then
                ttlOnHand += Val(dgwItemTrans("Qty", i).Value)
            ElseIf dgwItemTrans("no", i).Value = "-4" Then
                dgwItemTrans.Rows(i).DefaultCellStyle.BackColor = Color.Gray
            End If
            ' Renumbering overwrites the marker, so the -4 test above must read it first in the
            ' same iteration.
            dgwItemTrans("no", i).Value = i + 1
        Next

        ' txtTotal is the sum of the grid rows. txtOnHand, set next, comes from a separate
        ' getOnHand call, so the two can be compared.
        txtTotal.Text = Math.Round(ttlOnHand, 4).ToString

        onhand = inventory3x_cls.getOnHand(sel_itemuuid)
        txtOnHand.Text = Math.Round(onhand, 4).ToString

        txtSearchmfgcode.Text = inventory3x_cls.getMfgCode(sel_itemuuid)

        sqlCommand.Connection.Close()
    End Sub

    ''' <summary>
    ''' Lists the items that have a price at the current location or across all branches. Grouping
    ''' by itemcode gives one entry per code, and max(itemuuid) is used as its value.
    ''' </summary>
    Private Sub populateItemCombo()
        Dim sql As String = ""

        sql = "Select max(i.itemcode) as itemcode,max(i.itemuuid) as itemuuid " _
            & " From inventoryitem i " _
            & "Left Join itemprice On i.itemuuid = itemprice.itemuuid " _
            & "Left Join inventorylocation L On itemprice.locuuid = L.locuuid " _
            & "Where i.companyid = " & WELSALIX3x.companyid _
            & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1) group by i.itemcode order by i.itemcode"
        Dim itemcodeadapter As SqlClient.SqlDataAdapter = getAdp(sql)

        ' Held true while binding, so the selection changes from setting DataSource and
        ' SelectedValue do not call populateItemTrans.
        fillingItem = True
        Dim itemlist As New DataTable
        itemcodeadapter.Fill(itemlist)
        cboItemName.DataSource = itemlist
        cboItemName.DisplayMember = "itemcode"
        cboItemName.ValueMember = "itemuuid"

        ' Clears the automatic first-row selection, then restores sel_itemuuid if one is already
        ' set.
        cboItemName.SelectedIndex = -1
        If sel_itemuuid <> "" Then
            cboItemName.SelectedValue = sel_itemuuid
        End If
        fillingItem = False
    End Sub

    Private Sub cboItemName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboItemName.SelectedIndexChanged
        If fillingItem Then Return
        ' A user pick replaces the shared item id and reloads the history immediately.
        sel_itemuuid = cboItemName.SelectedValue
        populateItemTrans()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the adjustment dialog for the selected item, then reloads the history so the new
    ''' movement appears.
    ''' </summary>
    Private Sub btnAdjust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdjust.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If sel_itemuuid = "" Then Return

        ' A user without the permission is sent through the password dialog. The check below
        ' accepts either that dialog's result or the user's own permission.
        If Not WELSALIX3x.getPermission(WELSALIX3x.perm_Perform_Adjustment) Then
            'Verify permission if he has no permission to be verify 
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_Perform_Adjustment
            frmPassword3x.ShowDialog()
        End If
        If Not frmPassword3x.permission_authenticated And Not WELSALIX3x.getPermission(WELSALIX3x.perm_Perform_Adjustment) Then
            MsgBox("You do not have permission to perform adjustment.", , "")
        Else
            frmAdjustment3x.itemuuid = sel_itemuuid
            ' Both properties are given the item id.
            frmAdjustment3x.item_unituuid = sel_itemuuid
            frmAdjustment3x.ShowDialog()
            populateItemTrans()
        End If

    End Sub



    ''' <summary>
    ''' Refuses serial-controlled items. Otherwise it opens the quick-receive dialog and reloads
    ''' afterwards. The dialog is not given the item id here.
    ''' </summary>
    Private Sub btnQuickReceive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuickReceive.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If sel_itemuuid = "" Then Return

        Dim sqlCommand As SqlClient.SqlCommand = getCmd
        sqlCommand.Connection.Open()
        sqlCommand.CommandText = "select COALESCE(serial_ctrl,'') from inventoryitem where itemuuid=@itemuuid"
        sqlCommand.Parameters.AddWithValue("@itemuuid", sel_itemuuid)

        ' COALESCE turns a NULL serial_ctrl into '', so only the stored value "1" blocks the
        ' receive.
        Dim ctrlno As String = sqlCommand.ExecuteScalar

        If ctrlno = "1" Then
            MsgBox("Item is a serial control item.Please receive it at online.")
            sqlCommand.Connection.Close()
            Exit Sub

        Else

            sqlCommand.Connection.Close()

            ' The dialog is placed 300 pixels right of this form's left edge, at a fixed vertical
            ' position of 200.
            frmQuickReceive3x.Location = New Point(Me.Location.X + 300, 200)
            frmQuickReceive3x.clear()

            frmQuickReceive3x.ShowDialog()
            populateItemTrans()

        End If
    End Sub

    ''' <summary>
    ''' Same serial-control check as quick receive, but the receive dialog is given the item id. The
    ''' reload at the end also runs when no item was chosen, and in that case populateItemTrans
    ''' returns at once.
    ''' </summary>
    Private Sub btnReceive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReceive.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim sqlCommand As SqlClient.SqlCommand = getCmd

        If sel_itemuuid <> "" Then

            sqlCommand.Connection.Open()
            sqlCommand.CommandText = "select COALESCE(serial_ctrl,'') from inventoryitem where itemuuid=@itemuuid"
            sqlCommand.Parameters.AddWithValue("@itemuuid", sel_itemuuid)

            Dim ctrlno As String = sqlCommand.ExecuteScalar

            If ctrlno = "1" Then
                MsgBox("Item is a serial control item.Please receive it at online.")
                sqlCommand.Connection.Close()
                Exit Sub

            Else

                sqlCommand.Connection.Close()

                frmInventoryReceive3x.sel_itemuuid = sel_itemuuid
                frmInventoryReceive3x.Location = New Point(Me.Location.X + 300, 200)
                frmInventoryReceive3x.lblReceiveQty.Text = "Receive Qty"
                frmInventoryReceive3x.ShowDialog()


            End If

        Else
            MsgBox("Please select an item", , "Select item")
        End If

        populateItemTrans()
    End Sub

    ''' <summary>
    ''' Prints a slip for the current grid row. The nine fields are joined with "~~" in the fixed
    ''' order that prepareAdjustSlipString reads.
    ''' </summary>
    Private Sub btnPrintAdjSlip_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrintAdjSlip.Click

        If dgwItemTrans.Rows.Count > 0 Then

            Dim strData, strDataToPrint, strDate, str_itemcode, strDesc, strQty As String
            Dim strLabelQty, strMfgcode, strAdjustReason, strVendor As String
            Dim strCost As String

            Dim printadjSlip As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)

            strDate = dgwItemTrans(4, dgwItemTrans.CurrentRow.Index).Value.ToString
            str_itemcode = dgwItemTrans(2, dgwItemTrans.CurrentRow.Index).Value.ToString
            strMfgcode = txtSearchmfgcode.Text
            ' Column 6 is the hidden locname column. Its value is passed as the adjustment reason.
            strAdjustReason = dgwItemTrans(6, dgwItemTrans.CurrentRow.Index).Value.ToString
            strQty = dgwItemTrans(3, dgwItemTrans.CurrentRow.Index).Value.ToString
            ' The slip's label-qty field actually carries the code of the admin who is printing.
            strLabelQty = WELSALIX3x.getAdminUserCodeFromAdminID(WELSALIX3x.currentAdminID)
            strDesc = dgwItemTrans(7, dgwItemTrans.CurrentRow.Index).Value.ToString
            strVendor = dgwItemTrans("paycomname", dgwItemTrans.CurrentRow.Index).Value.ToString
            strCost = dgwItemTrans("Cost", dgwItemTrans.CurrentRow.Index).Value.ToString
            strData = strDate & "~~" & str_itemcode & "~~" & strMfgcode & "~~" & strAdjustReason & "~~" & strQty & "~~" & strLabelQty & "~~" & strDesc & "~~" & strVendor & "~~" & strCost
            strDataToPrint = reportprinter_dll.prepareAdjustSlipString(ixlavel.clsReportPrinter.rptType_selection.rptType_AdjSlip, strData)


            printadjSlip.g_dataToPrint = strDataToPrint
            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
            frmReportPreview.g_dataToPrint = printadjSlip.g_dataToPrint


            frmReportPreview.prtPreview.Document = printadjSlip.printDoc
            printadjSlip.print_preview()


            frmReportPreview.ShowDialog()

        End If

    End Sub
    Private Sub btnReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReload.Click
        populateItemTrans()
    End Sub

    ''' <summary>
    ''' Builds a report from the date range and the grid as it is shown, right-aligns CSV columns 2
    ''' to 6, and opens the preview. Any exception is caught and discarded, so a failure shows
    ''' nothing.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExport.Click
        Try
            Dim reportStr As String
            Dim exportPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)

            reportStr = exportPrinter.prepareItemTransReportString(dtpAdjFrom.Value, dtpAdjto.Value, dgwItemTrans)

            exportPrinter.g_dataToPrint = reportStr
            exportPrinter.right_align_csv = "2,3,4,5,6"

            frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
            frmReportPreview.g_dataToPrint = exportPrinter.g_dataToPrint
            frmReportPreview.right_align_csv = exportPrinter.right_align_csv

            frmReportPreview.prtPreview.Document = exportPrinter.printDoc
            exportPrinter.print_preview()

            frmReportPreview.ShowDialog()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads this branch's locations that are not deleted: datedelete is null or earlier than 2010.
    ''' The combo is shown only when there is more than one location; the count is taken before the
    ''' blank row is added.
    ''' </summary>
    Private Sub populateLocationCombo()
        Dim sql As String = ""
        sql = "Select coalesce(locname, '') as locname, locuuid from inventorylocation where branchid='" + WELSALIXAdmin3x.getBranchID() + "' and (datepart(year, datedelete) < 2010 or datedelete is null);"
        sql = tsql_mysql.t_my_select(sql)

        Dim adap As SqlClient.SqlDataAdapter = getAdp(sql)

        Dim dt2 As New DataTable
        fillingItem = True
        adap.Fill(dt2)
        If dt2.Rows.Count > 1 Then
            lblLocation.Visible = True
            cboLocation.Visible = True
        Else
            lblLocation.Visible = False
            cboLocation.Visible = False
        End If

        ' Adds a blank choice. Its locuuid is "0", because the Integer 0 is stored into a String
        ' array.
        Dim zz(1) As String
        zz(0) = ""
        zz(1) = 0
        dt2.Rows.Add(zz)

        cboLocation.DataSource = dt2
        cboLocation.DisplayMember = "locname"
        cboLocation.ValueMember = "locuuid"


        If sel_itemuuid <> "" Then
            cboLocation.SelectedValue = ""
        End If
        fillingItem = False
    End Sub

    ''' <summary>
    ''' Left or right click selects the row under the pointer. A right click on a row with a
    ''' transactionuuid, which only sql_3 rows have, opens a menu of three edits.
    ''' </summary>
    Private Sub dgwItemTrans_MouseUp(sender As Object, e As MouseEventArgs) Handles dgwItemTrans.MouseUp
        FPSettings.HideBeakForm()

        Dim dt As DataGridView.HitTestInfo
        dt = dgwItemTrans.HitTest(e.X, e.Y)

        If dt.RowIndex >= 0 Then
            dgwItemTrans.ClearSelection()
            dgwItemTrans.Rows(dt.RowIndex).Selected = True

            If e.Button = Windows.Forms.MouseButtons.Right And dgwItemTrans("transactionuuid", dt.RowIndex).Value <> "" Then
                Dim ctm As New ContextMenuStrip

                Dim itm As ToolStripItem
                itm = ctm.Items.Add("Edit Receive Description")
                itm.Tag = "Edit Receive Description"
                ' The lambda captures this click's position and row index, so the editor opens
                ' next to the row that was right-clicked.
                AddHandler itm.Click, Sub(s As Object, es As EventArgs)
                                          checkAllowEdit(e.X, e.Y, dt.RowIndex, "Edit Receive Description")
                                      End Sub

                Dim itm1 As ToolStripItem
                itm1 = ctm.Items.Add("Edit Receive Cost")
                itm1.Tag = "Edit Receive Cost"
                AddHandler itm1.Click, Sub(s As Object, es As EventArgs)
                                           checkAllowEdit(e.X, e.Y, dt.RowIndex, "Edit Receive Cost")
                                       End Sub
                Dim itm2 As ToolStripItem
                itm2 = ctm.Items.Add("Edit Receive Date")
                itm2.Tag = "Edit Receive Date"
                AddHandler itm2.Click, Sub(s As Object, es As EventArgs)
                                           checkAllowEdit(e.X, e.Y, dt.RowIndex, "Edit Receive Date")
                                       End Sub
                ctm.Show(dgwItemTrans, e.X, e.Y)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Hides all three editors and empties their Tags. An empty Tag tells SBtnSave that the editor
    ''' has nothing to save.
    ''' </summary>
    Private Sub clear()
        txtDescription.Text = ""
        txtDescription.Tag = ""
        txtDescription.Visible = False
        txtCost.Text = ""
        txtCost.Tag = ""
        txtCost.Visible = False
        dtpReceiveDate.Tag = ""
        dtpReceiveDate.Visible = False
    End Sub
    ''' <summary>
    ''' Asks for the permission that matches the chosen edit. If the password dialog succeeds, it
    ''' shows the matching editor, pre-filled from the row and tagged with the row's
    ''' transactionuuid.
    ''' </summary>
    Private Sub checkAllowEdit(X As Integer, Y As Integer, rowIndex As Integer, editInfo As String)
        ' Resetting the flag first keeps an earlier successful authentication from passing this
        ' check.
        frmPassword3x.permission_authenticated = False
        If editInfo = "Edit Receive Description" Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_enable_edit_receive_description
        ElseIf editInfo = "Edit Receive Cost" Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_enable_edit_receive_cost
        ElseIf editInfo = "Edit Receive Date" Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_enable_edit_receive_date
        End If
        frmPassword3x.ShowDialog()

        If frmPassword3x.permission_authenticated = False Then Exit Sub

        ' Hides the other editors, so normally only one is visible when Save is pressed.
        clear()

        If editInfo = "Edit Receive Description" Then
            txtDescription.Text = dgwItemTrans("Desc", rowIndex).Value
            txtDescription.Tag = dgwItemTrans("transactionuuid", rowIndex).Value
            txtDescription.Visible = True
        ElseIf editInfo = "Edit Receive Cost" Then
            txtCost.Text = dgwItemTrans("Cost", rowIndex).Value
            txtCost.Tag = dgwItemTrans("transactionuuid", rowIndex).Value
            txtCost.Visible = True
        ElseIf editInfo = "Edit Receive Date" Then
            ' The Date cell holds a string and is converted implicitly to a Date here.
            dtpReceiveDate.Value = dgwItemTrans("Date", rowIndex).Value
            dtpReceiveDate.Tag = dgwItemTrans("transactionuuid", rowIndex).Value
            dtpReceiveDate.Visible = True
        End If

        ' Converts the click position to screen space by adding the form position and the grid's
        ' top offset, plus 25 pixels so the popup opens just below the pointer.
        FPSettings.ShowBeakForm(New Point(X + Me.Location.X, Y + Me.Location.Y + dgwItemTrans.Location.Y + 25), False, dgwItemTrans)
    End Sub

    Private Sub SBtnSave_Click(sender As Object, e As EventArgs) Handles SBtnSave.Click
        ' Runs only if an editor has both a value and a transactionuuid tag. The date editor
        ' counts as active when it is visible, because it always has a value.
        If (txtDescription.Text <> "" And txtDescription.Tag <> "") Or (txtCost.Text <> "" And txtCost.Tag <> "") Or (dtpReceiveDate.Visible = True And dtpReceiveDate.Tag <> "") Then
            Dim sql_Edit As String = ""
            Dim Edit_uuid As String = ""

            If txtDescription.Text <> "" And txtDescription.Tag <> "" Then
                sql_Edit = " description = '" & qualifySQL(txtDescription.Text) & "', "
                Edit_uuid = txtDescription.Tag
            End If

            ' If more than one editor were filled, each later block overwrites sql_Edit and
            ' Edit_uuid. Date beats cost, and cost beats description.
            If txtCost.Text <> "" And txtCost.Tag <> "" Then
                sql_Edit = " itemprice = '" & qualifySQL(txtCost.Text) & "', "
                Edit_uuid = txtCost.Tag
            End If

            If dtpReceiveDate.Visible = True And dtpReceiveDate.Tag <> "" Then
                sql_Edit = " transactiondate = '" & dtpReceiveDate.Value.ToString("yyyy-MM-dd HH:mm:ss") & "', "
                Edit_uuid = dtpReceiveDate.Tag
            End If

            If sql_Edit <> "" And Edit_uuid <> "" Then
                Dim sqlCommand As SqlClient.SqlCommand = getCmd
                sqlCommand.Connection.Open()
                Dim sql As String = ""

                ' sql_Edit ends with ", " so it joins onto offline = '2', which is set together
                ' with the edited field. The transaction id is passed as a parameter.
                sql = "update inventoryitem_transaction set " & sql_Edit & " offline = '2' where transactionuuid = @transactionuuid;"

                sqlCommand.CommandText = sql
                sqlCommand.Parameters.AddWithValue("@transactionuuid", Edit_uuid)
                sqlCommand.ExecuteNonQuery()
                sqlCommand.Connection.Close()
                clear()
                FPSettings.HideBeakForm()
                ' Reloads through the Reload button, so the grid shows the saved value.
                btnReload.PerformClick()

            End If
        End If
    End Sub
End Class
