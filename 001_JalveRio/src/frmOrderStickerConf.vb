''' <summary>
''' Edits the order-sticker print settings, which live in two places: two check boxes and a copy
''' count on WELSALIXAdmin3x, and height, font and page margins in one barcode_printer_setting row
''' found by its setting_name. Loading fills the controls from both places. Saving writes the flags
''' back through saveSetting_Adhoc and then upserts the row. It looks up the row's setting_uuid,
''' inserts a new row under a fresh Guid when nothing is found, and otherwise rewrites every column
''' of the found row. The form closes once the write has run.
''' </summary>
Public Class frmOrderStickerConf

    ''' <summary>
    ''' Check boxes come from WELSALIXAdmin3x, while height, font and margins come from the table
    ''' row named 'Order Sticker (Do Not Remove)'.
    ''' </summary>
    Private Sub frmMorePrinters_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        chkOrderStickerShowAmount.Checked = WELSALIXAdmin3x.varOrderStickerShowTotalPrice
        chkItemStickerCustName.Checked = WELSALIXAdmin3x.varOrderStickerShowContactName

        Dim strSQL As String
        Dim cmd As SqlClient.SqlCommand
        Dim dtr As SqlClient.SqlDataReader

        ' getCmd supplies the command, and its connection is opened here and closed again at the
        ' end of this method.
        cmd = getCmd()
        cmd.Connection.Open()
        strSQL = ""
        strSQL = "select * from barcode_printer_setting where setting_name = 'Order Sticker (Do Not Remove)';"
        cmd.CommandText = strSQL
        dtr = cmd.ExecuteReader

        ' If several rows share the name, the last one read sets the controls. If none match, the
        ' controls keep their designer values. Val gives 0 for non-numeric text, and a value
        ' outside a control's Minimum/Maximum makes the Value assignment throw.
        Do While dtr.Read
            nuHeight.Value = Val(dtr("setting_height"))
            nufont.Value = Val(dtr("setting_font"))
            nuPageLeft.Value = Val(dtr("Page_Margin_Left"))
            nuPageRight.Value = Val(dtr("Page_Margin_Right"))
            nuPageTop.Value = Val(dtr("Page_Margin_Top"))
        Loop

        dtr.Close()
        cmd.Connection.Close()
    End Sub
    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        ' The copy count goes only to WELSALIXAdmin3x; the table row always gets setting_copy '1'.
        WELSALIXAdmin3x.varOrderStickerCopy = numOrderStickerCopy.Value
        WELSALIXAdmin3x.varOrderStickerShowContactName = chkItemStickerCustName.Checked
        WELSALIXAdmin3x.varOrderStickerShowTotalPrice = chkOrderStickerShowAmount.Checked
        ' The three fields are assigned first so that saveSetting_Adhoc runs with the new values
        ' in place.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        ' Each Decimal Value is narrowed to Integer with banker's rounding, so 2.5 becomes 2 and
        ' 3.5 becomes 4 before being written as text.
        Dim TOP As Integer = nuPageTop.Value
        Dim LEFT As Integer = nuPageLeft.Value
        Dim right As Integer = nuPageRight.Value
        Dim font As Integer = nufont.Value
        Dim perheight As Integer = nuHeight.Value
        Dim cmd2 As SqlClient.SqlCommand
        Dim strSQL2, printer_iditem As String

        cmd2 = getCmd()
        cmd2.Connection.Open()
        strSQL2 = ""

        strSQL2 = "Select COALESCE(setting_uuid,'') from barcode_printer_setting where setting_name='Order Sticker (Do Not Remove)';"

        cmd2.CommandText = strSQL2
        ' ExecuteScalar yields Nothing when no row matches, and VB treats Nothing = "" as True.
        ' COALESCE maps a null uuid to ''. Either case therefore takes the insert branch.
        printer_iditem = cmd2.ExecuteScalar
        If printer_iditem = "" Then
            Dim insertid As Guid = Guid.NewGuid
            printer_iditem = insertid.ToString
            ' TOP fills both setting_top and Page_Margin_Top, setting_left is fixed at '1', and
            ' the one font value is copied into every per-field font column.
            cmd2.CommandText = "INSERT INTO barcode_printer_setting (setting_uuid, setting_name, setting_paper_size, setting_top, setting_left, setting_height, setting_copy, setting_column, setting_gap, setting_bar_width, setting_font, setting_price, setting_desc, setting_item_code, setting_mfg, extratext1, extratext2, setting_rec, setting_row, Page_Margin_Top, Page_Margin_Left, Page_Margin_Right, setting_barcode, setting_right, setting_company_name, company_name, setting_price_font, setting_desc_font, setting_item_code_font, extratext1_font, extratext2_font, setting_mfg_font, setting_company_name_font, setting_currency, setting_currency_text, setting_currency_pos) values ('" & printer_iditem & "', 'Order Sticker (Do Not Remove)', '', '" & TOP.ToString & "', '1', '" & perheight.ToString & "', '1', '1', '1', '1', '" & font.ToString & "', '0', '0', '0', '0', '', '', '0', '1', '" & TOP.ToString & "', '" & LEFT.ToString & "', '" & right.ToString & "', '0', '1', '0', '', '" & font.ToString & "', '" & font.ToString & "', '" & font.ToString & "', '" & font.ToString & "', '" & font.ToString & "', '" & font.ToString & "', '" & font.ToString & "', '0', '', '0')"
        Else
            ' Every column is overwritten with the same fixed values as the insert, except that
            ' setting_right is set here. The WHERE on the uuid read above limits the change to
            ' that one row.
            cmd2.CommandText = "UPDATE barcode_printer_setting set setting_name = '" & "Order Sticker (Do Not Remove)" & "', setting_paper_size = '" & "" & "', setting_top = '" & TOP.ToString & "', setting_left = '1', setting_right = '1', setting_height = '" & perheight.ToString & "', setting_copy = '1', setting_column = '1', setting_gap = '1', setting_bar_width = '1', setting_font = '" & font.ToString & "', setting_price = '0', setting_desc = '0', setting_item_code = '0', setting_mfg = '0', setting_barcode = '0', extratext1 = '', extratext2 = '', setting_rec = '0', setting_row = '1', Page_Margin_Top = '" & TOP.ToString & "', Page_Margin_Left = '" & LEFT.ToString & "', Page_Margin_Right = '" & right.ToString & "', setting_company_name = '0', company_name = '', setting_price_font = '" & font.ToString & "', setting_desc_font = '" & font.ToString & "', setting_item_code_font = '" & font.ToString & "', extratext1_font = '" & font.ToString & "', extratext2_font = '" & font.ToString & "', setting_mfg_font = '" & font.ToString & "', setting_company_name_font = '" & font.ToString & "', setting_currency = '0', setting_currency_text = '', setting_currency_pos = '0' where setting_uuid = '" & printer_iditem & "';"
        End If
        cmd2.ExecuteNonQuery()
        cmd2.Connection.Close()
        ' The form closes only after the statement has executed. An exception from the query
        ' propagates before this line, so the form stays open.
        Me.Close()
    End Sub

End Class
