' Builds the report data sources for label printing and for job-sheet, purchase-order and
' payment-voucher documents. setBarcodeDataSource turns "~~"-delimited item lines into a wide
' DataTable with one row per printed label row, drawing barcode and QR images per slot. Each
' *_Single_DS method takes a where-clause fragment, passes it to one of the *_SQL builders, fills
' tables through getAdp, and packs them into a DataSet. Where a DataSet has a header and a detail
' table, a DataRelation links them. The fragment is appended after an existing condition, so
' callers pass it starting with " and ...".
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Columns
Imports System.Runtime.InteropServices
Imports Zen.Barcode
Imports ThoughtWorks.QRCode.Codec
Imports ixlavel.tsql_mysql
Partial Public Class clsReportDB


    ''' <summary>
    ''' Every label slot on a printed row gets its own column set, with suffix 1 to page_column.
    ''' Items are placed left to right, page_column per DataRow. Example: page_column 3 and 7 items
    ''' give rows for j = 0, 3 and 6; the last row fills only slot 1, and slots 2 and 3 stay DBNull.
    ''' Image columns are also left DBNull whenever the source text is empty.
    ''' </summary>
    Function setBarcodeDataSource(barcode2print() As String, barcode_print_prop As clsBarcodePrinter3x.barcode) As DataTable
        Dim dtBarcode As New DataTable("barcodeprinterdata")
        Dim from_i As Integer = 0
        Dim to_i As Integer
        Dim dr As DataRow

        ' The column names built here must match the ones written below and the field names the
        ' report layout binds to; renaming one side alone breaks the binding.
        For i As Integer = 0 To barcode_print_prop.page_column - 1
            dtBarcode.Columns.Add("companyname" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("mfgcode" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("mfgcodebarcodeimage" & (i + 1).ToString, GetType(Image))
            dtBarcode.Columns.Add("mfgcodeqrimage" & (i + 1).ToString, GetType(Image))
            dtBarcode.Columns.Add("pricecode" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("pricecodebarcodeimage" & (i + 1).ToString, GetType(Image))
            dtBarcode.Columns.Add("pricecodeqrimage" & (i + 1).ToString, GetType(Image))
            dtBarcode.Columns.Add("price" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("itemcode" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("tax" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("description" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("extratext1" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("extratext2" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("nickname" & (i + 1).ToString, GetType(String))

            dtBarcode.Columns.Add("qrgeneratortext" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("qrgeneratorurl" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("qrgeneratorimage" & (i + 1).ToString, GetType(Image))

            dtBarcode.Columns.Add("CustomField1" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("CustomField2" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("CustomField3" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("CustomField4" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("CustomField5" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("CustomField6" & (i + 1).ToString, GetType(String))

            dtBarcode.Columns.Add("CustomField7" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("CustomField8" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("CustomField9" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("CustomField10" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("Category" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("Type" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("Workmanship" & (i + 1).ToString, GetType(String))
            dtBarcode.Columns.Add("Weight(KG)" & (i + 1).ToString, GetType(String))
        Next


        Dim barcodeobj As Object
        ' An empty type or "QR Code" falls back to Code 128 with checksum for the linear barcode
        ' images. QR images are produced separately below in every case.
        If barcode_print_prop.barcodeType = "" Or barcode_print_prop.barcodeType = "QR Code" Then
            barcodeobj = BarcodeDrawFactory.Code128WithChecksum
            barcodeobj = TryCast(barcodeobj, Code128BarcodeDraw)
        Else
            ' Only these exact strings select a symbology.
            Select Case barcode_print_prop.barcodeType
                Case "Code11C"
                    barcodeobj = BarcodeDrawFactory.Code11WithChecksum

                Case "Code11NC"
                    barcodeobj = BarcodeDrawFactory.Code11WithoutChecksum

                Case "Code128"
                    barcodeobj = BarcodeDrawFactory.Code128WithChecksum

                Case "Code25InterleavedC"
                    barcodeobj = BarcodeDrawFactory.Code25InterleavedWithChecksum

                Case "Code25InterleavedNC"
                    barcodeobj = BarcodeDrawFactory.Code25InterleavedWithoutChecksum

                Case "Code25StandardC"
                    barcodeobj = BarcodeDrawFactory.Code25StandardWithChecksum

                Case "Code25StandardNC"
                    barcodeobj = BarcodeDrawFactory.Code25StandardWithoutChecksum

                Case "Code39C"
                    barcodeobj = BarcodeDrawFactory.Code39WithChecksum

                Case "Code39NC"
                    barcodeobj = BarcodeDrawFactory.Code39WithoutChecksum

                Case "Code93"
                    barcodeobj = BarcodeDrawFactory.Code93WithChecksum

                Case "CodeEan13"
                    barcodeobj = BarcodeDrawFactory.CodeEan13WithChecksum

                Case "CodeEan8"
                    barcodeobj = BarcodeDrawFactory.CodeEan8WithChecksum

                Case "CodePdf417"
                    barcodeobj = BarcodeDrawFactory.CodePdf417WithChecksum
            End Select
        End If

        Dim qrobj As Object
        qrobj = New QRCodeEncoder


        With qrobj
            .QRCodeEncodeMode = QRCodeEncoder.ENCODE_MODE.BYTE
            .QRCodeScale = 2
            .QRCodeVersion = 0
            .QRCodeErrorCorrect = QRCodeEncoder.ERROR_CORRECTION.L
        End With

        ' j steps by page_column, so each outer pass consumes one printed row's worth of items.
        For j = 0 To barcode2print.Count - 1 Step barcode_print_prop.page_column
            dr = dtBarcode.NewRow

            For i = 0 To barcode_print_prop.page_column - 1
                ' Stops filling when the item list runs out mid-row, leaving the remaining slots
                ' of the final row empty.
                If j + i > barcode2print.Count - 1 Then Exit For
                Dim line As String = barcode2print(j + i)
                Dim arr As String()
                ' Each line needs at least 22 "~~"-separated fields (indexes 0 to 21) in the fixed
                ' order read below. A shorter line throws IndexOutOfRangeException on the first
                ' missing index.
                arr = Split(line, "~~")

                Dim stkmf, stkprice, itemcode, itemdesc, tax, pricecode, custom_field_1, custom_field_2, custom_field_3, custom_field_4, custom_field_5, custom_field_6, custom_field_7, custom_field_8, custom_field_9, custom_field_10 As String
                Dim extra_text_1 As String
                Dim nickname As String
                Dim cat, [type], workmanship, weightKG As String

                stkmf = arr(0)
                stkprice = arr(1)
                itemcode = arr(2)
                itemdesc = arr(3)
                nickname = arr(4)
                tax = arr(5)
                extra_text_1 = arr(6)
                pricecode = arr(7)
                custom_field_1 = arr(8)
                custom_field_2 = arr(9)

                custom_field_3 = arr(10)
                custom_field_4 = arr(11)
                custom_field_5 = arr(12)
                custom_field_6 = arr(13)
                custom_field_7 = arr(14)
                custom_field_8 = arr(15)
                custom_field_9 = arr(16)
                custom_field_10 = arr(17)

                cat = arr(18)
                [type] = arr(19)
                workmanship = arr(20)
                weightKG = arr(21)

                Dim a, b As Image
                a = Nothing
                b = Nothing

                ' The company name comes from the print properties, so every slot shows the same
                ' value.
                dr("companyname" & (i + 1).ToString) = barcode_print_prop.companyName

                ' The mfgcode text column keeps the full code as supplied, before any EAN-13
                ' trimming below.
                dr("mfgcode" & (i + 1).ToString) = stkmf
                If Not stkmf = "" Then
                    ' For EAN-13, a 13-character code is cut to its first 12 characters, so the
                    ' with-checksum drawer appends the check digit itself. The trimmed value then
                    ' also feeds the QR image and qrgeneratortext. For example, "4006381333931" is
                    ' drawn from "400638133393".
                    If barcode_print_prop.barcodeType = "CodeEan13" And stkmf.Length = 13 Then
                        stkmf = stkmf.Substring(0, 12)
                    End If


                    ' Late-bound call on the drawer chosen above, with the configured bar height.
                    a = barcodeobj.Draw(stkmf, barcode_print_prop.barcode_height)

                    dr("mfgcodebarcodeimage" & (i + 1).ToString) = a

                    Dim imageObj As QRCodeEncoder
                    imageObj = New QRCodeEncoder
                    Dim imageQR As Image = imageObj.Encode(stkmf)

                    dr("mfgcodeqrimage" & (i + 1).ToString) = imageQR


                End If
                dr("pricecode" & (i + 1).ToString) = pricecode
                ' The price code gets the same linear barcode and QR pair as the manufacturer
                ' code, but without any length trimming.
                If Not pricecode = "" Then
                    b = barcodeobj.Draw(pricecode, barcode_print_prop.barcode_height)

                    dr("pricecodebarcodeimage" & (i + 1).ToString) = b

                    Dim imageObj As QRCodeEncoder
                    imageObj = New QRCodeEncoder
                    Dim imageQR As Image = imageObj.Encode(pricecode)

                    dr("pricecodeqrimage" & (i + 1).ToString) = imageQR
                End If


                dr("price" & (i + 1).ToString) = stkprice
                dr("itemcode" & (i + 1).ToString) = itemcode
                dr("tax" & (i + 1).ToString) = tax

                dr("description" & (i + 1).ToString) = itemdesc
                ' Both extra-text columns come from the print properties, not from the item line.
                dr("extratext1" & (i + 1).ToString) = barcode_print_prop.extratext1
                dr("extratext2" & (i + 1).ToString) = barcode_print_prop.extratext2
                dr("nickname" & (i + 1).ToString) = nickname

                ' Holds stkmf after the EAN-13 trim, so it can differ from mfgcode in the same
                ' slot.
                dr("qrgeneratortext" & (i + 1).ToString) = stkmf
                ' The nickname field doubles as the QR generator URL. Its QR image is only made
                ' when the field is non-empty.
                dr("qrgeneratorurl" & (i + 1).ToString) = nickname
                If Not nickname = "" Then
                    Dim qrgeneratorimageobj As QRCodeEncoder
                    qrgeneratorimageobj = New QRCodeEncoder
                    Dim qrgeneratorimage As Image = qrgeneratorimageobj.Encode(nickname)
                    dr("qrgeneratorimage" & (i + 1).ToString) = qrgeneratorimage
                End If

                dr("CustomField1" & (i + 1).ToString) = custom_field_1
                dr("CustomField2" & (i + 1).ToString) = custom_field_2
                dr("CustomField3" & (i + 1).ToString) = custom_field_3
                dr("CustomField4" & (i + 1).ToString) = custom_field_4
                dr("CustomField5" & (i + 1).ToString) = custom_field_5
                dr("CustomField6" & (i + 1).ToString) = custom_field_6

                dr("CustomField7" & (i + 1).ToString) = custom_field_7
                dr("CustomField8" & (i + 1).ToString) = custom_field_8
                dr("CustomField9" & (i + 1).ToString) = custom_field_9
                dr("CustomField10" & (i + 1).ToString) = custom_field_10

                dr("Category" & (i + 1).ToString) = cat
                dr("Type" & (i + 1).ToString) = [type]
                dr("Workmanship" & (i + 1).ToString) = workmanship
                dr("Weight(KG)" & (i + 1).ToString) = weightKG


            Next

            ' The row is added once after all its slots are filled. Any slot not reached keeps
            ' DBNull in every column.
            dtBarcode.Rows.Add(dr)
        Next

        Return dtBarcode

    End Function

    ''' <summary>
    ''' The first table holds the job-sheet query result, named "current". The second table comes
    ''' from getCustomer_DB for the customer of the first job-sheet row. An empty query result makes
    ''' cust(0) throw, so whereQ must match at least one job sheet. Only the first row's customer is
    ''' loaded. No relation joins the two tables.
    ''' </summary>
    Private Function getJobSheetDataSet_Single_DS(whereQ As String) As DataSet
        Dim js As DataTable
        Dim cust As DataTable

        Dim sql As String = getJobSheet_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(sql)
        cust = New DataTable("current")
        adp.Fill(cust)

        js = getCustomer_DB(cust(0)("customeruuid"))

        ''Create Dataset
        Dim ds As New DataSet
        ds.Tables.Add(cust)
        ds.Tables.Add(js)

        Return ds
    End Function

    Private Function getJobSheet_SQL(whereQ As String) As String
        Dim sql As String

        Dim photoSql As String = ""
        photoSql = "'" & generalImgPath & "\jobsheet\' + jo.jobno + '\' + jo.photo1 as photo1, '" & generalImgPath & "\jobsheet\' + jo.jobno + '\' + jo.photo2 as photo2, '" & generalImgPath & "\jobsheet\' + jo.jobno + '\' + jo.photo3 as photo3, '" & generalImgPath & "\jobsheet\' + jo.jobno + '\' + jo.photo4 as photo4, '" & generalImgPath & "\jobsheet\' + jo.jobno + '\' + jo.photo5 as photo5, '" & generalImgPath & "\jobsheet\' + jo.jobno + '\' + jo.photo6 as photo6, '" & generalImgPath & "\jobsheet\' + jo.jobno + '\' + jo.photo_eye_draw_R as photo_eye_draw_R, '" & generalImgPath & "\jobsheet\' + jo.jobno + '\' + jo.photo_eye_draw_L as photo_eye_draw_L, "


        ' Rows with no branch, or the current branch, are kept. whereQ is appended after that
        ' parenthesised test. transno is blank when the job sheet has no linked pos row. Unlike
        ' the other builders here, this SQL is returned without passing through t_my_select.
        sql = "select jo.jobprefix, jo.jobno, jo.customeruuid, jo.jobdate, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, SEG_HT, L_SEG_HT, PD, R_PD, L_PD, OC_HT, L_OC_HT, R_BC, L_BC, R_DIA, L_DIA, lens_type, frame, lenses, remark, history, R_ADD_VA, L_ADD_VA, photo_remark1, photo_remark2, photo_remark3, photo_remark4, photo_remark5, photo_remark6, photo_eye_draw_remark_R, photo_eye_draw_remark_L, " & photoSql & "coalesce(p.transno, '') as transno " & _
        " from jobsheet_opto jo left join pos p on p.posuuid = jo.refuuid where (jo.branchuuid is null or jo.branchuuid = '' or jo.branchuuid = '" & WELSALIX3x.currentBranchUUID & "') " & whereQ & ";"

        Return sql

    End Function


    ''' <summary>
    ''' Header rows come from po, and detail lines from invpodetail, both filtered by the same
    ''' whereQ. Adding the "podtl" relation creates constraints by default, so pouuid must be unique
    ''' in the po table, and every detail pouuid must appear there, or Relations.Add throws.
    ''' </summary>
    Private Function getPurchaseOrderDataSet_Single_DS(whereQ As String) As DataSet
        Dim tblPO As DataTable
        Dim tblPOSheader As DataTable
        Dim tblPOdtl As DataTable
        Dim dr As DataRelation
        Dim sql As String = getPurchaseOrderList_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(sql)

        tblPO = New DataTable("po")
        adp.Fill(tblPO)

        tblPOSheader = New DataTable("posheader")
        ' The table returned by getReceiptHeader replaces the one created on the previous line.
        tblPOSheader = getReceiptHeader("")

        ' Rewrites the header filter to the detail alias, so a fragment such as " and po.pouuid =
        ' 'x'" selects the same order's lines. Any other po.-qualified condition would not be
        ' rewritten.
        sql = getPODetailList_SQL(whereQ.Replace("po.pouuid", "pd.pouuid"))
        adp = getAdp(sql)
        tblPOdtl = New DataTable("podetail")
        adp.Fill(tblPOdtl)

        Dim ds As New DataSet
        ds.Tables.Add(tblPOSheader)
        ds.Tables.Add(tblPO)
        ds.Tables.Add(tblPOdtl)
        dr = New DataRelation("podtl", tblPO.Columns("pouuid"), tblPOdtl.Columns("pouuid"))
        ds.Relations.Add(dr)
        Return ds
    End Function

    Private Function getPurchaseOrderList_SQL(whereQ As String) As String
        Dim sql As String

        ' "where 1=1" lets whereQ always begin with " and".
        sql = "select po.pouuid, po.pono, po.podate, v.vendorcode, po.vendor_addr, po.loc_addr, po.contact," & _
        " sm.description, a.usercode as prepared_by, b.usercode as requested_by, il.locname, po.duedate" & _
        " from po left join vendor v on v.vendor_uuid = po.vendoruuid left join shipping_method sm on sm.shipping_uuid = po.shippingmethoduuid left join admin a on a.admin_id = po.prepared_by left join admin b on b.adminuuid = po.requestbyuuid left join inventorylocation il on il.locuuid = po.locuuid" & _
        " where 1=1 " & whereQ & ";"

        sql = t_my_select(sql)

        Return sql
    End Function

    Private Function getPODetailList_SQL(whereQ As String) As String
        Dim sql As String

        ''15-10-2015 add pd.itemprice
        ''10-11-2015 add tax
        sql = "select max(pd.pouuid) as pouuid, max(i.itemcode) as itemcode, max(pd.itemdesc) as itemdesc, max(pd.itemqty) as itemqty, max(u.unitname) as unitname, max(pd.itemprice) as itemprice, max(pd.tax_amount) as tax_amount, max(pd.tax_type) as tax_type, max(pd.tax_value) as tax_value, coalesce(max(ir.dono), '') as dono, coalesce(max(ir.invoiceno), '') as invoiceno, max(i.mfgcode) as mfgcode from invpodetail pd left join inventoryitem i on i.itemuuid = pd.itemuuid left join unit u on u.unituuid = pd.unituuid left join invreceive2 ir on ir.invpodetailuuid = pd.podtluuid where (pd.offline is null or pd.offline <> 3) " & whereQ & " group by pd.podtluuid"
        sql = t_my_select(sql)
        Return sql
    End Function


    ''' <summary>
    ''' Same shape as the purchase-order set. The voucher header comes from vendorbillvoucher, and
    ''' the bill lines come from getPVDetailList_SQL. whereQ is passed unchanged to both queries;
    ''' this works because both use the alias vbv (the voucher in one, the voucher detail in the
    ''' other). The "pvdtl" relation requires every detail voucheruuid to exist among the loaded
    ''' vouchers.
    ''' </summary>
    Private Function getPaymentVoucherDataSet_Single_DS(whereQ As String) As DataSet
        Dim tblPV As DataTable
        Dim tblPVdtl As DataTable
        Dim tblPOSheader As DataTable
        Dim dr As DataRelation
        Dim sql As String = getPaymentVoucherList_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(sql)

        tblPV = New DataTable("vendorbillvoucher")
        adp.Fill(tblPV)

        tblPOSheader = New DataTable("posheader")
        tblPOSheader = getReceiptHeader("")


        sql = getPVDetailList_SQL(whereQ)
        adp = getAdp(sql)
        tblPVdtl = New DataTable("vendorbillvoucher_detail")
        adp.Fill(tblPVdtl)


        Dim ds As New DataSet
        ds.Tables.Add(tblPOSheader)
        ds.Tables.Add(tblPV)
        ds.Tables.Add(tblPVdtl)
        dr = New DataRelation("pvdtl", tblPV.Columns("voucheruuid"), tblPVdtl.Columns("voucheruuid"))
        ds.Relations.Add(dr)

        Return ds
    End Function

    ''' <summary>
    ''' Used for vouchers whose lines are ledger entries rather than vendor bills. The header query
    ''' is identical to getPaymentVoucherDataSet_Single_DS. The detail table keeps the name
    ''' vendorbillvoucher_detail, so the same report binding applies. Detail rows link to the
    ''' voucher through refuuid instead of voucheruuid.
    ''' </summary>
    Private Function getPaymentVoucherWithoutInvoiceDataSet_Single_DS(whereQ As String) As DataSet
        Dim tblPV As DataTable
        Dim tblPVdtl As DataTable
        Dim tblPOSheader As DataTable
        Dim dr As DataRelation
        Dim sql As String = getPaymentVoucherList_SQL(whereQ)
        Dim adp As SqlDataAdapter = getAdp(sql)

        tblPV = New DataTable("vendorbillvoucher")
        adp.Fill(tblPV)

        tblPOSheader = New DataTable("posheader")
        tblPOSheader = getReceiptHeader("")


        ' Ledger rows are limited to the PV cashbook, excluding BANK journals. Only top-level
        ' entries are kept, those with no parent_gluuid. The voucher filter is retargeted from
        ' vbv.voucheruuid to g.refuuid, and offline = 3 rows are dropped.
        sql = getGeneralLedger_SQL(" where g.cashbook='PV' AND g.journaltype != 'BANK' " & whereQ.Replace("vbv.voucheruuid", "g.refuuid") & " and ( g.parent_gluuid IS NULL OR g.parent_gluuid = '' ) and (g.offline is null or g.offline != '3') ")
        adp = getAdp(sql)
        tblPVdtl = New DataTable("vendorbillvoucher_detail")
        adp.Fill(tblPVdtl)


        Dim ds As New DataSet
        ds.Tables.Add(tblPOSheader)
        ds.Tables.Add(tblPV)
        ds.Tables.Add(tblPVdtl)
        ' The child column here is refuuid, matching the rewritten filter above.
        dr = New DataRelation("pvdtl", tblPV.Columns("voucheruuid"), tblPVdtl.Columns("refuuid"))
        ds.Relations.Add(dr)

        Return ds
    End Function

    Private Function getPaymentVoucherList_SQL(whereQ As String) As String
        Dim sql As String
        ' Lookups use left joins with coalesce, so a voucher with no vendor, payer or payment type
        ' still appears, with '' in those names.
        sql = "select vbv.voucheruuid, vbv.vouchertype, vbv.voucherno, vbv.vendoruuid, vbv.voucherdate, vbv.description, vbv.remark, vbv.paymentperson, vbv.discountamount, vbv.discountdate, vbv.payment_type, vbv.paymenttype,vbv.totalamount, vbv.totalpoints, vbv.unappliedamount, vbv.bankcode, vbv.chequeno, vbv.chequedate, vbv.billdate, vbv.glaccuuid, vbv.glchargeuuid,vbv.bank_charge, coalesce(v.vendorcode, '') as vendorcode, coalesce(a.usercode, '') as paymentpersonname, coalesce(ppt.payment_type, '') as payment_type_name" & _
        " from vendorbillvoucher vbv left join vendor v on v.vendor_uuid = vbv.vendoruuid left join admin a on a.admin_id = vbv.paymentperson left join pos_payment_type ppt on ppt.payment_type_id = vbv.payment_type" & _
        " where 1=1 " & whereQ & ";"
        sql = t_my_select(sql)

        Return sql
    End Function


    Private Function getPVDetailList_SQL(whereQ As String) As String
        Dim sql As String

        ' Starts from vendorbill and left-joins this voucher's detail lines. paidamount is reduced
        ' by this voucher's amount, so it shows what was paid before this voucher;
        ' outstandingamount uses the full paidamount. Example: total 1000, paidamount 600, this
        ' voucher 200 gives paidamount 400, amount 200, outstanding 400. The column "no" is always
        ' empty.
        sql = "select '' as no, coalesce(vbv.voucherdtluuid, '') as voucherdtluuid, vbv.voucheruuid, vb.billuuid, vb.pino, vb.invoicedate, vb.totalamount, (vb.paidamount - COALESCE(vbv.amount, 0)) AS paidamount, coalesce(vbv.amount, 0) as amount, (vb.totalamount - vb.paidamount) as outstandingamount, vbv.amount As pay from vendorbill vb left join vendorbillvoucher_detail vbv on vb.billuuid = vbv.billuuid and (vbv.offline != '3' or vbv.offline is null) where 1=1 " & whereQ & " and (vb.offline is null or vb.offline != '3') "
        sql = t_my_select(sql)
        Return sql
    End Function

End Class
