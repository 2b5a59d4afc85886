Imports System.IO
Imports System.Text

''' <summary>
''' Hands the program's data to the SQL Accounting program: the receipts as sales invoices in
''' its field names (populateFullInvoice), and text files of categories, items, customers and
''' invoices that it imports from a folder.
''' </summary>
Public Class clsSQLAccounting

    ''' <summary>
    ''' The non-void receipts of the period (one payment type, or all when paymentType is 0), one
    ''' row each, with the header fields of an SQL Accounting sales invoice.
    ''' </summary>
    Public Function populateFullInvoice(ByVal paymentType As Integer, ByVal dateFr As Date, ByVal dateTo As Date) As DataTable
        Dim dt As New DataTable
        Dim sql As String = "SELECT p.posid AS DOCKEY, p.transno AS DocNo, p.transno AS DOCNOEX, p.transdate AS DOCDATE, p.transdate AS POSTDATE, p.transdate AS TAXDATE," &
            " COALESCE(g.GLacc, '') AS CODE, COALESCE(c.comname, p.custname, 'Cash') AS COMPANYNAME, COALESCE(c.add1, '') AS Address1, COALESCE(c.add2, '') AS Address2," &
            " COALESCE(c.add3, '') AS Address3, COALESCE(c.add4, '') AS Address4, COALESCE(c.office_no, '') AS PHONE1, COALESCE(c.fax_no, '') AS FAX1, COALESCE(c.contact_person, '') AS ATTENTION," &
            " '' AS AREA, '' AS AGENT, '' AS PROJECT, 'C.O.D.' AS TERMS, 'Sales' AS DESCRIPTION, COALESCE(p.currency, '') AS CurrencyCode," &
            " (SELECT SUM(d.itemqty * d.price - COALESCE(d.discount, 0)) FROM posdetail d WHERE d.posuuid = p.posuuid) AS DOCAMT, 0 AS D_AMOUNT," &
            " '' AS VALIDITY, '' AS DELIVERYTERM, '' AS CC, p.transno AS DOCREF1, '' AS DOCREF2, '' AS DOCREF3, '' AS DOCREF4, '' AS BRANCHNAME," &
            " COALESCE(c.add1, '') AS DADDRESS1, COALESCE(c.add2, '') AS DADDRESS2, COALESCE(c.add3, '') AS DADDRESS3, COALESCE(c.add4, '') AS DADDRESS4," &
            " COALESCE(c.contact_person, '') AS DATTENTION, COALESCE(c.office_no, '') AS DPHONE1, COALESCE(c.fax_no, '') AS DFAX1, '' AS SHIPPER, '' AS NOTE," &
            " 'F' AS CANCELLED, 'F' AS CHANGED, 'T' AS TRANSFERABLE, 0 AS PRINTCOUNT, 0 AS UPDATECOUNT, -1 AS DOCNOSETKEY, '' AS NEXTDOCNO, '' AS ATTACHMENTS," &
            " p.customeruuid, p.posuuid" &
            " FROM pos p LEFT JOIN customer c ON c.customeruuid = p.customeruuid LEFT JOIN glacc g ON g.glaccuuid = c.glaccuuid" &
            " WHERE (p.void IS NULL OR p.void = '0') AND (p.offline IS NULL OR p.offline != '3') AND p.transdate >= @dateFr AND p.transdate <= @dateTo"
        If paymentType <> 0 Then
            sql = sql & " AND p.posuuid IN (SELECT pp.posuuid FROM pos_payment pp WHERE pp.payment_type = @payment_type)"
        End If
        sql = sql & " ORDER BY p.transdate"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@dateFr", dateFr.ToString("yyyy-MM-dd HH:mm:ss"))
        adp.SelectCommand.Parameters.AddWithValue("@dateTo", dateTo.ToString("yyyy-MM-dd HH:mm:ss"))
        adp.SelectCommand.Parameters.AddWithValue("@payment_type", paymentType)
        Try
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Writes the receipts of dt (as populateFullInvoice gives them) with their item lines to
    ''' SL_IV_yyyyMMdd_yyyyMMdd.txt in folder. A run of the scheduler (auto) shows no message.
    ''' </summary>
    Public Sub exportReceipts(ByVal folder As String, ByVal dt As DataTable, ByVal dateFr As Date, ByVal dateTo As Date, ByVal auto As Boolean)
        Dim sb As New StringBuilder
        sb.AppendLine(joinFields({"DOCNO", "DOCDATE", "CODE", "COMPANYNAME", "DESCRIPTION", "CURRENCYCODE", "DOCAMT", "SEQ", "ITEMCODE", "ITEMDESCRIPTION", "QTY", "UNITPRICE", "DISC", "AMOUNT"}))
        Try
            For Each rw As DataRow In dt.Rows
                Dim dtl As New DataTable
                Dim adp As SqlClient.SqlDataAdapter = getAdp("SELECT d.itemcode, COALESCE(i.itemdesc, '') AS itemdesc, d.itemqty, d.price, d.discount, d.itemqty * d.price - COALESCE(d.discount, 0) AS subtotal FROM posdetail d" &
                                                             " LEFT JOIN inventoryitem i ON i.itemuuid = d.itemuuid WHERE d.posuuid = @posuuid ORDER BY d.sequence")
                adp.SelectCommand.Parameters.AddWithValue("@posuuid", rw("posuuid").ToString)
                adp.Fill(dtl)
                Dim seq As Integer = 0
                For Each d As DataRow In dtl.Rows
                    seq += 1
                    sb.AppendLine(joinFields({rw("DOCNOEX").ToString, CDate(rw("DOCDATE")).ToString("dd/MM/yyyy"), rw("CODE").ToString, rw("COMPANYNAME").ToString,
                                              rw("DESCRIPTION").ToString, rw("CurrencyCode").ToString, Val(rw("DOCAMT").ToString).ToString("0.00"), seq.ToString,
                                              d("itemcode").ToString, d("itemdesc").ToString, Val(d("itemqty").ToString).ToString, Val(d("price").ToString).ToString("0.00"),
                                              Val(d("discount").ToString).ToString("0.00"), Val(d("subtotal").ToString).ToString("0.00")}))
                Next
            Next
            writeExport(folder, "SL_IV", dateFr, dateTo, sb, auto)
        Catch ex As Exception
            If Not auto Then MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the categories (clsCategory entries) as stock groups: code and description.
    ''' </summary>
    Public Sub exportCategories(ByVal folder As String, ByVal catArr As ArrayList, ByVal auto As Boolean)
        Dim sb As New StringBuilder
        sb.AppendLine(joinFields({"CODE", "DESCRIPTION", "PARENT"}))
        For Each cat As clsCategory In catArr
            sb.AppendLine(joinFields({cat.category, cat.description, cat.p_category}))
        Next
        Try
            writeExport(folder, "ST_GROUP", Now, Now, sb, auto)
        Catch ex As Exception
            If Not auto Then MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the items created or changed in the period as stock items.
    ''' </summary>
    Public Sub exportItems(ByVal folder As String, ByVal dateFr As Date, ByVal dateTo As Date)
        Dim dt As DataTable = periodTable("SELECT i.itemcode, i.itemdesc, i.category, COALESCE(MAX(p.price), 0) AS price FROM inventoryitem i LEFT JOIN itemprice p ON p.itemuuid = i.itemuuid" &
                                          " WHERE (i.offline IS NULL OR i.offline != '3') AND COALESCE(i.dateupdate, i.datecreation) >= @dateFr AND COALESCE(i.dateupdate, i.datecreation) <= @dateTo" &
                                          " GROUP BY i.itemcode, i.itemdesc, i.category ORDER BY i.itemcode", dateFr, dateTo)
        Dim sb As New StringBuilder
        sb.AppendLine(joinFields({"CODE", "DESCRIPTION", "STOCKGROUP", "UOM", "REFPRICE"}))
        For Each rw As DataRow In dt.Rows
            sb.AppendLine(joinFields({rw("itemcode").ToString, rw("itemdesc").ToString, rw("category").ToString, "UNIT", Val(rw("price").ToString).ToString("0.00")}))
        Next
        Try
            writeExport(folder, "ST_ITEM", dateFr, dateTo, sb, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the customers created or changed in the period, under their ledger account code.
    ''' </summary>
    Public Sub exportContacts(ByVal folder As String, ByVal dateFr As Date, ByVal dateTo As Date)
        Dim dt As DataTable = periodTable("SELECT COALESCE(g.GLacc, '') AS code, c.comname, c.add1, c.add2, c.add3, c.add4, c.office_no, c.fax_no, c.email, c.contact_person FROM customer c" &
                                          " LEFT JOIN glacc g ON g.glaccuuid = c.glaccuuid WHERE (c.offline IS NULL OR c.offline != '3')" &
                                          " AND COALESCE(c.dateupdate, c.datecreation) >= @dateFr AND COALESCE(c.dateupdate, c.datecreation) <= @dateTo ORDER BY c.comname", dateFr, dateTo)
        Dim sb As New StringBuilder
        sb.AppendLine(joinFields({"CODE", "COMPANYNAME", "ADDRESS1", "ADDRESS2", "ADDRESS3", "ADDRESS4", "PHONE1", "FAX1", "EMAIL", "ATTENTION"}))
        For Each rw As DataRow In dt.Rows
            sb.AppendLine(joinFields({rw("code").ToString, rw("comname").ToString, rw("add1").ToString, rw("add2").ToString, rw("add3").ToString, rw("add4").ToString,
                                      rw("office_no").ToString, rw("fax_no").ToString, rw("email").ToString, rw("contact_person").ToString}))
        Next
        Try
            writeExport(folder, "AR_CUSTOMER", dateFr, dateTo, sb, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Function periodTable(ByVal sql As String, ByVal dateFr As Date, ByVal dateTo As Date) As DataTable
        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@dateFr", dateFr.ToString("yyyy-MM-dd HH:mm:ss"))
        adp.SelectCommand.Parameters.AddWithValue("@dateTo", dateTo.ToString("yyyy-MM-dd HH:mm:ss"))
        Try
            adp.Fill(dt)
        Catch ex As Exception
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' One line of fields separated by semicolons; a field holding a semicolon or quote is quoted.
    ''' </summary>
    Private Function joinFields(ByVal fields() As String) As String
        Dim parts As New List(Of String)
        For Each fld As String In fields
            fld = If(fld, "").Replace(vbCr, " ").Replace(vbLf, " ")
            If fld.Contains(";") Or fld.Contains("""") Then fld = """" & fld.Replace("""", """""") & """"
            parts.Add(fld)
        Next
        Return String.Join(";", parts)
    End Function

    Private Sub writeExport(ByVal folder As String, ByVal kind As String, ByVal dateFr As Date, ByVal dateTo As Date, ByVal sb As StringBuilder, ByVal auto As Boolean)
        If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
        Dim fileName As String = Path.Combine(folder, kind & "_" & dateFr.ToString("yyyyMMdd") & "_" & dateTo.ToString("yyyyMMdd") & ".txt")
        File.WriteAllText(fileName, sb.ToString, Encoding.UTF8)
        If Not auto Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Exported to " & fileName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Class
