' Loads cached DataTables for one POS document by building SQL text and filling it through getAdp.
' It gets the document's barcodes, the items on its detail lines with price, location and
' component counts, and its goods-exchange rows. Each method doubles single quotes in the passed
' uuid before embedding it in the query. The barcode method runs two queries in order and reuses
' one table.
Imports JalveRio.WELSALIXData
Imports System.Data.SqlServerCe
Imports System.Text.RegularExpressions


Partial Public Class clsPOS


    Public Function cache_inventory_barcode(ByVal posuuid As String, Optional ByVal type As String = Nothing) As DataTable

        Dim dt As New DataTable
        Dim sql As String = ""
        ' This first query only gathers the document's detail-line uuids, so the barcode query can
        ' also match barcodes stored against those lines.
        sql = "select posdtl.posdetailuuid from posdetail posdtl where posdtl.posuuid='" & Replace(posuuid, "'", "''") & "';"
        Dim adp As Object = getAdp(sql)
        adp.Fill(dt)
        Dim txt As String = ""
        If dt.Rows.Count > 0 Then
            Dim pdtluuids As String = ""
            ' Builds a quoted, comma-separated list. For example, detail rows A and B give
            ' 'A','B'.
            For Each row As DataRow In dt.Rows
                If pdtluuids = "" Then
                    pdtluuids = "'" & row.Item("posdetailuuid") & "'"
                Else
                    pdtluuids = pdtluuids & ",'" & row.Item("posdetailuuid") & "'"
                End If
            Next
            ' With no detail rows, txt stays empty and barcodes are matched on the document uuid
            ' alone.
            txt = " or b.dtluuid in (" & pdtluuids & ") "
        End If
        sql = "Select b.serial, b.serialuuid, coalesce(c.voucher,0) as voucher, rtrim(b.dtluuid) as dtluuid, i.itemuuid From inventory_barcode b Inner Join inventoryitem i On b.itemuuid = i.itemuuid Inner Join itemcategory c On i.categoryuuid = c.categoryuuid where b.dtluuid='" & Replace(posuuid, "'", "''") & "' " & txt

        ' For "invoice", the query is replaced outright. posuuid is treated as an invoice uuid,
        ' barcodes are matched through its invoicedetail lines, voucher is fixed at 0, and the
        ' detail-line list is dropped.
        If type = "invoice" Then
            sql = "Select b.serial, b.serialuuid, 0 as voucher, rtrim(b.dtluuid) as dtluuid, i.itemuuid From inventory_barcode b Inner Join inventoryitem i On b.itemuuid = i.itemuuid where b.dtluuid in (select id.invdtluuid from invoicedetail id where id.invoiceuuid='" & Replace(posuuid, "'", "''") & "')"
        End If

        adp = getAdp(sql)
        ' Clearing both rows and columns lets the barcode result replace the posdetailuuid schema
        ' instead of merging with it.
        dt.Rows.Clear()
        dt.Columns.Clear()
        adp.Fill(dt)
        Return dt
    End Function

    Public Function cache_item(ByVal posuuid As String) As DataTable
        Dim dt As New DataTable
        Dim sql As String = ""

        ' Keeps items on this document's lines for the current companyid. The WHERE condition on
        ' itemprice keeps only rows priced at locuuid or marked allbranch. The comp subquery
        ' counts component rows naming the item as elementuuid, giving 0 when there are none.
        sql = "Select i.itemcode,i.mfgcode, i.itemuuid,i.categoryuuid,i.companyid,L.locname,itemprice.locuuid,itemprice.price, coalesce(inv_imagepath, '') as inv_imagepath, i.itemdesc, i.nickname, coalesce(comp.element_cnt,0) as element_cnt " &
            "From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid Left Join inventorylocation L On itemprice.locuuid = L.locuuid" &
            " LEFT JOIN (SELECT count(c.elementuuid) AS element_cnt, max(c.elementuuid) as elementuuid FROM inventoryitem_component c WHERE c.elementuuid IN ( Select pdtl.itemuuid FROM posdetail pdtl where pdtl.posuuid ='" & Replace(posuuid, "'", "''") & "') group by c.elementuuid) comp on comp.elementuuid=i.itemuuid Where i.itemuuid IN (select itemuuid from posdetail where posuuid ='" & Replace(posuuid, "'", "''") & "') And i.companyid = " & WELSALIX3x.companyid & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1) order by i.itemcode "

        getAdp(sql).Fill(dt)
        Return dt
    End Function

    Public Function cache_doc_goods_exchange(posuuid As String) As DataTable

        Dim dt As New DataTable
        Dim sql As String = ""

        ' Excludes rows with offline '3' and keeps null offline. Null amount, quantity and
        ' return_onhand become '0', and null balance or serial uuids become empty.
        sql = "select dge.posdetailuuid, refposdetailuuid, itemcode, coalesce(dge.amount, '0') as amount, coalesce(dge.itemqty, '0') as itemqty, coalesce(dge.return_onhand, '0') as return_onhand, coalesce(dge.balanceuuid, '') as balanceuuid, coalesce(dge.serialuuid, '') as serialuuid from doc_goods_exchange dge left join posdetail pd on pd.posdetailuuid = dge.refposdetailuuid where dge.posuuid = '" & Replace(posuuid, "'", "''") & "' and (offline <> '3' or offline is null);"
        getAdp(sql).Fill(dt)
        Return dt

    End Function

End Class
