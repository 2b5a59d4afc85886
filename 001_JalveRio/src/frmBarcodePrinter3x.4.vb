' Windows Forms handlers for the barcode label printer screen. They save and delete named layout
' settings in the barcode_printer_setting table, keyed by a generated setting_uuid, and reload the
' setting list through populateSetting afterwards. They preview a single test barcode with
' Zen.Barcode and a QR code from text. For printing, the rows of tBarcode are flattened into one
' delimited string. That string goes either to barcodePrt.print2 or, when a custom layout file is
' named, to a DevExpress report preview. All handlers read their inputs straight from the form's
' controls.
Imports Zen.Barcode
Imports Zen.Barcode.Code128BarcodeDraw
Imports ixlavel.WelsalixOnline

Partial Public Class frmBarcodePrinter3x
    Inherits Form

    ''' <summary>
    ''' Saves the current control values as a named setting. It updates the row whose uuid matches
    ''' the combo's name, or inserts a new row when none matches. A blank name is asked for once
    ''' with an InputBox, and the save is abandoned if that is also blank.
    ''' </summary>
    Private Sub tsBtnBarcodeSettSave_Click(sender As Object, e As EventArgs) Handles tsBtnBarcodeSettSave.Click
        Dim l_name As String
        Dim l_exist As String
        Dim myGuid As Guid

        l_name = cboSettingName.Text
        If l_name = "" Then
            l_name = InputBox("Please enter a setting name.", "Setting name")
            If l_name = "" Then
                MsgBox("Setting without name cannot be saved.")
                Exit Sub
            End If
        End If

        If l_name <> "" Then
            Dim cmd As SqlClient.SqlCommand
            Dim company_name, barcode_paper_size As String
            Dim barcode_top, barcode_left, barcode_right, barcode_height, barcode_copy, barcode_column, barcode_row, barcode_gap As Integer
            Dim pagetop, pageleft, pageright, barcode_bar_width, barcode_font, Price, Description, ItemCode, MFGCode, Nickname As Integer
            Dim extratext1, extratext2, extratext3, currency_text As String
            Dim extralocation1, extralocation2, extralocation3, rec_show, font_extratext1, font_extratext2, font_extratext3, fontcompanyname As Integer
            Dim cbo_setting_name, extratext3_custom As String
            Dim extratext3_font, extratext3_location, font_extratext3_custom As Integer
            Dim show_Barcode As Integer
            Dim show_CompanyName As Integer
            Dim price_rounding As Integer
            Dim currency_pos As Integer
            Dim show_tax As Integer
            Dim tax_font As Integer
            Dim show_logo As Integer
            Dim logo_height As Integer
            Dim tax_value As Integer
            Dim show_nickname As Integer
            Dim nickname_font As Integer
            Dim oneperpaper As Integer
            Dim custom_layout As String
            Dim show_pricecode As Integer, pricecode_font As Integer, price_barcode As Integer

            ' Each control value is copied into a local whose name does not always match its
            ' column. The column is fixed only by where the local appears in the INSERT and UPDATE
            ' texts, so check both statements before changing a mapping.
            cbo_setting_name = l_name
            barcode_paper_size = cboPaperSize.Text
            barcode_top = nuTop.Value
            barcode_left = nuLeft.Value
            barcode_right = nuRight.Value
            barcode_height = nuHeight.Value
            barcode_copy = nuCopy.Value
            barcode_column = nuColumn.Value
            barcode_row = nuRow.Value
            barcode_gap = nugap.Value
            pagetop = nuPageTop.Value
            pageleft = nuPageLeft.Value
            pageright = nuPageRight.Value
            barcode_bar_width = nuBarWidth.Value
            barcode_font = nufont.Value
            extratext1 = txtExtraText1.Text
            font_extratext1 = nuExtraText1.Value
            extratext2 = txtExtraText2.Text
            font_extratext2 = nuExtraText2.Value
            company_name = txtCompanyName.Text
            ' Each checkbox is stored as an integer flag: 1 when checked, 0 otherwise.
            show_pricecode = 0
            If chkPriceCode.Checked Then show_pricecode = 1
            pricecode_font = nuPriceCode.Value
            Price = 0
            If chkPrice.Checked Then Price = 1
            price_rounding = nuPrice.Value
            Description = 0
            If chkDesc.Checked Then Description = 1
            ' nuDesc goes through font_extratext3 into setting_desc_font.
            font_extratext3 = nuDesc.Value
            ItemCode = 0
            If chkItemCode.Checked Then ItemCode = 1
            ' nuItemCode goes through fontcompanyname into setting_item_code_font.
            fontcompanyname = nuItemCode.Value
            show_nickname = 0
            If chkNickname.Checked Then show_nickname = 1
            nickname_font = nuNickname.Value
            MFGCode = 0
            If chkSerialText.Checked Then MFGCode = 1
            ' nuMFGCode goes through font_extratext3_custom into setting_mfg_font.
            font_extratext3_custom = nuMFGCode.Value
            rec_show = 0
            If chkPrintRec.Checked Then rec_show = 1
            show_Barcode = 0
            If chkBarcode.Checked Then show_Barcode = 1
            price_barcode = 0
            If chkPriceBarcode.Checked Then price_barcode = 1
            extratext3_location = 0
            If chkCompanyName.Checked Then extratext3_location = 1
            ' chkCompanyName and nuCompanyName feed setting_company_name and
            ' setting_company_name_font, through extratext3_location and extratext3_font.
            extratext3_font = nuCompanyName.Value
            currency_text = txtCurrency.Text
            currency_pos = 0
            ' Currency position is encoded as 1 for before the price, 2 for after, and 0 when
            ' neither radio button is checked.
            If rbCurrencyBeforePrice.Checked Then
                currency_pos = 1
            ElseIf rbCurrencyAfterPrice.Checked Then
                currency_pos = 2
            Else
                currency_pos = 0
            End If
            show_tax = 0
            If chkTax.Checked Then show_tax = 1
            tax_font = nuTax.Value
            show_logo = 0
            If chkLogo.Checked Then show_logo = 1
            logo_height = nuLogoHeight.Value
            tax_value = nuTaxValue.Value
            oneperpaper = 0
            If chkOneBarcodePerPaper.Checked Then oneperpaper = 1
            custom_layout = qualifySQL(txtCustomLayout80.Text)

            ' One command object and one connection serve both the existence lookup and the write
            ' that follows. The connection is opened here and closed after ExecuteNonQuery.
            cmd = getCmd()
            cmd.Connection.Open()

            ' COALESCE turns a NULL uuid into an empty string. The lookup uses the combo's current
            ' text as the name.
            cmd.CommandText = "Select COALESCE(setting_uuid,'') from barcode_printer_setting where setting_name=@setting_name"
            cmd.Parameters.AddWithValue("@setting_name", cboSettingName.Text)
            l_exist = cmd.ExecuteScalar

            ' ExecuteScalar returns Nothing when no row matches. In VB a Nothing string compares
            ' equal to "", so both "no row" and "empty uuid" take the insert branch.
            If l_exist = "" Then
                ' A new row gets a fresh Guid as its key, which later updates and deletes match
                ' on.
                myGuid = Guid.NewGuid()
                Dim l_guid As String
                l_guid = myGuid.ToString()
                ' The integer settings are embedded in the command text as quoted literals, and
                ' the free-text fields use @ parameters. The column list and value list are
                ' positional, so adding a setting means adding to both in the same place.
                cmd.CommandText = "INSERT INTO barcode_printer_setting (setting_uuid,setting_name,setting_paper_size ,setting_top, setting_left, setting_height,setting_copy, setting_column, setting_gap, setting_bar_width , setting_font,setting_price,setting_desc,setting_item_code, setting_mfg,extratext1,extratext2,setting_rec,setting_row,Page_Margin_Top,Page_Margin_Left,Page_Margin_Right,setting_barcode,setting_right,setting_company_name,company_name, setting_price_font, setting_desc_font, setting_item_code_font, extratext1_font, extratext2_font, setting_mfg_font, setting_company_name_font, setting_currency_text, setting_currency_pos, setting_tax, setting_tax_font, setting_logo, setting_logo_height,setting_tax_value,setting_nickname,setting_nickname_font,setting_pricecode,setting_pricecode_font,setting_pricebarcode, barcodetype, oneperpaper, setting_custom_design) values ('" + l_guid + "',@new_setting_name,@paper_size,'" + barcode_top.ToString + "','" + barcode_left.ToString + "','" + barcode_height.ToString + "','" + barcode_copy.ToString + "','" + barcode_column.ToString + "','" + barcode_gap.ToString + "','" + barcode_bar_width.ToString + "','" & barcode_font.ToString & "','" & Price.ToString & "','" & Description.ToString & "','" & ItemCode.ToString & "','" & MFGCode.ToString & "',@extratext1,@extratext2,'" & rec_show & "','" & barcode_row.ToString & "','" + pagetop.ToString + "','" + pageleft.ToString + "','" + pageright.ToString + "','" + show_Barcode.ToString + "','" + barcode_right.ToString + "','" + extratext3_location.ToString + "',@company_name,'" + price_rounding.ToString + "','" + font_extratext3.ToString + "','" & fontcompanyname.ToString & "','" + font_extratext1.ToString + "','" + font_extratext2.ToString + "','" & font_extratext3_custom.ToString & "','" & extratext3_font.ToString & "',@currency_text,'" & currency_pos.ToString & "','" & show_tax.ToString & "','" & tax_font.ToString & "','" & show_logo.ToString & "','" & logo_height.ToString & "','" & tax_value.ToString & "','" & show_nickname.ToString & "','" & nickname_font.ToString & "','" & show_pricecode.ToString & "','" & pricecode_font.ToString & "','" & price_barcode.ToString & "',@barcodetype,'" & oneperpaper.ToString & "','" & custom_layout & "')"
            Else
                ' The update rewrites every column of the matched row, including its name, and
                ' locates it only by the uuid found above.
                cmd.CommandText = "UPDATE barcode_printer_setting set setting_name = @new_setting_name,setting_paper_size =@paper_size,setting_top ='" & barcode_top.ToString & "',setting_left ='" & barcode_left.ToString & "',setting_right ='" & barcode_right.ToString & "',setting_height ='" & barcode_height.ToString & "',setting_copy ='" & barcode_copy.ToString & "',setting_column ='" & barcode_column.ToString & "',setting_gap ='" & barcode_gap.ToString & "',setting_bar_width ='" & barcode_bar_width.ToString & "',setting_font ='" & barcode_font.ToString & "',setting_price ='" & Price.ToString & "',setting_desc ='" & Description.ToString & "',setting_item_code ='" & ItemCode.ToString & "',setting_mfg ='" & MFGCode.ToString & "',setting_barcode ='" & show_Barcode.ToString & "',extratext1 =@extratext1,extratext2 =@extratext2,setting_rec ='" & rec_show & "',setting_row ='" & barcode_row.ToString & "',Page_Margin_Top ='" & pagetop.ToString & "',Page_Margin_Left ='" & pageleft.ToString & "',Page_Margin_Right ='" & pageright.ToString & "',setting_company_name ='" & extratext3_location.ToString & "',company_name =@company_name,setting_price_font ='" & price_rounding.ToString & "',setting_desc_font ='" & font_extratext3.ToString & "',setting_item_code_font ='" & fontcompanyname.ToString & "',extratext1_font ='" & font_extratext1.ToString & "',extratext2_font ='" & font_extratext2.ToString & "',setting_mfg_font ='" & font_extratext3_custom.ToString & "',setting_company_name_font ='" & extratext3_font.ToString & "',setting_currency_text =@currency_text,setting_currency_pos ='" & currency_pos.ToString & "',setting_tax ='" & show_tax.ToString & "',setting_tax_font ='" & tax_font.ToString & "',setting_logo ='" & show_logo.ToString & "',setting_logo_height ='" & logo_height.ToString & "',setting_tax_value ='" & tax_value.ToString & "',setting_nickname ='" & show_nickname.ToString & "',setting_nickname_font ='" & nickname_font.ToString & "',setting_pricecode ='" & show_pricecode.ToString & "',setting_pricecode_font ='" & pricecode_font.ToString & "',setting_pricebarcode ='" & price_barcode.ToString & "',barcodetype =@barcodetype,oneperpaper ='" & oneperpaper.ToString & "',setting_custom_design ='" & custom_layout & "' where setting_uuid='" & l_exist & "'"
            End If
            ' Parameters are added after CommandText is set and are bound when the command
            ' executes, so both the INSERT and the UPDATE branch receive them.
            cmd.Parameters.AddWithValue("@new_setting_name", cbo_setting_name)
            cmd.Parameters.AddWithValue("@paper_size", barcode_paper_size)
            cmd.Parameters.AddWithValue("@extratext1", extratext1)
            cmd.Parameters.AddWithValue("@extratext2", extratext2)
            cmd.Parameters.AddWithValue("@company_name", company_name)
            cmd.Parameters.AddWithValue("@currency_text", currency_text)
            cmd.Parameters.AddWithValue("@barcodetype", cboBarcodeType.Text)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

            ' Confirms briefly, then reloads the setting list so a newly inserted name appears in
            ' the combo.
            frmTopMsgBox.showMsg("Setting Saved.", True, "", False, "", False, "", False, 1000, True, True)
            populateSetting()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the setting named in the combo after a Yes/No confirmation. The name is resolved to
    ''' its uuid first, and the row is deleted by that uuid.
    ''' </summary>
    Private Sub tsBtnDelSetting_Click(sender As Object, e As EventArgs) Handles tsBtnDelSetting.Click
        Dim l_exist As String
        Dim res As MsgBoxResult

        If cboSettingName.Text <> "" Then
            res = MsgBox("Please confirm delete " & cboSettingName.Text & ".", MsgBoxStyle.YesNo, "Delete Setting")

            If res = MsgBoxResult.No Then Exit Sub

            Dim cmd As SqlClient.SqlCommand
            cmd = getCmd()
            cmd.Connection.Open()

            cmd.CommandText = "Select COALESCE(setting_uuid,'') from barcode_printer_setting where setting_name=@setting_name"
            cmd.Parameters.AddWithValue("@setting_name", cboSettingName.Text)
            l_exist = cmd.ExecuteScalar

            ' If no row has that name, nothing is deleted. The confirmation message and list
            ' reload below still run.
            If l_exist <> "" Then
                cmd.CommandText = "delete from barcode_printer_setting where setting_uuid='" & l_exist & "'"
                cmd.ExecuteNonQuery()
            End If
            cmd.Connection.Close()

            frmTopMsgBox.showMsg("Setting Deleted.", True, "", False, "", False, "", False, 1000, True, True)
            populateSetting()
        Else
            MsgBox("Please select a setting")
        End If
    End Sub

    ''' <summary>
    ''' Draws the test text as a barcode in picBarcode, sized to the picture box's height.
    ''' </summary>
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        Dim bcd As Object
        Dim retImage As Image

        ' An empty barcode type defaults to Code128 with checksum.
        If cboBarcodeType.Text = "" Then
            bcd = BarcodeDrawFactory.Code128WithChecksum
            bcd = TryCast(bcd, Code128BarcodeDraw)
        Else
            ' Each combo text is matched against the cases below. Text matching none of them
            ' leaves bcd as Nothing, so the Draw call fails and the Catch shows the error message.
            Select Case cboBarcodeType.Text
                Case "Code11C" : bcd = BarcodeDrawFactory.Code11WithChecksum
                Case "Code11NC" : bcd = BarcodeDrawFactory.Code11WithoutChecksum

                Case "Code128" : bcd = BarcodeDrawFactory.Code128WithChecksum
                Case "Code25InterleavedC" : bcd = BarcodeDrawFactory.Code25InterleavedWithChecksum
                Case "Code25InterleavedNC" : bcd = BarcodeDrawFactory.Code25InterleavedWithoutChecksum
                Case "Code25StandardC" : bcd = BarcodeDrawFactory.Code25StandardWithChecksum
                Case "Code25StandardNC" : bcd = BarcodeDrawFactory.Code25StandardWithoutChecksum
                Case "Code39C" : bcd = BarcodeDrawFactory.Code39WithChecksum
                Case "Code39NC" : bcd = BarcodeDrawFactory.Code39WithoutChecksum
                Case "Code93" : bcd = BarcodeDrawFactory.Code93WithChecksum

                Case "CodeEan13" : bcd = BarcodeDrawFactory.CodeEan13WithChecksum
                Case "CodeEan8" : bcd = BarcodeDrawFactory.CodeEan8WithChecksum
                Case "CodePdf417" : bcd = BarcodeDrawFactory.CodePdf417WithChecksum
            End Select
        End If

        Try
            retImage = Nothing
            ' bcd is declared Object, so Draw is resolved at run time on whichever Zen.Barcode
            ' drawer was chosen. Text the symbology rejects also ends in the Catch.
            retImage = bcd.Draw(txtBarcodeTest.Text, picBarcode.Height)
            picBarcode.Image = retImage
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one delimited print string from every row of tBarcode and either prints it with
    ''' barcodePrt or previews it through a DevExpress report. An empty table only shows an error.
    ''' </summary>
    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        If tBarcode.Rows.Count > 0 Then
            Dim barcode As clsBarcodePrinter3x.barcode 'set properties here before call to print2
            Dim lines As String()
            Dim line As String
            Dim copyLine As String
            Dim prtLine As String
            Dim j As Integer
            Dim i As Integer
            Dim qty As Integer
            Dim d_row As DataRow
            Dim report As DevExpress.XtraReports.UI.XtraReport
            Dim printTool As DevExpress.XtraReports.UI.ReportPrintTool
            Dim ds As DataTable
            Dim rptDB As clsReportDB

            barcode = getBarcodeProp()

            prtLine = ""
            ' Records are separated by "|~|" and fields within a record by "~~". A row with
            ' PrintQty 3 adds three identical records, and a PrintQty of 0, negative or
            ' non-numeric is treated as 1, since Val returns 0 for text that is not numeric.
            For Each d_row In tBarcode.Rows
                qty = Val(d_row("PrintQty").ToString)
                If qty <= 0 Then qty = 1
                For i = 1 To qty
                    If prtLine <> "" Then prtLine &= "|~|"
                    qty = Val(d_row("PrintQty").ToString)
                    If qty <= 0 Then qty = 1
                    ' The fields are positional: Mfg Code is first, the quantity is seventh, and
                    ' Weight(KG) is the twenty-second. Anything that splits a record on "~~"
                    ' depends on this order.
                    prtLine &= d_row("Mfg Code")
                    prtLine &= "~~" & d_row("Price")
                    prtLine &= "~~" & d_row("ItemCode")
                    prtLine &= "~~" & d_row("Description")
                    prtLine &= "~~" & d_row("Nickname")
                    prtLine &= "~~" & d_row("Tax")
                    prtLine &= "~~" & qty.ToString
                    prtLine &= "~~" & d_row("Pricecode")
                    prtLine &= "~~" & d_row("CustomField1")
                    prtLine &= "~~" & d_row("CustomField2")
                    prtLine &= "~~" & d_row("CustomField3")
                    prtLine &= "~~" & d_row("CustomField4")
                    prtLine &= "~~" & d_row("CustomField5")
                    prtLine &= "~~" & d_row("CustomField6")
                    prtLine &= "~~" & d_row("CustomField7")
                    prtLine &= "~~" & d_row("CustomField8")
                    prtLine &= "~~" & d_row("CustomField9")
                    prtLine &= "~~" & d_row("CustomField10")
                    prtLine &= "~~" & d_row("Category")
                    prtLine &= "~~" & d_row("Type")
                    prtLine &= "~~" & d_row("Workmanship")
                    prtLine &= "~~" & d_row("Weight(KG)")
                Next
            Next

            ' copyLine keeps the full set of records so it can be appended again after another
            ' "|~|".
            copyLine = prtLine
            For j = 1 To j < barcode.page_column
                prtLine &= "|~|" & copyLine
            Next

            ' The combo's selected index is used directly as an index into the printer's
            ' PaperSizes collection, so the two lists must share the same order. With no
            ' selection, the document's current paper size is kept.
            If cboPaperSize.SelectedIndex <> -1 Then
                barcodePrt.printDoc.DefaultPageSettings.PaperSize = barcodePrt.printDoc.PrinterSettings.PaperSizes(cboPaperSize.SelectedIndex)
            End If

            ' In one-per-paper mode the string is split back into records. Each record is then
            ' wrapped again by Split, into a one-element array, before printing.
            If chkOneBarcodePerPaper.Checked Then
                lines = Split(prtLine, "|~|")
                For Each line In lines
                    ' An empty custom layout path means the built-in barcodePrt drawing is used.
                    ' Otherwise the text is loaded as a DevExpress report file.
                    If txtCustomLayout80.Text = "" Then
                        barcodePrt.printed_row = 1 'to ensure that the size is not push to the next row...
                        barcodePrt.print2(Split(line, "|~|"), barcode)
                    Else
                        'used report
                        rptDB = New clsReportDB
                        ' clsReportDB receives the same record array and barcode settings as the
                        ' built-in printer, and its methods attach them to the loaded report
                        ' before preview.
                        ds = rptDB.setBarcodeDataSource(Split(line, "|~|"), barcode)
                        report = DevExpress.XtraReports.UI.XtraReport.FromFile(txtCustomLayout80.Text, True)
                        rptDB.getBarcodeDataSource(report, Split(line, "|~|"), barcode)
                        printTool = New DevExpress.XtraReports.UI.ReportPrintTool(report)
                        printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
                    End If
                    Exit For
                Next
            Else
                ' Without one-per-paper, all records go to a single print2 call or a single report
                ' preview.
                If txtCustomLayout80.Text = "" Then
                    barcodePrt.printed_row = 1 'to ensure that the size is not push to the next row...
                    barcodePrt.print2(Split(prtLine, "|~|"), barcode)
                Else
                    'used report
                    rptDB = New clsReportDB
                    ds = rptDB.setBarcodeDataSource(Split(prtLine, "|~|"), barcode)
                    report = DevExpress.XtraReports.UI.XtraReport.FromFile(txtCustomLayout80.Text, True)
                    rptDB.getBarcodeDataSource(report, Split(prtLine, "|~|"), barcode)
                    printTool = New DevExpress.XtraReports.UI.ReportPrintTool(report)
                    printTool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
                End If
            End If
        Else
            clsTopMostMessageBox.Show("", "No barcode in the list to print", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Adds the currency text to the Price column of every row in tBarcode, before or after the
    ''' value according to the radio buttons, separated by a space. The table is changed in place,
    ''' so each click adds the text again. If neither radio button is checked, nothing changes.
    ''' </summary>
    Private Sub btnInsertCurrency_Click(sender As Object, e As EventArgs) Handles btnInsertCurrency.Click
        Dim d_row As DataRow

        For Each d_row In tBarcode.Rows
            If rbCurrencyAfterPrice.Checked Then
                d_row("Price") = d_row("Price") & " " & txtCurrency.Text
            ElseIf rbCurrencyBeforePrice.Checked Then
                d_row("Price") = txtCurrency.Text & " " & d_row("Price")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Encodes the QR text in byte mode at scale 2 with the lowest error-correction level, L, and
    ''' shows a Bitmap copy of the result in picQRCode.
    ''' </summary>
    Private Sub btnQRCode_Click(sender As Object, e As EventArgs) Handles btnQRCode.Click
        Dim qrCodeEncoder As New ThoughtWorks.QRCode.Codec.QRCodeEncoder
        Dim bmp As Image

        qrCodeEncoder.QRCodeEncodeMode = ThoughtWorks.QRCode.Codec.QRCodeEncoder.ENCODE_MODE.BYTE
        qrCodeEncoder.QRCodeScale = 2
        qrCodeEncoder.QRCodeVersion = 0
        qrCodeEncoder.QRCodeErrorCorrect = ThoughtWorks.QRCode.Codec.QRCodeEncoder.ERROR_CORRECTION.L
        bmp = qrCodeEncoder.Encode(txtQRCode.Text)
        Dim im As New Bitmap(bmp)
        picQRCode.Image = im
    End Sub
End Class
