' Exports each receipt listed in the dgwFull grid as its own XML data packet, then offers to
' bundle all the files into one zip. The click handler builds a fixed metadata header once. For
' each grid row it writes a master ROW from the grid cells, queries that receipt's detail lines
' from the database and appends one nested detail row per result. Each finished packet is escaped,
' written to the rpt folder under SettingLoc, and its path is collected for the zip. The invoice
' counter in WELSALIXAdmin3x goes up once per row and is saved after the loop, while ld shows
' progress until the final message.
Imports ixlavel.WelsalixOnline

Partial Public Class frmPostInvoice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The grid must have the columns read below (DOCKEY, DOCNOEX, DOCDATE, POSTDATE, TAXDATE,
    ''' CODE, posuuid and the rest), and getCmd must return a command whose Connection can be opened
    ''' once per row.
    ''' </summary>
    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        ' Holds the full path of every XML file written. It stays Nothing when no file is written,
        ' and the zip step at the end checks for that.
        Dim dtls() As String = Nothing
        ' With an empty grid the handler returns before the settings dialog, so no file is written
        ' and no setting is saved.
        If dgwFull.Rows.Count <= 0 Then
            Exit Sub
        End If
        ' Shown modally, so the loop starts only after it closes; every WELSALIXAdmin3x value used
        ' below is read after that point.
        frmSQLAccountSettInv.ShowDialog()
        ' Fixed schema for the master fields, the nested sdsDocDetail rows and their
        ' sdsSerialNumber child. It is the same for every file and ends right after the opening
        ' ROWDATA tag; the closing tags are added when the document is assembled after the detail
        ' loop. The attribute names written in the rows must match the attrname values here.
        Dim header As String = "<?xml version=~~~1.0~~~ standalone=~~~yes~~~?>" & vbCrLf & _
                             "<DATAPACKET Version=~~~2.0~~~>" & vbCrLf & _
                             "  <METADATA>" & vbCrLf & _
                             "    <FIELDS>" & vbCrLf & _
                             "      <FIELD attrname=~~~DOCKEY~~~ fieldtype=~~~i4~~~ required=~~~true~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DOCNO~~~ fieldtype=~~~string~~~ required=~~~true~~~ WIDTH=~~~20~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DOCNOEX~~~ fieldtype=~~~string~~~ WIDTH=~~~20~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DOCDATE~~~ fieldtype=~~~date~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~POSTDATE~~~ fieldtype=~~~date~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~TAXDATE~~~ fieldtype=~~~date~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~CODE~~~ fieldtype=~~~string~~~ WIDTH=~~~10~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~COMPANYNAME~~~ fieldtype=~~~string~~~ WIDTH=~~~100~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~ADDRESS1~~~ fieldtype=~~~string~~~ WIDTH=~~~60~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~ADDRESS2~~~ fieldtype=~~~string~~~ WIDTH=~~~60~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~ADDRESS3~~~ fieldtype=~~~string~~~ WIDTH=~~~60~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~ADDRESS4~~~ fieldtype=~~~string~~~ WIDTH=~~~60~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~PHONE1~~~ fieldtype=~~~string~~~ WIDTH=~~~30~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~FAX1~~~ fieldtype=~~~string~~~ WIDTH=~~~30~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~ATTENTION~~~ fieldtype=~~~string~~~ WIDTH=~~~70~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~AREA~~~ fieldtype=~~~string~~~ WIDTH=~~~10~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~AGENT~~~ fieldtype=~~~string~~~ WIDTH=~~~10~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~PROJECT~~~ fieldtype=~~~string~~~ WIDTH=~~~20~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~TERMS~~~ fieldtype=~~~string~~~ WIDTH=~~~10~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~CURRENCYCODE~~~ fieldtype=~~~string~~~ WIDTH=~~~6~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~CURRENCYRATE~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~10~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~SHIPPER~~~ fieldtype=~~~string~~~ required=~~~true~~~ WIDTH=~~~30~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DESCRIPTION~~~ fieldtype=~~~string~~~ WIDTH=~~~200~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~COUNTRY~~~ fieldtype=~~~string~~~ WIDTH=~~~50~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~CANCELLED~~~ fieldtype=~~~string~~~ WIDTH=~~~1~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DOCAMT~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~2~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~LOCALDOCAMT~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~2~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~D_AMOUNT~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~2~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~VALIDITY~~~ fieldtype=~~~string~~~ WIDTH=~~~200~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DELIVERYTERM~~~ fieldtype=~~~string~~~ WIDTH=~~~200~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~CC~~~ fieldtype=~~~string~~~ WIDTH=~~~200~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DOCREF1~~~ fieldtype=~~~string~~~ WIDTH=~~~25~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DOCREF2~~~ fieldtype=~~~string~~~ WIDTH=~~~25~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DOCREF3~~~ fieldtype=~~~string~~~ WIDTH=~~~25~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DOCREF4~~~ fieldtype=~~~string~~~ WIDTH=~~~25~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~BRANCHNAME~~~ fieldtype=~~~string~~~ WIDTH=~~~100~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DADDRESS1~~~ fieldtype=~~~string~~~ WIDTH=~~~60~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DADDRESS2~~~ fieldtype=~~~string~~~ WIDTH=~~~60~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DADDRESS3~~~ fieldtype=~~~string~~~ WIDTH=~~~60~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DADDRESS4~~~ fieldtype=~~~string~~~ WIDTH=~~~60~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DATTENTION~~~ fieldtype=~~~string~~~ WIDTH=~~~70~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DPHONE1~~~ fieldtype=~~~string~~~ WIDTH=~~~30~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DFAX1~~~ fieldtype=~~~string~~~ WIDTH=~~~30~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~ATTACHMENTS~~~ fieldtype=~~~bin.hex~~~ SUBTYPE=~~~Binary~~~ WIDTH=~~~8~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~NOTE~~~ fieldtype=~~~bin.hex~~~ SUBTYPE=~~~Binary~~~ WIDTH=~~~8~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~TRANSFERABLE~~~ fieldtype=~~~string~~~ WIDTH=~~~1~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~UPDATECOUNT~~~ fieldtype=~~~i4~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~PRINTCOUNT~~~ fieldtype=~~~i4~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~DOCNOSETKEY~~~ fieldtype=~~~i8~~~ required=~~~true~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~NEXTDOCNO~~~ fieldtype=~~~string~~~ WIDTH=~~~20~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~CHANGED~~~ fieldtype=~~~string~~~ required=~~~true~~~ WIDTH=~~~1~~~/>" & vbCrLf & _
                             "      <FIELD attrname=~~~sdsDocDetail~~~ fieldtype=~~~nested~~~>" & vbCrLf & _
                             "        <FIELDS>" & vbCrLf & _
                             "          <FIELD attrname=~~~DTLKEY~~~ fieldtype=~~~i4~~~ required=~~~true~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~DOCKEY~~~ fieldtype=~~~i4~~~ required=~~~true~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~SEQ~~~ fieldtype=~~~i4~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~STYLEID~~~ fieldtype=~~~string~~~ WIDTH=~~~5~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~NUMBER~~~ fieldtype=~~~string~~~ WIDTH=~~~5~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~ITEMCODE~~~ fieldtype=~~~string~~~ WIDTH=~~~30~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~LOCATION~~~ fieldtype=~~~string~~~ WIDTH=~~~20~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~BATCH~~~ fieldtype=~~~string~~~ WIDTH=~~~30~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~PROJECT~~~ fieldtype=~~~string~~~ WIDTH=~~~20~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~DESCRIPTION~~~ fieldtype=~~~string~~~ WIDTH=~~~200~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~DESCRIPTION2~~~ fieldtype=~~~string~~~ WIDTH=~~~200~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~DESCRIPTION3~~~ fieldtype=~~~bin.hex~~~ SUBTYPE=~~~Binary~~~ WIDTH=~~~8~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~QTY~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~4~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~UOM~~~ fieldtype=~~~string~~~ WIDTH=~~~10~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~RATE~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~4~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~SQTY~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~4~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~SUOMQTY~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~4~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~UNITPRICE~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~8~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~DELIVERYDATE~~~ fieldtype=~~~date~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~DISC~~~ fieldtype=~~~string~~~ WIDTH=~~~20~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~TAX~~~ fieldtype=~~~string~~~ WIDTH=~~~10~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~TAXRATE~~~ fieldtype=~~~string~~~ WIDTH=~~~20~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~TAXAMT~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~2~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~LOCALTAXAMT~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~2~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~TAXINCLUSIVE~~~ fieldtype=~~~i2~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~AMOUNT~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~2~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~LOCALAMOUNT~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~2~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~TAXABLEAMT~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~2~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~ACCOUNT~~~ fieldtype=~~~string~~~ WIDTH=~~~10~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~PRINTABLE~~~ fieldtype=~~~string~~~ WIDTH=~~~1~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~FROMDOCTYPE~~~ fieldtype=~~~string~~~ WIDTH=~~~2~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~FROMDOCKEY~~~ fieldtype=~~~i4~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~FROMDTLKEY~~~ fieldtype=~~~i4~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~TRANSFERABLE~~~ fieldtype=~~~string~~~ WIDTH=~~~1~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~REMARK1~~~ fieldtype=~~~string~~~ WIDTH=~~~200~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~REMARK2~~~ fieldtype=~~~string~~~ WIDTH=~~~200~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~INITIALPURCHASECOST~~~ fieldtype=~~~fixedFMT~~~ DECIMALS=~~~2~~~ WIDTH=~~~19~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~CHANGED~~~ fieldtype=~~~string~~~ required=~~~true~~~ WIDTH=~~~1~~~/>" & vbCrLf & _
                             "          <FIELD attrname=~~~sdsSerialNumber~~~ fieldtype=~~~nested~~~>" & vbCrLf & _
                             "            <FIELDS>" & vbCrLf & _
                             "              <FIELD attrname=~~~SERIALNUMBER~~~ fieldtype=~~~string~~~ required=~~~true~~~ WIDTH=~~~30~~~/>" & vbCrLf & _
                             "            </FIELDS>" & vbCrLf & _
                             "            <PARAMS/>" & vbCrLf & _
                             "          </FIELD>" & vbCrLf & _
                             "        </FIELDS>" & vbCrLf & _
                             "        <PARAMS/>" & vbCrLf & _
                             "      </FIELD>" & vbCrLf & _
                             "    </FIELDS>" & vbCrLf & _
                             "    <PARAMS/>" & vbCrLf & _
                             "  </METADATA>" & vbCrLf & _
                             "  <ROWDATA>" & vbCrLf
        Dim errs() As String = Nothing, message As String
        ' Holds only the file name; the folder is added when the file is opened.
        Dim path As String
        ld.Showloading()
        Dim errcount As Integer = 0
        ' Each grid row becomes one file containing a single master ROW.
        For i = 0 To dgwFull.Rows.Count - 1
            ld.display = "Processing receipt " & i + 1 & " of " & dgwFull.Rows.Count
            ' The percentage is rounded down from the share of rows done. With 3 rows, i=0 gives
            ' Floor(100/3)=33, i=1 gives 66 and the last row sets 100 explicitly.
            Dim prog As Integer = Math.Floor(((i + 1) * 100) / dgwFull.Rows.Count)
            If dgwFull.Rows.Count = i + 1 Then prog = 100
            ld.ValueProgBetween1to100 = prog
            Dim isSameNo As Boolean = False
            Dim strDtl As String = "    <ROW"
            Dim docnoLength As String
            Dim DocNo As String = ""
            ' When receipt numbers are not used, the number is the prefix plus the next number
            ' padded with zeros to the set length. With prefix "IV-", next number "42" and length
            ' "6", DocNo is "IV-000042". A length no larger than the digit count, or one Val reads
            ' as 0, adds no padding.
            If WELSALIXAdmin3x.varSQLAccUseReceiptNo = True Then
                DocNo = dgwFull.Item("DOCNOEX", i).Value
            Else
                DocNo = WELSALIXAdmin3x.varSQLAccInvPrefix & WELSALIXAdmin3x.varSQLAccNextInvNo.PadLeft(Val(WELSALIXAdmin3x.varSQLAccInvNoLen), "0"c)
            End If
            ' Values go raw between the placeholder quotes; escaping is done once on the finished
            ' document, not per value.
            strDtl &= " DOCKEY=~~~" & dgwFull.Item("DOCKEY", i).Value & "~~~"
            ' Makes the same choice as DocNo above, so DOCNO and the file name always agree.
            strDtl &= " DOCNO=~~~" & If(WELSALIXAdmin3x.varSQLAccUseReceiptNo = True, dgwFull.Item("DOCNOEX", i).Value, DocNo) & "~~~"
            strDtl &= " DOCNOEX=~~~" & dgwFull.Item("DOCNOEX", i).Value & "~~~"
            ' The cell value is late-bound, so it must hold text. Removing the dashes turns
            ' yyyy-MM-dd text into yyyyMMdd; any time part is left as it is.
            strDtl &= " DOCDATE=~~~" & dgwFull.Item("DOCDATE", i).Value.replace("-", "") & "~~~"
            strDtl &= " POSTDATE=~~~" & dgwFull.Item("POSTDATE", i).Value.replace("-", "") & "~~~"
            strDtl &= " CODE=~~~" & dgwFull.Item("CODE", i).Value & "~~~"
            strDtl &= " COMPANYNAME=~~~" & dgwFull.Item("COMPANYNAME", i).Value & "~~~"
            ' AREA, AGENT and PROJECT here and SHIPPER below are always "----", and BRANCHNAME is
            ' always "BILLING", whatever the grid holds.
            strDtl &= " AREA=~~~----~~~"
            strDtl &= " AGENT=~~~----~~~"
            strDtl &= " PROJECT=~~~----~~~"
            strDtl &= " TERMS=~~~" & dgwFull.Item("TERMS", i).Value & "~~~"
            strDtl &= " CURRENCYCODE=~~~" & dgwFull.Item("CurrencyCode", i).Value & "~~~"
            ' The rate is always written as 1, and LOCALDOCAMT below repeats DOCAMT to match that
            ' rate.
            strDtl &= " CURRENCYRATE=~~~" & "1" & "~~~"
            strDtl &= " DESCRIPTION=~~~" & dgwFull.Item("DESCRIPTION", i).Value & "~~~"
            strDtl &= " CANCELLED=~~~" & dgwFull.Item("CANCELLED", i).Value & "~~~"
            strDtl &= " DOCAMT=~~~" & dgwFull.Item("DOCAMT", i).Value & "~~~"
            strDtl &= " LOCALDOCAMT=~~~" & dgwFull.Item("DOCAMT", i).Value & "~~~"
            strDtl &= " D_AMOUNT=~~~" & dgwFull.Item("D_AMOUNT", i).Value & "~~~"
            strDtl &= " BRANCHNAME=~~~BILLING~~~"
            strDtl &= " TRANSFERABLE=~~~" & dgwFull.Item("TRANSFERABLE", i).Value & "~~~"
            strDtl &= " UPDATECOUNT=~~~" & dgwFull.Item("UPDATECOUNT", i).Value & "~~~"
            strDtl &= " PRINTCOUNT=~~~" & dgwFull.Item("PRINTCOUNT", i).Value & "~~~"
            strDtl &= " CHANGED=~~~" & dgwFull.Item("CHANGED", i).Value & "~~~"
            strDtl &= " TAXDATE=~~~" & dgwFull.Item("TAXDATE", i).Value.replace("-", "") & "~~~"
            strDtl &= " SHIPPER=~~~----~~~"
            strDtl &= " DOCNOSETKEY=~~~0~~~"
            ' Closes the master start tag and opens the nested detail container; detail rows are
            ' appended to strDtl until the closing tags go on after the loop.
            strDtl &= ">" & vbCrLf & "      <sdsDocDetail>" & vbCrLf

            ' The connection is opened and closed again for each grid row, around one reader.
            With getCmd()
                .Connection.Open()
                ' Returns one row per posdetailuuid, with max on single-value columns and sum on
                ' quantity and the distributed discount, service charge and tax. The INNER JOIN on
                ' inventoryitem drops lines whose item is not found. The date pickers bound
                ' transdate to whole days, and only receipts with no post_date or one before 2010
                ' qualify. The dates go into the SQL text, while posuuid is passed as a parameter.
                .CommandText = "SELECT max(pos.transno) as transno, max(pos.transdate) AS transdate," & _
                "max(pos.post_date) as postdate ," & _
                "max(pos.currency) as currency" & vbTab & "," & _
                "max(pos.currencyRate) AS currencyRate ," & _
                "max(posdtl.itemuuid) as itemuuid ," & _
                "max(posdtl.itemcode) as itemcode ," & _
                "max(posdtl.price) as price ," & _
                "sum(posdtl.itemqty) as itemqty ," & _
                "max(posdtl.discount) as discount ," & _
                "max(posdtl.itemid_drink) as itemid_drink, " & _
                "max(posdtlext.tax_type) as tax_type," & _
                "max(posdtlext.tax_amount) as tax_amount ," & _
                "coalesce(sum(posdtl.distri_extra_disc), 0) as distri_extra_disc ," & _
                "coalesce(sum(posdtl.distri_srvc_charge), 0) as distri_srvc_charge ," & _
                "coalesce(sum(posdtl.distri_tax), 0) as distri_tax ," & _
                "max(posdtlext.tax_code) as taxcodeuuid ," & _
                "coalesce(max(unit.unitname),'') as unitname ," & _
                "COALESCE(max(i.salesgl),'') as salesgl ," & _
                "COALESCE(max(g.GLacc),'') as GLacc ," & _
                "COALESCE(max(g.accdesc),'') as accdesc ," & _
                "coalesce(max(taxcode.taxcode), '') as taxcode, coalesce(max(c.glaccuuid), '') as glaccuuid, " & _
                "max(posdtl.posuuid) as posuuid " & _
                "FROM posdetail posdtl " & _
                "LEFT JOIN pos ON posdtl.posuuid=pos.posuuid " & _
                "LEFT JOIN pos_detail_ext posdtlext ON posdtl.posdetailuuid = posdtlext.posdtluuid " & _
                "LEFT JOIN unit ON posdtl.unituuid = unit.unituuid " & _
                "INNER JOIN inventoryitem i ON posdtl.itemuuid = i.itemuuid " & _
                "LEFT JOIN glacc g ON i.salesgl = g.glaccuuid " & _
                "Left Join taxcode On posdtlext.tax_code = taxcode.taxcodeuuid " & _
                "left join customer c on c.customeruuid = pos.customeruuid " & _
                "where pos.transdate>='" & dtpDateFr.Value.ToString("yyyy-MM-dd 00:00:00") & "' and pos.transdate<='" & dtpDateTo.Value.ToString("yyyy-MM-dd 23:59:59") & "' and (pos.post_date is null or datepart(year, pos.post_date) < 2010) and pos.posuuid = @posuuid group by posdtl.posdetailuuid;"
                ' Clearing first leaves exactly one @posuuid on the command.
                .Parameters.Clear()
                .Parameters.AddWithValue("@posuuid", dgwFull.Item("posuuid", i).Value)
                Dim dtr As SqlClient.SqlDataReader = .ExecuteReader
                Dim dtlErrs() As String = Nothing
                ' Counts detail rows written for this receipt; it gives the negative DTLKEY values
                ' -1, -2, -3 and so on.
                Dim autono As Integer = 0
                Do While dtr.Read
                    Dim GLAcctArap As String, PostDate As Date, TransID As String
                    Dim ItemCode As String, ItemDesc As String, UOM As String, Qty As String, PricePerUnit As String
                    Dim Amount As String, restaurantsc As String, taxamout As String, taxrate As String, locaTaxAmt As String
                    Dim taxcode As String, distcrisc As String, taxInclusive As Integer, GLacc As String, LocalDocAmt As String
                    ' A line is tax-inclusive only when its tax_type text contains "Inclusive"
                    ' (case-sensitive); a missing tax type gives an empty string and so 0.
                    taxInclusive = If(dtr.Item("tax_type").ToString.Contains("Inclusive"), "1", "0")
                    PostDate = dtr.Item("transdate")
                    TransID = "-1"
                    Dim transno As String = "-1"
                    Dim lineNo As String = ""
                    ' itemid_drink is written as the SEQ attribute.
                    Dim DetailID As String = dtr.Item("itemid_drink")
                    Dim taxCodeUUID As String = ""
                    ItemCode = dtr.Item("itemcode")
                    Dim Transref As String = ""
                    Dim Remarks As String = ""
                    ' The description written is the item code itself.
                    ItemDesc = dtr.Item("itemcode")
                    Dim Description2 As String = ""
                    Dim newitemcode As String = ""
                    Qty = dtr.Item("itemqty")
                    ' The query turns a missing unit into an empty string, which becomes "UNIT";
                    ' any other unit name is upper-cased.
                    UOM = If(dtr.Item("unitname") = "", "UNIT", dtr.Item("unitname").ToString.ToUpper)
                    Dim CurrencyRate As String = dtr.Item("currencyRate")
                    LocalDocAmt = (Val(Qty) * Val(CurrencyRate)).ToString
                    Dim OrgPricePerUnit As String = ""
                    ' For tax-exclusive lines the distributed service charge is spread over the
                    ' quantity and added per unit: price 10, quantity 4 and charge 2 give 10 + 2/4
                    ' = 10.5. Tax-inclusive lines keep the plain price.
                    PricePerUnit = Val(dtr.Item("price")) + Val(If(taxInclusive = 1, 0.0, Val(dtr.Item("distri_srvc_charge").ToString) / Qty))
                    Dim ratg As String = ""
                    ' The line discount and the distributed extra discount are combined into one
                    ' amount that is subtracted from the line total below.
                    Dim Disc As String = dtr.Item("discount") + dtr.Item("distri_extra_disc")
                    ' Written as the TAX code; the query turns a missing tax code into an empty
                    ' string.
                    taxcode = dtr.Item("taxcode")
                    ' The distributed tax sum is what both TAXAMT and LOCALTAXAMT carry.
                    taxamout = dtr.Item("distri_tax")
                    locaTaxAmt = (Val(taxamout) * Val(CurrencyRate)).ToString
                    distcrisc = taxInclusive
                    ' Line total is quantity times unit price, less discount: 4 × 10.5 − 2 gives
                    ' 40. It is not rounded and is written to AMOUNT, TAXABLEAMT and LOCALAMOUNT.
                    Amount = (Val(Qty) * Val(PricePerUnit) - Val(Disc)).ToString()
                    restaurantsc = (Val(Amount) * Val(CurrencyRate)).ToString
                    ' The item's sales GL account is used when present; otherwise the configured
                    ' default credit account.
                    GLAcctArap = If(dtr.Item("GLacc").ToString <> "", dtr.Item("GLacc").ToString, WELSALIXAdmin3x.varSQLAccDefaultGLCredit)
                    Dim Printable As String = "T"
                    Dim toaccount As String = ""
                    Dim tclass As String = ""
                    Dim tcode As String = ""
                    Dim Transfereble As String = "T"
                    Dim batch As String = ""
                    Dim InitialPurchaseCost As String = ""
                    Dim changed As String = "F"
                    Dim note As String = ""
                    Dim posuuid As String = dtr.Item("posuuid").ToString
                    Dim rowDtl As String = "        <ROWsdsDocDetail"
                    ' Negative detail keys and DOCKEY "-1" come from the counter and transno, not
                    ' from the database row.
                    rowDtl &= " DTLKEY=~~~" & ((autono + 1) * -1).ToString & "~~~"
                    rowDtl &= " DOCKEY=~~~" & transno & "~~~"
                    rowDtl &= " SEQ=~~~" & DetailID & "~~~"
                    rowDtl &= " ITEMCODE=~~~" & ItemCode & "~~~"
                    rowDtl &= " LOCATION=~~~----~~~"
                    rowDtl &= " PROJECT=~~~----~~~"
                    rowDtl &= " DESCRIPTION=~~~" & ItemDesc & "~~~"
                    rowDtl &= " DESCRIPTION2=~~~" & Description2 & "~~~"
                    rowDtl &= " QTY=~~~" & Qty & "~~~"
                    rowDtl &= " UOM=~~~" & UOM & "~~~"
                    rowDtl &= " RATE=~~~" & "1" & "~~~"
                    rowDtl &= " SQTY=~~~" & "1" & "~~~"
                    rowDtl &= " SUOMQTY=~~~" & "0" & "~~~"
                    rowDtl &= " UNITPRICE=~~~" & PricePerUnit & "~~~"
                    ' Every detail line takes the receipt's DOCDATE as its delivery date, with
                    ' dashes removed as in the master row.
                    rowDtl &= " DELIVERYDATE=~~~" & dgwFull.Item("DOCDATE", i).Value.replace("-", "") & "~~~"
                    rowDtl &= " TAX=~~~" & taxcode & "~~~"
                    rowDtl &= " TAXINCLUSIVE=~~~" & distcrisc & "~~~"
                    ' Tax is formatted to two decimals, and the local tax amount is the same
                    ' figure, not multiplied by the currency rate.
                    rowDtl &= " LOCALTAXAMT=~~~" & (Val(taxamout)).ToString("0.00") & "~~~"
                    rowDtl &= " AMOUNT=~~~" & Amount & "~~~"
                    rowDtl &= " TAXABLEAMT=~~~" & Amount & "~~~"
                    rowDtl &= " TAXAMT=~~~" & (Val(taxamout)).ToString("0.00") & "~~~"
                    rowDtl &= " LOCALAMOUNT=~~~" & Amount & "~~~"
                    rowDtl &= " ACCOUNT=~~~" & GLAcctArap & "~~~"
                    rowDtl &= " PRINTABLE=~~~" & Printable & "~~~"
                    rowDtl &= " TRANSFERABLE=~~~" & Transfereble & "~~~"
                    rowDtl &= " CHANGED=~~~" & changed & "~~~"
                    rowDtl &= " BATCH=~~~~~~"
                    rowDtl &= " INITIALPURCHASECOST=~~~0.00~~~"
                    ' Every detail row gets an empty serial-number child, matching the nested
                    ' field in the header.
                    rowDtl &= ">" & vbCrLf & "          <sdsSerialNumber/>" & vbCrLf & "        </ROWsdsDocDetail>" & vbCrLf
                    strDtl &= rowDtl
                    ' Incremented after the row is built, so the first row gets -1.
                    autono += 1
                Loop
                ' The reader is closed before its connection, and both are closed before the next
                ' grid row opens them again.
                dtr.Close()
                .Connection.Close()
            End With

            ' Header first, then this receipt's ROW, then the tags that close the detail
            ' container, the row, ROWDATA and the packet.
            strDtl = header & strDtl & "      </sdsDocDetail>" & vbCrLf & "    </ROW>" & vbCrLf & "  </ROWDATA>" & vbCrLf & "</DATAPACKET>"

            ' Every attribute in this file is written with "~~~" in place of its quotes, so
            ' the order of these three steps matters. Ampersands are escaped first, so the
            ' "&quot;" made next is not escaped again. Real double quotes from receipt data
            ' then become "&quot;". Only after that do the placeholders turn into the quotes
            ' that delimit attributes. If the last step ran earlier, those delimiters would be
            ' escaped as well.
            strDtl = strDtl.Replace("&", "&amp;")
            strDtl = strDtl.Replace("""", "&quot;")
            strDtl = strDtl.Replace("~~~", """")

            Dim file As System.IO.StreamWriter
            file = Nothing
            ' The name joins "SL_IV", the document number and the customer code with slashes
            ' removed, since a slash would split the path. DocNo "IV-000042" and code "300/A" give
            ' SL_IV.IV-000042.300A.xml.
            path = "SL_IV." & DocNo & "." & dgwFull.Item("CODE", i).Value.replace("/", "") & ".xml"

            ' StreamWriter replaces an existing file of the same name, so two rows with the same
            ' number and code leave only the later file.
            file = New System.IO.StreamWriter(SettingLoc & "rpt\" & path)
            file.Write(strDtl)
            file.Close()
            ' The counter goes up for every row, even when receipt numbers are used. Val drops
            ' leading zeros, so "0042" becomes "43".
            WELSALIXAdmin3x.varSQLAccNextInvNo = (Val(WELSALIXAdmin3x.varSQLAccNextInvNo) + 1).ToString
            ' The array grows by one per file, in grid order, and the zip step reads it in that
            ' order.
            If dtls Is Nothing Then
                ReDim dtls(0)
                dtls(0) = SettingLoc & "rpt\" & path
            Else
                Array.Resize(dtls, dtls.Length + 1)
                dtls(dtls.Length - 1) = SettingLoc & "rpt\" & path
            End If
        Next

        ' Stops the loading indicator before any dialog is shown.
        ld.running = False

        ' Any collected error lines are added to the completion text; with none, message stays
        ' empty.
        message = ""
        If errs IsNot Nothing Then
            message = vbCrLf & "The following errors were encountered: " & vbCrLf
            For Each errLine In errs
                message &= errLine & vbCrLf
            Next
        End If
        ' Saved once after the loop, so the counter value stored is the one after every row has
        ' been counted.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        ' Zipping happens only when files were written and a folder is chosen; on cancel the XML
        ' files stay in the rpt folder.
        If dtls IsNot Nothing AndAlso dtls.Count > 0 Then
            If folderDlg.ShowDialog = DialogResult.OK Then
                Dim zip As New Ionic.Zip.ZipFile
                Using zip
                    For Each xdtl In dtls
                        If IO.File.Exists(xdtl) Then
                            ' Files are added at the root of the zip, and a path that no longer
                            ' exists is passed over.
                            zip.AddFile(xdtl, "")
                        End If
                    Next
                End Using
                ' The timestamp down to the second keeps names from separate exports apart unless
                ' two exports finish in the same second.
                Dim fn As String = ("sqlAccXMLImportList" & "_" & Date.Now.ToString("yyyyMMddHHmmss") & ".zip")
                zip.Save(folderDlg.SelectedPath & "\" & fn)
            End If
        End If
        ' Shown whether or not a zip was saved, so it confirms only that the loop finished.
        clsTopMostMessageBox.Show("", "Operation Completed." & message, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
