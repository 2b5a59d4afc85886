' Builds printable order-slip text and serves several lookups to clients as delimited strings.
' prepareFullKitchenItemString reads one sale's header and detail rows from SQL Server and wraps
' them in inline layout directives such as ~~column size~~, ~~alignDef~~, ~~font size~~ and
' ~~dashline~~. When the matching setting is on, it also appends cancelled items and clears their
' notice flag. The other methods open their own command connection, read rows and join the fields
' with marker tokens such as (^u^), (^p^), (^v^) and ~~, which the receiving side splits.
' Behaviour is driven by shared WELSALIXAdmin3x settings and by WELSALIX3x.companyid.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Runtime.Serialization.Formatters.Binary
Imports JalveRio.modGlobals
Imports System.Drawing
Imports System.Web
Imports WELSALIX_comLib

Partial Public Class clsTcpAPI3x
    ''' <summary>
    ''' Returns "" when posuuid is empty, and also when no detail or cancelled line was emitted
    ''' (linecount stays 0), so a slip with only a header is never produced. itemToPrint, when not
    ''' empty, is a string of item uuids, and only detail rows whose uuid it contains are printed.
    ''' isKitchen suppresses the title and footer blocks.
    ''' </summary>
    Public Function prepareFullKitchenItemString(posuuid As String, categoryname As String, categoryuuid As String, itemToPrint As String, isKitchen As Boolean, Optional previousTable As Integer = 0, Optional newTable As Integer = 0) As String
        '======================== item printing mode =================================================
        If posuuid = "" Then
            Return ""
        End If

        Dim itemStr, kpitemStr, footerstr, itemStrToPrint, custname, custphone, custemail, custcontactname As String
        Dim payment, transdate, noofpax, tableno, tablename, status, personid As String
        Dim linecount As Integer

        Dim doc_option_dt As DataTable
        ' Document options are loaded once here and looked up per detail row inside the loop,
        ' rather than queried per row.
        doc_option_dt = pos_cls.cache_doc_option(posuuid, False)

        Dim cmd, cmd2 As SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        ' @posuuid is added once and reused by every later query run on cmd, including the
        ' cancelled-items query.
        cmd.Parameters.AddWithValue("@posuuid", posuuid)

        Dim reader As SqlDataReader

        Dim catFindingStr, checkingStr As String
        catFindingStr = ""
        ' categoryuuid may be comma-separated, and each part gets its own parameter: "A,B" becomes
        ' " and c.categoryuuid in (@cat0,@cat1)". In the detail and cancelled queries the alias c
        ' is itemcategory, so the filter is only appended there, not to the header query, where c
        ' is customer.
        If categoryuuid <> "" Then
            Dim catParams As New List(Of String)
            For Each catUuid As String In categoryuuid.Split(","c)
                Dim catParam As String = "@cat" & catParams.Count
                cmd.Parameters.AddWithValue(catParam, catUuid)
                catParams.Add(catParam)
            Next
            catFindingStr = " and c.categoryuuid in (" + String.Join(",", catParams) + ")"
        End If

        itemStrToPrint = ""
        itemStr = ""
        kpitemStr = ""
        footerstr = ""

        ' The left join to pos_payment can return one row per payment, and only the first row read
        ' is used for the header values.
        cmd.CommandText =
            "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid," +
               "t.payment_type, c.comname, c.office_no, c.custom_member_no, pl.pos_layout_name as tablename, p.insertby," +
               "p.duedate,p.warrantydate,p.servicedate, c.email,p.customerid, p.status,p.tableno, c.contact_person  " +
               "From pos p " +
               "Left Join customer c On p.customeruuid = c.customeruuid " +
               "Left Join pos_payment r on p.posuuid=r.posuuid LEFT JOIN pos_layout pl ON pl.pos_layout_id = p.tableno " +
               "Left Join pos_payment_type t on r.payment_type=t.payment_type_id " +
               "Where p.posuuid = @posuuid and p.companyid=" + WELSALIX3x.companyid

        reader = cmd.ExecuteReader
        reader.Read()
        personid = reader("personid").ToString
        Dim transnumber As String = reader("transno").ToString
        transdate = reader("transdate").ToString
        payment = reader("payment_type").ToString
        custname = reader("comname").ToString

        custcontactname = reader("contact_person").ToString()
        custphone = reader("office_no").ToString()
        custemail = reader("email").ToString()
        status = reader("status").ToString
        tableno = reader("tableno").ToString
        tablename = reader("tablename").ToString
        ' The pax count printed later comes from p.customerid.
        noofpax = reader("customerid").ToString()
        reader.Close()

        itemStr = itemStr & " " + vbCrLf

        ' The list font is set first so the header lines use it even when the title block below is
        ' skipped.
        itemStr = itemStr + "~~font size~~" + WELSALIXAdmin3x.varItemPrinterListFontSize.ToString + "~~font style~~default" & vbCrLf
        If WELSALIXAdmin3x.varItemPrinterTitle <> "" And isKitchen = False Then
            ' The 1|825|1 column split leaves two near-empty side columns, so the "|title|" line
            ' lands centred in the middle column.
            itemStr = itemStr & "~~column size~~1|825|1" & vbCrLf
            itemStr = itemStr & "~~alignDef~~C|C|C" & vbCrLf
            itemStr = itemStr + "~~font size~~" + WELSALIXAdmin3x.varItemPrinterFontSize.ToString + "~~font style~~bold" & vbCrLf
            itemStr = itemStr + "|" + WELSALIXAdmin3x.varItemPrinterTitle + "|" & vbCrLf
            itemStr = itemStr & " " + vbCrLf

            itemStr = itemStr & "~~column size~~|" + vbCrLf
            itemStr = itemStr & "~~alignDef~~L|L" & vbCrLf
            itemStr = itemStr + "~~font size~~" + WELSALIXAdmin3x.varItemPrinterListFontSize.ToString + "~~font style~~default" & vbCrLf
        End If
        itemStr = itemStr & WELSALIXAdmin3x.varItemPrinterOrderLbl + " : " + transnumber + vbCrLf
        itemStr = itemStr & "Date : " + transdate + vbCrLf

        ' The old-table note needs previousTable and newTable to differ; both default to 0, so
        ' callers that do not pass them get no note.
        If WELSALIXAdmin3x.varHeaderTableNo AndAlso Val(tableno) > 0 Then
            Dim xlayout As New clsLayout3x(generalLayoutFile)
            itemStr = itemStr & "Table no: " + tablename + If(previousTable <> newTable, " (Old Table: " + xlayout.getTableNameByTableID(previousTable) + ")", "") + vbCrLf
        End If

        If WELSALIXAdmin3x.varHeaderPax AndAlso Val(noofpax) > 0 Then
            itemStr = itemStr & "Pax: " & noofpax & vbCrLf
        End If

        '#######Ticket 19159################
        If WELSALIXAdmin3x.varReceiptContactName AndAlso custname <> "" Then
            itemStr = itemStr & "Name: " + custname + vbCrLf
        End If
        If WELSALIXAdmin3x.varReceiptContactPIC AndAlso custcontactname <> "" Then
            itemStr = itemStr & "Contact Person: " + custcontactname + vbCrLf
        End If
        '################ End 19159#############################

        itemStr = itemStr + "Status: " + status & vbCrLf
        If categoryname <> "" Then
            itemStr = itemStr + "Category: " + categoryname & vbCrLf

        End If

        ' Three columns: item code, a blank "[   ]" tick box and the quantity, matching the
        ' "code|[   ]|qty" rows built in the loop.
        itemStr = itemStr & "~~column size~~500|150|150" & vbCrLf
        itemStr = itemStr & "~~alignDef~~L|C|C" & vbCrLf
        itemStr = itemStr & "ITEM" & "| " & "|" & "QTY" & vbCrLf
        itemStr = itemStr & "~~Double line~~" & vbCrLf

        Dim addfindingStr As String = ""

        checkingStr = ""
        ' For kitchen slips with set names hidden, detail rows with setid '3' are excluded in SQL.
        If isKitchen = True And WELSALIXAdmin3x.varItemPrinterHideSetName = True Then
            checkingStr = " and posdetail.setid <> '3' "
        End If

        '---------------------get item not cancel-----------------------
        cmd.CommandText = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, posdetail.serialno, posdetail.discount, " &
                            "u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, " &
                            "posdetail.setid " &
                            "From posdetail " &
                            "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " &
                            "Left Join unit u On posdetail.unituuid = u.unituuid " &
                            "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " &
                            "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " &
                            "Where posdetail.posuuid = @posuuid " + catFindingStr + " " + addfindingStr + " " + checkingStr + " order by posdetail.itemid_drink"

        Dim itemprintstr As String

        reader = cmd.ExecuteReader
        itemprintstr = itemToPrint
        linecount = 0
        Dim itemprintcheck As Integer
        While reader.Read
            ' With itemToPrint empty every row prints. Otherwise the row prints only while its
            ' uuid is still present in itemprintstr, which shrinks as rows are matched below.
            If itemToPrint = "" Or (itemToPrint <> "" And itemprintstr.Contains(reader("itemuuid").ToString)) Then
                kpitemStr = kpitemStr + reader("itemcode").ToString + "|[   ]|" + reader("itemqty").ToString & vbCrLf
                ' Apostrophes are stripped from the detail uuid before it is looked up in the
                ' cached options table.
                Dim itemOptionString = inventory3x_cls.getItemOptionsInPOSDtlFromDT(doc_option_dt, reader("posdetailuuid").ToString.Replace("'", ""))
                If itemOptionString <> "" Then
                    kpitemStr = kpitemStr + itemOptionString + "||" + vbCrLf
                End If

                Dim remarkStr As String = reader("remark").ToString.Replace("'", "")
                If remarkStr <> "" And WELSALIXAdmin3x.varDtlRemark Then
                    ' CRLF is first reduced to LF so each break becomes exactly one ~~newline~~
                    ' token, which keeps a multi-line remark inside a single printer row.
                    remarkStr = remarkStr.Replace(vbCrLf, vbLf)
                    kpitemStr = kpitemStr + remarkStr.Replace(vbLf, "~~newline~~") + "||" + vbCrLf
                End If

                If WELSALIXAdmin3x.varSrvcBy Then
                    Dim serviceByDt As New DataTable
                    Dim sbStr As String = ""
                    ' Staff codes for the detail line are joined with commas, for example
                    ' "A01,B02", and the line is skipped when none exist.
                    Dim sbQuery As String = "select a.adminuuid, a.usercode from doc_service_by doc left join admin a on a.adminuuid = doc.adminuuid where posdtluuid = '" & reader("posdetailuuid").ToString & "';"
                    Dim sbAdp As SqlDataAdapter = getAdp(sbQuery)
                    Dim sbRow As DataRow
                    sbAdp.Fill(serviceByDt)
                    If serviceByDt.Rows.Count > 0 Then
                        For Each sbRow In serviceByDt.Rows
                            If sbStr.ToString = "" Then
                                sbStr = sbRow.Item("usercode").ToString
                            Else
                                sbStr = sbStr.ToString + "," + sbRow.Item("usercode").ToString
                            End If
                        Next
                    End If
                    If sbStr <> "" Then
                        kpitemStr = kpitemStr & "Service by : " & sbStr & "||" & vbCrLf
                    End If
                End If
                kpitemStr = kpitemStr + "~~dashline~~" + vbCrLf

                ' One occurrence of the uuid is removed, taking 36 characters, the length of a
                ' hyphenated GUID. If itemToPrint lists uuid X once and two detail rows carry X,
                ' the first row prints and removes X, and the second then fails the Contains test.
                itemprintcheck = itemprintstr.IndexOf(reader("itemuuid").ToString)
                If itemprintcheck >= 0 Then
                    itemprintstr = itemprintstr.Remove(itemprintcheck, 36)
                End If
                linecount = linecount + 1

            End If

        End While
        reader.Close()

        ' A second command on its own connection runs the updates, because cmd's connection is
        ' busy with the open reader while rows are read.
        If WELSALIXAdmin3x.varPrintKitchenAfterVoid = True Then
            cmd2 = getCmd()
            cmd2.Connection.Open()
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)

            cmd.CommandText = "select pos_prog_uuid, pgs.itemcode, pgs.itemqty from pos_progress_status pgs left join inventoryitem i on i.itemuuid = pgs.itemuuid left join itemcategory c on c.categoryuuid = i.categoryuuid where pgs.companyid = '" + WELSALIX3x.companyid + "' and pgs.posuuid = @posuuid and pgs.status = 'CANCEL' and cancelnotice = '1' " + catFindingStr + ";"
            reader = cmd.ExecuteReader()
            While reader.Read()
                ' Cancelled lines are printed in strikeout and count toward linecount, so a slip
                ' holding only cancellations is still returned.
                kpitemStr = kpitemStr & "~~font size~~default~~font style~~strikeout" & vbCrLf
                kpitemStr = kpitemStr + reader("itemcode").ToString + "|[   ]|" + reader("itemqty").ToString & vbCrLf
                kpitemStr = kpitemStr + "~~dashline~~" + vbCrLf
                linecount = linecount + 1

                ' Resetting cancelnotice to '0' per printed row means each cancellation appears on
                ' exactly one slip.
                cmd2.CommandText = "update pos_progress_status set cancelnotice = '0' where companyid = '" + WELSALIX3x.companyid + "' and posuuid = @posuuid and status = 'CANCEL' and pos_prog_uuid = '" + reader("pos_prog_uuid").ToString + "' ;"
                cmd2.ExecuteNonQuery()
            End While
            reader.Close()
            cmd2.Connection.Close()
        End If

        ' The footer needs the footer setting on, non-empty footer text and a non-kitchen slip,
        ' the same kitchen rule as the title.
        If WELSALIXAdmin3x.varFooterAtPrintItem = True And WELSALIXAdmin3x.varItemPrinterFooter <> "" And isKitchen = False Then
            footerstr = footerstr & " " + vbCrLf
            footerstr = footerstr & "~~column size~~1|825|1" & vbCrLf
            footerstr = footerstr & "~~alignDef~~C|C|C" & vbCrLf
            footerstr = footerstr & "~~font size~~default~~font style~~bold" & vbCrLf
            footerstr = footerstr + "|" + WELSALIXAdmin3x.varItemPrinterFooter + "|" & vbCrLf
        End If
        itemStrToPrint = itemStr + kpitemStr + footerstr

        cmd.Connection.Close()
        ' The connection is closed before this check, so the empty return leaves nothing open.
        If linecount = 0 Then
            Return ""
        End If
        Return itemStrToPrint
    End Function

    ''' <summary>
    ''' Returns "functionid(^u^)allow" pairs joined by "(^p^)", for example "F1(^u^)1(^p^)F2(^u^)0".
    ''' A null function_allow becomes 0, rows with offline '3' are left out, and no rows gives "".
    ''' </summary>
    Public Function get_permission_xpresswaiter(ByVal groupPermissionID As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select functionid, COALESCE(function_allow,0) as function_allow from grouppermission_function where grouppermissionid = @groupPermissionID and (offline is null or offline <> '3');"
        cmd.Parameters.AddWithValue("@groupPermissionID", groupPermissionID)
        Dim reader As SqlDataReader = cmd.ExecuteReader
        Dim resultStr As String = ""
        While (reader.Read)
            If resultStr = "" Then
                resultStr = reader("functionid").ToString + "(^u^)" + reader("function_allow").ToString
            Else
                resultStr = resultStr + "(^p^)" + reader("functionid").ToString + "(^u^)" + reader("function_allow").ToString
            End If
        End While
        reader.Close()
        cmd.Connection.Close()
        Return resultStr
    End Function

    ''' <summary>
    ''' Starts from insertQty, converted by CInt, which rounds to the nearest integer with halves
    ''' going to even, so 2.5 gives 2. It then adds the quantity of every list entry with the same
    ''' itemuuid and setid 0. Example: insertQty 1 plus entries of 2 and 3 gives 6. A Nothing list
    ''' returns just the converted insertQty.
    ''' </summary>
    Public Function xwItemCount(itemuuid As String, ByVal xwItemList As ArrayList, Optional insertQty As Double = 1) As Integer
        Dim result As Integer
        result = CInt(insertQty)
        Dim itmo As Object
        If xwItemList IsNot Nothing Then
            For Each itmo In xwItemList
                If itmo("itemuuid") = itemuuid And itmo("setid") = 0 Then
                    result = result + itmo("itemqty")
                End If
            Next
        End If

        Return result
    End Function

    ''' <summary>
    ''' Each template is "uuid~~name~~desc", and templates are joined by "(^v^)". Only the current
    ''' company's rows not marked offline '3' are included, and no rows gives "".
    ''' </summary>
    Public Function populateRemarkTemplate() As String
        Dim finalStr As String = ""
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select remark_template_uuid, remark_template_name, remark_template_desc from remark_template where companyid = '" & WELSALIX3x.companyid & "' and (offline <> '3' or offline is null);"
        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            If finalStr = "" Then
                finalStr = reader("remark_template_uuid").ToString + "~~" + reader("remark_template_name").ToString + "~~" + reader("remark_template_desc").ToString
            Else
                finalStr = finalStr + "(^v^)" + reader("remark_template_uuid").ToString + "~~" + reader("remark_template_name").ToString + "~~" + reader("remark_template_desc").ToString
            End If
        End While

        reader.Close()
        cmd.Connection.Close()

        Return finalStr

    End Function

    ''' <summary>
    ''' Lists the item types found in one category that have a price usable now at the current
    ''' location or at all branches. Each entry is "typename~~typeuuid~~argb", and entries are
    ''' joined by "(^v^)".
    ''' </summary>
    Private Function populateType(categoryuuid As String) As String
        Dim typeStr As String = ""
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Try
            ' Now is formatted as yyyy-MM-dd HH:mm:ss and HH:mm:ss to match CONVERT styles 20 and
            ' 108, so the fixed-width strings compare in time order. A price qualifies when now
            ' falls inside its effective dates, when it has no dates, when effective_to is before
            ' 2010, or when now falls inside a set time window.
            cmd.CommandText = "Select i.inventory, t.typename, max(t.item_type_colour) as item_type_colour, typeuuid " +
                "From inventoryitem i " +
                "Left Join itemprice On i.itemuuid = itemprice.itemuuid " +
                "Left Join inventorylocation L On itemprice.locuuid = L.locuuid " +
                "Left Join unit On unit.unituuid = itemprice.selling_unit " +
                "left Join itemtype t On i.inventory = t.typeuuid " +
                "Where i.categoryuuid = @categoryuuid And i.companyid = " + WELSALIX3x.companyid +
                " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1 ) and (( CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20)<= '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "')or ((itemprice.effective_fr = '' or itemprice.effective_fr is null)  AND (itemprice.effective_to = '' or itemprice.effective_to is null)) or DATEPART(year, itemprice.effective_to) < '2010' or (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & Date.Now.ToString("HH:mm:ss") & "'), 108)<= '" & Date.Now.ToString("HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & Date.Now.ToString("HH:mm:ss") & "'), 108) >='" & Date.Now.ToString("HH:mm:ss") & "' and itemprice.time_from is not null)) " &
                " and i.pos_sequence !='-2' and (i.inventory !='' and not i.inventory is null) and (min_qty = -1 or min_qty = 0 or min_qty is null) and (membership_category_uuid = '' or membership_category_uuid is null ) and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) group by i.inventory, t.typename order by t.typename "
            cmd.Parameters.AddWithValue("@categoryuuid", categoryuuid)
            Dim reader As SqlDataReader = cmd.ExecuteReader
            Dim counter As Integer = 0

            While reader.Read
                ' The check runs before appending, so at most 199 types are returned.
                If counter = 199 Then Exit While

                If typeStr = "" Then
                    ' The colour column is read as a colour name and sent as its ARGB integer.
                    ' Color.FromName gives 0 for an unknown or empty name.
                    typeStr = reader.Item("typename").ToString + "~~" + reader.Item("typeuuid").ToString + "~~" + Drawing.Color.FromName(reader.Item("item_type_colour").ToString).ToArgb().ToString
                Else
                    typeStr = typeStr + "(^v^)" + reader.Item("typename").ToString + "~~" + reader.Item("typeuuid").ToString + "~~" + Drawing.Color.FromName(reader.Item("item_type_colour").ToString).ToArgb().ToString
                End If

                counter += 1
            End While

            reader.Close()
        Catch ex As Exception

        End Try

        ' Any exception inside the Try is swallowed, so the connection is still closed and
        ' whatever entries were built so far, possibly "", are returned.
        cmd.Connection.Close()

        Return typeStr
    End Function

End Class
