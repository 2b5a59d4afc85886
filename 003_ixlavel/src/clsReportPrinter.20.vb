' Builds a purchase-order printout as marked-up text and turns such text into a bare HTML table.
' preparePurchaseOrder2 runs two queries on one command and connection: first the PO header, then
' its line items, keeping net, tax and per-line totals as it goes. Its output uses "|" to split
' columns and "~~tag~~" markers for margins, column widths, alignment, fonts and rules.
' generateHTML reads that format line by line, drops layout directives and exact rule or section
' markers, and makes a table row from every other line. The header reader is closed before the
' item query runs because both use the same connection.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing.Printing
Imports MySql.Data.MySqlClient

Partial Public Class clsReportPrinter

    Public Function preparePurchaseOrder2(ByVal rpt_type As rptType_selection, ByVal pouuid As String) As String
        Dim printout As String
        Dim cmd As SqlClient.SqlCommand = db.getCmd
        Dim sdr As SqlDataReader
        Dim sql As String
        Dim sdrUnit As SqlDataReader

        ' The connection stays open through both queries and is closed only after the item reader
        ' is closed.
        cmd.Connection.Open()
        sql = ""
        sql = "select po.pono, po.podate, v.vendorcode, po.vendor_addr, " & _
            "po.loc_addr, po.contact, sm.description, " & _
            "a.usercode as prepared_by, b.usercode as requested_by, " & _
            "il.locname from po " & _
            "left join vendor v on v.vendor_uuid = po.vendoruuid " & _
            "left join shipping_method sm on sm.shipping_uuid = po.shippingmethoduuid " & _
            "left join admin a on a.admin_id = po.prepared_by " & _
            "left join admin b on b.adminuuid = po.requestbyuuid " & _
            "left join inventorylocation il on il.locuuid = po.locuuid " & _
            "where pouuid = @pouuid ;"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        ' The @pouuid parameter stays on the command and is reused by the item query, which
        ' changes only CommandText.
        cmd.Parameters.AddWithValue("@pouuid", pouuid)

        sdr = cmd.ExecuteReader
        ' Only the first matching row is read; every header field below comes from it.
        sdr.Read()

        printout = ""
        ' generateHTML skips the header start and end markers, so they affect only the printer
        ' layout.
        printout = printout & "~~header start~~" & vbCrLf
        printout = printout & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        printout = printout & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

        '#1 column LOGO
        If WELSALIXAdmin3x.varReceiptImageCustom Then
            printout = printout & "~~corporate logo~~" & vbCrLf
        End If

        Dim strStartFont As String

        strStartFont = ""
        ' Three columns with narrow empty cells at each side, so the PO title in the next line
        ' sits in the wide centre cell.
        strStartFont = strStartFont & "~~column size~~10|790|10" & vbCrLf
        strStartFont = strStartFont & "~~alignDef~~L|C|R" & vbCrLf
        strStartFont = strStartFont & "~~font size~~" & WELSALIXAdmin3x.varTitleForPOFont.ToString & "~~font style~~bold" & vbCrLf
        strStartFont = strStartFont & "|" & WELSALIXAdmin3x.varTitleForPO & "|" & vbCrLf
        printout = printout & strStartFont
        printout = printout & "~~font size~~10~~font style~~default" & vbCrLf

        Dim dtPO As String
        Dim dtReg As Date
        dtPO = ""
        Try
            ' If TryParse fails, dtReg stays at year 1, so the year test below also rejects
            ' unparsable dates. For example, "2009-12-31" gives year 2009, which is not above
            ' 2010, so PO Date prints blank.
            Date.TryParse(sdr("podate").ToString, dtReg)
            If sdr("podate").ToString <> "" And dtReg.Year > Val("2010") Then
                dtPO = dtReg.ToString("dd/MM/yyyy")
            End If
        Catch ex As Exception

        End Try

        printout = printout & "~~emptyline~~" & vbCrLf
        printout = printout & "~~column size~~510|300" & vbCrLf
        printout = printout & "~~alignDef~~L|L" & vbCrLf
        printout = printout & sdr("vendorcode").ToString & "|" & "PO No.: " & sdr("pono").ToString & vbCrLf
        ' Stored addresses use <br> as a separator; turning it into ~~newline~~ lets the left cell
        ' run over several lines.
        printout = printout & sdr("vendor_addr").ToString.Replace("<br>", "~~newline~~") & "|" & "PO Date: " & dtPO & vbCrLf

        printout = printout & "~~emptyline~~" & vbCrLf
        ' Seven widths that match the seven headings below and the seven cells in each item row.
        printout = printout & "~~column size~~50|100|100|280|120|80|80" & vbCrLf
        printout = printout & "~~alignDef~~L|L|L|L|L|R|R" & vbCrLf
        printout = printout & "~~line~~" & vbCrLf

        printout = printout & "~~font size~~10~~font style~~bold" & vbCrLf
        printout = printout & "NO|DO NO|INV NO|DESCRIPTION|QTY|U.PRICE|TOTAL EXC. GST" & vbCrLf
        printout = printout & "~~line~~" & vbCrLf

        printout = printout & "~~font size~~10~~font style~~default" & vbCrLf

        ' Closed here because the item query reuses the same command and connection.
        sdr.Close()

        Dim intNo As Integer
        Dim dblTotal As Double
        Dim dblTaxTotal As Double

        Dim strTaxDetails As String
        Dim taxDetails As String()
        Dim eachTax As String
        Dim taxdtls As String()
        Dim strItemDesc As String
        Dim dblItemTotal As Double
        Dim dblTotalSGPO1 As Double
        Dim txtTaxType As String

        intNo = 1
        ' Grouping by podtluuid gives one row per PO detail even if invreceive2 has several
        ' receipts for it; max() picks a single value from each group, and coalesce turns a
        ' missing DO or invoice number into an empty cell. Details with offline = 3 are left out.
        sql = "select max(i.itemcode) as itemcode, max(pd.itemdesc) as itemdesc, " & _
            "max(pd.itemqty) as itemqty, max(u.unitname) as unitname, " & _
            "max(pd.itemprice) as itemprice, max(pd.tax_amount) as tax_amount, " & _
            "max(pd.tax_type) as tax_type, max(pd.tax_value) as tax_value, " & _
            "coalesce(max(ir.dono), '') as dono, coalesce(max(ir.invoiceno), '') as invoiceno " & _
            "from invpodetail pd left join inventoryitem i on i.itemuuid = pd.itemuuid " & _
            "left join unit u on u.unituuid = pd.unituuid " & _
            "left join invreceive2 ir on ir.invpodetailuuid = pd.podtluuid " & _
            "where pd.pouuid = @pouuid " & _
            "and (pd.offline is null or pd.offline <> 3) " & _
            "group by pd.podtluuid;"
        cmd.CommandText = sql

        sdrUnit = cmd.ExecuteReader
        dblTotal = 0

        dblTaxTotal = 0
        strTaxDetails = ""
        While sdrUnit.Read
            'start row 1
            strItemDesc = sdrUnit("itemdesc").ToString
            dblItemTotal = 0

            dblTotalSGPO1 = 0
            ' txtTaxType starts as the raw rate; the branches below add a suffix and choose how
            ' the net line total is found.
            txtTaxType = sdrUnit("tax_amount").ToString
            If sdrUnit("tax_type").ToString = "Percentage" Then
                txtTaxType = txtTaxType & "% excl"
                dblTotalSGPO1 = Val(sdrUnit("itemprice").ToString) * Val(sdrUnit("itemqty").ToString)
                dblItemTotal = dblTotalSGPO1
            ElseIf sdrUnit("tax_type").ToString = "Inclusive Percentage" Then
                dblTotalSGPO1 = Val(sdrUnit("itemprice").ToString) * Val(sdrUnit("itemqty").ToString)
                dblItemTotal = Val((dblTotalSGPO1 / ((100 + Val(txtTaxType)) / 100)).ToString(WELSALIXAdmin3x.setDecimal))
                txtTaxType = txtTaxType & "% incl"
            Else
                dblItemTotal = Val(sdrUnit("itemprice").ToString) * Val(sdrUnit("itemqty").ToString)
            End If

            ' Item code comes first in the description cell, with the description on the lines
            ' after it; embedded CRLFs become ~~newline~~ markers.
            printout = printout & intNo & "|" & sdrUnit("dono").ToString & "|" & sdrUnit("invoiceno").ToString & "|" & sdrUnit("itemcode").ToString & _
                If(strItemDesc <> "", "~~newline~~" & strItemDesc.TrimEnd.Replace(vbCrLf, "~~newline~~"), "") & "|" & _
                sdrUnit("itemqty").ToString & "|" & _
                FormatNumber(Val(sdrUnit("itemprice").ToString), , , , ).ToString & "|" & _
                FormatNumber(Val(dblItemTotal.ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString & vbCrLf
            ' dblTotal sums net amounts only. The tax total uses the stored tax_value column and
            ' is not worked out again from the rate.
            dblTotal = dblTotal + dblItemTotal

            dblTaxTotal = dblTaxTotal + Val(sdrUnit("tax_value").ToString)

            ' Packs each line as "tax~~net", with pairs joined by "||"; the GST block below splits
            ' it apart again in that order.
            If strTaxDetails = "" Then
                strTaxDetails = CStr(Val(sdrUnit("tax_value").ToString)) & "~~" & CStr(dblItemTotal)
            Else
                strTaxDetails = strTaxDetails & "||" & CStr(Val(sdrUnit("tax_value").ToString)) & "~~" & CStr(dblItemTotal)
            End If

            'end row 1
            intNo = intNo + 1
        End While
        sdrUnit.Close()

        cmd.Connection.Close()

        printout = printout & "~~emptyline~~" & vbCrLf
        printout = printout & "~~line~~" & vbCrLf
        ' Five empty cells put "(RM)" under U.PRICE and the net total under TOTAL EXC. GST.
        printout = printout & "|||||(RM)|" & FormatNumber(Val(dblTotal.ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString & vbCrLf
        printout = printout & "~~line~~" & vbCrLf
        printout = printout & "~~emptyline~~" & vbCrLf
        printout = printout & "~~emptyline~~" & vbCrLf
        ' Four right-aligned columns for the tax summary; the first cell of each row stays empty.
        printout = printout & "~~column size~~10|70|100|630" & vbCrLf
        printout = printout & "~~alignDef~~R|R|R|R" & vbCrLf
        printout = printout & "~~line~~5~~180" & vbCrLf
        printout = printout & "|6% GST|SUBTOTAL|" & vbCrLf
        printout = printout & "~~line~~5~~180" & vbCrLf
        ' If no item rows were read, strTaxDetails is empty and only the headings print.
        If strTaxDetails <> "" Then
            taxDetails = Split(strTaxDetails, "||")

            For Each eachTax In taxDetails
                taxdtls = Split(eachTax, "~~")
                ' One row per item: its tax, then tax plus net. Example: "6~~100" gives cells 6
                ' and 106 after formatting.
                printout = printout & "|" & _
                    FormatNumber(Val(Val(taxdtls(0)).ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString & _
                    "|" & FormatNumber(Val((Val(taxdtls(0)) + Val(taxdtls(1))).ToString(WELSALIXAdmin3x.setDecimal)), , , , ).ToString & _
                    "|" & vbCrLf
            Next
        End If

        printout = printout & "~~emptyline~~" & vbCrLf
        printout = printout & "~~emptyline~~" & vbCrLf

        printout = printout & "~~font size~~10~~font style~~bold" & vbCrLf
        printout = printout & "~~line~~5~~180" & vbCrLf
        ' Grand row in bold: total tax, then net total plus tax, formatted with setDecimal only.
        printout = printout & "|" & dblTaxTotal.ToString(WELSALIXAdmin3x.setDecimal) & _
            "|" & (dblTotal + dblTaxTotal).ToString(WELSALIXAdmin3x.setDecimal) & _
            "|" & vbCrLf
        printout = printout & "~~line~~5~~180" & vbCrLf
        printout = printout & "~~emptyline~~" & vbCrLf

        Return printout
    End Function

    ''' <summary>
    ''' Reads the marked-up printout text and returns a single HTML table string.
    ''' </summary>
    Public Function generateHTML(ByVal data As String) As String
        Dim output As String
        Dim ln As String
        Dim result As String

        result = ""
        output = ""

        Using sr As New StringReader(data)
            ' Peek returns -1 at the end of the data, which ends the loop.
            While sr.Peek() > 0
                ln = sr.ReadLine()

                ' Blank lines, rule lines and section markers are dropped only when the whole line
                ' matches exactly.
                If ln = "" Then
                    Continue While
                End If
                If ln = "~~line~~" Then
                    Continue While
                End If
                If ln = "~~Double line~~" Then
                    Continue While
                End If
                If ln = "~~dashline~~" Then
                    Continue While
                End If
                If ln = "~~dottedline~~" Then
                    Continue While
                End If
                If ln = "~~header start~~" Or ln = "~~header end~~" Then
                    Continue While
                End If
                If ln = "~~pagefooter_start~~" Or ln = "~~pagefooter_end~~" Then
                    Continue While
                End If
                ' The page-count marker is removed, along with the "Page " text before it when the
                ' line has more.
                If ln = "~~page count~~" Then
                    ln = ln.Replace("~~page count~~", "")
                ElseIf ln.Contains("~~page count~~") Then
                    ln = ln.Replace("Page ~~page count~~", "")
                End If

                ' Any line carrying a margin, column-size, alignment or font-style directive is
                ' dropped whole. Font lines such as "~~font size~~10~~font style~~bold" match the
                ' font-style test.
                If (ln.IndexOf("~~column size~~") < 0 AndAlso ln.IndexOf("left margin~~") < 0 AndAlso ln.IndexOf("right margin~~") < 0 AndAlso _
                    ln.IndexOf("column size percent~~") < 0) AndAlso _
                    ln.IndexOf("font style~~") < 0 AndAlso ln.IndexOf("alignDef~~") < 0 Then

                    If ln.IndexOf("straightline_start~~") >= 0 Or ln.IndexOf("straightline_end~~") >= 0 Then
                        Continue While
                    End If

                    ' Each "|"-separated piece becomes one cell, so a line with five bars gives
                    ' six cells.
                    Dim strCols As String() = Split(ln, "|")
                    Dim col As String
                    Dim colCnt As Integer = strCols.GetLength(0)

                    If colCnt = 0 Then colCnt = 1
                    Dim colNow As Integer
                    colNow = 1

                    For Each col In strCols
                        If output = "" Then
                            ' The trailing &nbsp; keeps empty cells from collapsing.
                            output = "<td>" & col & "&nbsp;</td>"
                        Else
                            output = output & "<td>" & col & "&nbsp;</td>"
                        End If
                    Next

                    If result = "" Then
                        result = "<tr>" & output & "</tr>"
                    Else
                        result = result & "<tr>" & output & "</tr>"
                    End If

                    ' Reset so the next line starts a new row.
                    output = ""
                End If

            End While
        End Using

        ' border=1 draws grid lines; rows come out in the same order as the input lines.
        Return "<table border=1>" & result & "</table>"

    End Function

End Class
