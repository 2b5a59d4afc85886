' Loads credit notes for reporting into a DataSet that pairs a header table with a detail table,
' and defines a small container type for stock values. getCreditNoteDataSet_Single_DS builds both
' SQL texts from one caller filter, fills each table through getAdp, and links the two tables on
' cnuuid. Both SQL builders pass their text through ixlavel.tsql_mysql.t_my_select before
' returning it.
Partial Public Class clsReportDB

    ''' <summary>
    ''' whereQ is appended right after "Where 1=1", so it must be empty or begin with a connector
    ''' such as " and ...".
    ''' </summary>
    Private Function getCreditNoteDataSet_Single_DS(whereQ As String) As DataSet
        'Ds list
        Dim sql As String = getCreditNoteList_SQL(whereQ)
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        Dim dtl As New DataTable("creditnote")
        adp.Fill(dtl)
        'Ds Detail
        Dim sql2 As String = getCreditNoteDetailList_SQL(whereQ.Replace("cn.cnuuid", "cndtl.cnuuid"))
        Dim adp2 As SqlClient.SqlDataAdapter = getAdp(sql2)
        Dim dtl2 As New DataTable("creditnotedetail")
        adp2.Fill(dtl2)

        'set dataset
        getCreditNoteDataSet_Single_DS = New DataSet
        ' Both tables must belong to the same DataSet before a DataRelation between them can be
        ' added.
        getCreditNoteDataSet_Single_DS.Tables.Add(dtl)
        getCreditNoteDataSet_Single_DS.Tables.Add(dtl2)
        'set relation
        Dim rl As New DataRelation("pvdtl", dtl.Columns("cnuuid"), dtl2.Columns("cnuuid"))
        ' By default, adding the relation also adds a unique constraint on the header cnuuid and a
        ' foreign key on the detail cnuuid. Duplicate header keys or detail rows without a
        ' matching header make this call throw.
        getCreditNoteDataSet_Single_DS.Relations.Add(rl)

    End Function

    Private Function getCreditNoteList_SQL(whereQ As String) As String
        ' Coalesce turns a null total into 0.00 before the cast.
        getCreditNoteList_SQL = "Select cn.cnno, " &
                "cn.cndate, " &
                "cn.note, " &
                "cn.insertby, " &
                "cn.customeruuid, " &
                "c.comname, " &
                "c.salutation, " &
                "c.add1, " &
                "c.add2, " &
                "c.add3, " &
                "c.add4, " &
                "c.city, " &
                "c.state, " &
                "c.postcode, " &
                "c.country, " &
                "c.office_no," &
                "c.email, " &
                "c.gstno, " &
                "c.custom_member_no, " &
                "admin.usercode, " &
                "admin.username, " &
                " Cast(Coalesce(cn.totalamount,0.00) as dec(12,2)) as totalamount, " &
                 "c.contact_person " &
                "From creditmemo cn " &
                "Left Join customer c On cn.customeruuid = c.customeruuid " &
                "Left Join currencies curr On cn.currencyuuid = curr.currencies_uuid " &
                "Left Join admin on cn.insertby = admin.admin_id " &
                "Where 1=1 " & whereQ

        getCreditNoteList_SQL = ixlavel.tsql_mysql.t_my_select(getCreditNoteList_SQL)
    End Function

    Private Function getCreditNoteDetailList_SQL(whereQ As String) As String
        ' Detail rows with offline = '3' are dropped, but null offline is kept explicitly, because
        ' != alone rejects nulls.
        getCreditNoteDetailList_SQL = "Select cndtl.creditmemodetailuuid," &
                             "cndtl.itemuuid," &
                             "Cast(cndtl.itemqty as dec(12,2)) as itemqty," &
                             "cndtl.unituuid," &
                             "u.unitname, " &
                             "tax.taxcode ," &
                             "cndtl.insertby," &
                             "cndtl.itemcode," &
                             "cndtl.description," &
                             "cndtl.refno ," &
                             "cast(cndtl.uprice AS DEC(12, 2)) AS uprice," &
                             "admin.usercode, " &
                             "cndtl.tax " &
                             "From creditmemodtl cndtl " &
                             "Left Join admin ON cndtl.insertby = admin.admin_id " &
                             "Left Join unit u ON cndtl.unituuid = u.unituuid " &
                             "Left join inventoryitem ii on ii.itemuuid = cndtl.itemuuid " &
                             "Left join taxcode tax on ii.tax_code = tax.taxcodeuuid " &
                             "where 1=1 " & whereQ & " and (cndtl.offline != '3' or cndtl.offline is null) "


        getCreditNoteDetailList_SQL = ixlavel.tsql_mysql.t_my_select(getCreditNoteDetailList_SQL)

    End Function

    ''' <summary>
    ''' Holds opening and closing stock account details, with per-period values kept in lists
    ''' alongside fiscal_month.
    ''' </summary>
    Public Class stock_array
        Public open_stock_glacc As String
        Public open_stock_accdesc As String
        Public open_stock_uuid As String
        Public open_stock_value As List(Of Double)
        Public close_stock_glacc As String
        Public close_stock_accdesc As String
        Public close_stock_uuid As String
        Public close_stock_value As List(Of Double)
        Public fiscal_month As List(Of Double)
    End Class

End Class
