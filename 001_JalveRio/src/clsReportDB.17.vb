' Builds the DataSets behind reports. For the inventory transaction report,
' getInventoryItemTransactions_SQL assembles one UNION query. getInventoryItemTransactions_DB runs
' that query, looks up each row's purchase and receive details, and merges in the customer, user
' and remark text that cacheReceiptData gathers in a single batch query. It then adds an item
' table linked by a DataRelation, plus a dateFromTo table. The getReportDS overloads instead take
' SQL out of <commandtext> elements in a layout string, unescape it, and fill one table per
' statement along with a date or time table.
Imports System.Data
Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI
Imports System.Text.RegularExpressions
Imports ixlavel.tsql_mysql

Partial Public Class clsReportDB

    'Inventory Items Transaction
    Private Function getInventoryItemTransactions_DB(fromDate As String, toDate As String) As DataSet
        ' The SQL uses the @fromDate and @toDate placeholders in several branches, so the two
        ' parameters added below must keep exactly these names.
        Dim sql As String = getInventoryItemTransactions_SQL(fromDate, toDate)
        Dim dsSales As New DataTable("inventoryitem_transaction")
        Dim cmd As SqlDataAdapter = getAdp(sql)
        cmd.SelectCommand.Parameters.AddWithValue("@fromDate", fromDate)
        cmd.SelectCommand.Parameters.AddWithValue("@toDate", toDate)
        ' In a UNION, the result takes its column names from the first SELECT (sqlPosDtl). So
        ' receive and on-hand rows also land in columns named transdate and posdetailuuid.
        cmd.Fill(dsSales)

        ' These text columns are added after Fill and populated by the loop below. Rows with no
        ' match keep DBNull in them.
        dsSales.Columns.Add("Notes")
        dsSales.Columns.Add("Extra")
        dsSales.Columns.Add("comname")
        dsSales.Columns.Add("personid")
        dsSales.Columns.Add("remark")

        ' Builds a quoted, comma-separated list for an IN clause. For example, rows "a" and "b"
        ' give 'a','b'. An empty table leaves "", and cacheReceiptData then returns an empty
        ' dictionary without querying.
        Dim posdetailuuidlist As String = ""
        For Each dr As DataRow In dsSales.Rows
            If posdetailuuidlist = "" Then
                posdetailuuidlist = "'" + dr("posdetailuuid").ToString + "'"
            Else
                posdetailuuidlist = posdetailuuidlist + ",'" + dr("posdetailuuid").ToString + "'"
            End If
        Next
        Dim cacheReceipt As Dictionary(Of String, String) = cacheReceiptData(posdetailuuidlist)
        If dsSales.Rows.Count > 0 Then
            ' One command and one connection serve every row. The connection is opened once here
            ' and closed after the loop, and parameters are cleared on each pass because the
            ' command is reused.
            Dim cmdMbr1 As SqlCommand = getCmd()
            cmdMbr1.Connection.Open()
            For ii = 0 To dsSales.Rows.Count - 1
                Dim sqlMbr1 As String = "select po.pono, po.podate, invr.dono, invr.dodate, invr.invoiceno, invr.invoicedate, coalesce(invr.recnotes, '') as recnotes from invreceive2 invr " & _
                                        "left join po on po.pouuid = invr.pouuid where receiveuuid = @receiveuuid and (invr.offline is null or invr.offline != '3');"
                cmdMbr1.CommandText = sqlMbr1
                cmdMbr1.Parameters.Clear()
                ' The value passed is whatever the UNION branch put in posdetailuuid. For receive
                ' rows that is receiveuuid, so only those rows normally find a match here.
                cmdMbr1.Parameters.AddWithValue("@receiveuuid", dsSales.Rows(ii).Item("posdetailuuid").ToString)
                Dim readerMbr1 As SqlDataReader = cmdMbr1.ExecuteReader
                ' If several receive rows match, each one overwrites Notes and Extra, so the last
                ' row read wins.
                While readerMbr1.Read
                    dsSales.Rows(ii).Item("Notes") = readerMbr1("pono").ToString & " (" & readerMbr1("podate").ToString & ")"
                    Dim itemcostExtra As String = ""
                    ' Extra joins optional lines. For example, dono "D1", an empty invoiceno and
                    ' recnotes "x" give "DO No.: D1 (dodate)" followed by a newline and then "x".
                    If Not readerMbr1("dono").ToString = "" Then
                        itemcostExtra += "DO No.: " & readerMbr1("dono").ToString & " (" & readerMbr1("dodate").ToString & ")" & vbNewLine
                    End If
                    If Not readerMbr1("invoiceno").ToString = "" Then
                        itemcostExtra += "Inv No.: " & readerMbr1("invoiceno").ToString & " (" & readerMbr1("invoicedate").ToString & ")" & vbNewLine
                    End If
                    If Not readerMbr1("recnotes").ToString = "" Then
                        itemcostExtra += readerMbr1("recnotes").ToString
                    End If
                    dsSales.Rows(ii).Item("Extra") = itemcostExtra
                End While
                ' The cached value has the form comname~~usercode~~remark. For example,
                ' "ABC~~U01~~paid" sets comname ABC, personid U01 and remark paid, and the remark
                ' may already hold several lines.
                If cacheReceipt.ContainsKey(dsSales.Rows(ii).Item("posdetailuuid")) Then
                    Dim getval() As String = Split(cacheReceipt(dsSales.Rows(ii).Item("posdetailuuid")), "~~")
                    dsSales.Rows(ii).Item("comname") = getval(0)
                    dsSales.Rows(ii).Item("personid") = getval(1)
                    dsSales.Rows(ii).Item("remark") = getval(2)
                End If
                ' The reader must be closed before the next ExecuteReader on the same connection.
                ' SqlClient allows only one open reader per connection unless multiple active
                ' result sets are enabled.
                readerMbr1.Close()
            Next
            cmdMbr1.Connection.Close()
        End If


        ' Parent table for the relation, restricted to items listed in pos_uuid and not flagged
        ' offline '3'.
        sql = "select itemuuid, itemcode from inventoryitem where itemuuid in (select pos_uuid from pos_uuid) and (offline != '3' or offline is null);"
        cmd = getAdp(sql)
        Dim dsInventoryItem As New DataTable("inventoryitem")
        cmd.Fill(dsInventoryItem)

        Dim ds As New DataSet
        ds.Tables.Add(dsSales)
        ds.Tables.Add(dsInventoryItem)

        'create tb for fromdate todate
        Dim dtFromTo As New DataTable("dateFromTo")
        dtFromTo.Columns.Add("From")
        dtFromTo.Columns.Add("To")
        dtFromTo.Rows.Add(fromDate, toDate)
        ds.Tables.Add(dtFromTo)

        ' Adding this relation creates constraints. Parent itemuuid values must be unique, and
        ' every non-null itemuuid in the transaction table must exist in the item table, or Add
        ' throws.
        Dim itemRelation As New DataRelation("item_itemuuid", dsInventoryItem.Columns("itemuuid"), dsSales.Columns("itemuuid"))
        ds.Relations.Add(itemRelation)

        Return ds
    End Function

    Private Function getInventoryItemTransactions_SQL(fromDate As String, toDate As String) As String
        ' Shared subquery text that limits every branch to the items listed in the pos_uuid table.
        Dim to_inventory_item As String = "select pos_uuid from pos_uuid"
        Dim whereDate As String = ""
        Dim whereRecDate As String = ""
        Dim extraSQL As String = ""
        Dim itemonhand As String = ""
        ' Each source filters on its own date column but reuses the same two parameter names.
        whereDate = whereDate & " and (pos.transdate>=@fromDate"
        whereDate = whereDate & " and pos.transdate<=@toDate)"

        extraSQL = extraSQL & " and (t.transactiondate>=@fromDate"
        extraSQL = extraSQL & " and t.transactiondate<=@toDate)"

        whereRecDate = whereRecDate & " and (r.datereceive>=@fromDate"
        whereRecDate = whereRecDate & " and r.datereceive<=@toDate)"

        ' The location filter is inserted as a literal value taken from WELSALIX3x.locuuid.
        whereDate = whereDate & " and posdtl.locuuid = '" & WELSALIX3x.locuuid & "' "
        extraSQL = extraSQL & " and t.locuuid = '" & WELSALIX3x.locuuid & "' "
        whereRecDate = whereRecDate & " and r.locuuid = '" & WELSALIX3x.locuuid & "' "
        itemonhand = itemonhand & " and onhand.locuuid = '" & WELSALIX3x.locuuid & "' "

        ' The constant "no" column tags each branch: 0 for sales and ordinary movements, -1 for
        ' re-added sales, -2 for on-hand, and -4 for offline '4' transactions. Sales quantities
        ' are negated, so selling 3 shows as -3.
        Dim sqlPosDtl As String = "Select 0 as no, i.itemuuid, i.itemcode, -1*posdtl.itemqty as itemqty, pos.transdate, posdtl.posdetailuuid, loc.locname, i.itemdesc as description, pos.transno as transno,posdtl.itemcost * posdtl.itemqty As Cost, '' as refuuid1, '' as refuuid2, '' as paycomname, '' as transactionuuid From posdetail posdtl Left Join inventoryitem i On posdtl.itemuuid = i.itemuuid Left Join inventorylocation loc On posdtl.locuuid = loc.locuuid Inner Join pos On posdtl.posuuid = pos.posuuid where (pos.offline = 1 or pos.offline = 0 or pos.offline = 2) and posdtl.itemuuid in (" & to_inventory_item & ") and posdtl.companyid=" & WELSALIX3x.companyid & whereDate
        ' Sales rows with pos.offline = 0 appear here a second time with a positive quantity and
        ' no = -1. Because no and itemqty differ, UNION keeps both copies.
        Dim sqlPosDtlPlus As String = "Select -1 as no, i.itemuuid, i.itemcode, 1*posdtl.itemqty as itemqty, pos.transdate, posdtl.posdetailuuid, loc.locname, i.itemdesc as description, pos.transno as transno ,'' As Cost1, '' as refuuid1, '' as refuuid2, '' as paycomname, '' as transactionuuid From posdetail posdtl Left Join inventoryitem i On posdtl.itemuuid = i.itemuuid Left Join inventorylocation loc On posdtl.locuuid = loc.locuuid Inner Join pos On posdtl.posuuid = pos.posuuid where (pos.offline = 0) and posdtl.itemuuid in (" & to_inventory_item & ") and posdtl.companyid=" & WELSALIX3x.companyid & whereDate
        ' The current time is written as text into the date column. itemuuid fills the
        ' posdetailuuid slot and 'on hand' fills description. Every branch must supply the same 14
        ' columns in the same order.
        Dim sqlOnhand As String = "Select -2 as no, i.itemuuid, i.itemcode, onhand.onhand, '" & Now.ToString("yyyy-MM-dd hh:mm:ss") & "' as dateonhand, onhand.itemuuid, loc.locname, 'on hand' as locname, '' as transno,'' As Cost1, '' as refuuid1, '' as refuuid2, '' as paycomname, '' as transactionuuid From inventoryitem_onhand onhand Left Join inventoryitem i On onhand.itemuuid = i.itemuuid Left Join inventorylocation loc On onhand.locuuid = loc.locuuid  where onhand.itemuuid in (" & to_inventory_item & ") and onhand.companyid='" & WELSALIX3x.companyid & "' " & itemonhand
        ' Only transactions not flagged offline '3' or '4' are kept, the description patterns are
        ' limited to those listed, and rows with refuuid 'ADJUSTMENT' are excluded.
        Dim sqlTransaction As String = "Select 0 as no, i.itemuuid,i.itemcode, t.itemqty, t.transactiondate, t.refuuid, loc.locname, t.description, '' as transno ,convert(nvarchar(255), t.itemprice) As Cost1, refuuid1, refuuid2, paycomname, transactionuuid From inventoryitem_transaction t Left Join inventoryitem i On t.itemuuid = i.itemuuid Left Join inventorylocation loc On t.locuuid = loc.locuuid LEFT JOIN vendor v ON v.vendor_uuid = t.vendoruuid where (t.offline is null or (t.offline <> '3' and t.offline <> '4')) and t.itemuuid in (" & to_inventory_item & ") and (refuuid1 = '' or refuuid1 is null or (refuuid1 <> '' and (description like 'INV%' or description like 'Item returned%')) or description = 'issue' or description like 'Stock Issue Receive%' or description like 'Member Consignment%') and refuuid != 'ADJUSTMENT' and t.companyid=" & WELSALIX3x.companyid & extraSQL
        ' receiveuuid goes into the posdetailuuid slot and recnotes into transno. That placement
        ' is what lets the per-row lookup match invreceive2 by receiveuuid.
        Dim sqlReceive As String = "Select 0 as no, i.itemuuid,i.itemcode, r.itemqty, r.datereceive, r.receiveuuid, loc.locname, 'receive' as locname, convert(nvarchar(255),recnotes) as transno, r.itemcost as Cost, '' as refuuid1, '' as refuuid2, '' as paycomnam, '' as transactionuuide From invreceive r Left Join inventoryitem i On r.itemuuid = i.itemuuid Left Join inventorylocation loc On r.locuuid = loc.locuuid where r.itemuuid in (" & to_inventory_item & ") and r.companyid=" & WELSALIX3x.companyid & whereRecDate
        ' Same filter as sqlTransaction, but only for offline '4' rows, which are tagged no = -4.
        Dim sqlTransaction_preorder As String = "Select -4 as no, i.itemuuid,i.itemcode, t.itemqty, t.transactiondate, t.refuuid, loc.locname, t.description, '' as transno ,convert(nvarchar(255), t.itemprice) As Cost1, refuuid1, refuuid2, paycomname, '' as transactionuuid From inventoryitem_transaction t Left Join inventoryitem i On t.itemuuid = i.itemuuid Left Join inventorylocation loc On t.locuuid = loc.locuuid LEFT JOIN vendor v ON v.vendor_uuid = t.vendoruuid where t.offline = '4' and t.itemuuid in (" & to_inventory_item & ") and (refuuid1 = '' or refuuid1 is null or (refuuid1 <> '' and (description like 'INV%' or description like 'Item returned%')) or description = 'issue' or description like 'Stock Issue Receive%' or description like 'Member Consignment%') and refuuid != 'ADJUSTMENT' and t.companyid=" & WELSALIX3x.companyid & extraSQL

        ' UNION (not UNION ALL) drops fully identical rows across branches. The ORDER BY uses
        ' transdate, the first branch's name for the date column. The combined text then passes
        ' through t_my_select before being returned.
        Dim sql As String = "select * from (" & sqlPosDtl & " UNION " & sqlPosDtlPlus & " UNION " + sqlOnhand & " UNION " & sqlTransaction & " UNION " & sqlReceive & " UNION " & sqlTransaction_preorder & ") z order by z.transdate desc"
        sql = t_my_select(sql)
        Return sql
    End Function

    ''' <summary>
    ''' Expects a list that is already quoted and comma-separated. It returns posdetailuuid mapped
    ''' to "comname~~usercode~~remark".
    ''' </summary>
    Public Function cacheReceiptData(posdetailuuidlist As String) As Dictionary(Of String, String)
        Dim cat As New Dictionary(Of String, String)
        If Not posdetailuuidlist = "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim str As String = ""
            str = "select pd.posdetailuuid, coalesce(c.comname, '') as comname, coalesce(a.usercode, '') as usercode, coalesce(pph.remark, '') as remark from posdetail pd " & _
                    "left join pos p on p.posuuid = pd.posuuid " & _
                    "left join customer c on c.customeruuid = p.customeruuid " & _
                    "left join admin a on a.admin_id = p.personid " & _
                    "left join pos_payment_hist pph on pph.posuuid = p.posuuid " & _
                    "where posdetailuuid in (" & posdetailuuidlist & ") order by posdetailuuid;"
            cmd.CommandText = str
            Dim reader As SqlDataReader = cmd.ExecuteReader
            ' The payment-history join can repeat a posdetailuuid. The first row creates the
            ' entry, and each later non-empty remark is appended on a new line, for example
            ' "ABC~~U01~~r1" then "ABC~~U01~~r1" + newline + "r2".
            While reader.Read
                If cat.ContainsKey(reader("posdetailuuid").ToString) Then
                    If Not reader("remark").ToString = "" Then
                        cat(reader("posdetailuuid").ToString) = cat(reader("posdetailuuid").ToString) & vbNewLine & reader("remark").ToString
                    End If
                Else
                    cat.Add(reader("posdetailuuid").ToString, reader("comname").ToString & "~~" & reader("usercode").ToString & "~~" & reader("remark").ToString)
                End If
            End While
            reader.Close()
            cmd.Connection.Close()
        End If
        Return cat
    End Function
    'Inventory Items Transaction end

    'Inventory Items Adjust Qty
    Public Function cacheAdjustData(posdetailuuidlist As String, itemuuid As String) As Dictionary(Of String, String)
        ' Maps adjustuuid to description for one item and keeps the first non-empty description.
        ' Rows with empty descriptions are skipped, so a later duplicate with text can still be
        ' added.
        Dim cat As New Dictionary(Of String, String)
        If Not posdetailuuidlist = "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim str As String = ""
            str = "select adjustuuid, description from inventoryitem_adjust where itemuuid = @itemuuid and adjustuuid in (" & posdetailuuidlist & ");"
            cmd.CommandText = str
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            Dim reader As SqlDataReader = cmd.ExecuteReader
            While reader.Read
                If Not cat.ContainsKey(reader("adjustuuid").ToString) Then
                    If Not reader("description").ToString = "" Then
                        cat.Add(reader("adjustuuid").ToString, reader("description").ToString)
                    End If
                End If
            End While
            reader.Close()
            cmd.Connection.Close()
        End If
        Return cat
    End Function
    'Inventory Items Adjust Qty end

    Public Overloads Function getReportDS(reportType As String, result As String, dtFrom As String, dtTo As String) As DataSet
        ' Only the first <commandtext> match is used, and mc(0) throws if there is none. The
        ' pattern [^<]+? stops at any '<', which is why comparison operators arrive escaped as
        ' &lt; and &gt;.
        Dim mc As MatchCollection = Regex.Matches(result, "<commandtext>([^<]+?)<\/commandtext>", RegexOptions.IgnoreCase)
        Dim datasetxml As Match = mc(0)

        Dim inventoryitem As DataTable
        Dim datasql As String = t_my_select(datasetxml.Groups(1).Value)
        ' Entities are decoded first so the following replacements can join "< =" and "> =". For
        ' example, "a &gt; = 1" becomes "a > = 1" and then "a >= 1".
        datasql = datasql.Replace("&gt;", ">")
        datasql = datasql.Replace("&lt;", "<")
        datasql = datasql.Replace("< =", "<=")
        datasql = datasql.Replace("> =", ">=")
        ' Removes the space before every opening parenthesis anywhere in the text, and the next
        ' line turns every "--" into "#".
        datasql = datasql.Replace(" (", "(")
        datasql = datasql.Replace("--", "#")
        Dim fillAdp As SqlClient.SqlDataAdapter = getAdp(datasql)
        ' The data table is named after reportType. The dateFromTo table carries the From and To
        ' strings as given.
        inventoryitem = New DataTable(reportType)
        fillAdp.Fill(inventoryitem)

        'create tb for fromdate todate
        Dim dtFromTo As New DataTable("dateFromTo")
        dtFromTo.Columns.Add("From")
        dtFromTo.Columns.Add("To")
        dtFromTo.Rows.Add(dtFrom, dtTo)

        Dim ds As New DataSet
        ds.Tables.Add(inventoryitem)
        ds.Tables.Add(dtFromTo)

        Return ds
    End Function

    Public Overloads Function getReportDS(reportType As String, result As String, reportTime As Dictionary(Of String, String)) As DataSet
        Dim mc As MatchCollection = Regex.Matches(result, "<commandtext>([^<]+?)<\/commandtext>", RegexOptions.IgnoreCase)

        ' Each <commandtext> becomes its own table. The first is named reportType and the others
        ' datatable2, datatable3 and so on, so three matches give reportType, datatable2 and
        ' datatable3.
        Dim listAdp(0 To mc.Count - 1) As String
        Dim ds As New DataSet
        For ix = 0 To mc.Count - 1

            Dim datasetxml As Match = mc(ix)
            Dim tableName As String = reportType
            If ix > 0 Then
                tableName = "datatable" & (ix + 1).ToString
            End If
            ' Each statement passes through t_my_select and the same unescaping sequence as the
            ' single-table overload.
            Dim datasql As String = t_my_select(datasetxml.Groups(1).Value)

            datasql = datasql.Replace("&gt;", ">")
            datasql = datasql.Replace("&lt;", "<")
            datasql = datasql.Replace("< =", "<=")
            datasql = datasql.Replace("> =", ">=")
            datasql = datasql.Replace(" (", "(")
            datasql = datasql.Replace("--", "#")
            Dim fillAdp As SqlClient.SqlDataAdapter = getAdp(datasql)
            Dim inventoryitem As DataTable = New DataTable(tableName)
            fillAdp.Fill(inventoryitem)
            ds.Tables.Add(inventoryitem)
        Next

        'create tb for fromdate todate
        Dim dtFromTo As New DataTable("dateFromTo")
        ' The column names and the row values come from one pass over reportTime, so they stay
        ' aligned. For example, {"Start":"a","End":"b"} gives columns Start and End with the row
        ' (a, b).
        Dim arrRpt(0 To reportTime.Count - 1) As String
        Dim iy As Integer = 0
        For Each kvp As KeyValuePair(Of String, String) In reportTime
            dtFromTo.Columns.Add(kvp.Key)
            arrRpt(iy) = kvp.Value
            iy = iy + 1
        Next
        dtFromTo.Rows.Add(arrRpt)
        ds.Tables.Add(dtFromTo)

        Return ds
    End Function

    Public Overloads Sub getBarcodeDataSource(ByRef rpt As XtraReport, barcode2print() As String, barcode_print_prop As clsBarcodePrinter3x.barcode)
        ' Replaces the report's data source with the result of setBarcodeDataSource, built from
        ' the barcode list and the printer properties.
        rpt.DataSource = setBarcodeDataSource(barcode2print, barcode_print_prop)
    End Sub
End Class
