' Saves and loads sales quotations and their line items in SQL Server. New quotations are numbered
' from a prefix and a zero-padded counter kept in configuration, and three combo boxes can be
' filled with branches, statuses and headers. The two collaborators come in through the
' constructor: the database helper supplies commands and adapters, and the online object supplies
' the company id, the location and the config values. Saving writes the header row first, then
' calls the detail saver, which flags the quote's existing lines with offline '3' before inserting
' the current ones. Detail and lookup reads leave out rows flagged '3'.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' Keeps no state beyond the two collaborators set in the constructor, and each command-based
''' method opens and closes its own connection.
''' </summary>
Public Class clsQuotation
    ''' <summary>
    ''' Source of every command and data adapter used here.
    ''' </summary>
    Dim db As dbComm
    ''' <summary>
    ''' Supplies companyid, locuuid and the QUOTE_PRE and QUOTE_SUF values, read from either
    ''' branch-level or global settings.
    ''' </summary>
    Dim welsalix3x As WelsalixOnline

    ''' <summary>
    ''' Returns the prefix plus the current counter, padded to the counter's stored width. When save
    ''' is True it also stores counter+1 with the same padding, so the returned number is reserved
    ''' and the next call gets the following one. Example: QUOTE_PRE "Q" and QUOTE_SUF "0041" return
    ''' "Q0041" and store "0042".
    ''' </summary>
    Public Function getNewQuotationNo(ByVal save As Boolean) As String
        Dim str As String = ""
        ' The branch flag decides whether both config reads and the later write-back use
        ' branch-level or global settings, so the read and the write hit the same store.
        Dim br As Boolean = welsalix3x.getBranchConfig()
        Dim PreValue As String = ""
        Dim SufValue As String = ""
        If br = True Then
            PreValue = welsalix3x.getConfigPara_branch("QUOTE_PRE")
            SufValue = welsalix3x.getConfigPara_branch("QUOTE_SUF")
        Else
            PreValue = welsalix3x.getConfigPara("QUOTE_PRE")
            SufValue = welsalix3x.getConfigPara("QUOTE_SUF")
        End If
        Dim sufInt As Integer

        ' Val parses leading digits and gives 0 for an empty or non-numeric suffix, so numbering
        ' then starts from 0.
        sufInt = Val(SufValue)

        Dim zero As String = ""

        Dim j As Integer
        ' Builds a custom format string with one '0' per suffix character, which pads the number
        ' to the stored width. A value with more digits is printed in full, so the suffix grows
        ' wider instead of being cut.
        For j = 0 To SufValue.Length - 1
            zero += "0"
        Next

        If save = True Then
            Dim newSuf As String
            Dim newSufint As Integer

            ' Example: width 4 and counter 9999 give 10000, which is saved as "10000", so later
            ' numbers use five digits.
            newSufint = sufInt + 1

            newSuf = newSufint.ToString(zero)
            If br = True Then
                welsalix3x.setConfigPara_branch("QUOTE_SUF", newSuf)
            Else
                welsalix3x.setConfigPara("QUOTE_SUF", newSuf)
            End If

        End If
        ' Uses the counter as it was read, not the incremented one. With an empty suffix the
        ' format string is empty and ToString prints the plain number.
        str = PreValue & sufInt.ToString(zero)
        getNewQuotationNo = str
    End Function
    ''' <summary>
    ''' Inserts when quoteno holds the &lt;&lt;New&gt;&gt; placeholder; otherwise updates the row
    ''' that matches both quoteuuid and the current company. It then rewrites the lines and returns
    ''' the quote's uuid, which is the freshly generated one for a new quote.
    ''' </summary>
    Public Function saveQuotation(ByVal quote As quotation, ByVal quotedtl() As quotationdetail) As String
        Dim cmd As SqlCommand
        cmd = db.getCmd
        ' The header command uses its own connection and closes it before the detail save opens
        ' another, so header and lines are written by separate commands.
        cmd.Connection.Open()
        Dim str As String = ""

        If quote.quoteno = "<<New>>" Then
            ' The new uuid and the reserved number are set before the SQL is built, and the stored
            ' counter is advanced at this point, before the insert runs.
            quote.quoteuuid = Guid.NewGuid.ToString
            quote.quoteno = getNewQuotationNo(True)
            ' dateupdate and datecreation come from the local clock as literal text, while every
            ' other value goes in as a parameter. New rows get offline '1'.
            str = "insert into quotation (quoteuuid, quoteno, companyid, parent_quote, branch_id, quotedate, customeruuid, personid, note, attn, attn_id, " & _
                  "termcon, statusuuid, istemplate, totalamount, dateupdate, insertby, updateby, headeruuid, currenciesuuid, related_to_type, related_to_name, related_to_id, " & _
                  "quotationtitle, hidden_remark, disc_type, custaddruuid, surcharge_value, surcharge_percent, surcharge_tax_rate, " & _
                  "tax, rounding_enable, rounding_value, approvedby, approvedbyuuid, approve_status, display_item_image, decimal_point, report_uuid, invoice_uuid, invoice_no, datecreation, expiry_date, offline) " & _
                  "values(@quoteuuid, @quoteno, @companyid, @parent_quote, @branch_id, " & _
                  "@quotedate, @customeruuid, @personid, @note, @attn, @attn_id, @termcon, @statusuuid, @istemplate, " & _
                  "@totalamount, '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @insertby, @updateby, @headeruuid, @currenciesuuid, @related_to_type, @related_to_name, @related_to_id, " & _
                  "@quotationtitle, @hidden_remark, @disc_type, @custaddruuid, @surcharge_value, @surcharge_percent, @surcharge_tax_rate, " & _
                  "@tax, @rounding_enable, @rounding_value, " & _
                  "@approvedby, @approvedbyuuid, " & _
                  "@approve_status, @display_item_image, @decimal_point, @report_uuid, @invoice_uuid, @invoice_no, '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @expiry_date, '1');"

        Else
            ' The update leaves companyid, insertby, datecreation and approve_status as they are
            ' and sets offline to '2'. The company test in the WHERE clause means a quote
            ' belonging to another company is not changed.
            str = "UPDATE quotation SET quoteno = @quoteno, parent_quote = @parent_quote, branch_id = @branch_id, quotedate = @quotedate, " & _
            "customeruuid = @customeruuid, personid = @personid, note = @note, attn = @attn, attn_id = @attn_id, termcon = @termcon, statusuuid = @statusuuid, istemplate = @istemplate, totalamount = @totalamount, dateupdate = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "',updateby = @updateby, headeruuid = @headeruuid, currenciesuuid = @currenciesuuid, related_to_type = @related_to_type, related_to_name = @related_to_name, " & _
            "related_to_id = @related_to_id, quotationtitle = @quotationtitle, hidden_remark = @hidden_remark, disc_type = @disc_type, custaddruuid = @custaddruuid, surcharge_value = @surcharge_value, surcharge_percent = @surcharge_percent, surcharge_tax_rate = @surcharge_tax_rate, tax = @tax, " & _
            "rounding_enable = @rounding_enable, rounding_value = @rounding_value, " & _
            "approvedby = @approvedby, approvedbyuuid = @approvedbyuuid, display_item_image = @display_item_image, " & _
            "decimal_point = @decimal_point, report_uuid = @report_uuid, invoice_uuid = @invoice_uuid, invoice_no = @invoice_no, expiry_date = @expiry_date, offline = '2' WHERE quoteuuid=@quoteuuid and companyid = @companyid;"
        End If

        ' The same full parameter set is added for both statements, and any the UPDATE does not
        ' reference, such as @insertby and @approve_status, go unused. Every value passes through
        ' addParam, so Nothing becomes an empty string and numbers are sent as their CStr text.
        addParam(cmd, "@quoteuuid", quote.quoteuuid)
        addParam(cmd, "@quoteno", quote.quoteno)
        addParam(cmd, "@companyid", welsalix3x.companyid)
        addParam(cmd, "@parent_quote", quote.parent_quote)
        addParam(cmd, "@branch_id", quote.branch_id)
        ' Dates are sent as yyyy-MM-dd HH:mm:ss text, the same layout used for the literal
        ' timestamps.
        addParam(cmd, "@quotedate", quote.quotedate.ToString("yyyy-MM-dd HH:mm:ss"))
        addParam(cmd, "@customeruuid", quote.customeruuid)
        addParam(cmd, "@personid", CStr(quote.personid))
        addParam(cmd, "@note", quote.note)
        addParam(cmd, "@attn", quote.attn)
        addParam(cmd, "@attn_id", CStr(quote.attn_id))
        addParam(cmd, "@termcon", quote.termcon)
        addParam(cmd, "@statusuuid", quote.statusuuid)
        addParam(cmd, "@istemplate", CStr(quote.istemplate))
        addParam(cmd, "@totalamount", CStr(quote.totalamount))
        addParam(cmd, "@insertby", CStr(quote.insertby))
        addParam(cmd, "@updateby", CStr(quote.updateby))
        addParam(cmd, "@headeruuid", quote.headeruuid)
        addParam(cmd, "@currenciesuuid", quote.currenciesuuid)
        addParam(cmd, "@related_to_type", quote.related_to_type)
        addParam(cmd, "@related_to_name", quote.related_to_name)
        addParam(cmd, "@related_to_id", CStr(quote.related_to_id))
        addParam(cmd, "@quotationtitle", quote.quotationtitle)
        addParam(cmd, "@hidden_remark", quote.hidden_remark)
        addParam(cmd, "@disc_type", quote.disc_type)
        addParam(cmd, "@custaddruuid", quote.custaddruuid)
        addParam(cmd, "@surcharge_value", CStr(quote.surcharge_value))
        addParam(cmd, "@surcharge_percent", CStr(quote.surcharge_percent))
        addParam(cmd, "@surcharge_tax_rate", CStr(quote.surcharge_tax_rate))
        addParam(cmd, "@tax", CStr(quote.tax))
        addParam(cmd, "@rounding_enable", CStr(quote.rounding_enable))
        addParam(cmd, "@rounding_value", CStr(quote.rounding_value))
        addParam(cmd, "@approvedby", CStr(quote.approvedby))
        addParam(cmd, "@approvedbyuuid", quote.approvedbyuuid)
        addParam(cmd, "@approve_status", quote.approve_status)
        addParam(cmd, "@display_item_image", quote.display_item_image)
        addParam(cmd, "@decimal_point", CStr(quote.decimal_point))
        addParam(cmd, "@report_uuid", quote.report_uuid)
        addParam(cmd, "@invoice_uuid", quote.invoice_uuid)
        addParam(cmd, "@invoice_no", quote.invoice_no)
        addParam(cmd, "@expiry_date", quote.expiry_date.ToString("yyyy-MM-dd HH:mm:ss"))

        ' CommandText can be set after the parameters because nothing runs until ExecuteNonQuery.
        cmd.CommandText = str
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        ' Runs after the header row is written, with the quote now carrying its uuid and number,
        ' so every line gets the same keys.
        saveQuotetationDtl(quote, quotedtl)

        saveQuotation = quote.quoteuuid
    End Function
    ''' <summary>
    ''' Replaces a quote's lines by flagging all existing rows with offline '3' and then inserting
    ''' each current line as a new row. Lines are never updated in place.
    ''' </summary>
    Public Sub saveQuotetationDtl(ByVal quote As quotation, ByVal quotedtl() As quotationdetail)
        Dim cmd As SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()
        Dim str As String = ""
        ' Flagged rows stay in the table, and readers exclude them by testing offline <> '3'.
        str = "update quotationdetail set offline = '3' where quoteuuid = @quoteuuid;"

        ' One command object is reused for every statement, so its parameters are cleared before
        ' each one to avoid duplicate names.
        cmd.Parameters.Clear()
        addParam(cmd, "@quoteuuid", quote.quoteuuid)
        cmd.CommandText = str
        cmd.ExecuteNonQuery()

        Dim i As quotationdetail
        For Each i In quotedtl
            Dim rid As String
            ' Lines whose itemuuid is empty or Nothing are skipped. This includes the blank line
            ' getQuotationDtl returns when a quote has no lines.
            If i.itemuuid <> "" Then
                ' A new detail uuid is generated on every save, so a line's id changes each time
                ' the quote is saved.
                rid = Guid.NewGuid.ToString

                str = "INSERT INTO quotationdetail(quoteuuid, quotedetailuuid, parent_quotedtluuid, companyid, quoteno, itemuuid, unituuid, locuuid, itemqty, itemprice, insertby, itemdesc, remark, headerid, priceid, priceuuid, discount, discount1, discount2, discounttype, up_net, orderno, " & _
                 "width, height, length, weight, tax_code, tax_amount, tax_value, tax_type, datecreation, offline) " & _
                 "values (@quoteuuid, @quotedetailuuid, @parent_quotedtluuid, @companyid, @quoteno, @itemuuid, @unituuid, @locuuid, @itemqty, @itemprice, @insertby, @itemdesc, @remark, @headerid, @priceid, @priceuuid, @discount, @discount1, @discount2, @discounttype, @up_net, @orderno, @width, @height, @length, @weight, @tax_code, @tax_amount, @tax_value, @tax_type, '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
                cmd.Parameters.Clear()
                addParam(cmd, "@quoteuuid", quote.quoteuuid)
                addParam(cmd, "@quotedetailuuid", rid)
                addParam(cmd, "@parent_quotedtluuid", i.parent_quotedtluuid)
                ' Company and location come from the online object, not from the line, so every
                ' saved line is stamped with the current location.
                addParam(cmd, "@companyid", welsalix3x.companyid)
                addParam(cmd, "@quoteno", quote.quoteno)
                addParam(cmd, "@itemuuid", i.itemuuid)
                addParam(cmd, "@unituuid", i.unituuid)
                addParam(cmd, "@locuuid", welsalix3x.locuuid)
                addParam(cmd, "@itemqty", CStr(i.itemqty))
                addParam(cmd, "@itemprice", CStr(i.itemprice))
                addParam(cmd, "@insertby", CStr(i.insertby))
                addParam(cmd, "@itemdesc", i.itemdesc)
                addParam(cmd, "@remark", i.remark)
                addParam(cmd, "@headerid", CStr(i.headerid))
                addParam(cmd, "@priceid", CStr(i.priceid))
                addParam(cmd, "@priceuuid", i.priceuuid)
                addParam(cmd, "@discount", CStr(i.discount))
                addParam(cmd, "@discount1", CStr(i.discount1))
                addParam(cmd, "@discount2", CStr(i.discount2))
                addParam(cmd, "@discounttype", i.discounttype)
                addParam(cmd, "@up_net", CStr(i.up_net))
                addParam(cmd, "@orderno", CStr(i.orderno))
                addParam(cmd, "@width", CStr(i.width))
                addParam(cmd, "@height", CStr(i.height))
                addParam(cmd, "@length", CStr(i.length))
                addParam(cmd, "@weight", CStr(i.weight))
                addParam(cmd, "@tax_code", i.tax_code)
                addParam(cmd, "@tax_amount", i.tax_amount)
                addParam(cmd, "@tax_value", CStr(i.tax_value))
                addParam(cmd, "@tax_type", i.tax_type)
                cmd.CommandText = str
                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Returns the stored number for the uuid. It returns an empty string for a Nothing or empty
    ''' uuid, or when no row matches. Fill opens and closes the adapter's connection by itself.
    ''' </summary>
    Public Function getQuotationNo(ByVal quoteuuid As String) As String
        If quoteuuid Is Nothing Then Return ""
        If quoteuuid = "" Then Return ""
        Dim str As String = ""
        str = "select quoteno from quotation q where quoteuuid = @quoteuuid;"

        Dim adp As SqlDataAdapter
        adp = db.getAdp(str)
        adp.SelectCommand.Parameters.AddWithValue("@quoteuuid", quoteuuid)

        Dim dt As New DataTable
        adp.Fill(dt)

        If dt.Rows.Count = 0 Then Return ""

        ' Only the first row is used, on the basis that a quoteuuid identifies one quotation.
        Return dt.Rows(0)("quoteno")
    End Function
    ''' <summary>
    ''' Loads one quotation together with its customer address lines and any linked vehicle document
    ''' fields. The query uses coalesce so that a missing join yields an empty string, 0 or
    ''' 1900-01-01 instead of NULL.
    ''' </summary>
    Public Function getQuotation(ByVal quoteuuid As String) As quotation
        Dim cmd As SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()
        Dim i As quotation = Nothing
        Dim str As String = ""

        ' expiry_date is read through the expiry_date2 alias, so a NULL expiry arrives as
        ' 1900-01-01 00:00:00.
        str = "select q.*, coalesce(ca.address1, '') as address1, coalesce(ca.address2, '') as address2, coalesce(ca.address3, '') as address3, coalesce(q.expiry_date, '1900-01-01 00:00:00') as expiry_date2,  " & _
              "coalesce(vd.next_serv_date,'1900-01-01 00:00:00') as next_serv_date, coalesce(vd.next_serv_remark,'') as next_serv_remark, coalesce(vd.next_serv_mileage, 0) as next_serv_mileage, coalesce(vd.vhcuuid,'') as vhcuuid, " & _
              "coalesce(vd.mileage, 0) as mileage " & _
              "from quotation q left join customer_address ca on ca.custaddruuid = q.custaddruuid " & _
              "left join vehicle_doc vd on vd.refuuid = q.quoteuuid " & _
              "left join vehicle v on v.vhcuuid = vd.vhcuuid " & _
              "where quoteuuid = @quoteuuid;"

        cmd.Parameters.Clear()
        addParam(cmd, "@quoteuuid", quoteuuid)
        cmd.CommandText = str
        Dim dr As SqlDataReader
        dr = cmd.ExecuteReader
        ' If several vehicle documents point at the quote, the join returns several rows and the
        ' values from the last row read are kept. If no row is found, i is returned as it was
        ' first set.
        While dr.Read
            i.quoteuuid = dr("quoteuuid").ToString
            i.parent_quote = dr("parent_quote").ToString
            i.quotationtitle = dr("quotationtitle").ToString
            i.quoteno = dr("quoteno").ToString
            ' Date columns are assigned directly from the reader, while text columns go through
            ' ToString.
            i.quotedate = dr("quotedate")
            i.customeruuid = dr("customeruuid").ToString
            i.related_to_type = dr("related_to_type").ToString
            i.related_to_name = dr("related_to_name").ToString
            ' For every numeric field, Val turns NULL (which ToString makes an empty string) or
            ' non-numeric text into 0.
            i.related_to_id = Val(dr("related_to_id").ToString)
            i.personid = Val(dr("personid").ToString)
            i.note = dr("note").ToString
            i.hidden_remark = dr("hidden_remark").ToString
            i.attn = dr("attn").ToString
            i.totalamount = Val(dr("totalamount").ToString)
            i.istemplate = Val(dr("istemplate").ToString)
            i.currenciesuuid = dr("currenciesuuid").ToString
            i.custaddruuid = dr("custaddruuid").ToString
            i.termcon = dr("termcon").ToString
            i.headeruuid = dr("headeruuid").ToString
            i.branch_id = dr("branch_id").ToString
            i.department_id = Val(dr("department_id").ToString)
            i.section_id = Val(dr("section_id").ToString)
            i.datecreation = dr("datecreation")
            i.insertby = Val(dr("insertby").ToString)
            i.dateupdate = dr("dateupdate")
            i.updateby = Val(dr("updateby").ToString)
            i.attn_id = Val(dr("attn_id").ToString)
            i.disc_type = dr("disc_type").ToString
            i.rounding_enable = Val(dr("rounding_enable").ToString)
            i.rounding_value = Val(dr("rounding_value").ToString)
            i.tax = Val(dr("tax").ToString)
            i.surcharge_value = Val(dr("surcharge_value").ToString)
            i.surcharge_percent = Val(dr("surcharge_percent").ToString)
            i.surcharge_tax_rate = Val(dr("surcharge_tax_rate").ToString)
            i.approvedby = Val(dr("approvedby").ToString)
            i.approvedbyuuid = dr("approvedbyuuid").ToString
            i.approval1_adminuuid = dr("approval1_adminuuid").ToString
            i.approval2_adminuuid = dr("approval2_adminuuid").ToString
            i.approve_status = dr("approve_status").ToString
            i.display_item_image = dr("display_item_image").ToString
            i.decimal_point = Val(dr("decimal_point").ToString)
            i.report_uuid = dr("report_uuid").ToString
            i.invoice_uuid = dr("invoice_uuid").ToString
            i.invoice_no = dr("invoice_no").ToString
            i.statusuuid = dr("statusuuid").ToString

            'populate expiry date
            i.expiry_date = dr("expiry_date2").ToString

            'address
            i.address1 = dr("address1").ToString
            i.address2 = dr("address2").ToString
            i.address3 = dr("address3").ToString

            i.vhcuuid = dr("vhcuuid").ToString
            i.mileage = dr("mileage").ToString
            i.next_serv_date = dr("next_serv_date").ToString
            i.next_serv_remark = dr("next_serv_remark").ToString
            i.next_serv_mileage = dr("next_serv_mileage").ToString
        End While

        dr.Close()
        cmd.Connection.Close()
        Return i
    End Function
    ''' <summary>
    ''' Returns the quote's lines that are not flagged offline '3'. When there are none, it returns
    ''' an array whose first entry is a blank line holding the quote uuid, zero amounts and the
    ''' current time.
    ''' </summary>
    Public Function getQuotationDtl(ByVal quotationuuid As String) As quotationdetail()
        Dim dt As New DataTable
        Dim str As String = ""
        str = "select * from quotationdetail where quotationuuid = @quotationuuid and (offline <> '3' or offline is null);"
        Dim adp As SqlDataAdapter
        adp = db.getAdp(str)
        ' A Nothing uuid is sent as an empty string, which matches no row and leads to the
        ' blank-line result.
        adp.SelectCommand.Parameters.AddWithValue("@quotationuuid", If(quotationuuid, ""))
        adp.Fill(dt)

        If dt.Rows.Count > 0 Then
            Dim i As Integer = 0
            ' The array is sized to the row count and filled in row order through the counter i.
            Dim v(dt.Rows.Count - 1) As quotationdetail
            Dim dr As DataRow
            For Each dr In dt.Rows
                v(i).quoteuuid = dr("requestdtluuid").ToString
                v(i).quotedetailuuid = dr("requestdtluuid").ToString
                v(i).parent_quotedtluuid = dr("requestdtluuid").ToString
                v(i).orderno = Val(dr("requestdtluuid").ToString)
                v(i).quoteno = dr("requestdtluuid").ToString
                v(i).itemuuid = dr("requestdtluuid").ToString
                v(i).locuuid = dr("requestdtluuid").ToString
                v(i).unituuid = dr("requestdtluuid").ToString
                v(i).itemdesc = dr("requestdtluuid").ToString
                v(i).remark = dr("requestdtluuid").ToString
                v(i).itemqty = Val(dr("requestdtluuid").ToString)
                v(i).itemprice = Val(dr("requestdtluuid").ToString)
                v(i).price_title = dr("requestdtluuid").ToString
                v(i).discount = Val(dr("requestdtluuid").ToString)
                v(i).discount1 = Val(dr("requestdtluuid").ToString)
                v(i).discount2 = Val(dr("requestdtluuid").ToString)
                v(i).discounttype = dr("requestdtluuid").ToString
                v(i).up_net = Val(dr("requestdtluuid").ToString)
                v(i).weight = Val(dr("requestdtluuid").ToString)
                v(i).width = Val(dr("requestdtluuid").ToString)
                v(i).length = Val(dr("requestdtluuid").ToString)
                v(i).height = Val(dr("requestdtluuid").ToString)
                v(i).headerid = Val(dr("requestdtluuid").ToString)
                v(i).priceid = Val(dr("requestdtluuid").ToString)
                v(i).priceuuid = dr("requestdtluuid").ToString
                v(i).tax_code = dr("requestdtluuid").ToString
                v(i).tax_amount = dr("requestdtluuid").ToString
                v(i).tax_value = Val(dr("requestdtluuid").ToString)
                v(i).tax_type = dr("requestdtluuid").ToString
                v(i).datecreation = dr("requestdtluuid")
                v(i).insertby = Val(dr("requestdtluuid").ToString)
                i = i + 1
            Next
            getQuotationDtl = v
        Else
            ' Only the first element is filled in below; any later element keeps its default
            ' values.
            Dim v(1) As quotationdetail
            v(0).quoteuuid = quotationuuid
            v(0).quotedetailuuid = ""
            v(0).parent_quotedtluuid = ""
            v(0).orderno = 0
            v(0).quoteno = ""
            v(0).itemuuid = ""
            v(0).locuuid = ""
            v(0).unituuid = ""
            v(0).itemdesc = ""
            v(0).remark = ""
            v(0).itemqty = 0
            v(0).itemprice = 0
            v(0).price_title = ""
            v(0).discount = 0
            v(0).discount1 = 0
            v(0).discount2 = 0
            v(0).discounttype = ""
            v(0).up_net = 0
            v(0).weight = 0
            v(0).width = 0
            v(0).length = 0
            v(0).height = 0
            v(0).headerid = 0
            v(0).priceid = 0
            v(0).priceuuid = ""
            v(0).tax_code = ""
            v(0).tax_amount = ""
            v(0).tax_value = 0
            v(0).tax_type = ""
            ' The blank line's creation date is the current local time, not a stored value.
            v(0).datecreation = Date.Now
            v(0).insertby = 0
            getQuotationDtl = v
        End If
    End Function
    ''' <summary>
    ''' Binds the current company's branches to the combo box, then adds an empty row and selects
    ''' it, so no branch is chosen at first.
    ''' </summary>
    Public Sub populateBranch(ByRef ctrl As ComboBox)
        Dim str As String = ""
        Dim dt As New DataTable
        str = "select branchuuid, branch_name from company_branch where companyid=@companyid;"
        Dim adp As SqlDataAdapter
        adp = db.getAdp(str)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        adp.Fill(dt)
        ' The two empty strings fill the table's two selected columns in order, uuid then name.
        dt.Rows.Add(New String() {"", ""})
        With ctrl
            .DataSource = dt
            .DisplayMember = "branch_name"
            .ValueMember = "branchuuid"
            ' An empty SelectedValue picks the blank row just added.
            .SelectedValue = ""
            .AutoCompleteSource = AutoCompleteSource.ListItems
        End With
    End Sub
    ''' <summary>
    ''' Same pattern as populateBranch, applied to quotation statuses not flagged offline '3'. This
    ''' list is not filtered by company.
    ''' </summary>
    Public Sub populateQuotationStatus(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter
        adp = db.getAdp("Select s.statusuuid, s.statusname From quotationstatus s where (s.offline != '3' or s.offline is null);")
        adp.Fill(dt)
        dt.Rows.Add(New String() {"", ""})
        With ctrl
            .DataSource = dt
            .DisplayMember = "statusname"
            .ValueMember = "statusuuid"
            .SelectedValue = ""
            .AutoCompleteSource = AutoCompleteSource.ListItems
        End With
    End Sub
    ''' <summary>
    ''' Same pattern for quotation headers not flagged offline '3', also without a company filter.
    ''' </summary>
    Public Sub populateQuotationHeader(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter
        adp = db.getAdp("Select s.headeruuid, s.headername From quotationheader s where (s.offline != '3' or s.offline is null);")
        adp.Fill(dt)
        dt.Rows.Add(New String() {"", ""})
        With ctrl
            .DataSource = dt
            .DisplayMember = "headername"
            .ValueMember = "headeruuid"
            .SelectedValue = ""
            .AutoCompleteSource = AutoCompleteSource.ListItems
        End With
    End Sub
    ''' <summary>
    ''' Both collaborators must be supplied here, since every other method uses them without
    ''' checking for Nothing.
    ''' </summary>
    Public Sub New(ByVal welsalix3x_ As WelsalixOnline, ByVal db_ As dbComm)
        welsalix3x = welsalix3x_
        db = db_
    End Sub
    ''' <summary>
    ''' Every parameter is sent as text through AddWithValue, so the server converts it to the
    ''' column type. A Nothing value becomes an empty string, never DBNull.
    ''' </summary>
    Private Sub addParam(ByVal cmd As SqlCommand, ByVal name As String, ByVal value As String)
        cmd.Parameters.AddWithValue(name, If(value, ""))
    End Sub
End Class
