' Looks up quantity-tier prices for an item in the itemprice table and applies them to the POS
' line table, and adds two small helpers. getQtyDiscount_tbl and getQtyDiscount run the same query
' and the same tier choice: the first counts the quantity in the table it is given, and the second
' counts it in frmPOS25x.POStbl but writes to postbl. Each returns the chosen tier's original
' price as text, or -1 when no tier applies. They report priceuuid, remark and the discount
' figures back through ByRef arguments. checkQtyChangeble reads one price row's qty_change, and
' getCheckedItemForPrint joins the uuids of the ticked grid rows.
Option Explicit On
Imports System.Data.SqlClient
Imports DevExpress.XtraPrinting
Imports System.Deployment.Application
Imports MySql.Data.MySqlClient
Imports System.Drawing.Printing
Imports DevExpress.XtraGrid
Imports ixlavel

Partial Public Class clsPOS
    ''' <summary>
    ''' Picks the highest min_qty tier that the item's current quantity reaches, then applies it
    ''' according to WELSALIXAdmin3x.varMinimumQtyCond. The ByRef outputs priceuuid, discount_amt
    ''' and discount_percent are only written when a tier is really applied, so callers keep the
    ''' values they passed in otherwise.
    ''' </summary>
    Public Function getQtyDiscount_tbl(ByVal itemuuid As String, ByRef priceuuid As String, ByRef tbl As DataTable, Optional ByVal memberCatuuid As String = "", Optional ByRef remark As String = "", Optional ByRef discount_amt As String = "0", Optional ByRef discount_percent As String = "0") As String
        ' The quantity compared against each tier's min_qty is the count that countSameItemQty_tbl
        ' returns for this item in tbl, not a quantity passed in by the caller.
        Dim qty As Integer = countSameItemQty_tbl(itemuuid, tbl, 1, False)

        Dim dt As New DataTable
        Dim dr As DataRow
        Dim adp As SqlClient.SqlDataAdapter
        Dim drP As DataRow
        Dim strsql As String = ""

        ' This format matches SQL Server CONVERT style 20 (yyyy-mm-dd hh:mi:ss), so the plain
        ' string comparisons in the query order dates chronologically. Style 108 likewise yields
        ' hh:mi:ss to match sqltime.
        Dim sqldatetime As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Dim sqltime As String = Date.Now.ToString("HH:mm:ss")
        ' A row qualifies if it is at this location or for all branches, belongs to the member
        ' category or all categories, and has min_qty above zero. Its date window must also hold.
        ' A null effective_fr or effective_to is coalesced to now, so a missing bound never
        ' excludes the row. The price column applies the discount as a percentage or a fixed
        ' amount, while oriprice keeps the undiscounted price.
        strsql = "Select i.itemcode,i.mfgcode, i.itemuuid," _
                & "case when discounttype = 'Percentage' then itemprice.price - (itemprice.price*COALESCE(discount, 0)/100)" _
                & " else itemprice.price - COALESCE(discount, 0) " _
                & "end " _
                 & "as price,itemprice.locuuid,itemprice.qty ,i.tax_type,i.tax_enabled,i.tax_amount,itemprice.priceuuid " _
                & " ,CONVERT(nvarchar(50), itemprice.effective_fr, 20) as fr,CONVERT(nvarchar(50), itemprice.effective_to, 20) as to2, min_qty, itemprice.price as oriprice, COALESCE(itemprice.price_title,'') as price_title " _
                            & " From itemprice left join inventoryitem i On i.itemuuid = itemprice.itemuuid" _
                 & " Where itemprice.itemuuid = '" & Replace(itemuuid, "'", "''") & "' and i.companyid = " & WELSALIX3x.companyid _
                 & " And i.itemuuid='" & Replace(itemuuid, "'", "''") & "' " _
                        & "and (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1 ) and ((" _
                        & " CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & sqldatetime & "'), 20)<= '" & sqldatetime _
                        & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & sqldatetime & "'), 20) >='" & sqldatetime _
                        & "')or ((itemprice.effective_fr='' or itemprice.effective_fr is null ) and (itemprice.effective_to='' " _
                         & "or itemprice.effective_to is null)) or (DATEPART(year, itemprice.effective_fr) < '2010' and DATEPART(year, " _
                        & "itemprice.effective_to) < '2010') or ( CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & sqltime _
                        & "'), 108)<= '" & sqltime & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & sqltime _
                        & "'), 108) >='" & sqltime & "' and itemprice.time_from is not null))  and i.pos_sequence !='-2' and min_qty > 0 and (membership_category_uuid = '" & Replace(memberCatuuid, "'", "''") & "' or allcategory = '1')"
        ' The ascending min_qty order matters, because the loop below keeps the last qualifying
        ' row. When two rows share a min_qty, the one with the later fr string wins.
        strsql &= " and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) order by min_qty asc, fr asc;"


        strsql = tsql_mysql.t_my_select(strsql)
        adp = getAdp(strsql)
        adp.Fill(dt)
        ' "-1" is the no-tier marker. It survives when there are no rows or when no row's min_qty
        ' is reached.
        Dim price As String = "-1"

        Dim strminqty As Integer = 0


        Dim strpriceuuid As String = ""
        Dim dbloriprice As Double = -1
        Dim dbldiscountamt As Double = 0
        Dim dbldiscpercent As Double = 0
        If dt.Rows.Count > 0 Then
            For Each dr In dt.Rows
                ' Every row whose min_qty is at or below qty overwrites the previous choice. With
                ' tiers 2, 5 and 10 and a qty of 6, the row for tier 5 is kept.
                If qty >= Val(dr("min_qty").ToString()) Then
                    dbloriprice = Val(dr("oriprice").ToString())
                    price = dr("price").ToString()
                    strminqty = Val(dr("min_qty").ToString())
                    strpriceuuid = dr("priceuuid").ToString()
                    dbldiscountamt = (dbloriprice - Val(price))
                    ' Example: oriprice 10 and price 8 give a discount amount of 2 and a
                    ' percentage of 20.
                    dbldiscpercent = (dbldiscountamt / dbloriprice) * 100
                    ' The remark is overwritten by each qualifying row's title. It stays set even
                    ' if the multiple check below later rejects the tier.
                    remark = dr("price_title")
                End If
            Next
        End If

        If Val(price) >= 0 Then
            ' In this mode, every line in tbl for the item gets the original price, the tier's
            ' priceuuid and the percentage. If no line matches the itemuuid, priceuuid and the
            ' discount outputs stay unchanged.
            If WELSALIXAdmin3x.varMinimumQtyCond = True Then '' if var minimumQtyCond = 1 , replace the same item that existed in the list with new price and relevant info.
                For i = 0 To tbl.Rows.Count - 1
                    drP = tbl.Rows(i)
                    If drP("itemuuid") = itemuuid Then
                        drP("price") = Val(dbloriprice).ToString("0.00")
                        drP("priceuuid") = strpriceuuid
                        priceuuid = strpriceuuid
                        If remark = "" Then
                            remark = "Discount for minimum quantity"
                        End If
                        drP("Remark") = remark
                        drP("percentage") = dbldiscpercent.ToString("0.00")
                        ' The discount is taken per line from that line's own qty. For example,
                        ' oriprice 10, qty 3 and 20 percent give 6.00.
                        drP("disc") = Val((dbloriprice * drP("qty") * dbldiscpercent) / 100).ToString("0.00")
                        discount_amt = dbldiscountamt.ToString("0.00")
                        discount_percent = dbldiscpercent.ToString("0.00")
                    End If
                Next
            Else  '' if var minimumQtyCond = 0 , only to apply if the quantity is multiplication of the minimum quantity.(for ex 4*2, 6*2, 8*2 etc )
                ' In this mode tbl is not modified. Only the ByRef outputs are set, and only when
                ' qty is an exact multiple of the chosen tier's min_qty.
                If strminqty > 0 Then
                    ' Example: with min_qty 4, a qty of 8 leaves remainder 0 and the tier applies,
                    ' while a qty of 6 leaves 2 and the result becomes -1.
                    If qty Mod strminqty <> 0 Then
                        price = "-1"
                        ' The string converts implicitly to the Double -1, so the function returns
                        ' "-1".
                        dbloriprice = "-1"
                    Else
                        priceuuid = strpriceuuid
                        If remark = "" Then
                            remark = "Discount for minimum quantity"
                        End If
                        discount_amt = dbldiscountamt.ToString("0.00")
                        discount_percent = dbldiscpercent.ToString("0.00")
                    End If
                End If
            End If
        End If
        ' Callers get either the tier's original undiscounted price or -1. The discounted price
        ' itself is never returned, only its difference through discount_amt.
        Return dbloriprice.ToString
    End Function

    Public Function getQtyDiscount(ByVal itemuuid As String, ByRef priceuuid As String, ByRef postbl As DataTable, Optional ByVal memberCatuuid As String = "", Optional ByRef remark As String = "", Optional ByRef discount_amt As String = "0", Optional ByRef discount_percent As String = "0") As String ''use the qty from postbl table(shown in pos screen) to compare with the minimum qty 
        ' The quantity is counted from frmPOS25x.POStbl whatever table is passed as postbl, while
        ' the updates below go to postbl.
        Dim qty As Integer = countSameItemQty_tbl(itemuuid, frmPOS25x.POStbl, 1, False)
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim adp As SqlClient.SqlDataAdapter
        Dim drP As DataRow
        Dim strsql As String = ""
        Dim sqldatetime As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Dim sqltime As String = Date.Now.ToString("HH:mm:ss")
        strsql = "Select i.itemcode,i.mfgcode, i.itemuuid," _
                & "case when discounttype = 'Percentage' then itemprice.price - (itemprice.price*COALESCE(discount, 0)/100)" _
                & " else itemprice.price - COALESCE(discount, 0) " _
                & "end " _
                & "as price,itemprice.locuuid,itemprice.qty ,i.tax_type,i.tax_enabled,i.tax_amount,itemprice.priceuuid " _
                & " ,CONVERT(nvarchar(50), itemprice.effective_fr, 20) as fr,CONVERT(nvarchar(50), itemprice.effective_to, 20) as to2, min_qty, itemprice.price as oriprice, COALESCE(itemprice.price_title,'') as price_title " _
                            & " From itemprice left join inventoryitem i On i.itemuuid = itemprice.itemuuid" _
                 & " Where itemprice.itemuuid = '" & Replace(itemuuid, "'", "''") & "' and i.companyid = " & WELSALIX3x.companyid _
                 & " And i.itemuuid='" & Replace(itemuuid, "'", "''") & "' " _
                        & "and (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1 ) and ((" _
                        & " CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & sqldatetime & "'), 20)<= '" & sqldatetime _
                        & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & sqldatetime & "'), 20) >='" & sqldatetime _
                        & "')or ((itemprice.effective_fr='' or itemprice.effective_fr is null ) and (itemprice.effective_to='' " _
                         & "or itemprice.effective_to is null)) or (DATEPART(year, itemprice.effective_fr) < '2010' and DATEPART(year, " _
                        & "itemprice.effective_to) < '2010') or ( CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & sqltime _
                        & "'), 108)<= '" & sqltime & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & sqltime _
                        & "'), 108) >='" & sqltime & "' and itemprice.time_from is not null))  and i.pos_sequence !='-2' and min_qty > 0 and (membership_category_uuid = '" & Replace(memberCatuuid, "'", "''") & "' or allcategory = '1')"
        strsql &= " and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) order by min_qty asc, fr asc;"


        strsql = tsql_mysql.t_my_select(strsql)
        adp = getAdp(strsql)
        adp.Fill(dt)
        Dim price As String = "-1"

        Dim strminqty As Integer = 0


        Dim strpriceuuid As String = ""
        Dim dbloriprice As Double = -1
        Dim dbldiscountamt As Double = 0
        Dim dbldiscpercent As Double = 0
        If dt.Rows.Count > 0 Then
            For Each dr In dt.Rows
                If qty >= Val(dr("min_qty").ToString()) Then '' compare the actual selected qty with minimum qty 
                    dbloriprice = Val(dr("oriprice").ToString()) '' set the new original price(original price) 
                    price = dr("price").ToString()               '' set the new price
                    strminqty = Val(dr("min_qty").ToString())    '' set the strminqty 
                    strpriceuuid = dr("priceuuid").ToString()    '' set the new priceuuid 
                    dbldiscountamt = (dbloriprice - Val(price))  '' calculate the discount amount.
                    dbldiscpercent = (dbldiscountamt / dbloriprice) * 100 '' calculate the discount percentage.
                    remark = dr("price_title")                        ''set the remark of the title of the new price
                End If
            Next
        End If

        If Val(price) >= 0 Then  '' if there is discount price 
            If WELSALIXAdmin3x.varMinimumQtyCond = True Then '' if var minimumQtyCond = 1 , replace the same item that existed in the list with new price and relevant info.
                For i = 0 To postbl.Rows.Count - 1
                    drP = postbl.Rows(i)
                    If drP("itemuuid") = itemuuid Then
                        drP("price") = Val(dbloriprice).ToString("0.00")
                        drP("priceuuid") = strpriceuuid
                        priceuuid = strpriceuuid
                        If remark = "" Then
                            remark = "Discount for minimum quantity"
                        End If
                        drP("Remark") = remark
                        drP("percentage") = dbldiscpercent.ToString("0.00")
                        ' Same per-line formula as in getQtyDiscount_tbl: oriprice times the
                        ' line's qty times the percentage, divided by 100.
                        drP("disc") = Val((dbloriprice * drP("qty") * dbldiscpercent) / 100).ToString("0.00")
                        discount_amt = dbldiscountamt.ToString("0.00")
                        discount_percent = dbldiscpercent.ToString("0.00")
                    End If
                Next
            Else  '' if var minimumQtyCond = 0 , only to apply if the quantity is multiplication of the minimum quantity.(for ex 4*2, 6*2, 8*2 etc )
                If strminqty > 0 Then
                    If qty Mod strminqty <> 0 Then
                        price = "-1"
                        dbloriprice = "-1"
                    Else
                        priceuuid = strpriceuuid
                        If remark = "" Then
                            remark = "Discount for minimum quantity"
                        End If
                        discount_amt = dbldiscountamt.ToString("0.00")
                        discount_percent = dbldiscpercent.ToString("0.00")
                    End If
                End If
            End If

        End If
        Return dbloriprice.ToString ''can use dbloriprice it is a double value.
    End Function
    ''' <summary>
    ''' Returns 0 unless exactly one itemprice row has this priceuuid. Zero rows or several rows
    ''' both give 0, as does a non-numeric value, since Val yields 0 for it.
    ''' </summary>
    Public Function checkQtyChangeble(ByVal priceuuid As String) As Integer
        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter
        Dim strsql As String = ""
        strsql = "select qty_change from itemprice where priceuuid = '" & Replace(priceuuid, "'", "''") & "';"
        adp = getAdp(strsql)
        adp.Fill(dt)
        Dim qty As Integer = 0
        If dt.Rows.Count = 1 Then
            qty = CInt(Val(dt(0)("qty_change").ToString()))
        End If
        adp.Dispose()
        Return qty
    End Function

    ''' <summary>
    ''' Builds a comma-separated list of the itemuuid of every row whose chk column is True, in
    ''' row-handle order from 0 to RowCount - 1. Returns an empty string when no row is ticked.
    ''' </summary>
    Public Function getCheckedItemForPrint(ByRef gcpos As GridControl) As String
        Dim strItemUuids As String = ""
        Dim drRow As DataRowView
        For i = 0 To gcpos.MainView.RowCount - 1
            drRow = gcpos.MainView.GetRow(i)
            If drRow("chk") = True Then
                ' The first uuid is stored alone, so the list never starts with a comma.
                If strItemUuids = "" Then
                    strItemUuids = drRow("itemuuid")
                Else
                    strItemUuids &= "," & drRow("itemuuid")
                End If
            End If
        Next
        Return strItemUuids
    End Function

End Class
