' Builds printable report text for a credit note and for petty cash summaries. Each function takes
' a command from db.getCmd, opens its connection, runs its queries and appends lines to one
' string, then closes the connection and returns the string. Lines are either layout directives
' wrapped in ~~ (column sizes, alignment, fonts, rules, header and footer markers) or rows of
' pipe-separated cells that follow the latest column layout. The credit note runs a header query
' and then a detail query on the same command. The petty cash functions run a credit (cash in)
' query and then a debit (deduction) query.
Imports System.Drawing
Partial Public Class clsReportPrinter

    ''' <summary>
    ''' Builds the credit note printout. It holds a header section with the company header, an
    ''' optional title, a customer contact block and an info block, then an item table with a tax
    ''' split per line, a totals row and a signature footer. The header reader must be closed before
    ''' the detail reader opens on the same command.
    ''' </summary>
    Public Function prepareCreditNoteStringReport1(cnuuid As String, rpt_type As rptType_selection) As String
        Dim a = ""
        Dim b As String = ""

        Dim cnno, cndate, note, insertby, customeruuid, itemuuid, unituuid As String
        Dim unitname, customername, customeraddress, customeraddress1 As String
        Dim customeraddress2, customeraddress3, customeraddress4 As String
        Dim customeraddress5, customeraddress6, customeraddress7, Customer_contact_person As String
        Dim salutation, customertel, customeremail As String
        Dim custom_member_no As String
        Dim customergstno, subtotal, tax As String
        Dim totalamount, unitprice As String
        Dim connection_temp As SqlClient.SqlCommand
        Dim dr_sum As SqlClient.SqlDataReader
        Dim cn_detail_counter As Integer
        Dim totalicQty, totalexQty, totalicItemprice, totalexItemprice, totalRM As Double

        connection_temp = db.getCmd
        connection_temp.Connection.Open()

        ' An empty cnuuid gives an empty report, and no query runs.
        If cnuuid = "" Then Return ""

        ' The parameter stays on the command, so the detail query later reuses the same @cnuuid.
        connection_temp.Parameters.AddWithValue("@cnuuid", cnuuid)
        ' Customer and admin are left joined, so a memo with no customer still returns a row with
        ' empty customer fields. A null total prints as 0.00 because of the Coalesce and the
        ' two-decimal cast.
        connection_temp.CommandText = "Select cn.cnno, cn.cndate, cn.note, " & _
                                "cn.insertby, cn.customeruuid, c.comname, " & _
                                "c.salutation, c.add1, c.add2, c.add3, c.add4, " & _
                                "c.city, c.state, c.postcode, c.country, c.office_no," & _
                                "c.email, c.gstno, c.custom_member_no, admin.usercode, admin.username, " & _
                                " Cast(Coalesce(cn.totalamount,0.00) as dec(12,2)) as totalamount, " & _
                                "c.contact_person " & _
                                "From creditmemo cn " & _
                                "Left Join customer c On cn.customeruuid = c.customeruuid " & _
                                "Left Join currencies curr On cn.currencyuuid = curr.currencies_uuid " & _
                                "Left Join admin on cn.insertby = admin.admin_id " & _
                                "Where cn.cnuuid = @cnuuid " & _
                                "and cn.companyid=" & welsalix3x.companyid
        Dim DR As SqlClient.SqlDataReader
        DR = connection_temp.ExecuteReader
        ' The first row is read without checking the result, so the memo must exist for the
        ' current company or the Item calls fail.
        DR.Read()

        cnno = DR.Item("cnno").ToString
        cndate = DR.Item("cndate").ToString
        note = DR.Item("note").ToString
        insertby = DR.Item("insertby").ToString
        customeruuid = DR.Item("customeruuid").ToString

        customername = DR.Item("comname").ToString
        Customer_contact_person = DR.Item("contact_person").ToString
        salutation = DR.Item("salutation").ToString
        customertel = DR.Item("office_no").ToString
        customeremail = DR.Item("email").ToString
        customergstno = DR.Item("gstno").ToString
        totalamount = DR.Item("totalamount").ToString

        'cn details
        a = a & " " & vbNewLine
        ' Every line up to ~~header end~~ belongs to the header section, including the item column
        ' titles further down.
        a = a & "~~header start~~" & vbNewLine
        a = a & "~~left margin~~" & CStr(WELSALIXAdmin3x.varPrinterA4LeftMargin) & vbNewLine
        a = a & "~~right margin~~" & CStr(WELSALIXAdmin3x.varPrinterA4RightMargin) & vbNewLine
        a = a & "~~column size~~" & "|" & vbNewLine
        a = a & "~~alignDef~~L|" & vbNewLine
        ' With a custom header, blank header lines are skipped and each non-empty one ends with a
        ' newline. Otherwise the default header address is used.
        If WELSALIXAdmin3x.varCNHeaderCustom = True Then

            Dim CNHeader As String = ""
            If WELSALIXAdmin3x.varCNHeader1 <> "" Then CNHeader = CNHeader & WELSALIXAdmin3x.varCNHeader1 & vbNewLine
            If WELSALIXAdmin3x.varCNHeader2 <> "" Then CNHeader = CNHeader & WELSALIXAdmin3x.varCNHeader2 & vbNewLine
            If WELSALIXAdmin3x.varCNHeader3 <> "" Then CNHeader = CNHeader & WELSALIXAdmin3x.varCNHeader3 & vbNewLine
            If WELSALIXAdmin3x.varCNHeader4 <> "" Then CNHeader = CNHeader & WELSALIXAdmin3x.varCNHeader4 & vbNewLine
            If WELSALIXAdmin3x.varCNHeader5 <> "" Then CNHeader = CNHeader & WELSALIXAdmin3x.varCNHeader5 & vbNewLine
            If WELSALIXAdmin3x.varCNHeader6 <> "" Then CNHeader = CNHeader & WELSALIXAdmin3x.varCNHeader6 & vbNewLine

            a = a & CNHeader & "|" & vbNewLine
        Else
            a = a & welsalix3x.headeraddr & "|" & vbNewLine
        End If

        ' The tax registration line prints only when the flag is on and a number is configured.
        ' Its label comes from varTaxLabel.
        If WELSALIXAdmin3x.varHeaderGSTNo = True And Not (WELSALIXAdmin3x.varGSTNo = "") Then
            a = a & WELSALIXAdmin3x.varTaxLabel & " No.: " & WELSALIXAdmin3x.varGSTNo & "|" & vbNewLine
        End If

        Dim Title As String = ""
        ' The title sits in the centre cell of a three-cell row, in bold at the configured size,
        ' and the font is then reset. With no title, only a blank line is added.
        If WELSALIXAdmin3x.varTitleForCN <> "" Then
            Title = Title & "~~column size~~" & "||" & vbNewLine
            Title = Title & "~~alignDef~~L|C|R" & vbNewLine
            Title = Title & "~~font size~~" & WELSALIXAdmin3x.varTitleForCNFont.ToString & "~~font style~~bold" & vbNewLine
            Title = Title & "|" & WELSALIXAdmin3x.varTitleForCN & "|" & vbNewLine
            Title = Title & "~~font size~~default" & vbNewLine
        End If
        a = a & Title & vbNewLine

        Dim OpenBy_label As String = ""
        Dim OpenBy_val As String = ""
        ' Opened By shows the user printing the report, not the memo's creator. When the flag is
        ' off, label and value are empty, but the ": " still prints in the label column.
        If WELSALIXAdmin3x.varHeaderOpenedBy = True Then
            OpenBy_label = "Opened By "
            OpenBy_val = welsalix3x.currentUsername
        End If


        ' This is two cells. The labels are stacked with ~~newline~~ before the pipe after
        ' "Inserted by :", and the values follow in the same order. CInt needs insertby to be
        ' numeric text.
        Dim rightstr2 As String = "Credit Note No. : " & "~~newline~~" & _
                                "Customer : " & "~~newline~~" & _
                                "Date : " & "~~newline~~" & _
                               OpenBy_label & ": " & "~~newline~~" & _
                                "Inserted by : |" & cnno & "~~newline~~" & _
                                customername & "~~newline~~" & _
                                cndate & "~~newline~~" & _
                                OpenBy_val & "~~newline~~" & _
                                welsalix3x.getAdminUserCodeFromAdminID(CInt(insertby)).ToString & vbNewLine


        ' There are five columns. The contact labels and values take the first two, the third
        ' stays empty, and rightstr2 fills the last two (see the row built near the end of the
        ' header).
        a = a & "~~column size~~100|200|250|130|170" & vbNewLine
        a = a & "~~alignDef~~L|L|R|L|L" & vbNewLine
        Dim ContactStr1 As String
        Dim ContactLabel1 As String

        Dim ContactStr1B As String
        Dim ContactLabel1B As String

        Dim ContactStr2 As String
        Dim ContactLabel2 As String

        Dim ContactStr3B As String
        Dim ContactLabel3B As String

        Dim ContactStr4 As String
        Dim ContactLabel4 As String
        Dim ContactStr5 As String
        Dim ContactLabel5 As String
        Dim ContactStr6 As String
        Dim ContactLabel6 As String

        ContactStr1 = ""
        ContactLabel1 = ""

        ContactStr1B = ""
        ContactLabel1B = ""

        ContactStr6 = ""
        ContactLabel6 = ""

        ContactStr2 = ""
        ContactLabel2 = ""

        ' The contact block needs the flag and a linked customer. Redeem and prepaid balances
        ' appear only when Val gives more than zero, so zero or non-numeric balances are left out.
        If WELSALIXAdmin3x.varReceiptContactName = True And Not customeruuid = "" Then
            ContactLabel1 = "Contact: "
            ContactStr1 = DR.Item("comname").ToString

            If WELSALIXAdmin3x.varHeaderRedeemPoint = True Then
                Dim redeemBalance As String
                redeemBalance = contacts_cls.getMemberRedeemBalance(customeruuid)
                If Val(redeemBalance) > 0 Then
                    ContactLabel1B = WELSALIXAdmin3x.varHeaderRedeemPointText & ": "
                    ContactStr1B = redeemBalance
                End If
            End If

            If WELSALIXAdmin3x.varHeaderPrepaidCredit = True Then
                Dim creditBalance As String
                creditBalance = contacts_cls.getMemberCreditBalance(customeruuid)
                If Val(creditBalance) > 0 Then
                    ContactLabel6 = WELSALIXAdmin3x.varHeaderPrepaidCreditText & ": "
                    ContactStr6 = creditBalance
                End If
            End If

        End If

        ' The person-in-charge name is added under the company name. A ~~newline~~ goes on both
        ' label and value, so the two columns stay on matching lines.
        If WELSALIXAdmin3x.varReceiptContactPIC = True And Not Customer_contact_person = "" Then
            If Not ContactStr1 = "" Then
                ContactLabel1 = ContactLabel1 & "~~newline~~"
                ContactStr1 = ContactStr1 & "~~newline~~"
            End If
            ContactLabel1 = ContactLabel1 & "Name: "
            ContactStr1 = ContactStr1 & DR.Item("contact_person").ToString

        End If

        ' Address line breaks become ~~newline~~ so the whole address stays inside its cell.
        If WELSALIXAdmin3x.varReceiptContactAddress = True Then
            ContactStr2 = contacts_cls.getAddress(customeruuid)
            ContactStr2 = ContactStr2.Replace(vbNewLine, "~~newline~~")

            Dim ContactstrAddress As String
            ContactstrAddress = ContactStr2

            If Not Trim(ContactStr2) = "" Then
                ContactLabel2 = "Address: "
            End If
            Dim addrcount As Integer
            Dim fillnewline As Integer
            Dim splitstr(0) As String
            splitstr(0) = "~~newline~~"
            ' The address is split on the ~~newline~~ marker to count its lines.
            Dim strarr() As String = ContactstrAddress.Split(splitstr, System.StringSplitOptions.None)
            addrcount = strarr.Count
            ' The label is padded with about half as many ~~newline~~ as the address has lines.
            ' For example, a four-line address adds two.
            For fillnewline = 1 To addrcount / 2
                ContactLabel2 = ContactLabel2 & "~~newline~~"
            Next

        End If

        ContactStr3B = ""
        ContactLabel3B = ""
        ' Phone, and below it email, appear only when the flag is on and the value is non-empty.
        If WELSALIXAdmin3x.varReceiptContactPhoneNo = True Then
            If Not customertel = "" Then
                ContactStr3B = customertel
                ContactLabel3B = "Phone: "
            End If
        End If

        ContactStr4 = ""
        ContactLabel4 = ""
        If WELSALIXAdmin3x.varReceiptContactEmail = True Then
            If Not customeremail = "" Then
                ContactStr4 = customeremail
                ContactLabel4 = "Email: "
            End If
        End If

        ContactStr5 = ""
        ContactLabel5 = ""
        If WELSALIXAdmin3x.varReceiptContactGST = True Then
            If Not customergstno = "" Then
                ContactStr5 = customeremail
                ContactLabel5 = WELSALIXAdmin3x.varTaxLabel & ": "
            End If
        End If

        Dim customer_member_no As String = DR.Item("custom_member_no").ToString
        Dim CompMemberNoLabel, CompMemberNoVal As String
        CompMemberNoLabel = "" : CompMemberNoVal = ""
        ' The member number goes at the bottom of the block, and only when the customer has one.
        If Not customer_member_no = "" Then
            CompMemberNoLabel = "Member No: " : CompMemberNoVal = customer_member_no
        End If

        Dim ContactDtl As String = ""


        ' Labels and values are joined in the same order into two cells. The first three labels
        ' always take a line even when empty, and the optional ones add a line only when set, so
        ' each value sits beside its label.
        ContactDtl = ContactDtl & ContactLabel1 & "~~newline~~" & _
                                  ContactLabel2 & "~~newline~~" & _
                                  ContactLabel3B & "~~newline~~" & _
                                  If(ContactLabel1B <> "", ContactLabel1B & "~~newline~~", "") & _
                                  If(ContactLabel6 <> "", ContactLabel6 & "~~newline~~", "") & _
                                  If(ContactLabel4 <> "", ContactLabel4 & "~~newline~~", "") & _
                                  CompMemberNoLabel & _
                                  "|" & _
                                  ContactStr1 & "~~newline~~" & _
                                  ContactStr2 & "~~newline~~" & _
                                  ContactStr3B & "~~newline~~" & _
                                  If(ContactStr1B <> "", ContactStr1B & "~~newline~~", "") & _
                                  If(ContactStr6 <> "", ContactStr6 & "~~newline~~", "") & _
                                  If(ContactStr4 <> "", ContactStr4 & "~~newline~~", "") & _
                                  CompMemberNoVal


        ' The five-column layout is set again just before the contact row.
        a = a & "~~column size~~100|200|250|130|170" & vbNewLine
        a = a & "~~alignDef~~L|L|R|L|L" & vbNewLine



        ' The contact cells, an empty spacer cell and the two info cells from rightstr2 make one
        ' five-cell row.
        a = a & ContactDtl & "||" & rightstr2 & vbNewLine


        a = a & " " & vbNewLine

        a = a & "~~column size~~" & "|" & vbNewLine & vbNewLine

        ' Newlines in the note become spaces so the description prints on one line.
        a = a & "Description: " & note.Replace(vbNewLine, " ") & vbNewLine
        a = a & "Total Amount of Credit: " & totalamount & vbNewLine

        ' The header reader closes here, after its last field is read for the member number. The
        ' detail query on the same command can only run after this.
        DR.Close()

        a = a & "~~column size~~" & "|" & vbNewLine & vbNewLine

        a = a & "Details: " & vbNewLine

        'cn item
        a = a & "~~line~~" & vbNewLine
        a = a & "~~font style~~bold" & vbNewLine
        ' There are nine columns. The title row, each item row and the totals row must all use
        ' this cell order.
        a = a & "~~column size~~40|90|170|60|90|90|90|70|90" & vbNewLine
        a = a & "~~alignDef~~L|C|L|R|R|R|R|R|R" & vbNewLine
        a = a & "No.|Receipt No|Item|Qty|Unit Price|Before GST|Tax|Tax Code|After GST" & vbNewLine
        a = a & "~~font style~~default" & vbNewLine
        a = a & "~~line~~" & vbNewLine
        a = a & "~~header end~~" & vbNewLine


        ' The detail query takes lines for the memo, leaving out rows whose offline value is '3'
        ' and keeping rows where it is null. The tax code comes from the inventory item, so items
        ' missing from inventory show an empty code.
        connection_temp.CommandText = "Select cndtl.creditmemodetailuuid," & _
                                "cndtl.itemuuid," & _
                                "Cast(cndtl.itemqty as dec(12,2)) as itemqty," & _
                                "cndtl.unituuid,u.unitname, tax.taxcode ," & _
                                "cndtl.insertby,cndtl.itemcode,cndtl.description,cndtl.refno " & _
                                ",cast(cndtl.uprice AS DEC(12, 2)) AS uprice,admin.usercode, cndtl.tax " & _
                                "From creditmemodtl cndtl " & _
                                "Left Join admin ON cndtl.insertby = admin.admin_id " & _
                                "Left Join unit u ON cndtl.unituuid = u.unituuid " & _
                                "Left join inventoryitem ii on ii.itemuuid = cndtl.itemuuid " & _
                                "Left join taxcode tax on ii.tax_code = tax.taxcodeuuid " & _
                                "Where cndtl.cnuuid = @cnuuid " & _
                                "and (cndtl.offline != '3' or cndtl.offline is null) " & _
                                "and cndtl.companyid=" & welsalix3x.companyid

        dr_sum = connection_temp.ExecuteReader

        ' The counters reset before the loop. The counter numbers the rows from 1.
        cn_detail_counter = 0
        totalicQty = 0
        totalexQty = 0
        totalRM = 0


        Dim cndtl_itemuuid As String
        Dim cndtl_unitprice As String
        Dim cndtl_itemqty As String
        Dim cndtl_itemcode As String
        Dim cndtl_itemdesc As String
        Dim cndtl_tax_code As String
        Dim cndtl_tax As String
        Dim cndtl_refno As String
        Dim cndtl_totalprice As String
        Dim cndtl_newtotalprice As String
        Dim cndtl_GSTval As Double

        Dim cndtl_GSTPercentage As Double

        Dim cndtl_unitname As String

        Do While dr_sum.Read()
            cn_detail_counter = cn_detail_counter + 1
            cndtl_itemuuid = dr_sum.Item("itemuuid").ToString
            cndtl_unitprice = dr_sum.Item("uprice").ToString
            cndtl_itemqty = dr_sum.Item("itemqty").ToString
            cndtl_itemcode = dr_sum.Item("itemcode").ToString
            cndtl_unitname = dr_sum.Item("unitname").ToString


            ' Line breaks in an item description are flattened so the description fits in one
            ' cell.
            cndtl_itemdesc = dr_sum.Item("description").Replace(vbNewLine, " ")

            cndtl_tax = dr_sum.Item("tax").ToString
            cndtl_tax_code = dr_sum.Item("taxcode").ToString
            cndtl_refno = dr_sum.Item("refno").ToString
            ' The gross amount is qty times price, formatted "00.00", so a value of 5 prints as
            ' "05.00".
            cndtl_totalprice = (Val(cndtl_itemqty) * Val(cndtl_unitprice)).ToString("00.00")


            cndtl_GSTval = 0.00
            cndtl_newtotalprice = 0.00
            ' The tax text decides the split. " % incl" is tested first because such text also
            ' contains " incl" and " %". Example: qty 2 at 53.00 gives 106.00, and "6 % incl"
            ' gives GST 106 - 106/1.06 = 6.00, after-tax 106.00 and before-tax 100.00.
            If cndtl_tax.Contains(" % incl") = True Then
                cndtl_GSTPercentage = Val(cndtl_tax.Replace(" % incl", ""))
                cndtl_GSTval = Val(cndtl_totalprice) - (Val(cndtl_totalprice) / (1 + (cndtl_GSTPercentage / 100)))
                cndtl_newtotalprice = (Val(cndtl_itemqty) * Val(cndtl_unitprice)).ToString("00.00")
                cndtl_totalprice = (Val(cndtl_itemqty) * Val(cndtl_unitprice) - cndtl_GSTval).ToString("00.00")
            ElseIf cndtl_tax.Contains(" incl") = True Then
                cndtl_GSTval = Val(cndtl_tax.Replace(" incl", ""))
                cndtl_newtotalprice = (Val(cndtl_itemqty) * Val(cndtl_unitprice)).ToString("00.00")
                cndtl_totalprice = (Val(cndtl_itemqty) * Val(cndtl_unitprice) - cndtl_GSTval).ToString("00.00")
            ElseIf cndtl_tax.Contains(" %") = True Then
                cndtl_GSTPercentage = Val(cndtl_tax.Replace(" %", ""))
                cndtl_GSTval = Val(cndtl_totalprice) * (cndtl_GSTPercentage / 100)
                cndtl_totalprice = (Val(cndtl_itemqty) * Val(cndtl_unitprice)).ToString("00.00")
                cndtl_newtotalprice = (CDbl(cndtl_totalprice) + cndtl_GSTval).ToString("00.00")
            Else
                cndtl_GSTval = Val(cndtl_tax)
                cndtl_totalprice = (Val(cndtl_itemqty) * Val(cndtl_unitprice)).ToString("00.00")
                cndtl_newtotalprice = (CDbl(cndtl_totalprice) + cndtl_GSTval).ToString("00.00")
            End If

            ' The main row fills all nine columns, using the receipt reference and item code.
            a = a & cn_detail_counter.ToString & "|" & cndtl_refno & "|" & cndtl_itemcode & "|" & cndtl_itemqty & "|" & cndtl_unitprice & "|" & cndtl_totalprice & _
                    "|" & cndtl_tax & "|" & cndtl_tax_code & "|" & cndtl_newtotalprice & vbNewLine
            ' A second row puts the description in the Item column and the tax value in the Tax
            ' column.
            a = a & "|| - " & cndtl_itemdesc & "||||" & "Value: " & cndtl_GSTval.ToString("0.00") & "||" & vbNewLine


            ' The totals sum quantities, tax values and before-tax amounts across the lines.
            totalicQty = Val(cndtl_itemqty) + totalicQty
            totalexQty = Val(cndtl_GSTval) + totalexQty
            totalRM = Val(cndtl_totalprice) + totalRM

            a = a & "~~dashline~~" & vbNewLine
        Loop
        dr_sum.Close()

        a = a & "~~line~~" & vbNewLine
        a = a & "~~font style~~bold" & vbNewLine
        ' The totals line the sums up under Qty, Before GST and Tax. After GST shows the memo's
        ' stored total amount, not a sum of the line values.
        a = a & "||Total|" & totalicQty.ToString("0.00") & _
            "||" & totalRM.ToString("0.00") & _
            "|" & totalexQty.ToString("0.00") & _
            "||" & totalamount & vbNewLine

        a = a & "~~line~~" & vbNewLine
        ' The page footer holds two signature cells. The first column is left without a size.
        a = a & "~~pagefooter_start~~" & vbNewLine
        a = a & "~~column size~~|180|180" & vbNewLine
        a = a & "~~alignDef~~C|C|C" & vbNewLine
        a = a & "|_____________________|_____________________" & vbNewLine
        a = a & "~~alignDef~~C|C|C" & vbNewLine
        a = a & "|Authorised Signature|Received By" & vbNewLine
        a = a & "~~pagefooter_end~~" & vbNewLine

        connection_temp.Connection.Close()

        Return a

    End Function
    ''' <summary>
    ''' Builds a petty cash summary for a date range. Credits to the default petty cash accounts,
    ''' grouped by description and type, are listed as cash in, and debits are listed as deductions.
    ''' Cash in drawer is total cash in minus total deductions.
    ''' </summary>
    Public Function preparePettyCashReport(datefrom As Date, dateto As Date, rpt_type As rptType_selection) As String

        Dim a = ""
        Dim b As String = ""


        Dim connection_temp As SqlClient.SqlCommand
        Dim drCashin As SqlClient.SqlDataReader
        Dim drDeduct As SqlClient.SqlDataReader

        Dim extraConditions As String = ""

        ' The parenthesis opened in the from condition is closed in the to condition, so both
        ' parts are appended together. Dates are written as yyyy-MM-dd HH:mm:ss literals.
        If Not datefrom.ToString = "" Then
            extraConditions = extraConditions & " and (gl.refdate>='" & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        End If

        If Not dateto.ToString = "" Then
            extraConditions = extraConditions & " and gl.refdate<='" & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "')"
        End If

        connection_temp = db.getCmd
        connection_temp.Connection.Open()

        a = ""
        ' The heading names the date range and the branch from the current branch ID.
        If Not datefrom.ToString = "" And Not dateto.ToString = "" Then
            a = a & " " & vbNewLine
            a = a & "~~header start~~" & vbNewLine
            a = a & "Petty Cash Report " & "From " & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & " to " & dateto.ToString("yyyy-MM-dd HH:mm:ss") & " for " & welsalix3x.getBranchName(Val(WELSALIXAdmin3x.getBranchID)) & vbNewLine
            a = a & "~~line~~" & vbNewLine
            a = a & " " & vbNewLine
            a = a & "~~header end~~" & vbNewLine
        End If

        ' There are three columns: a +/- marker, the description and the amount.
        a = a & "~~column size~~80|500|250" & vbNewLine
        a = a & "~~alignDef~~L|L|R" & vbNewLine
        a = a & "|Description|Amount" & vbNewLine
        a = a & "~~line~~" & vbNewLine

        Dim total_cash_in As Double = 0.0
        Dim total_deduct_out As Double = 0.0
        Dim totalCash_cashIn, totalCash_deductOut, totalCash_drawer As Double
        Dim currentcash_in As Double
        Dim currentcash_deduct As Double


        ' Credits are summed per group of description and custom type, keeping only rows with a
        ' non-zero cr. Grouping uses the description cut to 50 characters, so entries whose first
        ' 50 characters match merge into one line.
        connection_temp.CommandText = "Select convert(nvarchar(50), gl.description) as descs ,sum(gl.cr) as cr,gl.custom_type as type, sum(gl.balance) as bal " & vbNewLine &
        " From generalledger gl where (gl.glaccuuid='" & pettycash.getDefaultPettyCashAccuuid("") & " ' or gl.glaccuuid='" & pettycash.getDefaultPettyCashOutAccuuid("") & " ') and gl.companyid=" & welsalix3x.companyid & extraConditions & " AND gl.cr != 0  group by convert(nvarchar(50), gl.description), " & vbNewLine &
        "gl.custom_type order by convert(nvarchar(50), gl.description) asc "

        connection_temp.CommandText = tsql_mysql.t_my_select(connection_temp.CommandText)
        drCashin = connection_temp.ExecuteReader


        'cash in
        a = a & "|Cash In|" & vbNewLine
        ' Each group prints with a "+" marker and an optional Type line beneath it, and its amount
        ' is added to the cash-in total.
        Do While drCashin.Read()
            currentcash_in = Val(drCashin.Item("cr").ToString)
            a = a & "+|" & drCashin.Item("descs").ToString & "|" & currentcash_in.ToString("0.00") & vbNewLine

            If Not drCashin.Item("type").ToString = "" Then
                a = a & "|Type:" & drCashin.Item("type").ToString & "|" & vbNewLine
            End If
            total_cash_in = total_cash_in + currentcash_in

        Loop
        ' The cash-in reader must close before the deduction query runs on the same command.
        drCashin.Close()
        a = a & "~~line~~" & vbNewLine
        a = a & "|Total|" & total_cash_in.ToString("0.00") & vbNewLine & vbNewLine
        a = a & "~~line~~" & vbNewLine

        ' This mirrors the cash-in query, but sums dr and keeps only rows with a non-zero dr.
        connection_temp.CommandText = "Select sum(gl.dr) as dr, sum(gl.balance) as bal,gl.custom_type as type,convert(NVARCHAR(50), gl.description) as descs " & vbNewLine &
      " From generalledger gl where (gl.glaccuuid='" & pettycash.getDefaultPettyCashAccuuid("") & "' or gl.glaccuuid='" & pettycash.getDefaultPettyCashOutAccuuid("") & "') and gl.companyid=" & welsalix3x.companyid & extraConditions & " AND gl.dr != 0  group by convert(NVARCHAR(50), gl.description), " & vbNewLine &
          "gl.custom_type order by convert(nvarchar(50), gl.description) asc "


        connection_temp.CommandText = tsql_mysql.t_my_select(connection_temp.CommandText)
        drDeduct = connection_temp.ExecuteReader


        a = a & "|Deduct from Petty Cash|" & vbNewLine
        Do While drDeduct.Read()
            currentcash_deduct = Val(drDeduct.Item("dr").ToString)
            a = a & "-|" & drDeduct.Item("descs").ToString & "|" & currentcash_deduct.ToString("0.00") & vbNewLine

            If Not drDeduct.Item("type").ToString = "" Then
                a = a & "|Type:" & drDeduct.Item("type").ToString & "|" & vbNewLine
            End If
            total_deduct_out = total_deduct_out + currentcash_deduct

        Loop
        ' For example, 500.00 in and 120.50 deducted give a cash in drawer of 379.50.
        totalCash_cashIn = total_cash_in - total_deduct_out

        a = a & "~~line~~" & vbNewLine

        a = a & "|Cash in drawer|" & totalCash_cashIn.ToString("0.00") & vbNewLine

        connection_temp.Connection.Close()

        Return a

    End Function
    ''' <summary>
    ''' Builds the same petty cash summary, with optional filters for custom type and for the person
    ''' in charge by admin user code. Its queries have no ORDER BY, so groups come in whatever order
    ''' the database returns.
    ''' </summary>
    Public Function prepareCustPettyCashReport(datefrom As Date, dateto As Date, pic As String, custType As String, rpt_type As rptType_selection) As String

        Dim a = ""
        Dim b As String = ""


        Dim connection_temp As SqlClient.SqlCommand
        Dim drCashin As SqlClient.SqlDataReader
        Dim drDeduct As SqlClient.SqlDataReader
        Dim adminID As String

        Dim extraConditions As String = ""

        If Not datefrom.ToString = "" Then
            extraConditions = extraConditions & " and (gl.refdate>='" & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        End If

        If Not dateto.ToString = "" Then
            extraConditions = extraConditions & " and gl.refdate<='" & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "')"
        End If
        ' The custom type filter uses a placeholder, and its value is bound after the command is
        ' obtained.
        If Not custType = "" Then
            extraConditions = extraConditions & " and gl.custom_type = @custType"
        End If

        ' The user code is mapped to an admin ID, and "0" means no match. In that case a message
        ' box is shown and the report runs without the user filter.
        If Not pic = "" Then
            adminID = welsalix3x.getAdminIDFromAdminUsercode(pic)

            If Not adminID = "0" Then
                extraConditions = extraConditions & " and gl.insertby = @adminID"
            Else
                MsgBox("P.I.C not exists")
            End If
        End If

        connection_temp = db.getCmd
        connection_temp.Connection.Open()

        ' The parameters are added only when their placeholders were added to extraConditions, so
        ' both stay in step. Both queries reuse them because they share the command.
        If Not custType = "" Then
            connection_temp.Parameters.AddWithValue("@custType", custType)
        End If
        If Not pic = "" And Not adminID = "0" Then
            connection_temp.Parameters.AddWithValue("@adminID", adminID)
        End If

        a = ""
        ' The heading is the same as in the unfiltered report and does not name the type or user
        ' filters.
        If Not datefrom.ToString = "" And Not dateto.ToString = "" Then
            a = a & " " & vbNewLine
            a = a & "~~header start~~" & vbNewLine
            a = a & "Petty Cash Report " & "From " & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & " to " & dateto.ToString("yyyy-MM-dd HH:mm:ss") & " for " & welsalix3x.getBranchName(Val(WELSALIXAdmin3x.getBranchID)) & vbNewLine
            a = a & "~~line~~" & vbNewLine
            a = a & " " & vbNewLine
            a = a & "~~header end~~" & vbNewLine
        End If

        a = a & "~~column size~~80|500|250" & vbNewLine
        a = a & "~~alignDef~~L|L|R" & vbNewLine
        a = a & "|Description|Amount" & vbNewLine
        a = a & "~~line~~" & vbNewLine

        Dim total_cash_in As Double = 0.0
        Dim total_deduct_out As Double = 0.0
        Dim totalCash_cashIn, totalCash_deductOut, totalCash_drawer As Double
        Dim currentcash_in As Double
        Dim currentcash_deduct As Double


        connection_temp.CommandText = "Select convert(nvarchar(50), gl.description) as descs ,sum(gl.cr) as cr,gl.custom_type as type, sum(gl.balance) as bal " &
        " From generalledger gl where (gl.glaccuuid='" & pettycash.getDefaultPettyCashAccuuid("") & " ' or gl.glaccuuid='" & pettycash.getDefaultPettyCashOutAccuuid("") & " ') and gl.companyid=" & welsalix3x.companyid & extraConditions & " AND gl.cr != 0  group by convert(nvarchar(50), gl.description), gl.custom_type "

        connection_temp.CommandText = tsql_mysql.t_my_select(connection_temp.CommandText)
        drCashin = connection_temp.ExecuteReader


        'cash in
        a = a & "|Cash In|" & vbNewLine
        ' Each cash-in group prints with a "+" marker and an optional Type line, adding to the
        ' total.
        Do While drCashin.Read()
            currentcash_in = Val(drCashin.Item("cr").ToString)
            a = a & "+|" & drCashin.Item("descs").ToString & "|" & currentcash_in.ToString("0.00") & vbNewLine
            If Not drCashin.Item("type").ToString = "" Then
                a = a & "|Type:" & drCashin.Item("type").ToString & "|" & vbNewLine
            End If
            total_cash_in = total_cash_in + currentcash_in

        Loop
        drCashin.Close()
        a = a & "~~line~~" & vbNewLine
        a = a & "|Total|" & total_cash_in.ToString("0.00") & vbNewLine & vbNewLine
        a = a & "~~line~~" & vbNewLine
        connection_temp.CommandText = "Select sum(gl.dr) as dr, sum(gl.balance) as bal,gl.custom_type as type,convert(NVARCHAR(50), gl.description) as descs " &
      " From generalledger gl where (gl.glaccuuid='" & pettycash.getDefaultPettyCashAccuuid("") & "' or gl.glaccuuid='" & pettycash.getDefaultPettyCashOutAccuuid("") & "') and gl.companyid=" & welsalix3x.companyid & extraConditions & " AND gl.dr != 0  group by convert(NVARCHAR(50), gl.description),gl.custom_type "


        ' The deduction query runs only after the cash-in reader has closed.
        connection_temp.CommandText = tsql_mysql.t_my_select(connection_temp.CommandText)
        drDeduct = connection_temp.ExecuteReader


        a = a & "|Deduct from Petty Cash|" & vbNewLine
        Do While drDeduct.Read()
            currentcash_deduct = Val(drDeduct.Item("dr").ToString)
            a = a & "-|" & drDeduct.Item("descs").ToString & "|" & currentcash_deduct.ToString("0.00") & vbNewLine
            If Not drDeduct.Item("type").ToString = "" Then
                a = a & "|Type:" & drDeduct.Item("type").ToString & "|" & vbNewLine
            End If
            total_deduct_out = total_deduct_out + currentcash_deduct

        Loop
        ' Cash in drawer is total cash in minus total deductions, as in the unfiltered report.
        totalCash_cashIn = total_cash_in - total_deduct_out

        a = a & "~~line~~" & vbNewLine

        a = a & "|Cash in drawer|" & totalCash_cashIn.ToString("0.00") & vbNewLine

        connection_temp.Connection.Close()

        Return a

    End Function


End Class
