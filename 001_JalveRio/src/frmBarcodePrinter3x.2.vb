' Holds the load, table-filling and option-gathering logic of a barcode label printing form. On
' load it picks a printer, preferring the barcode printer over the receipt printer, builds
' clsBarcodePrinter3x from it and fills the paper-size list. It then fills the shared DataTable
' tBarcode that backs the grid. Rows come either from the delimited string in barcode2Print or
' from a numbered range built by the Generate button. getBarcodeProp copies the on-screen layout
' choices into one clsBarcodePrinter3x.barcode object.
Imports ixlavel
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmBarcodePrinter3x
    Inherits System.Windows.Forms.Form

    Private Sub frmBarcodePrinter3x_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Only the rows are removed and the table object is kept, so loadBarcodeTable will not
        ' rebuild its columns on the next load.
        If tBarcode IsNot Nothing Then tBarcode.Rows.Clear()
    End Sub
    Private Sub frmBarcodePrinter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        lblBMOlink.Visible = False

        lblPaperWidth.Text = ""
        lblPaperHeight.Text = ""

        Try
            ' If getBarCodePrinter throws, the catch shows "No Printer Selected"; an empty printer
            ' name leaves the label text unchanged.
            If WELSALIXAdmin3x.getBarCodePrinter.PrinterName <> "" Then
                lblPrinterName.Text = WELSALIXAdmin3x.getBarCodePrinter.PrinterName
            End If
        Catch ex As Exception
            lblPrinterName.Text = "No Printer Selected"
        End Try

        Dim prtName As New Printing.PrinterSettings
        Try
            ' prtName starts as a new PrinterSettings and keeps it if the lookup throws, so it
            ' becomes Nothing only when the chosen getter returns Nothing.
            If WELSALIXAdmin3x.getBarCodePrinter Is Nothing = False Then
                prtName = WELSALIXAdmin3x.getBarCodePrinter
            Else
                prtName = WELSALIXAdmin3x.getReceiptPrinter
            End If

        Catch ex As Exception

        End Try

        If prtName Is Nothing Then
            btnPrint.Text = "Printer not reachable"
            btnPrint.Enabled = False
            ' Leaving here skips creating barcodePrt, the paper list and the grid binding, so the
            ' form stays open with printing disabled.
            Exit Sub
        Else
            btnPrint.Text = WELSALIXAdmin3x.languageSwitcher("Print", "Cetak", "打印")
            btnPrint.Enabled = True
        End If

        barcodePrt = New clsBarcodePrinter3x(prtName)

        cboPaperSize.Items.Clear()
        ' The combo holds PaperSize objects and shows each one's PaperName.
        cboPaperSize.DisplayMember = "PaperName"

        For i As Integer = 0 To barcodePrt.printDoc.PrinterSettings.PaperSizes.Count - 1
            Dim paper As Drawing.Printing.PaperSize = barcodePrt.printDoc.PrinterSettings.PaperSizes(i)
            cboPaperSize.Items.Add(paper)
        Next

        ' populateBarcodeView reads txtCurrency, the currency radio buttons and nuCopy, so
        ' populateSetting is called before it.
        populateSetting()

        populateBarcodeView()

        loadBarcodeTable()
        gcBarcode.DataSource = tBarcode
        ' Only the caption changes; code still addresses the column as "Mfg Code".
        gvBarcode.Columns("Mfg Code").Caption = "Mfg Code/Serial"

        Dim LayoutLoc As New clsLayoutSetting(SettingLoc)
        LayoutLoc.loadSetting(gvBarcode, clsLayoutSetting.GridName.BarcodePrinter)

        ' With this permission set, no grid column can be hidden or shown by the user.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) = True Then
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvBarcode.Columns
                col.OptionsColumn.AllowShowHide = False
            Next
        End If

    End Sub

    ''' <summary>
    ''' Creates the table only when tBarcode is Nothing. Every column is untyped text except
    ''' PrintQty, which is Integer so the quantity is stored and edited as a number.
    ''' </summary>
    Private Sub loadBarcodeTable()
        If tBarcode Is Nothing Then
            tBarcode = New DataTable

            tBarcode.Columns.Add("Mfg Code")
            tBarcode.Columns.Add("Price")
            tBarcode.Columns.Add("ItemCode")
            tBarcode.Columns.Add("Description")
            tBarcode.Columns.Add("Tax")

            Dim col As New DataColumn
            col.DataType = GetType(Integer)
            col.Caption = "Print Qty"
            col.ColumnName = "PrintQty"
            tBarcode.Columns.Add(col)

            tBarcode.Columns.Add("Nickname")
            tBarcode.Columns.Add("Pricecode")

            tBarcode.Columns.Add("CustomField1")
            tBarcode.Columns.Add("CustomField2")
            tBarcode.Columns.Add("CustomField3")
            tBarcode.Columns.Add("CustomField4")
            tBarcode.Columns.Add("CustomField5")
            tBarcode.Columns.Add("CustomField6")
            tBarcode.Columns.Add("CustomField7")
            tBarcode.Columns.Add("CustomField8")
            tBarcode.Columns.Add("CustomField9")
            tBarcode.Columns.Add("CustomField10")

            tBarcode.Columns.Add("Category")
            tBarcode.Columns.Add("Type")
            tBarcode.Columns.Add("Workmanship")
            tBarcode.Columns.Add("Weight(KG)")

        End If

    End Sub
    ''' <summary>
    ''' Records in barcode2Print are split on "|~|" and fields on "~~". Field 10 is always read, so
    ''' each record needs at least 11 fields; field 11 is also read when either auto-insert flag is
    ''' on.
    ''' </summary>
    Private Sub populateBarcodeView()
        populatingStocks = True
        loadBarcodeTable()

        If barcode2Print <> "" Then
            Dim line() As String = Split(barcode2Print, "|~|")

            For Each barcodeinfo As String In line
                Dim pInfo() As String = Split(barcodeinfo, "~~")
                ' Val keeps the leading number, so "12.5" becomes "12.50" and a non-numeric price
                ' becomes "0.00".
                pInfo(1) = Val(pInfo(1)).ToString("0.00")
                Dim dRow As DataRow
                dRow = tBarcode.NewRow
                dRow("Mfg Code") = pInfo(0)
                ' Currency is attached only when its text is non-empty and a position is chosen,
                ' e.g. "5.00" with "USD" after gives "5.00 USD".
                If txtCurrency.Text <> "" And (rbCurrencyAfterPrice.Checked Or rbCurrencyBeforePrice.Checked) Then
                    If rbCurrencyAfterPrice.Checked Then
                        dRow("Price") = pInfo(1) & " " & txtCurrency.Text
                    ElseIf rbCurrencyBeforePrice.Checked Then
                        dRow("Price") = txtCurrency.Text & " " & pInfo(1)
                    End If
                Else
                    dRow("Price") = pInfo(1)
                End If

                dRow("ItemCode") = pInfo(2)
                dRow("Description") = pInfo(3)
                dRow("Tax") = pInfo(5)
                ' Either flag takes the quantity from field 11 through Val, so "3" gives 3 and
                ' text gives 0; otherwise every row gets the nuCopy value.
                If (WELSALIXAdmin3x.varAutoInsertOnHandQty = True) Or (WELSALIXAdmin3x.varAutoInsertLastRecvQty = True) Then
                    dRow("PrintQty") = Val(pInfo(11))
                Else
                    dRow("PrintQty") = nuCopy.Value
                End If

                dRow("Nickname") = pInfo(4)

                dRow("Pricecode") = pInfo(6)

                dRow("Category") = pInfo(7)
                dRow("Type") = pInfo(8)
                dRow("Workmanship") = pInfo(9)
                dRow("Weight(KG)") = pInfo(10)

                tBarcode.Rows.Add(dRow)
            Next
        End If
        populatingStocks = False
    End Sub
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        If tBarcode IsNot Nothing Then tBarcode.Clear()
    End Sub
    Private Sub btnGenerate_Click(sender As Object, e As EventArgs) Handles btnGenerate.Click
        Dim prefix As String = txtPreFix.Text
        Dim taxstr As String = ""
        ' The tax text is built once for all rows, e.g. 6 with type "GST" gives "6 GST"; the "NO"
        ' choice leaves it empty.
        If cboTaxType.Text <> "NO " & WELSALIXAdmin3x.varTaxLabel Then
            taxstr = nuTaxValue.Value.ToString & " " & cboTaxType.Text
        End If
        ' The range is inclusive, and when From is greater than To no rows are added.
        For i As Integer = CInt(nuFrom.Value) To CInt(nuTo.Value)
            Dim dRow As DataRow
            dRow = tBarcode.NewRow
            ' For example prefix "AB", i = 7 and length 4 give "AB0007"; a number longer than the
            ' length is not cut.
            dRow("Mfg Code") = prefix & i.ToString.PadLeft(CInt(nuBarcodeLength.Value), CChar("0"))
            ' Unlike populateBarcodeView, currency text with neither position checked leaves Price
            ' unset.
            If txtCurrency.Text <> "" Then

                If rbCurrencyAfterPrice.Checked Then
                    dRow("Price") = txtPrice.Text & " " & txtCurrency.Text
                ElseIf rbCurrencyBeforePrice.Checked Then
                    dRow("Price") = txtCurrency.Text & " " & txtPrice.Text
                End If
            Else
                ' Without currency the price is stored through Val, so "abc" becomes 0.
                dRow("Price") = Val(txtPrice.Text)
            End If

            dRow("ItemCode") = txtItemCode.Text
            dRow("Description") = ""
            If cboTaxType.Text <> "" Then
                dRow("Tax") = taxstr
            End If
            dRow("PrintQty") = nuPrintQty.Value

            tBarcode.Rows.Add(dRow)
        Next
    End Sub

    ''' <summary>
    ''' Builds a fresh barcode object from the current control values each time it is called. It
    ''' gives no defaults of its own beyond currencyPos.
    ''' </summary>
    Private Function getBarcodeProp() As clsBarcodePrinter3x.barcode
        Dim bartype As clsBarcodePrinter3x.barcode = New clsBarcodePrinter3x.barcode

        bartype.barcode_height = CInt(nuHeight.Value)
        bartype.barcode_width = CInt(nuBarWidth.Value)
        bartype.page_column = CInt(nuColumn.Value)
        bartype.copy = CInt(nuCopy.Value)

        bartype.itemcode = chkItemCode.Checked
        bartype.price = chkPrice.Checked
        bartype.serialtext = chkSerialText.Checked
        bartype.desc = chkDesc.Checked

        bartype.gap = CInt(nugap.Value)
        bartype.fontsize = CInt(nufont.Value)
        bartype.top = CInt(nuTop.Value)
        bartype.left = CInt(nuLeft.Value)
        bartype.right = CInt(nuRight.Value)
        bartype.extratext1 = txtExtraText1.Text
        bartype.extratext2 = txtExtraText2.Text
        bartype.rectangle = chkPrintRec.Checked
        bartype.Page_Margin_Left = CInt(nuPageLeft.Value)
        bartype.Page_Margin_Right = CInt(nuPageRight.Value)
        bartype.Page_Margin_Top = CInt(nuPageTop.Value)

        bartype.Row = CInt(nuRow.Value)

        bartype.gf = chkBarcode.Checked
        bartype.pricebarcode = chkPriceBarcode.Checked
        bartype.comname = chkCompanyName.Checked
        bartype.companyName = txtCompanyName.Text


        bartype.price_font = CInt(nuPrice.Value)
        bartype.desc_font = CInt(nuDesc.Value)
        bartype.itemcode_font = CInt(nuItemCode.Value)
        bartype.serialtext_font = CInt(nuMFGCode.Value)
        bartype.extratext1_font = CInt(nuExtraText1.Value)
        bartype.extratext2_font = CInt(nuExtraText2.Value)
        bartype.companyName_font = CInt(nuCompanyName.Value)
        bartype.currencyText = txtCurrency.Text
        ' currencyPos stays 0 when neither radio button is checked; it becomes 1 for before the
        ' price and 2 for after.
        bartype.currencyPos = 0
        bartype.tax = chkTax.Checked
        bartype.tax_font = CInt(nuTax.Value)
        bartype.logo = chkLogo.Checked
        bartype.logo_height = CInt(nuLogoHeight.Value)

        ' CInt of a Boolean gives -1 for True and 0 for False in Visual Basic, so nickname and
        ' pricecode hold -1 or 0.
        bartype.nickname = CInt(chkNickname.Checked)
        bartype.nickname_font = CInt(nuNickname.Value)

        bartype.pricecode = CInt(chkPriceCode.Checked)
        bartype.pricecode_font = CInt(nuPriceCode.Value)

        ' The barcode symbology is passed as the combo's display text, unchanged.
        bartype.barcodeType = cboBarcodeType.Text

        bartype.custom_design = txtCustomLayout80.Text

        If (rbCurrencyBeforePrice.Checked) Then
            bartype.currencyPos = 1
        ElseIf (rbCurrencyAfterPrice.Checked) Then
            bartype.currencyPos = 2
        End If

        Return bartype
    End Function

End Class
