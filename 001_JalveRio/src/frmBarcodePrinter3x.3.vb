' Code-behind for the barcode printing form. It loads saved printer settings from the
' barcode_printer_setting table into the form's controls and prints the rows of tBarcode. btnPrint
' flattens the rows into one string, with records separated by "|~|" and fields by "~~". That
' string goes either to barcodePrt or to a DevExpress report layout loaded from a file. The
' populatingsetting flag stops cboSettingName_SelectedIndexChanged from loading a setting while
' the combo is being rebound, and populatingStocks stops grid layout changes from being saved.
Imports DevExpress
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports ixlavel.WelsalixOnline

Partial Public Class frmBarcodePrinter3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing is printed unless every row passes validation, because a failed check exits before
    ''' any print call.
    ''' </summary>
    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        If tBarcode.Rows.Count > 0 Then
            Dim p As clsBarcodePrinter3x.barcode = getBarcodeProp()
            Dim st As String = ""
            For Each r As DataRow In tBarcode.Rows
                ' Val gives 0 for blank or non-numeric text, so a blank "3x" or empty PrintQty is
                ' raised to 1; "3" yields 3.
                Dim qty As Integer = Val(r("PrintQty").ToString())
                If qty <= 0 Then
                    qty = 1
                End If
                ' Each row produces qty identical records, and every one of them carries qty as
                ' its seventh field; qty 3 gives three records each holding "3".
                For i As Integer = 1 To qty
                    ' Separators go between records only, so the finished string never starts or
                    ' ends with "|~|".
                    If st <> "" Then
                        st = st & "|~|"
                    End If
                    ' These checks run inside the copy loop, so a missing Mfg Code or Price with
                    ' its check box ticked aborts the whole print with a top-most message.
                    If chkBarcode.Checked And r("Mfg Code").ToString = "" Then
                        Dim msg As New frmTopMsgBox
                        msg.showMsg("Mfg code of " & r("ItemCode") & " cannot be empty.", True, "Ok", True, "", False, "", False, 1300, False, True)
                        Exit Sub
                    End If
                    If chkPriceBarcode.Checked And r("Price").ToString = "" Then
                        Dim msg As New frmTopMsgBox
                        msg.showMsg("Price of " & r("ItemCode") & " cannot be empty.", True, "Ok", True, "", False, "", False, 1300, False, True)
                        Exit Sub
                    End If
                    ' The field order below (22 fields, Mfg Code first and Weight(KG) last) is
                    ' positional, so the printing and report data-source code that splits on "~~"
                    ' depends on it.
                    st = st & r("Mfg Code")
                    st = st & "~~" & r("Price")
                    st = st & "~~" & r("ItemCode")
                    st = st & "~~" & r("Description")
                    st = st & "~~" & r("Nickname")
                    st = st & "~~" & r("Tax")
                    st = st & "~~" & qty
                    st = st & "~~" & r("Pricecode")
                    st = st & "~~" & r("CustomField1")
                    st = st & "~~" & r("CustomField2")
                    st = st & "~~" & r("CustomField3")
                    st = st & "~~" & r("CustomField4")
                    st = st & "~~" & r("CustomField5")
                    st = st & "~~" & r("CustomField6")
                    st = st & "~~" & r("CustomField7")
                    st = st & "~~" & r("CustomField8")
                    st = st & "~~" & r("CustomField9")
                    st = st & "~~" & r("CustomField10")
                    st = st & "~~" & r("Category")
                    st = st & "~~" & r("Type")
                    st = st & "~~" & r("Workmanship")
                    st = st & "~~" & r("Weight(KG)")
                Next
            Next
            ' k keeps the record list built above, so that whole copies of it can be appended to
            ' st, each joined by "|~|".
            Dim k As String = st
            Dim col As Integer
            For col = 1 To col < p.page_column
                st = st & "|~|" & k
            Next
            ' The combo's selected index is used directly as an index into the printer's
            ' PaperSizes, so the combo items must be listed in the same order as that collection.
            If cboPaperSize.SelectedIndex <> -1 Then
                barcodePrt.printDoc.DefaultPageSettings.PaperSize = barcodePrt.printDoc.PrinterSettings.PaperSizes.Item(cboPaperSize.SelectedIndex)
            End If
            ' In one-per-paper mode each record is printed in its own call; with 4 records and
            ' nuCopy at 2 there are 8 calls.
            If chkOneBarcodePerPaper.Checked = True Then
                Dim sa() As String = Split(st, "|~|")
                For j As Integer = 1 To Convert.ToInt32(nuCopy.Value)
                    For Each s As String In sa
                        ' An empty custom layout path selects the built-in barcodePrt printer;
                        ' otherwise the DevExpress report path is used.
                        If txtCustomLayout80.Text = "" Then
                            ' printed_row is reset to 1 before every print call so each call
                            ' starts from the first row.
                            barcodePrt.printed_row = 1
                            ' Splitting a single record on "|~|" gives a one-element array, so
                            ' only one label goes to barcodePrt per call.
                            barcodePrt.print(Split(s, "|~|"), p)
                        Else
                            Dim report3 As New clsReportDB()
                            'there are custom fields
                            Dim CustomField3Data As DataTable = report3.setBarcodeDataSource(Split(s, "|~|"), p)

                            'label custom layout
                            Dim customLayoutFile3 As String = txtCustomLayout80.Text
                            ' The layout file is reloaded for every print, then bound to the
                            ' record data through clsReportDB before printing.
                            Dim custReport3 As XtraReports.UI.XtraReport = XtraReports.UI.XtraReport.FromFile(customLayoutFile3, True)
                            'set report source for report
                            report3.getBarcodeDataSource(custReport3, Split(s, "|~|"), p)

                            ' The report is sent to the same printer name that barcodePrt's
                            ' PrintDocument is set to, so both paths print to the selected barcode
                            ' printer.
                            Dim printTool5 As New XtraReports.UI.ReportPrintTool(custReport3)
                            printTool5.Print(barcodePrt.printDoc.PrinterSettings.PrinterName)
                        End If
                    Next
                Next
            Else
                ' In the normal mode the whole record list is passed in one call, once per copy in
                ' nuCopy.
                For i1 As Integer = 1 To Convert.ToInt32(nuCopy.Value)
                    If i1 <= nuCopy.Value Then
                        If txtCustomLayout80.Text = "" Then
                            barcodePrt.printed_row = 1
                            barcodePrt.print(Split(st, "|~|"), p)
                        Else
                            Dim report3 As New clsReportDB()
                            'there are custom fields
                            Dim CustomField3Data As DataTable = report3.setBarcodeDataSource(Split(st, "|~|"), p)

                            'label custom layout
                            Dim customLayoutFile3 As String = txtCustomLayout80.Text
                            Dim custReport3 As XtraReports.UI.XtraReport = XtraReports.UI.XtraReport.FromFile(customLayoutFile3, True)
                            'set report source for report
                            report3.getBarcodeDataSource(custReport3, Split(st, "|~|"), p)

                            Dim printTool5 As New XtraReports.UI.ReportPrintTool(custReport3)
                            printTool5.Print(barcodePrt.printDoc.PrinterSettings.PrinterName)
                        End If
                    End If
                Next
            End If
        Else
            ' An empty tBarcode shows this error and does nothing else.
            clsTopMostMessageBox.Show("", "No barcode in the list to print", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' Copies every column of the focused row, by index, into a new row added at the end of
    ''' tBarcode.
    ''' </summary>
    Private Sub btnDuplicate_Click(sender As System.Object, e As System.EventArgs) Handles btnDuplicate.Click
        Dim rRow1 As DataRow = gvBarcode.GetFocusedDataRow
        Dim rRow As DataRow = tBarcode.NewRow
        For j As Integer = 0 To tBarcode.Columns.Count - 1
            rRow(j) = rRow1(j)
        Next
        tBarcode.Rows.Add(rRow)
    End Sub

    ''' <summary>
    ''' Binds cboSettingName to the saved settings sorted by name, adds a blank row as the last
    ''' item, then selects the first item so that setting is loaded.
    ''' </summary>
    Private Sub populateSetting()
        ' While the flag is True the SelectedIndexChanged handler returns at once, so setting
        ' DataSource and SelectedIndex = -1 does not load a setting midway through binding.
        populatingsetting = True
        Dim st As String = ""
        Dim dt As New DataTable()
        Dim objDA As SqlClient.SqlDataAdapter
        st = "Select setting_uuid, setting_name From barcode_printer_setting order by setting_name"
        objDA = getAdp(st)
        objDA.Fill(dt)
        ' The blank row means the combo always has at least one item after binding, so the check
        ' below always selects index 0: the first setting by name, or the blank row when the table
        ' is empty.
        dt.Rows.Add(New String() {"", ""})
        cboSettingName.DataSource = dt
        cboSettingName.DisplayMember = "setting_name"
        cboSettingName.ValueMember = "setting_uuid"
        cboSettingName.SelectedIndex = -1
        cboSettingName.AutoCompleteSource = AutoCompleteSource.ListItems
        populatingsetting = False
        ' The flag is already cleared here, so this selection does fire the handler and fills the
        ' form.
        If cboSettingName.Items.Count > 0 Then
            cboSettingName.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Same binding as populateSetting, but it does not set the flag and ends with no item
    ''' selected, so the form keeps the values it already shows.
    ''' </summary>
    Private Sub populateSetting_data()
        Dim st As String = ""
        Dim dt As New DataTable()
        Dim objDA As SqlClient.SqlDataAdapter
        st = "Select setting_uuid, setting_name From barcode_printer_setting order by setting_name"
        objDA = getAdp(st)
        objDA.Fill(dt)
        dt.Rows.Add(New String() {"", ""})
        cboSettingName.DataSource = dt
        cboSettingName.DisplayMember = "setting_name"
        cboSettingName.ValueMember = "setting_uuid"
        cboSettingName.SelectedIndex = -1
        cboSettingName.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Reads the chosen setting row and copies each column into its matching control. A flag column
    ''' counts as ticked only when its text is "1".
    ''' </summary>
    Private Sub cboSettingName_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboSettingName.SelectedIndexChanged
        If populatingsetting = True Then Exit Sub

        Dim objCmd As SqlClient.SqlCommand
        objCmd = getCmd()
        objCmd.Connection.Open()
        Dim settinguuid As String = cboSettingName.SelectedValue
        objCmd.CommandText = "Select setting_uuid,setting_name,setting_paper_size ,setting_top, setting_left, setting_right, setting_height,setting_copy, setting_column, setting_gap, setting_bar_width , setting_font,setting_price,setting_desc,setting_item_code, setting_mfg,extratext1,extratext2,setting_rec,setting_row, Page_Margin_Top, Page_Margin_Left, Page_Margin_Right, setting_barcode, setting_company_name, company_name, setting_price_font, setting_desc_font, setting_item_code_font, extratext1_font, extratext2_font, setting_mfg_font, setting_company_name_font, setting_currency, setting_currency_text, setting_currency_pos, setting_tax, setting_tax_font, setting_logo, setting_logo_height , setting_tax_value,setting_nickname,setting_nickname_font,setting_pricecode,coalesce(setting_pricecode_font, 7) as setting_pricecode_font, setting_pricebarcode,barcodetype,oneperpaper,coalesce(setting_custom_design, '') as setting_custom_design from barcode_printer_setting where setting_uuid=@setting_uuid"
        objCmd.Parameters.Clear()
        ' A missing SelectedValue is sent as "", which matches no row, so no values are loaded.
        objCmd.Parameters.AddWithValue("@setting_uuid", If(settinguuid, ""))
        Dim dr1 As SqlClient.SqlDataReader = objCmd.ExecuteReader
        ' When no row matches, Read returns False and the first field access throws; the empty
        ' Catch swallows this and leaves every control unchanged.
        dr1.Read()
        Try
            cboPaperSize.Text = dr1("setting_paper_size").ToString
            ' Val turns blank text into 0. A NumericUpDown throws when given a value outside its
            ' Minimum–Maximum range, and the Catch then skips every assignment after that point.
            nuTop.Value = Val(dr1("setting_top").ToString)
            nuLeft.Value = Val(dr1("setting_left").ToString)
            nuRight.Value = Val(dr1("setting_right").ToString)
            nuHeight.Value = Val(dr1("setting_height").ToString)
            nuCopy.Value = Val(dr1("setting_copy").ToString)
            nuColumn.Value = Val(dr1("setting_column").ToString)
            nuRow.Value = Val(dr1("setting_row").ToString)
            nuPageTop.Value = Val(dr1("Page_Margin_Top").ToString)
            nuPageLeft.Value = Val(dr1("Page_Margin_Left").ToString)
            nuPageRight.Value = Val(dr1("Page_Margin_Right").ToString)
            nugap.Value = Val(dr1("setting_gap").ToString)
            nuBarWidth.Value = Val(dr1("setting_bar_width").ToString)
            nufont.Value = Val(dr1("setting_font").ToString)
            ' An empty barcode type clears the selection instead of setting the text to an empty
            ' string.
            If dr1("barcodetype").ToString = "" Then
                cboBarcodeType.SelectedIndex = -1
            Else
                cboBarcodeType.Text = dr1("barcodetype").ToString
            End If
            chkPrice.Checked = False
            If dr1("setting_price").ToString = "1" Then
                chkPrice.Checked = True
            End If
            chkDesc.Checked = False
            If dr1("setting_desc").ToString = "1" Then
                chkDesc.Checked = True
            End If
            chkItemCode.Checked = False
            If dr1("setting_item_code").ToString = "1" Then
                chkItemCode.Checked = True
            End If
            chkSerialText.Checked = False
            If dr1("setting_mfg").ToString = "1" Then
                chkSerialText.Checked = True
            End If
            chkPrintRec.Checked = False
            If dr1("setting_rec").ToString = "1" Then
                chkPrintRec.Checked = True
            End If
            chkBarcode.Checked = False
            If dr1("setting_barcode").ToString = "1" Then
                chkBarcode.Checked = True
            End If

            chkCompanyName.Checked = False
            If dr1("setting_company_name").ToString = "1" Then
                chkCompanyName.Checked = True
            End If
            txtExtraText1.Text = dr1("extratext1").ToString
            txtExtraText2.Text = dr1("extratext2").ToString
            txtCompanyName.Text = dr1("company_name").ToString

            ' The SELECT uses coalesce so that a null price-code font becomes 7 and a null custom
            ' design becomes an empty string.
            nuPrice.Value = Val(dr1("setting_price_font").ToString)
            nuMFGCode.Value = Val(dr1("setting_mfg_font").ToString)
            nuCompanyName.Value = Val(dr1("setting_company_name_font").ToString)
            nuDesc.Value = Val(dr1("setting_desc_font").ToString)
            nuItemCode.Value = Val(dr1("setting_item_code_font").ToString)
            nuExtraText1.Value = Val(dr1("extratext1_font").ToString)
            nuExtraText2.Value = Val(dr1("extratext2_font").ToString)
            nuTax.Value = Val(dr1("setting_tax_font").ToString)
            nuLogoHeight.Value = Val(dr1("setting_logo_height").ToString)
            txtCurrency.Text = dr1("setting_currency_text").ToString
            ' "1" stores the currency symbol before the price.
            If dr1("setting_currency_pos").ToString = "1" Then
                rbCurrencyBeforePrice.Checked = True
                rbCurrencyAfterPrice.Checked = False
            ElseIf dr1("setting_currency_pos").ToString = True Then
                rbCurrencyBeforePrice.Checked = False
                rbCurrencyAfterPrice.Checked = True
            Else
                rbCurrencyBeforePrice.Checked = False
                rbCurrencyAfterPrice.Checked = False
            End If
            chkTax.Checked = False
            If dr1("setting_tax").ToString = "1" Then
                chkTax.Checked = True
            End If
            chkLogo.Checked = False
            If dr1("setting_logo").ToString = "1" Then
                chkLogo.Checked = True
            End If
            nuTaxValue.Value = Val(dr1("setting_tax_value").ToString)

            chkNickname.Checked = False
            If dr1("setting_nickname").ToString = "1" Then
                chkNickname.Checked = True
            End If
            nuNickname.Value = Val(dr1("setting_nickname_font").ToString)
            chkPriceCode.Checked = False

            If dr1("setting_pricecode").ToString = "1" Then
                chkPriceCode.Checked = True
            End If
            nuPriceCode.Value = Val(dr1("setting_pricecode_font").ToString)

            chkPriceBarcode.Checked = False
            If dr1("setting_pricebarcode").ToString = "1" Then
                chkPriceBarcode.Checked = True
            End If

            chkOneBarcodePerPaper.Checked = False
            If dr1("oneperpaper").ToString = "1" Then
                chkOneBarcodePerPaper.Checked = True
            End If

            ' A non-empty path here makes btnPrint use the custom DevExpress layout instead of
            ' barcodePrt.
            txtCustomLayout80.Text = dr1("setting_custom_design").ToString
        Catch ex As Exception

        End Try
        dr1.Close()
        objCmd.Connection.Close()
    End Sub

    'printer paper
    Private Sub cboPaperSize_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboPaperSize.SelectedIndexChanged
        Try
            ' PaperSize dimensions are in hundredths of an inch, so a width of 850 shows as "8.5
            ' inches"; an invalid index throws, and the message is shown instead.
            barcodePrt.printDoc.DefaultPageSettings.PaperSize = barcodePrt.printDoc.PrinterSettings.PaperSizes.Item(cboPaperSize.SelectedIndex)
            lblPaperWidth.Text = (barcodePrt.printDoc.DefaultPageSettings.PaperSize.Width / 100).ToString & " inches"
            lblPaperHeight.Text = (barcodePrt.printDoc.DefaultPageSettings.PaperSize.Height / 100).ToString & " inches"
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The settings dialog is modal, and the label is updated only when it returns a non-empty
    ''' printer name, otherwise the previous name stays.
    ''' </summary>
    Private Sub tsBtnBarcodeSetting_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnBarcodeSetting.Click
        frmBarcodePrinterSetting.ShowDialog()
        If WELSALIXAdmin3x.getBarCodePrinter.PrinterName <> "" Then
            lblPrinterName.Text = WELSALIXAdmin3x.getBarCodePrinter.PrinterName
        End If
    End Sub

    Private Sub lblBMOlink_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblBMOlink.LinkClicked
        ' Opens the link through the shell, so it uses whatever handler the system has for web
        ' addresses.
        System.Diagnostics.Process.Start("http://www.vendor.example")
    End Sub

    Private Sub gvBarcode_ColumnPositionChanged(sender As Object, e As EventArgs) Handles gvBarcode.ColumnPositionChanged
        ' Layout saves are skipped while populatingStocks is True, so that loading the grid does
        ' not overwrite the stored layout.
        If populatingStocks = True Then Exit Sub
        Dim clayout As New clsLayoutSetting(SettingLoc)
        ' The same key "2" is used by the width handler, so moving and resizing columns both write
        ' the same saved layout.
        clayout.saveLayout(gvBarcode, CStr(2))
    End Sub

    Private Sub gvBarcode_ColumnWidthChanged(sender As Object, e As ColumnEventArgs) Handles gvBarcode.ColumnWidthChanged
        If populatingStocks = True Then Exit Sub
        Dim clayout As New clsLayoutSetting(SettingLoc)
        clayout.saveLayout(gvBarcode, CStr(2))
    End Sub

    Private Sub gvBarcode_CustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs) Handles gvBarcode.CustomDrawRowIndicator
        ' Only non-negative handles are data rows; zero-based handle 0 is shown as "1".
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    Private Sub gcBarcode_ProcessGridKey(sender As Object, e As KeyEventArgs) Handles gcBarcode.ProcessGridKey
        Dim msg As MsgBoxResult
        ' e.Handled is set whether or not the user confirms, so the grid never handles Delete
        ' itself; choosing Cancel leaves the rows as they are.
        If e.KeyData = Keys.Delete Then
            msg = MsgBox("Do you want to delete the row(s)?", MsgBoxStyle.OkCancel, "Delete")
            If msg = MsgBoxResult.Ok Then
                gvBarcode.DeleteSelectedRows()
            End If
            e.Handled = True
        End If
    End Sub
End Class
