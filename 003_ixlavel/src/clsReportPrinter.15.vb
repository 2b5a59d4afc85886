' Builds a printable Service Detail report as one text string, with layout tokens such as ~~line~~
' and pipe-separated columns. A single SQL Server query returns point-of-sale detail lines for the
' current company and branch, filtered by date range and paid state, with one row per service
' provider. The rows are summed into dictionaries keyed by category, item and provider. They are
' then written out per user code, with category subtotals, a service total, an extra-discount
' adjustment, a net line, a grand total and a signature block.
Imports System.Data.SqlClient
Imports WelsalixAdmin
Imports MySql.Data.MySqlClient

Partial Public Class clsReportPrinter

    Function prepareServiceByDtlString(datefrom As Date, dateto As Date, rpt_type As rptType_selection, paid_type As paid_selection) As String
        ' The same filter text is passed to getServiceByExtraDiscount for every row, so it must
        ' stay valid SQL over the aliases p and ppay.
        Dim whr As String = ""
        If datefrom.ToString <> "" Then
            ' The parenthesis opened here is closed by the dateto clause, so the two clauses must
            ' be appended together or the WHERE text is unbalanced.
            whr = whr & " and (p.transdate>='" & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        End If
        If dateto.ToString <> "" Then
            whr = whr & " and p.transdate<='" & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "')"
        End If
        ' Paid means the amount is covered by paidamount, where a null paidamount counts as 0, or
        ' the payment type is neither 1 nor 7. Any other selection adds no paid filter.
        If paid_type = paid_selection.paid Then
            whr += " and ((ppay.amount<=COALESCE(ppay.paidamount,0.00) or (ppay.payment_type != 1 and ppay.payment_type != 7)))"
        ElseIf paid_type = paid_selection.unpaid Then
            ' Unpaid is the complement of the paid rule: type 1 with amount still above
            ' paidamount, or any type 7 row.
            whr += " and ((ppay.amount > COALESCE(ppay.paidamount,0.00) and ppay.payment_type = 1) or ppay.payment_type = 7 )"
        End If

        Dim cmd As SqlCommand = db.getCmd
        ' The connection opened here stays open through the read and is closed only just before
        ' the string is returned.
        cmd.Connection.Open()

        ' dsb1 counts the providers of each detail line, ignoring offline '3' rows. The dsb join
        ' repeats the line once per provider, so sales, cost, qty and discount are divided by that
        ' count to split the line evenly. For example, qty 2 at price 50 with discount 10 and 2
        ' providers gives each provider sales (100-10)/2 = 45. A line with no provider keeps a
        ' count of 1.
        cmd.CommandText = "Select p.transno, p.transdate, p.posuuid, ppay.amount, COALESCE(ppay.paidamount, 0.00), ptype.payment_type, " _
        & "COALESCE(ppay.discount, 0) As extra_disc, p.void, posdtl.itemuuid, (posdtl.discount/coalesce(dsb1.servicebycount, 1)) as discount, " _
        & "posdtl.insertby, posdtl.price, posdtl.parent_itemuuid, i.itemcode, ppay.otax_type, ppay.otax_amount, " _
        & "ppay.s_charge_type, ppay.s_charge_amount,(posdtl.itemqty * posdtl.price - posdtl.discount)/coalesce(dsb1.servicebycount, 1) As sales, " _
        & "(posdtl.itemqty * posdtl.itemcost)/coalesce(dsb1.servicebycount, 1) As cost, (posdtl.itemqty/coalesce(dsb1.servicebycount, 1)) As qtySold, dsb.adminuuid, a.usercode, " _
        & "(ic.category + '_' + posdtl.itemuuid + COALESCE(a.adminuuid,' ')) as adminitem, ip.sales_agent_comm_entitle, a.agent_commission,dsb.commission, " _
        & "coalesce(dsb1.servicebycount, 1) as servicebycount, i.category " _
        & "From pos p " _
        & "Left Join pos_payment ppay On p.posuuid = ppay.posuuid " _
        & "Left Join pos_payment_type ptype On ppay.payment_type = ptype.payment_type_id " _
        & "Left Join posdetail posdtl On p.posuuid = posdtl.posuuid " _
        & "Left Join inventoryitem i On posdtl.itemuuid = i.itemuuid " _
        & "Left Join pos_detail_ext ext On posdtl.posdetailuuid = ext.posdtluuid " _
        & "left join doc_service_by dsb on dsb.posdtluuid = posdtl.posdetailuuid and (dsb.offline is null or dsb.offline != '3') " _
        & "LEFT JOIN (select count(adminuuid) as servicebycount, posdtluuid from doc_service_by where (offline is null or offline != '3') group by posdtluuid) dsb1 ON dsb1.posdtluuid = posdtl.posdetailuuid " _
        & "Left Join admin a On dsb.adminuuid = a.adminuuid " _
        & "Left Join itemprice ip On ip.priceuuid = ext.priceuuid " _
        & "left join itemcategory ic on ic.categoryuuid = i.categoryuuid " _
        & "Where p.companyid=@companyid " _
        & "and (p.void=0 or p.void is null or p.void='') " _
        & "AND p.branchuuid=@branchuuid " & whr & " "
        ' A null company id or branch id is sent as an empty string rather than a null parameter.
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        cmd.Parameters.AddWithValue("@branchuuid", If(welsalix3x.currentBranchUUID, ""))

        Dim rdr As SqlDataReader = cmd.ExecuteReader
        ' adminAr1 maps a user code to a pipe-joined list of item keys. adminAr and the other
        ' Decimal dictionaries map each item key to running sums, with adminAr holding sales.
        Dim adminAr As New Dictionary(Of String, Decimal)
        Dim adminAr1 As New Dictionary(Of String, String)
        Dim itemAr As New Dictionary(Of String, String)
        Dim qtyAr As New Dictionary(Of String, Decimal)
        Dim befdiscAr As New Dictionary(Of String, Decimal)
        Dim discAr As New Dictionary(Of String, Decimal)
        Dim costAr As New Dictionary(Of String, Decimal)
        Dim profitAr As New Dictionary(Of String, Decimal)
        Dim commAr As New Dictionary(Of String, Decimal)
        Dim otherdiscAr As New Dictionary(Of String, Decimal)
        ' This dictionary is handed to getServiceByExtraDiscount on every row, so whatever that
        ' method keeps in it persists across the whole read.
        Dim otherdisc As New Dictionary(Of String, Double)

        While rdr.Read()
            Dim itm_qty As Decimal = 0.0
            Dim str_usercode = rdr("usercode").ToString
            ' Rows with no matching provider are grouped under the user code N/A.
            If str_usercode = "" Then str_usercode = "N/A"

            Dim item_code = rdr("itemcode").ToString
            ' The key is category + '_' + itemuuid + adminuuid, or a space when there is no
            ' provider. The same item served by different providers therefore stays separate, and
            ' the text before the first '_' is later read back as the category.
            Dim admin_item = rdr("adminitem").ToString

            Dim salesAmt As Double = Val(rdr("sales").ToString)
            ' Before-discount is the provider's share of sales plus the provider's share of the
            ' line discount, since both were divided by the same count.
            Dim befdiscAmt As Double = salesAmt + Val(rdr("discount").ToString)
            Dim discAmt As Double = Val(rdr("discount").ToString)
            Dim costAmt As Double = Val(rdr("cost").ToString)
            Dim qtySold As Double = Val(rdr("qtySold").ToString)
            Dim profitAmt As Double = salesAmt - Val(rdr("cost").ToString)

            Dim commAmt As Double = 0
            Dim otherDiscAmt As Double = 0

            Dim str_commPerc As String = "0"
            ' If reading the entitlement column throws, the row is treated as not entitled and
            ' commission stays 0.
            Try
                str_commPerc = rdr("sales_agent_comm_entitle").ToString
            Catch ex As Exception

            End Try

            ' Entitled rows get a distinct key suffix, so they are summed apart from non-entitled
            ' rows of the same item. salesAmt is already a per-provider share, so multiplying by
            ' the count restores the full line. With a share of 45, 2 providers and commission 10,
            ' the result is 45 × 2 × 10/100 = 9.
            If str_commPerc = "1" Then
                admin_item = admin_item & "(With Commission)"
                commAmt = salesAmt * Val(rdr("servicebycount").ToString) * (Val(rdr("commission").ToString) / 100)
            End If
            Try
                ' A failure here leaves the extra discount at 0 for this row.
                otherDiscAmt = getServiceByExtraDiscount(whr, rdr("adminuuid").ToString, otherdisc)
            Catch ex As Exception

            End Try

            Dim c_value As String = ""
            ' The extra discount is recorded only for the first row seen for a user code; values
            ' computed on later rows for the same code are not stored.
            If Not adminAr1.TryGetValue(str_usercode, c_value) Then
                adminAr1.Add(str_usercode, admin_item)
                otherdiscAr.Add(str_usercode, otherDiscAmt)
            Else
                ' The key list is split and checked so each item key appears only once per user
                ' code.
                Dim existCheck As String() = Split(adminAr1(str_usercode).ToString, "|")
                If Not existCheck.Contains(admin_item) Then
                    adminAr1(str_usercode) = adminAr1(str_usercode) & "|" & admin_item
                End If
            End If

            ' The first row for a key seeds every dictionary, and later rows add to them, so all
            ' eight dictionaries always hold the same keys.
            If Not adminAr.TryGetValue(admin_item, itm_qty) Then
                itemAr.Add(admin_item, item_code)
                adminAr.Add(admin_item, salesAmt)
                qtyAr.Add(admin_item, qtySold)
                befdiscAr.Add(admin_item, befdiscAmt)
                discAr.Add(admin_item, discAmt)
                costAr.Add(admin_item, costAmt)
                profitAr.Add(admin_item, profitAmt)
                commAr.Add(admin_item, commAmt)
            Else
                adminAr(admin_item) = adminAr(admin_item) + salesAmt
                qtyAr(admin_item) = qtyAr(admin_item) + qtySold
                befdiscAr(admin_item) = befdiscAr(admin_item) + befdiscAmt
                discAr(admin_item) = discAr(admin_item) + discAmt
                costAr(admin_item) = costAr(admin_item) + costAmt
                profitAr(admin_item) = profitAr(admin_item) + profitAmt
                commAr(admin_item) = commAr(admin_item) + commAmt
            End If

        End While

        ' The reader is closed before the text is built, but the connection stays open until the
        ' end.
        rdr.Close()

        Dim str As String = ""

        ' The header block with margins and the page-count token is emitted only under this date
        ' check.
        If datefrom.ToString <> "" And dateto.ToString <> "" Then
            str += " " & vbCrLf
            str += "~~header start~~" & vbCrLf
            str += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
            str += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
            ' The branch name is looked up from the numeric branch id; Val turns a non-numeric id
            ' into 0.
            str += "Service Detail Report from " & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & " to " & dateto.ToString("yyyy-MM-dd HH:mm:ss") & " for " & welsalix3x.getBranchName(CInt(Val(WELSALIXAdmin3x.getBranchID))) & "|Page ~~page count~~" & vbCrLf
            str += "~~line~~" & vbCrLf
            str += " " & vbCrLf
            str += "~~header end~~" & vbCrLf
        End If

        Dim u_salesagr As Double = 0
        Dim u_qtyar As Double = 0
        Dim u_befdiscar As Double = 0
        Dim u_discar As Double = 0
        Dim u_costar As Double = 0
        Dim u_profitar As Double = 0
        Dim u_commar As Double = 0
        Dim u_otherdiscar As Double = 0


        ' Without the cost permission the cost cells are left blank, while profit, which is
        ' derived from cost, is still printed.
        Dim allowseeCost As Boolean = welsalix3x.getPermission(welsalix3x.perm_Cost)
        For Each kp In adminAr1
            str += "Service By : " & kp.Key & vbCrLf
            ' Eight columns, with only the first given an explicit width.
            str += "~~column size~~250|||||||" & vbCrLf
            str += "Item|Sales|Qty|Before Disc|Disc|Cost|Profit|Commission" & vbCrLf
            str += "~~line~~" & vbCrLf

            Dim itemisArr As String() = Split(adminAr1(kp.Key).ToString, "|")
            ' Keys begin with the category, so sorting places all items of one category next to
            ' each other, which the category-break logic below depends on.
            Array.Sort(itemisArr)

            Dim subtot_salesar As Double = 0
            Dim subtot_qtyar As Double = 0
            Dim subtot_befdiscar As Double = 0
            Dim subtot_discar As Double = 0
            Dim subtot_costar As Double = 0
            Dim subtot_profitar As Double = 0
            Dim subtot_commar As Double = 0
            Dim subtot_otherdiscar As Double = 0

            Dim currentcatval As String = ""

            Dim subtot_salesar1 As Double = 0
            Dim subtot_qtyar1 As Double = 0
            Dim subtot_befdiscar1 As Double = 0
            Dim subtot_discar1 As Double = 0
            Dim subtot_costar1 As Double = 0
            Dim subtot_profitar1 As Double = 0


            Dim subtot_commar1 As Double = 0
            Dim subtot_otherdiscar1 As Double = 0

            For Each item In itemisArr
                ' its(0) is the category part of the key. A category containing '_' would be cut
                ' at its first underscore.
                Dim its = item.Split("_"c)


                ' On the first item only a category heading is written. When the category changes,
                ' the previous category's total is written and its subtotals are reset before the
                ' new heading.
                If currentcatval = "" Or Not currentcatval = its(0) Then

                    If Not currentcatval = "" And Not currentcatval = its(0) Then
                        str += "~~line~~" & vbCrLf
                        str += "Category Total: " & currentcatval & "|" & subtot_salesar1.ToString("0.00") & "|" & subtot_qtyar1.ToString("0.00") & "|" & subtot_befdiscar1.ToString("0.00") & "|" & subtot_discar1.ToString("0.00") & "|" & If(allowseeCost, subtot_costar1.ToString("0.00"), "") & "|" & subtot_profitar1.ToString("0.00") & "|" & subtot_commar1.ToString("0.00") & vbCrLf
                        str += "~~line~~" & vbCrLf
                        subtot_salesar1 = 0
                        subtot_qtyar1 = 0
                        subtot_befdiscar1 = 0
                        subtot_discar1 = 0
                        subtot_costar1 = 0
                        subtot_profitar1 = 0


                        subtot_commar1 = 0
                        subtot_otherdiscar1 = 0
                    End If

                    str += " " & vbCrLf
                    currentcatval = its(0)
                    str += "~~dashline~~" & vbCrLf
                    str += "Category: " & currentcatval & "|||||||" & vbCrLf
                    str += "~~dashline~~" & vbCrLf

                End If

                ' itemAr supplies the item code shown in the first column, while the key itself is
                ' used only for grouping.
                str += itemAr(item) & "|" & adminAr(item).ToString("0.00") & "|" & qtyAr(item).ToString("0.00") & "|" & befdiscAr(item).ToString("0.00") & "|" & discAr(item).ToString("0.00") & "|" & If(allowseeCost, costAr(item).ToString("0.00"), "") & "|" & profitAr(item).ToString("0.00") & "|" & commAr(item).ToString("0.00") & vbCrLf

                ' Each amount feeds both the per-user-code totals and the per-category totals,
                ' which are reset at every category break.
                subtot_salesar += Val(adminAr(item))
                subtot_costar += Val(costAr(item))

                subtot_befdiscar += Val(befdiscAr(item))
                subtot_discar += Val(discAr(item))
                subtot_qtyar += Val(qtyAr(item))
                subtot_profitar += Val(profitAr(item))
                subtot_commar += Val(commAr(item))

                subtot_salesar1 += Val(adminAr(item))
                subtot_costar1 += Val(costAr(item))

                subtot_befdiscar1 += Val(befdiscAr(item))
                subtot_discar1 += Val(discAr(item))
                subtot_qtyar1 += Val(qtyAr(item))
                subtot_profitar1 += Val(profitAr(item))
                subtot_commar1 += Val(commAr(item))

            Next
            ' The last category has no following change to trigger its total, so it is written
            ' here after the loop.
            str += "~~line~~" & vbCrLf
            str += "Category Total: " & currentcatval & "|" & subtot_salesar1.ToString("0.00") & "|" & subtot_qtyar1.ToString("0.00") & "|" & subtot_befdiscar1.ToString("0.00") & "|" & subtot_discar1.ToString("0.00") & "|" & If(allowseeCost, subtot_costar1.ToString("0.00"), "") & "|" & subtot_profitar1.ToString("0.00") & "|" & subtot_commar1.ToString("0.00") & vbCrLf
            str += "~~line~~" & vbCrLf
            subtot_salesar1 = 0
            subtot_qtyar1 = 0
            subtot_befdiscar1 = 0
            subtot_discar1 = 0
            subtot_costar1 = 0
            subtot_profitar1 = 0


            subtot_commar1 = 0
            subtot_otherdiscar1 = 0
            str += "~~line~~" & vbCrLf
            ' The service total is gross: it does not yet include the extra discount.
            str += "Service Total" & "|" & subtot_salesar.ToString("0.00") & "|" & subtot_qtyar.ToString("0.00") & "|" & subtot_befdiscar.ToString("0.00") & "|" & subtot_discar.ToString("0.00") & "|" & If(allowseeCost, subtot_costar.ToString("0.00"), "") & "|" & subtot_profitar.ToString("0.00") & "|" & subtot_commar.ToString("0.00") & vbCrLf
            ' The extra discount is shown in both the Sales and Profit columns.
            str += "Extra Discount" & "|" & Val(otherdiscAr(kp.Key)).ToString("0.00") & "|||||" & Val(otherdiscAr(kp.Key)).ToString("0.00") & "|" & vbCrLf
            ' Net line: sales and profit each reduced by the extra discount. For example, sales
            ' 200 and profit 80 with extra discount 20 give 180 and 60.
            str += "|" & Val(subtot_salesar - otherdiscAr(kp.Key)).ToString("0.00") & "|||||" & Val(subtot_profitar - otherdiscAr(kp.Key)).ToString("0.00") & "|" & vbCrLf

            str += " " & vbCrLf
            str += " " & vbCrLf
            ' The grand total takes net sales and net profit, while qty, cost, before-discount,
            ' discount and commission are summed gross.
            u_salesagr += subtot_salesar - otherdiscAr(kp.Key)
            u_costar += subtot_costar
            u_befdiscar += subtot_befdiscar
            u_discar += subtot_discar
            u_qtyar += subtot_qtyar
            u_profitar += subtot_profitar - otherdiscAr(kp.Key)
            u_commar += subtot_commar

        Next

        str += "~~line~~" & vbCrLf
        str += "Grand Total" & "|" & u_salesagr.ToString("0.00") & "|" & u_qtyar.ToString("0.00") & "|" & u_befdiscar.ToString("0.00") & "|" & u_discar.ToString("0.00") & "|" & If(allowseeCost, u_costar.ToString("0.00"), "") & "|" & u_profitar.ToString("0.00") & "|" & u_commar.ToString("0.00") & vbCrLf

        ' A two-column Approved By / Received By block with signature lines is appended after
        ' blank spacer lines.
        Dim sig_fields As String = ""
        sig_fields += "Approved By:|"
        sig_fields += "Received By:" & vbCrLf
        sig_fields += " " & vbCrLf
        sig_fields += "_____________|"
        sig_fields += "_____________" & vbCrLf
        sig_fields += "(                        )|"
        sig_fields += "(                        )"
        str += " " & vbCrLf
        str += " " & vbCrLf
        str += " " & vbCrLf
        str += " " & vbCrLf
        str += " " & vbCrLf
        str += sig_fields + vbCrLf

        ' The connection opened at the start is closed here, after all report text is assembled.
        cmd.Connection.Close()
        Return str

    End Function

End Class
