Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms

Partial Public Class clsReportPrinter

    ''' <summary>
    ''' How many times a receipt was printed again (rows of pos_reprint), 0 when none or when the
    ''' count cannot be read.
    ''' </summary>
    Public Function getReceiptPrintedCopy(ByVal posuuid As String) As Integer
        Dim cmd As SqlCommand = db.getCmd()
        Try
            cmd.Connection.Open()
            cmd.CommandText = "select count(*) from pos_reprint where posuuid = @posuuid"
            cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
            getReceiptPrintedCopy = CInt(cmd.ExecuteScalar())
        Catch ex As Exception
            getReceiptPrintedCopy = 0
        End Try
        cmd.Connection.Close()
    End Function

    ''' <summary>
    ''' Records one more reprint of the receipt, by the signed-in staff member.
    ''' </summary>
    Public Sub recordReceiptReprintCopy(ByVal posuuid As String)
        Dim cmd As SqlCommand = db.getCmd()
        Try
            cmd.Connection.Open()
            cmd.CommandText = "insert into pos_reprint (posuuid, companyid, adminid, reprint_date, offline) values (@posuuid, @companyid, @adminid, @reprint_date, 1)"
            cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
            cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
            cmd.Parameters.AddWithValue("@adminid", If(welsalix3x.currentAdminID, ""))
            cmd.Parameters.AddWithValue("@reprint_date", Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Record receipt reprint failed: " & ex.Message)
        End Try
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' The rows of a report text as CSV: layout lines ("~~...") and empty lines are left out, the
    ''' "|" columns are joined with sep, and a field holding sep or a quote is quoted.
    ''' </summary>
    Public Function exportCSV(ByVal data As String, ByVal sep As String) As String
        Dim result As New System.Text.StringBuilder
        Dim ln As String
        Using sr As New StringReader(data)
            ln = sr.ReadLine()
            While ln IsNot Nothing
                ln = ln.Replace("Page ~~page count~~", "")
                If ln.Trim <> "" AndAlso Not ln.StartsWith("~~") Then
                    Dim fields As New List(Of String)
                    For Each col As String In Split(ln, "|")
                        If col.Contains(sep) Or col.Contains("""") Then
                            col = """" & col.Replace("""", """""") & """"
                        End If
                        fields.Add(col)
                    Next
                    result.Append(String.Join(sep, fields) & vbCrLf)
                End If
                ln = sr.ReadLine()
            End While
        End Using
        Return result.ToString
    End Function

    ''' <summary>
    ''' The slip of one stock adjustment for the receipt printer. data holds, joined by "~~": date,
    ''' item code, mfg code, reason, quantity, printed by, description, vendor and cost.
    ''' </summary>
    Public Function prepareAdjustSlipString(ByVal rpt_type As rptType_selection, ByVal data As String) As String
        Dim f() As String = Split(data, "~~")
        ReDim Preserve f(8)
        For i As Integer = 0 To 8
            If f(i) Is Nothing Then f(i) = ""
        Next
        Dim str As String = ""
        str &= "~~header start~~" & vbCrLf
        str &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        str &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
        str &= "~~column size~~" & "||" & vbCrLf
        str &= welsalix3x.headeraddr & vbCrLf
        str &= "~~font style~~bold~~font size~~10" & vbCrLf
        str &= "Adjustment Slip" & vbCrLf
        str &= "~~font style~~default~~font size~~8" & vbCrLf
        str &= "~~line~~" & vbCrLf
        str &= "~~header end~~" & vbCrLf
        str &= "~~column size~~100|" & vbCrLf
        str &= "Date|" & f(0) & vbCrLf
        str &= "Item Code|" & f(1) & vbCrLf
        str &= "Mfg Code|" & f(2) & vbCrLf
        str &= "Description|" & f(6) & vbCrLf
        str &= "Reason|" & f(3) & vbCrLf
        str &= "Quantity|" & f(4) & vbCrLf
        str &= "Cost|" & f(8) & vbCrLf
        str &= "Vendor|" & f(7) & vbCrLf
        str &= "~~line~~" & vbCrLf
        str &= "Printed By|" & f(5) & vbCrLf
        Return str
    End Function

    ''' <summary>
    ''' The prepaid credit history of a contact, with only the rows selected in the grid.
    ''' </summary>
    Public Function prepareSelectedPrepaidHistory(ByVal rpt_type As rptType_selection, ByVal dgwPrepaidHistory As DataGridView, ByVal contact As String) As String
        Dim selected As New DataGridView
        selected.AllowUserToAddRows = False
        For Each c As DataGridViewColumn In dgwPrepaidHistory.Columns
            selected.Columns.Add(c.Name, c.HeaderText)
        Next
        For a As Integer = 0 To dgwPrepaidHistory.RowCount - 1
            If dgwPrepaidHistory.Rows(a).Selected Then
                Dim values As New List(Of Object)
                For Each c As DataGridViewColumn In dgwPrepaidHistory.Columns
                    values.Add(dgwPrepaidHistory.Item(c.Name, a).Value)
                Next
                selected.Rows.Add(values.ToArray)
            End If
        Next
        Return preparePrepaidHistory(rpt_type, selected, contact, "Prepaid Credit")
    End Function

    ''' <summary>
    ''' The receipt filter of the date range and payment state, for the p and ppay aliases.
    ''' </summary>
    Private Function salesFilter(ByVal datefrom As Date, ByVal dateto As Date, ByVal paid_type As paid_selection) As String
        Dim whr As String = " and (p.transdate>='" & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & "' and p.transdate<='" & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "')"
        If paid_type = paid_selection.paid Then
            whr &= " and ((ppay.amount<=COALESCE(ppay.paidamount,0.00) or (ppay.payment_type != 1 and ppay.payment_type != 7)))"
        ElseIf paid_type = paid_selection.unpaid Then
            whr &= " and ((ppay.amount > COALESCE(ppay.paidamount,0.00) and ppay.payment_type = 1) or ppay.payment_type = 7 )"
        End If
        Return whr
    End Function

    Private Function reportHeader(ByVal title As String, ByVal datefrom As Date, ByVal dateto As Date) As String
        Dim str As String = " " & vbCrLf
        str &= "~~header start~~" & vbCrLf
        str &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        str &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
        str &= title & " from " & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & " to " & dateto.ToString("yyyy-MM-dd HH:mm:ss") & " for " & welsalix3x.getBranchName(CInt(Val(WELSALIXAdmin3x.getBranchID))) & "|Page ~~page count~~" & vbCrLf
        str &= "~~line~~" & vbCrLf
        str &= " " & vbCrLf
        str &= "~~header end~~" & vbCrLf
        Return str
    End Function

    ''' <summary>
    ''' Items sold per payment type: quantity and sales of each item under each payment type,
    ''' with the payment type's total. terminalQ is an extra filter on p (e.g. " and p.terminal_no
    ''' in ('1') ").
    ''' </summary>
    Public Function preparePaymentTypeItemSalesString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, _
                                                      ByVal paid_type As paid_selection, Optional ByVal terminalQ As String = "") As String
        Dim cmd As SqlCommand = db.getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(ptype.payment_type,'') as payment_type, COALESCE(i.itemcode,'') as itemcode, " & _
            "sum(posdtl.itemqty) as qty, sum(posdtl.itemqty * posdtl.price - posdtl.discount) as sales " & _
            "From pos p Left Join pos_payment ppay On p.posuuid = ppay.posuuid " & _
            "Left Join pos_payment_type ptype On ppay.payment_type = ptype.payment_type_id " & _
            "Left Join posdetail posdtl On p.posuuid = posdtl.posuuid " & _
            "Left Join inventoryitem i On posdtl.itemuuid = i.itemuuid " & _
            "Where p.companyid=@companyid and (p.void=0 or p.void is null or p.void='') AND p.branchuuid=@branchuuid " & _
            salesFilter(datefrom, dateto, paid_type) & terminalQ & _
            " group by ptype.payment_type, i.itemcode order by ptype.payment_type, i.itemcode"
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        cmd.Parameters.AddWithValue("@branchuuid", If(welsalix3x.currentBranchUUID, ""))
        Dim rdr As SqlDataReader = cmd.ExecuteReader()

        Dim str As String = reportHeader("Payment Type Item Sales Report", datefrom, dateto)
        Dim current As String = Nothing
        Dim subQty, subSales, totSales As Double
        While rdr.Read()
            Dim ptype As String = rdr("payment_type").ToString
            If ptype <> current Then
                If current IsNot Nothing Then
                    str &= "~~line~~" & vbCrLf & "Total|" & subQty.ToString & "|" & FormatNumber(subSales, 2) & vbCrLf & " " & vbCrLf
                End If
                current = ptype
                subQty = 0
                subSales = 0
                str &= "Payment Type : " & ptype & vbCrLf
                str &= "~~column size~~250||" & vbCrLf
                str &= "Item|Qty|Sales" & vbCrLf
                str &= "~~line~~" & vbCrLf
            End If
            Dim qty As Double = Val(rdr("qty").ToString)
            Dim sales As Double = Val(rdr("sales").ToString)
            str &= rdr("itemcode").ToString & "|" & qty.ToString & "|" & FormatNumber(sales, 2) & vbCrLf
            subQty += qty
            subSales += sales
            totSales += sales
        End While
        rdr.Close()
        cmd.Connection.Close()
        If current IsNot Nothing Then
            str &= "~~line~~" & vbCrLf & "Total|" & subQty.ToString & "|" & FormatNumber(subSales, 2) & vbCrLf
        End If
        str &= "~~Double line~~" & vbCrLf & "Grand Total||" & FormatNumber(totSales, 2) & vbCrLf
        Return str
    End Function

    ''' <summary>
    ''' Sales per staff member who served the items (doc_service_by); a line served by several
    ''' staff is shared equally among them.
    ''' </summary>
    Public Function prepareServiceByString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByVal paid_type As paid_selection) As String
        Dim cmd As SqlCommand = db.getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(a.usercode,'N/A') as usercode, " & _
            "sum(posdtl.itemqty/coalesce(dsb1.servicebycount, 1)) as qty, " & _
            "sum((posdtl.itemqty * posdtl.price - posdtl.discount)/coalesce(dsb1.servicebycount, 1)) as sales " & _
            "From pos p Left Join pos_payment ppay On p.posuuid = ppay.posuuid " & _
            "Left Join posdetail posdtl On p.posuuid = posdtl.posuuid " & _
            "left join doc_service_by dsb on dsb.posdtluuid = posdtl.posdetailuuid and (dsb.offline is null or dsb.offline != '3') " & _
            "LEFT JOIN (select count(adminuuid) as servicebycount, posdtluuid from doc_service_by where (offline is null or offline != '3') group by posdtluuid) dsb1 ON dsb1.posdtluuid = posdtl.posdetailuuid " & _
            "Left Join admin a On dsb.adminuuid = a.adminuuid " & _
            "Where p.companyid=@companyid and (p.void=0 or p.void is null or p.void='') AND p.branchuuid=@branchuuid " & _
            salesFilter(datefrom, dateto, paid_type) & _
            " group by a.usercode order by a.usercode"
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        cmd.Parameters.AddWithValue("@branchuuid", If(welsalix3x.currentBranchUUID, ""))
        Dim rdr As SqlDataReader = cmd.ExecuteReader()

        Dim str As String = reportHeader("Service By Report", datefrom, dateto)
        str &= "~~column size~~250||" & vbCrLf
        str &= "Service By|Qty|Sales" & vbCrLf
        str &= "~~line~~" & vbCrLf
        Dim totQty, totSales As Double
        While rdr.Read()
            Dim qty As Double = Val(rdr("qty").ToString)
            Dim sales As Double = Val(rdr("sales").ToString)
            str &= rdr("usercode").ToString & "|" & qty.ToString("0.##") & "|" & FormatNumber(sales, 2) & vbCrLf
            totQty += qty
            totSales += sales
        End While
        rdr.Close()
        cmd.Connection.Close()
        str &= "~~line~~" & vbCrLf & "Total|" & totQty.ToString("0.##") & "|" & FormatNumber(totSales, 2) & vbCrLf
        Return str
    End Function
End Class
