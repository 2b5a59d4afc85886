' Reads inventory transaction rows and POS detail rows from SQL Server into transaction and
' posdetail records. Each method gets a command from getCmd, opens its connection, runs a
' parameterized query and maps columns by name. Numeric columns go through Val, so empty or
' non-numeric text becomes 0, and text columns go through ToString. The two array-returning
' methods first count the matching rows on the same command, then reuse its parameter for the row
' query, and they return Nothing when the count is zero.
Imports System.Data.SqlClient
Public Class clsTransaction
    ''' <summary>
    ''' With SingleRow the loop reads at most one row. If no row matches, the caller gets a
    ''' transaction whose fields keep their default values, not Nothing.
    ''' </summary>
    Public Function copyTrans(transuuid As String) As transaction
        Dim cmd As SqlCommand = getCmd()
        Dim rd As SqlDataReader
        Dim trans As New transaction
        cmd.Connection.Open()
        cmd.CommandText = "Select tr.transactionuuid, tr.customeruuid, tr.locid, tr.locuuid, tr.itemid," _
        & "tr.balanceuuid, tr.itemuuid, tr.priceuuid, tr.itemqty, tr.currentqty, tr.transactiondate," _
        & "tr.companyid, tr.itemprice, tr.description, tr.currency, tr.refuuid, tr.refuuid1, tr.refuuid2, tr.refuuid3, tr.datecreation, tr.offline" _
        & " From inventoryitem_transaction tr where tr.transuuid=@transuuid"
        ' A null key is sent as an empty string, so the query still runs and matches only rows
        ' whose key is empty.
        cmd.Parameters.AddWithValue("@transuuid", If(transuuid, ""))
        rd = cmd.ExecuteReader(CommandBehavior.SingleRow)

        While rd.Read
            trans.transactionuuid = rd("transactionuuid").ToString
            trans.customeruuid = rd("customeruuid").ToString
            trans.locid = Val(rd("locid").ToString)
            trans.locuuid = rd("locuuid").ToString
            trans.itemid = Val(rd("itemid").ToString)
            trans.balanceuuid = rd("balanceuuid").ToString
            trans.itemuuid = rd("itemuuid").ToString
            trans.priceuuid = rd("priceuuid").ToString
            trans.itemqty = Val(rd("itemqty").ToString)
            trans.currentqty = Val(rd("currentqty").ToString)
            ' Date columns are turned into text in yyyy-MM-dd HH:mm:ss form, so transactiondate
            ' and datecreation are held as strings.
            trans.transactiondate = Format(rd("transactiondate"), "yyyy-MM-dd HH:mm:ss")
            trans.companyid = Val(rd("companyid").ToString)
            trans.itemprice = Val(rd("itemprice").ToString)
            trans.description = rd("description").ToString
            trans.currency = rd("currency").ToString
            trans.refuuid = rd("refuuid").ToString
            trans.refuuid1 = rd("refuuid1").ToString
            trans.refuuid2 = rd("refuuid2").ToString
            trans.refuuid3 = rd("refuuid3").ToString

            trans.datecreation = Format(rd("datecreation"), "yyyy-MM-dd HH:mm:ss")
            trans.offline = Val(rd("offline").ToString)

        End While
        rd.Close()
        cmd.Connection.Close()
        Return trans
    End Function
    ''' <summary>
    ''' Returns how many inventory transactions carry the given refuuid1, so a caller can size work
    ''' before loading rows.
    ''' </summary>
    Public Function countTransRefuui1(refuuid1 As String) As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select count(transactionuuid) as transcount from inventoryitem_transaction tr where tr.refuuid1=@refuuid1"
        cmd.Parameters.AddWithValue("@refuuid1", If(refuuid1, ""))
        ' ExecuteScalar returns the COUNT value. It is converted through its text form with Val.
        Dim trans As Integer = Val(cmd.ExecuteScalar.ToString)
        Return trans
    End Function
    ''' <summary>
    ''' Loads every transaction whose refuuid1 matches into an array, or returns Nothing when none
    ''' match.
    ''' </summary>
    Public Function copyTransRefuui1(refuuid1 As String) As transaction()
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select count(transactionuuid) as transcount from inventoryitem_transaction tr where tr.refuuid1=@refuuid1"
        cmd.Parameters.AddWithValue("@refuuid1", If(refuuid1, ""))
        Dim transcount As Integer = Val(cmd.ExecuteScalar.ToString)
        If transcount > 0 Then
            ' Only the command text is replaced. The @refuuid1 parameter added for the count query
            ' is still attached, so the row query binds the same value.
            cmd.CommandText = "Select tr.transactionuuid, tr.customeruuid, tr.locid, tr.locuuid, tr.itemid," _
            & "tr.balanceuuid, tr.itemuuid, tr.priceuuid, tr.itemqty, tr.currentqty, tr.transactiondate," _
            & "tr.companyid, tr.itemprice, tr.description, tr.currency, tr.refuuid, tr.refuuid1, tr.refuuid2, tr.refuuid3, tr.datecreation, tr.offline" _
            & " From inventoryitem_transaction tr where tr.refuuid1=@refuuid1"
            Dim rd As SqlDataReader
            rd = cmd.ExecuteReader()
            ' A VB array declaration gives the upper bound, so a count of 3 creates indices 0 to 3
            ' (four slots). Rows fill from index 0 upward in the order the reader returns them.
            Dim trans(transcount) As transaction
            Dim i As Integer = 0
            While rd.Read
                trans(i).transactionuuid = rd("transactionuuid").ToString
                trans(i).customeruuid = rd("customeruuid").ToString
                trans(i).locid = Val(rd("locid").ToString)
                trans(i).locuuid = rd("locuuid").ToString
                trans(i).itemid = Val(rd("itemid").ToString)
                trans(i).balanceuuid = rd("balanceuuid").ToString
                trans(i).itemuuid = rd("itemuuid").ToString
                trans(i).priceuuid = rd("priceuuid").ToString
                trans(i).itemqty = Val(rd("itemqty").ToString)
                trans(i).currentqty = Val(rd("currentqty").ToString)
                trans(i).transactiondate = Format(rd("transactiondate"), "yyyy-MM-dd HH:mm:ss")
                trans(i).companyid = Val(rd("companyid").ToString)
                trans(i).itemprice = Val(rd("itemprice").ToString)
                trans(i).description = rd("description").ToString
                trans(i).currency = rd("currency").ToString
                trans(i).refuuid = rd("refuuid").ToString
                trans(i).refuuid1 = rd("refuuid1").ToString
                trans(i).refuuid2 = rd("refuuid2").ToString
                trans(i).refuuid3 = rd("refuuid3").ToString
                trans(i).datecreation = Format(rd("datecreation"), "yyyy-MM-dd HH:mm:ss")
                trans(i).offline = Val(rd("offline").ToString)

                ' The index advances once per row read, so after the loop i equals the number of
                ' rows loaded.
                i = i + 1
            End While
            rd.Close()
            cmd.Connection.Close()
            Return trans
        End If
        ' Also returned when the key is null or empty and no row has an empty refuuid1, so callers
        ' must test for Nothing before indexing.
        Return Nothing
    End Function
    ''' <summary>
    ''' Loads every posdetail line belonging to one POS header. It uses the same count-then-read
    ''' pattern as copyTransRefuui1 and returns Nothing for a header with no lines.
    ''' </summary>
    Public Function copyPosDetailViaPOS(posuuid As String) As posdetail()
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select count(posdetailuuid) as count from posdetail where posuuid=@posuuid"
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim count As Integer = Val(cmd.ExecuteScalar.ToString)
        If count > 0 Then
            ' @posuuid stays bound from the count query and is reused here. posdetailid and posid
            ' are selected but are not copied into the records.
            cmd.CommandText = "Select posdetailid, posid, posuuid, companyid, itemid, itemuuid, itemcode, remark," _
            & "itemid2, itemid_drink, setid, elementlist, transno, price, itemqty, discount, service_charge_enable, " _
            & "service_charge_by, service_charge, locid, locuuid, balanceuuid, serial_id, datecreation, insertby, " _
            & "propheaderid, propdetailid, serialno, itemcost, parent_itemuuid, posdetailuuid,unituuid " _
            & "From posdetail where posuuid=@posuuid"
            Dim rd As SqlDataReader
            rd = cmd.ExecuteReader()
            ' The upper bound is count, so count rows fill indices 0 to count-1.
            Dim posd(count) As posdetail
            Dim i As Integer = 0

            While rd.Read
                ' Only companyid, itemid, itemid_drink, elementlist, transno, price, itemqty and
                ' discount go through Val. Every other column, including the location and
                ' service-charge fields, is copied as text.
                posd(i).posuuid = rd("posuuid").ToString
                posd(i).companyid = Val(rd("companyid").ToString)
                posd(i).itemid = Val(rd("itemid").ToString)
                posd(i).itemuuid = rd("itemuuid").ToString
                posd(i).itemcode = rd("itemcode").ToString
                posd(i).remark = rd("remark").ToString
                posd(i).itemid2 = rd("itemid2").ToString
                posd(i).itemid_drink = Val(rd("itemid_drink").ToString)
                posd(i).setid = rd("setid").ToString
                posd(i).elementlist = Val(rd("elementlist").ToString)
                posd(i).transno = Val(rd("transno").ToString)
                posd(i).price = Val(rd("price").ToString)
                posd(i).itemqty = Val(rd("itemqty").ToString)
                posd(i).discount = Val(rd("discount").ToString)
                posd(i).service_charge_enable = rd("service_charge_enable").ToString
                posd(i).service_charge_by = rd("service_charge_by").ToString
                posd(i).service_charge = rd("service_charge").ToString
                posd(i).locid = rd("locid").ToString
                posd(i).locuuid = rd("locuuid").ToString
                posd(i).balanceuuid = rd("balanceuuid").ToString
                posd(i).serial_id = rd("serial_id").ToString
                ' datecreation keeps the provider's default date text here, not the fixed
                ' yyyy-MM-dd HH:mm:ss format that clsTransaction.copyTrans uses.
                posd(i).datecreation = rd("datecreation").ToString
                posd(i).insertby = rd("insertby").ToString
                posd(i).propheaderid = rd("propheaderid").ToString
                posd(i).propdetailid = rd("propdetailid").ToString
                posd(i).serialno = rd("serialno").ToString
                posd(i).itemcost = rd("itemcost").ToString
                posd(i).parent_itemuuid = rd("parent_itemuuid").ToString
                posd(i).posdetailuuid = rd("posdetailuuid").ToString
                posd(i).unituuid = rd("unituuid").ToString

                i += 1
            End While
            rd.Close()
            cmd.Connection.Close()
            Return posd
        End If
        Return Nothing
    End Function

End Class
