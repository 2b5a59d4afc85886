' Builds a purchase order printout as one string of layout text, in which lines wrapped in
' "~~...~~" set columns, alignment, fonts and rules, and lines of pipe-separated cells carry the
' values. The PO's id parameter is added to a single command, and both queries run on it in turn.
' The first query reads the header row. Its values fill the title block and the footer. The second
' query streams the item rows, and their running totals feed the summary lines.
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter

    Public Function preparePurchaseOrder80(ByVal rpt_type As rptType_selection, ByVal pouuid As String) As String
        Dim strSQL As String = ""
        Dim strCont As String = ""

        Dim sqlCmd As SqlClient.SqlCommand
        sqlCmd = db.getCmd
        sqlCmd.Connection.Open()

        ' Running line number printed in the first column of each item.
        Dim rc As Integer = 1

        sqlCmd.Parameters.Clear()
        ' Both queries reuse this parameter, so it is set once and never cleared between them. A
        ' null id becomes an empty string.
        sqlCmd.Parameters.AddWithValue("@pouuid", If(pouuid, ""))

        strSQL = ""
        strSQL = "select po.pono, po.podate, v.vendorcode, po.vendor_addr, po.loc_addr, po.contact, sm.description, a.usercode as prepared_by, b.usercode as requested_by, il.locname, po.duedate from po left join vendor v on v.vendor_uuid = po.vendoruuid left join shipping_method sm on sm.shipping_uuid = po.shippingmethoduuid left join admin a on a.admin_id = po.prepared_by left join admin b on b.adminuuid = po.requestbyuuid left join inventorylocation il on il.locuuid = po.locuuid where pouuid = @pouuid ;"
        sqlCmd.CommandText = strSQL
        Dim rs As SqlDataReader
        rs = sqlCmd.ExecuteReader
        rs.Read()
        strCont = ""
        strCont &= "~~header start~~" & vbCrLf
        ' The margins and the optional logo come from shared settings on WELSALIXAdmin3x, not from
        ' the PO row.
        strCont &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        strCont &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        If WELSALIXAdmin3x.varReceiptImageCustom = True Then
            strCont &= "~~corporate logo~~" & vbCrLf
        End If


        Dim mydr2 As SqlClient.SqlDataReader
        Dim item_price = 0.0
        Dim column_header As String = ""
        ' Three columns with a wide centre: the title sits in the middle cell because the row
        ' starts and ends with empty cells.
        column_header &= "~~column size~~10|790|10" & vbCrLf
        column_header &= "~~alignDef~~L|C|R" & vbCrLf
        column_header &= "~~font size~~16~~font style~~bold" & vbCrLf
        column_header &= "|" & WELSALIXAdmin3x.varTitleForPO & "|" & vbCrLf

        strCont &= column_header
        strCont &= "~~column size~~10|790|10" & vbCrLf
        strCont &= "~~alignDef~~L|C|L" & vbCrLf
        strCont &= "~~font size~~10~~font style~~default" & vbCrLf

        strCont &= "~~emptyline~~" & vbCrLf

        strCont &= "|PO No.:" & rs("pono").ToString & "|" + vbCrLf

        Dim podate As String = ""
        ' Dates that fail to parse leave tmpdate at its minimum value, year 1, so they print
        ' blank, just like dates in 2010 or earlier.
        Try
            Dim tmpdate As DateTime
            DateTime.TryParse(rs("podate").ToString, tmpdate)
            If rs("podate").ToString <> "" And tmpdate.Year > Val("2010") Then
                podate = tmpdate.ToString("dd/MM/yyyy")
            End If
        Catch ex As Exception

        End Try
        strCont &= "|PO Date:" & podate & "|" + vbCrLf

        strCont &= "~~emptyline~~" & vbCrLf
        strCont &= "~~alignDef~~L|L|L" & vbCrLf
        strCont &= "~~font size~~10~~font style~~underline" & vbCrLf
        strCont &= "|Order From: " & rs("vendorcode").ToString & "|" + vbCrLf
        strCont &= "~~font size~~10~~font style~~default" & vbCrLf
        ' Stored addresses use "<br>" as a separator, which is mapped to the layout's newline
        ' directive.
        strCont &= "|" & rs("vendor_addr").ToString.Replace("<br>", "~~newline~~") & "|" + vbCrLf
        strCont &= "~~emptyline~~" & vbCrLf
        strCont &= "~~font size~~10~~font style~~underline" & vbCrLf
        strCont &= "|Ship To: " & rs("locname").ToString & "|" + vbCrLf
        strCont &= "~~font size~~10~~font style~~default" & vbCrLf
        ' An empty contact prints as "-".
        strCont &= "|Attn: " & If(rs("contact") <> "", rs("contact").ToString, "-") & "|" + vbCrLf
        strCont &= "|" & rs("loc_addr").ToString.Replace("<br>", "~~newline~~") & "|" + vbCrLf
        strCont &= "~~emptyline~~" & vbCrLf

        ' The five widths add up to 790, matching the title row's 10+790+10 total width.
        strCont &= "~~column size~~90|250|150|150|150" & vbCrLf
        strCont &= "~~alignDef~~L|L|R|R|R" & vbCrLf
        strCont &= "~~line~~" & vbCrLf
        strCont &= "~~font size~~10~~font style~~bold" & vbCrLf
        strCont &= "No.|Description|Qty|Tax|Total" & vbCrLf
        strCont &= "~~line~~" & vbCrLf
        strCont &= "~~font size~~10~~font style~~default" & vbCrLf

        ' The footer text is built now, from the header row, because that reader must be closed
        ' before the item query can run on the same connection.
        Dim shipping_method As String = ""
        podate = ""
        Try
            Dim tmpdate As DateTime
            DateTime.TryParse(rs("duedate").ToString, tmpdate)
            If rs("duedate").ToString <> "" And tmpdate.Year > Val("2010") Then
                podate = tmpdate.ToString("dd/MM/yyyy")
            End If
        Catch ex As Exception

        End Try
        shipping_method = ""
        shipping_method = "|Expected Delivery Date: " & podate & "|" & vbCrLf
        shipping_method &= "|Shipping Method: " & rs("description").ToString & "|" & vbCrLf
        shipping_method &= "|Prepared By: " & rs("prepared_by").ToString & "|" & vbCrLf

        shipping_method &= "|Requested By: " & rs("requested_by").ToString & "|" & vbCrLf

        rs.Close()


        rc = 1

        ' Rows whose offline flag is 3 are left out. Rows where the flag is null are kept.
        strSQL = "select i.itemcode, pd.itemdesc, pd.itemqty, u.unitname, pd.itemprice, pd.tax_amount, pd.tax_type, pd.tax_value from invpodetail pd left join inventoryitem i on i.itemuuid = pd.itemuuid left join unit u on u.unituuid = pd.unituuid where pouuid = @pouuid and (pd.offline is null or pd.offline <> 3);"
        sqlCmd.CommandText = strSQL
        mydr2 = sqlCmd.ExecuteReader  'execute query'
        item_price = 0.0
        Dim rowTaxtotal As Double = 0.0
        While mydr2.Read

            Dim itemrow_desc As String = mydr2("itemdesc").ToString
            Dim itemrow_price As Double = 0.0
            Dim itemrow_price_incl As Double = 0.0

            Dim taxamount As String = ""
            taxamount = mydr2("tax_amount").ToString

            ' Price = unit price × quantity. For "Percentage", tax_value is added on top: 10 × 3 +
            ' 3 gives 33. For "Inclusive Percentage" the product stands, since the tax is already
            ' inside it, giving 30. Any other type also uses the plain product.
            If mydr2("tax_type").ToString = "Percentage" Then
                taxamount &= "% excl"
                itemrow_price_incl = Val(mydr2("itemprice").ToString) * Val(mydr2("itemqty").ToString)
                itemrow_price = itemrow_price_incl + Val(mydr2("tax_value").ToString)
            ElseIf mydr2("tax_type").ToString = "Inclusive Percentage" Then
                taxamount &= "% incl"
                itemrow_price_incl = Val(mydr2("itemprice").ToString) * Val(mydr2("itemqty").ToString)
                itemrow_price = itemrow_price_incl
            Else
                itemrow_price = (Val(mydr2("itemprice").ToString) * Val(mydr2("itemqty").ToString))
            End If

            strCont &= "~~column size~~90|730" + vbCrLf
            strCont &= "~~alignDef~~L|L" & vbCrLf
            strCont &= rc & "|" & mydr2("itemcode").ToString & If(itemrow_desc <> "", "-" & itemrow_desc.Replace(vbCrLf, "~~newline~~"), "") & vbCrLf


            ' The first width, 340, equals 90 + 250, so an empty leading cell pushes the quantity,
            ' tax and amount under the Qty, Tax and Total headers.
            strCont &= "~~column size~~340|150|150|150" & vbCrLf
            strCont &= "~~alignDef~~L|R|R|R|R" & vbCrLf
            ' The amount is rounded to two decimals before FormatNumber adds grouping. For
            ' example, 1234.567 prints as 1,234.57.
            strCont &= "|" & mydr2("itemqty").ToString & "|" & taxamount.ToString & "|" & FormatNumber(Val(itemrow_price.ToString("0.00"))).ToString & vbCrLf

            item_price += itemrow_price

            ' Every row's tax_value is summed here, whatever its tax type.
            rowTaxtotal += Val(mydr2("tax_value").ToString)

            rc += 1

        End While
        mydr2.Close()

        ' The connection is opened and closed inside this call, so each print opens a fresh
        ' connection.
        sqlCmd.Connection.Close()


        strCont &= "~~emptyline~~" & vbCrLf
        strCont &= "~~line~~" & vbCrLf
        ' Two empty cells in the four-column layout still active from the last item put each label
        ' under Tax and its value under Total.
        strCont &= "||Total:|" & FormatNumber(Val(item_price.ToString("0.00"))).ToString & vbCrLf
        strCont &= "||Tax:|" & FormatNumber(Val(rowTaxtotal.ToString("0.00"))).ToString & vbCrLf

        strCont &= "||Net:|" & FormatNumber(Val(item_price.ToString("0.00"))).ToString & vbCrLf

        strCont &= "~~line~~" & vbCrLf
        strCont &= "~~emptyline~~" & vbCrLf

        strCont &= "~~emptyline~~" & vbCrLf

        strCont &= "~~column size~~10|800|10" & vbCrLf
        strCont &= "~~alignDef~~L|L|L" & vbCrLf
        strCont &= "~~font size~~10" & vbCrLf
        ' The delivery, shipping and people lines saved from the header row print last, in a
        ' single wide column.
        strCont &= shipping_method & vbCrLf


        Return strCont


    End Function


End Class
