' Vendor prices for one item are edited here, along with the item's option list, the manufacturer
' code, pricing help and a few lookup checks. Clicking a row in the vendor grid copies it into the
' editors and stores its key in selected_vendoritemuuid. The update and delete buttons act only on
' that stored key. ResetVendorInfo then clears it, so another row must be clicked before they do
' anything again. Database work goes through commands from getCmd or adapters from getAdp, and
' some SQL text is first passed through tsql_mysql before it runs.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient
Imports ixlavel

Partial Public Class frmItem4x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the price, currency and date range typed into the editors back onto the vendor row
    ''' last clicked in dgwVendor, then reloads the grid and clears the editors.
    ''' </summary>
    Private Sub tsUpdateVendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsUpdateVendor.Click
        ' The range check comes before any database work, so an inverted range never reaches
        ' vendor_item. Equal dates pass.
        If dtpFromDate.Value > dtpToDate.Value Then
            MsgBox("Date Effective From cannot larger than Effective To")
            Exit Sub
        End If

        ' An empty key means no grid row has been clicked since the last reset, so the click does
        ' nothing. A key whose row isExists no longer reports is also skipped silently.
        If selected_vendoritemuuid = "" Then
        ElseIf isVendorItemExist(selected_vendoritemuuid) = True Then
            Dim cmdVendor As SqlCommand = getCmd()
            cmdVendor.Connection.Open()
            ' The row is matched on both company and vendor item key, so a key from another
            ' company's data updates nothing. Every update also sets offline to 2.
            cmdVendor.CommandText = "UPDATE vendor_item Set price = @price " & _
            ",currencyuuid = @currencyuuid " & _
            ",fromdate = @fromdate " & _
            ",todate = @todate " & _
            ",offline = 2 " & _
            "WHERE companyid = @companyid and vendoritemuuid = @vendoritemuuid"
            ' The price goes in as the raw text of txtPrice. The KeyPress filter below only lets
            ' digits, '.' and control characters into that box.
            cmdVendor.Parameters.AddWithValue("@price", txtPrice.Text)
            ' Concatenating with an empty string turns a Nothing SelectedValue into an empty
            ' string before it is bound.
            cmdVendor.Parameters.AddWithValue("@currencyuuid", CStr(cboCurrency.SelectedValue & ""))
            ' Both dates are written as text with the time fixed at 00:00:00, so any time of day
            ' in the pickers is dropped. For example, 2:30 PM on the chosen day is stored as
            ' midnight of that day.
            cmdVendor.Parameters.AddWithValue("@fromdate", dtpFromDate.Value.ToString("yyyy-MM-dd 00:00:00"))
            cmdVendor.Parameters.AddWithValue("@todate", dtpToDate.Value.ToString("yyyy-MM-dd 00:00:00"))
            cmdVendor.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")
            cmdVendor.Parameters.AddWithValue("@vendoritemuuid", selected_vendoritemuuid)
            cmdVendor.ExecuteNonQuery()

            ' The grid is reloaded before the editors are reset, so the user sees the saved values
            ' while the confirmation box is open.
            populateVendorItem(dgwVendor, item.itemuuid)
            MsgBox("Vendor item updated")
            ResetVendorInfo()
        End If
    End Sub

    ''' <summary>
    ''' Loads the clicked row into the editors and remembers its vendor item key and currency for
    ''' the update and delete buttons. The values are read from CurrentRow, not from e.RowIndex.
    ''' </summary>
    Private Sub dgwVendor_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwVendor.CellClick
        selected_currency = dgwVendor("currency", dgwVendor.CurrentRow.Index).Value.ToString
        selected_vendoritemuuid = dgwVendor("vendoritemuuid", dgwVendor.CurrentRow.Index).Value.ToString
        ' The vendor and currency combos are set through SelectedValue, so they show the matching
        ' entry only if their bound value members hold the same keys as the grid's vendoruuid and
        ' currency columns.
        cboVendor.SelectedValue = dgwVendor("vendoruuid", dgwVendor.CurrentRow.Index).Value
        cboCurrency.SelectedValue = selected_currency
        txtPrice.Text = CStr(dgwVendor("price", dgwVendor.CurrentRow.Index).Value)
        ' CDate needs the fromdate and todate cells to hold convertible dates. A DBNull cell would
        ' make this conversion throw.
        dtpFromDate.Value = CDate(dgwVendor("fromdate", dgwVendor.CurrentRow.Index).Value)
        dtpToDate.Value = CDate(dgwVendor("todate", dgwVendor.CurrentRow.Index).Value)
    End Sub

    ''' <summary>
    ''' Soft-deletes the selected vendor price by setting offline to '3' instead of removing the
    ''' row, then reloads the grid and clears the selection.
    ''' </summary>
    Private Sub tsDeleteVendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsDeleteVendor.Click
        If selected_vendoritemuuid <> "" Then
            Dim field As String
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            field = ""
            ' Unlike the update, this filter uses only the vendor item key and not companyid.
            field = "update vendor_item set offline = '3' where vendoritemuuid = @vendoritemuuid;"
            cmd.CommandText = field
            cmd.Parameters.AddWithValue("@vendoritemuuid", selected_vendoritemuuid)
            cmd.ExecuteNonQuery()
            MsgBox("Vendor price deleted successfully")
            cmd.Connection.Close()
            ' The grid is reloaded after the connection is closed. The loader presumably filters
            ' out rows marked '3', which would make the deleted price disappear.
            populateVendorItem(dgwVendor, item.itemuuid)
            ResetVendorInfo()
        End If
    End Sub

    ''' <summary>
    ''' Puts the vendor editors back to an empty state. Clearing selected_vendoritemuuid also turns
    ''' the update and delete buttons into no-ops until another row is clicked.
    ''' </summary>
    Private Sub ResetVendorInfo()
        cboVendor.SelectedIndex = -1
        cboCurrency.SelectedIndex = -1
        ' The price resets to the text "0.00", not an empty string, so the box always holds
        ' something that parses as a number.
        txtPrice.Text = "0.00"
        selected_vendoritemuuid = ""
        selected_currency = ""
    End Sub

    Private Sub tsNewVendor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsNewVendor.Click
        ' The vendor dialog's key is emptied before it is shown modally, so it doesn't start on a
        ' vendor picked in an earlier use.
        frmVendor.selectedVendoruuid = ""
        frmVendor.ShowDialog()
    End Sub

    ''' <summary>
    ''' Limits the price box to digits, the decimal point and control characters. Setting Handled to
    ''' True swallows the key.
    ''' </summary>
    Private Sub txtPrice_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrice.KeyPress
        ' And binds tighter than Or, so the test reads: a digit 48–57, or any code up to 8 (which
        ' includes backspace), or 46 for '.'.
        If Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Or Asc(e.KeyChar) <= 8 Or Asc(e.KeyChar) = 46 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True when at least one barcode of the item is marked 'sold' for the current company.
    ''' A count of zero returns False.
    ''' </summary>
    Private Function IsSerialSold(ByVal itemuuid As String) As Boolean
        Dim field As String
        Dim count As Integer
        Dim cmd As SqlCommand
        Dim result As Boolean = False
        cmd = getCmd()
        cmd.Connection.Open()
        field = ""
        field = "select count(*) from inventory_barcode where itemuuid = @itemuuid and companyid = @companyid and status = 'sold'"
        cmd.CommandText = field
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid & "")
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")
        ' COUNT(*) always returns one row, so ExecuteScalar yields a number here even when no
        ' barcodes match.
        count = CInt(cmd.ExecuteScalar())
        If count > 0 Then
            result = True
        End If
        cmd.Connection.Close()
        Return result
    End Function

    Private Sub btnTaxHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTaxHelp.Click
        frmTaxCodeList.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows how far the item price may be discounted down to the minimum price, as a percentage of
    ''' the item price. It runs only when the minimum price text changes.
    ''' </summary>
    Private Sub txtMinPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinPrice.TextChanged
        ' All three conditions must hold: both prices positive and the minimum below the item
        ' price. Otherwise the label is blanked. Val reads the leading number of each text and
        ' gives 0 for unparsable text, which falls into the blank case.
        If Val(txtItemPrice.Text) > 0 And Val(txtMinPrice.Text) > 0 And Val(txtItemPrice.Text) - Val(txtMinPrice.Text) > 0 Then
            ' For example, item price 20 and minimum 15 give (20 − 15) / 20 × 100 = 25, shown as
            ' "Max Discount: 25.00%".
            lblMaxDiscount.Text = "Max Discount: " & ((Val(txtItemPrice.Text) - Val(txtMinPrice.Text)) / Val(txtItemPrice.Text) * 100).ToString("0.00") & "%"
        Else
            lblMaxDiscount.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Clears the default flag on every option row linked to the current item. This lets a caller
    ''' mark exactly one option as default afterwards.
    ''' </summary>
    Private Sub clearOptionDefaults()
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "update item_group_item set [default] = '0' where itemuuid = @itemuuid;"
        ' The statement is passed through tsql_mysql.t_my_insert before it runs, as the other SQL
        ' in this form is passed through tsql_mysql first.
        cmd.CommandText = tsql_mysql.t_my_insert(cmd.CommandText)
        cmd.Parameters.AddWithValue("@itemuuid", item.itemuuid & "")
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Owner-draws each colour combo entry as its name plus a filled swatch of that colour. This
    ''' handler only has an effect if the combo's DrawMode is set to owner draw.
    ''' </summary>
    Private Sub cboColour_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cboColour.DrawItem
        ' Get the Graphics object. 
        Dim g As Graphics = e.Graphics

        ' Get the item bounds.
        Dim bounds As Rectangle = e.Bounds
        ' Draw the text on the ComboBox yourself          
        If e.Index >= 0 Then
            ' Each item's text is used as a colour name, so the entries must be names
            ' Color.FromName recognises for the swatch to show the intended colour.
            Dim sTextToDraw As String = CType(sender, ComboBox).Items(e.Index).ToString
            Dim oFontSelected As New Font("Arial", 9, FontStyle.Regular)

            ' Draw the color that matches the item.
            Dim color As Color = Color.FromName(sTextToDraw)
            Dim brush As New SolidBrush(color)

            ' Text is drawn in black at the left edge, and the swatch starts 110 pixels in, so
            ' names longer than that space run under the swatch.
            g.DrawString(sTextToDraw, oFontSelected, Brushes.Black, _
                bounds.X, bounds.Top)

            ' The 5-pixel vertical offset with the height reduced by 10 leaves a margin above and
            ' below the swatch inside the item's bounds.
            g.FillRectangle(brush, _
                bounds.X + 110, bounds.Y + 5, _
                bounds.Width - 10, bounds.Height - 10)
        End If
    End Sub

    ''' <summary>
    ''' Fills txtMfgCode with a new manufacturer code: either the next number after the highest
    ''' existing code with the configured prefix, or the prefix followed by random digits. The
    ''' choice comes from the WELSALIXAdmin3x settings.
    ''' </summary>
    Private Sub btnGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerate.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' When auto-generation is off, the settings dialog opens first. The flag is then read
        ' again, so enabling it in the dialog generates a code on the same click, and leaving it
        ' off makes the click do nothing more.
        If Not WELSALIXAdmin3x.varEnableMFGAutoGen Then
            frmMFGCodeSettings.ShowDialog()
        End If
        If WELSALIXAdmin3x.varEnableMFGAutoGen Then
            If WELSALIXAdmin3x.varMFGSequencial Then
                Dim mfgcodeDt As DataTable
                Dim lastMFGCodeNum As String
                Dim sortByNumCol As String = ""
                ' The sort converts mfgcode to float, so codes order by numeric value, not as
                ' text. For example, 100 comes after 99. Only codes without spaces, letters a–z or
                ' hyphens pass the filter, so the conversion sees numeric-looking text.
                sortByNumCol = "convert(float, mfgcode)"

                'initial start
                Dim mfgcodeAllSql As String = _
                    "select mfgcode from inventoryitem " & _
                    "where mfgcode not like '% %' and mfgcode not like '%a%' and mfgcode not like '%b%' and mfgcode not like '%c%' and mfgcode not like '%d%' and mfgcode not like '%e%' and mfgcode not like '%f%' and mfgcode not like '%g%' and mfgcode not like '%h%' and mfgcode not like '%i%' and mfgcode not like '%j%' and mfgcode not like '%k%' and mfgcode not like '%l%' and mfgcode not like '%m%' and mfgcode not like '%n%' and mfgcode not like '%o%' and mfgcode not like '%p%' and mfgcode not like '%q%' and mfgcode not like '%r%' and mfgcode not like '%s%' and mfgcode not like '%t%' and mfgcode not like '%u%' and mfgcode not like '%v%' and mfgcode not like '%w%' and mfgcode not like '%x%' and mfgcode not like '%y%' and mfgcode not like '%z%' and mfgcode not like '%-%' " & _
                    "and mfgcode like @mfgprefix order by " & sortByNumCol & " desc"
                mfgcodeAllSql = tsql_mysql.t_my_select(mfgcodeAllSql)
                mfgcodeDt = New DataTable
                Dim mfgcodeAllAdp As SqlClient.SqlDataAdapter = getAdp(mfgcodeAllSql)
                ' The prefix parameter is bound with a trailing %, so LIKE matches any code that
                ' starts with the prefix.
                mfgcodeAllAdp.SelectCommand.Parameters.AddWithValue("@mfgprefix", WELSALIXAdmin3x.varMFGPrefix & "%")
                mfgcodeAllAdp.Fill(mfgcodeDt)

                Dim mfgcodeall As String = ""
                If mfgcodeDt.Rows.Count = 0 Then
                    ' With no matching code, the search starts from the prefix followed by "0", so
                    ' the first code generated is number 1 after padding.
                    mfgcodeall = "aa" & WELSALIXAdmin3x.varMFGPrefix & "0"
                Else
                    ' Only the first row is used. Because of the descending numeric sort, that row
                    ' holds the highest existing code.
                    mfgcodeall = "aa" & mfgcodeDt(0)("mfgcode").ToString
                End If

                ' "aa" is placed before the code, and the split on the prefix is limited to two
                ' pieces. The second piece is therefore everything after the first occurrence of
                ' the prefix, which is the numeric tail.
                Dim mfgcodeall_Arr() As String = Split(mfgcodeall, WELSALIXAdmin3x.varMFGPrefix, 2)
                ' For example, prefix "MF", length 8 and top code "MF000041": the tail "000041"
                ' gives Val 41, plus 1 is 42. Padding to 8 − 2 = 6 digits gives "000042", so the
                ' code is "MF000042".
                lastMFGCodeNum = (Val(mfgcodeall_Arr(1)) + 1).ToString
                ' PadLeft only adds zeros and never truncates. A number already wider than length
                ' minus prefix length is kept whole, and the code comes out longer than the
                ' configured length.
                lastMFGCodeNum = lastMFGCodeNum.PadLeft(WELSALIXAdmin3x.varMFGLength - WELSALIXAdmin3x.varMFGPrefix.Length, "0"c)
                txtMfgCode.Text = WELSALIXAdmin3x.varMFGPrefix + lastMFGCodeNum
            Else
                Dim randomStr As String = ""
                Dim Random As New Random
                ' One random digit 0–9 is added per position left after the prefix. If the prefix
                ' is as long as the configured length or longer, the loop doesn't run and the code
                ' is the prefix alone. Nothing checks the random code against existing codes.
                For i As Integer = 1 To WELSALIXAdmin3x.varMFGLength - WELSALIXAdmin3x.varMFGPrefix.Length
                    randomStr += Random.Next(0, 10).ToString
                Next
                txtMfgCode.Text = WELSALIXAdmin3x.varMFGPrefix + randomStr
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates an item set for the given item, linked to its price row, and returns the new set's
    ''' key from inventory3x_cls.insertItemSet. The status passed is always "Active" and the last
    ''' argument is always 0.
    ''' </summary>
    Private Function insertEditAsSet(ByVal item As clsInventory3x.item) As String
        'get from itemprice table, by getting the itemuuid
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim field As String
        field = ""
        ' If the item has several price rows, ExecuteScalar returns the priceuuid from the first
        ' row returned.
        field = "select priceuuid from itemprice where itemuuid = @itemuuid;"
        cmd.CommandText = field
        cmd.Parameters.AddWithValue("@itemuuid", item.itemuuid & "")

        Dim priceuuid As String = ""

        ' Any error while reading the price key is swallowed. priceuuid keeps its empty default
        ' and the set is still created.
        Try
            priceuuid = CStr(cmd.ExecuteScalar)
        Catch ex As Exception
        End Try

        cmd.Connection.Close()
        Dim itemsetuuid As String = inventory3x_cls.insertItemSet(item.setname, item.itemuuid, priceuuid, "Active", "", item.itemBtnColour, 0)

        Return itemsetuuid
    End Function

    ''' <summary>
    ''' Reports whether any item_set row exists for the item. A query error is swallowed and leaves
    ''' the count at 0, which returns False.
    ''' </summary>
    Private Function checkAlreadyLinkedSet(ByVal itemuuid As String) As Boolean
        Dim field As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        field = ""
        field = "select count(itemsetuuid) from item_set where itemuuid = @itemuuid;"
        cmd.CommandText = field
        ' The parameter is bound from the form's item.itemuuid. The itemuuid argument is not used
        ' in the query.
        cmd.Parameters.AddWithValue("@itemuuid", item.itemuuid & "")
        Dim i As Integer = 0
        Try
            i = CInt(cmd.ExecuteScalar)
        Catch ex As Exception
        End Try
        cmd.Connection.Close()

        If i > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' When a batch mode ("Manual Select" or "Auto Fifo") is chosen while physical check is off,
    ''' physical check is switched on and both serial control flags are switched off, then the user
    ''' is told. Batch control and serial control are never left on together by this handler.
    ''' </summary>
    Private Sub cboBatch_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        Try
            ' sender is typed as Object, so .text is resolved by late binding at run time. The
            ' surrounding Try swallows any failure of that lookup, or of the property assignments.
            If (sender.text = "Manual Select" Or sender.text = "Auto Fifo") And Not itemProp.physical_check Then
                itemProp.physical_check = True
                itemProp.serialControl = False
                itemProp.serial_Ctrl_online = False
                MsgBox("Physical check must be enabled for batch control to work.")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' The help page is a fixed HTML string set as the browser control's DocumentText before
        ' the dialog is shown. The pricing example for an offer item is wrapped in an HTML
        ' comment, so it is never displayed.
        frmInfoBox.wbInfo.DocumentText = "<!DOCTYPE html>" & _
                            "<html>" & _
                            "<head>" & _
                            "</head>" & _
                            "<body>" & _
                            "<div class='container'>" & _
                                "<div class='row'>" & _
                                    "<div class='col-xs-12'>" & _
                                        "<h2>Set Price Help</h2>" & _
                                    "</div>" & _
                                 "</div>" & _
                                 "<div class='panel panel-default'>" & _
                                     "<div class='panel-body'>" & _
                                            "<ul class='nav nav-tabs' role='tablist'>" & _
                                                "<li role='presentation' class='active'><a href='#new' aria-controls='new' role='tab' data-toggle='tab'>New Pricing Format</a></li>" & _
                                                "<li role='presentation'><a href='#old' aria-controls='old' role='tab' data-toggle='tab'>Old Pricing Format</a></li>" & _
                                            "</ul>" & _
                                            "<div class='tab-content'>" & _
                                                "<div role='tabpanel' class='tab-pane fade in active' id='new'>" & _
                                                    "<h2>New Pricing Format Setting Guide</h2>" & _
                                                    "<p>" & _
                                                    "<h3>Reminder</h3>" & _
                                                    "<ul>" & _
                                                      "<li>Remember set 'Min Qty To Qualify' to <b style='color:red'>-1</b>.</li>" & _
                                                      "<li>Note:User cannot set new pricing format and old pricing format for an item.</li>" & _
                                                      "<li>Note:Total price is auto-calculated once the 'Unit Price' and 'Quantity' fields have been filled.</li>" & _
                                                    "</ul>" & _
                                                    "</p>" & _
                                                    "<p>" & _
                                                    "<h3>Example 1 (Normal Price)</h3>" & _
                                                    "<ol type='1'>" & _
                                                        "<li>Set 'Quantity' to 1</li>" & _
                                                        "<li>Set 'Quantity To' to -1</li>" & _
                                                        "<li>Set 'Unit Price' to 5.00</li>" & _
                                                        "<li>Click 'Insert' and 'Save' the item</li>" & _
                                                    "</ol>" & _
                                                    "</p>" & _
                                                    "<p>" & _
                                                    "<h3>Example 2 (3 Items Per 1 Price)</h3>" & _
                                                    "<ol type='1'>" & _
                                                       "<li>Set 'Quantity' to 1</li>" & _
                                                       "<li>Set 'Quantity To' to 3</li>" & _
                                                       "<li>Set 'Unit Price' to 15.00</li>" & _
                                                       "<li>Click 'Insert' and 'Save' the item</li>" & _
                                                       "<h5>Next 4th item and subsquently</h5>" & _
                                                       "<li>Set 'Quantity' to 4</li>" & _
                                                       "<li>Set 'Quantity To' to -1</li>" & _
                                                       "<li>Set 'Unit Price' to 5.00</li>" & _
                                                       "<li>Click 'Insert' and 'Save' the item</li>" & _
                                                    "</ol>" & _
                                                    "</p>" & _
                                                    "<p>" & _
                                                    "<h3>Example 3 (Buy Each 3 Items, Special Price)</h3>" & _
                                                    "<ol type='1'>" & _
                                                        "<h5>Normal Price for an item</h5>" & _
                                                        "<li>Set 'Quantity' to 1</li>" & _
                                                        "<li>Set 'Quantity To' to -1</li>" & _
                                                        "<li>Set 'Unit Price' to 5.00'</li>" & _
                                                        "<li>Click 'Insert' and 'Save' the item</li>" & _
                                                        "<h5>For each three items</h5>" & _
                                                        "<li>Set 'Quantity' to 3</li>" & _
                                                        "<li>Set 'Quantity To' to 3</li>" & _
                                                        "<li>Set 'Unit Price' to 4.50</li>" & _
                                                        "<li>Click 'Insert' and 'Save' the item</li>" & _
                                                    "</ol>" & _
                                                    "</p>" & _
                                                    "<!--<p>" & _
                                                    "<h3>Example 4 (Buy 3 Items, Get 1 Item for Free or Less Price)</h3>" & _
                                                    "<ol type='1'>" & _
                                                        "<h5>Normal Price for an item</h5>" & _
                                                        "<li>Set 'Quantity' to 1</li>" & _
                                                        "<li>Set 'Quantity To' to -1</li>" & _
                                                        "<li>Set 'Unit Price' to 5.00'</li>" & _
                                                        "<li>Click 'Insert' and 'Save' the item</li>" & _
                                                        "<h5>The 4th Item will be the offer item for each 3 items sold</h5>" & _
                                                        "<li>Set 'Quantity' to 4</li>" & _
                                                        "<li>Set 'Quantity To' to 4</li>" & _
                                                        "<li>Set 'Unit Price' to 5.00'</li>" & _
                                                        "<li>Click 'Offer Item'</li>" & _
                                                        "<li>Set 'Quantity' to 1</li>" & _
                                                        "<li>Set 'Unit Price' to 5.00</li>" & _
                                                        "<li>Set 'Disc Type' to Percentage</li>" & _
                                                        "<li>Set 'Discount' to 100.00 for free or 50.00 for half price</li>" & _
                                                        "<li>Click 'Insert' and 'Save' the item</li>" & _
                                                    "</ol>" & _
                                                    "</p>-->" & _
                                                    "<p>" & _
                                                    "<h3>Example 4 (Price for Certain Amounts)</h3>" & _
                                                    "<ol type='1'>" & _
                                                        "<h5>Normal Price for an item</h5>" & _
                                                        "<li>Set 'Quantity' to 1</li>" & _
                                                        "<li>Set 'Quantity To' to -1</li>" & _
                                                        "<li>Set 'Unit Price' to 5.00'</li>" & _
                                                        "<li>Click 'Insert' and 'Save' the item</li>" & _
                                                        "<h5>Next 5th item and subsquently</h5>" & _
                                                        "<li>Set 'Quantity' to 5</li>" & _
                                                        "<li>Set 'Quantity To' to -1</li>" & _
                                                        "<li>Set 'Unit Price' to 4.50</li>" & _
                                                        "<li>Click 'Insert' and 'Save' the item</li>" & _
                                                        "<h5>Next 10th item and subsquently</h5>" & _
                                                        "<li>Set 'Quantity' to 10</li>" & _
                                                        "<li>Set 'Quantity To' to -1</li>" & _
                                                        "<li>Set 'Unit Price' to 4.00</li>" & _
                                                        "<li>Click 'Insert' and 'Save' the item</li>" & _
                                                        "<h5>Repeat steps if want to add more</h5>" & _
                                                    "</ol>" & _
                                                    "</p>" & _
                                                "</div>" & _
                                                "<div role='tabpanel' class='tab-pane fade' id='old'>" & _
                                                    "<h2>Old Pricing Format Setting Guide</h2>" & _
                                                    "<h3>Example 1</h3>" & _
                                                    "<p>" & _
                                                    " promotion <b>'Buy 2 free 1'</b><br>" & _
                                                    " Function: To promote item in Buy 2 Free 1 Promotion<br>" & _
                                                    " Remember to Set the Minimum Quality Condition to only item that reached minimum in the setting." & _
                                                    "</p>" & _
                                                    "<ol type='1'>" & _
                                                        "<li>Click 'Inventory List' under Inventory tab on the menu bar.</li>" & _
                                                        "<li>Select the item from the item list that user want to give promotion.</li>" & _
                                                        "<li>Click 'Edit item' button.</li>" & _
                                                        "<li>Go to the 'Prices' tab then the 'Pricing' session.</li>" & _
                                                        "<li>Select the member category that user wants to give promotion to. (Optional)</li>" & _
                                                        "<li>Set the total price for 3 quantity.</li>" & _
                                                        "<li>Set the discount amount of 1 quantity.</li>" & _
                                                        "<li>Set the promotion period if needed.</li>" & _
                                                        "<li>Click 'Insert' and 'Save' the item.</li>" & _
                                                    "</ol>" & _
                                                    "<p>" & _
                                                    " Let's say, user is selling canned drink for RM3 each.<br>" & _
                                                    " The total price should be RM9.<br>" & _
                                                    " The Disc Type should be 'Amount', and the Discount amount should be RM3. (Free 1)<br>" & _
                                                    " So the total price for the promotion is RM9 - RM3 = RM6.<br>" & _
                                                    "</p>" & _
                                                    " <br><h3>Example 2</h3>" & _
                                                    "<p>" & _
                                                    " Promotion <b>'1 for RM 4, 3 for RM10'</b><br>" & _
                                                    " Function : To promote item such as 1 item is selling RM4, but 3 items sell in a total of RM10.<br>" & _
                                                    " Remember to set the Minimum Quality Condition to all items follow new price in the setting." & _
                                                    "</p>" & _
                                                    "<ol Type='1'>" & _
                                                        "<li>Click 'Inventory List' under Inventory tab on the menu bar.</li>" & _
                                                        "<li>Select the item from the item list that user want to give promotion.</li>" & _
                                                        "<li>Click 'Edit item' button.</li>" & _
                                                        "<li>Go to the 'Prices' tab then the 'Pricing' session.</li>" & _
                                                        "<li>Select the member category that user wants to give promotion to. (Optional)</li>" & _
                                                        "<li>Set the total price for 3 quantity.</li>" & _
                                                        "<li>Set the discount for the difference between total price and promotion price.</li>" & _
                                                        "<li>Set the promotion period if needed.</li>" & _
                                                        "<li>Click 'Insert' and 'Save' the item.</li>" & _
                                                    "</ol>" & _
                                                    "<p>" & _
                                                    " Let's say, user is selling fries for RM4 each. <br>" & _
                                                    " The total price should be RM12.<br>" & _
                                                    " The Disc Type should be 'Amount', and the Discount amount should be RM2. (12 - 10 = 2)<br>" & _
                                                    " So the total price for the promotion is RM12 - RM 2 = RM10. (3 for RM10)" & _
                                                    "</p>" & _
                                                "</div>" & _
                                            "</div>" & _
                                     "</div>" & _
                                "</div>" & _
                            "</div>" & _
                        "</body>" & _
                            "</html>"
        ' The dialog is shown modally, so this handler returns only after the help window is
        ' closed.
        frmInfoBox.ShowDialog()

    End Sub

    Private Sub btnOfferItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOfferItem.Click
        frmOfferItem.ShowDialog()
    End Sub


    ''' <summary>
    ''' Builds a comma-separated list of the promotion weekdays ticked in the price property grid.
    ''' Monday to Saturday are 1 to 6 and Sunday is 7, but Sunday is checked first. For example,
    ''' Sunday, Monday and Friday give "7,1,5". With no day ticked the result is an empty string.
    ''' </summary>
    Private Function generateWeekStr() As String
        ' propPrice.SelectedObject must be a clsItemPriceProperties. Any other object makes this
        ' conversion fail.
        Dim itemPriceProp As clsItemPriceProperties = propPrice.SelectedObject
        Dim result As String = ""
        If itemPriceProp.promoSunday Then
            ' The empty-result test decides whether a comma is needed, so the list never starts or
            ' ends with a separator.
            If result = "" Then
                result = result & "7"
            Else
                result = result & ",7"
            End If
        End If
        If itemPriceProp.promoMonday Then
            If result = "" Then
                result = result & "1"
            Else
                result = result & ",1"
            End If
        End If
        If itemPriceProp.promoTuesday Then
            If result = "" Then
                result = result & "2"
            Else
                result = result & ",2"
            End If
        End If
        If itemPriceProp.promoWednesday Then
            If result = "" Then
                result = result & "3"
            Else
                result = result & ",3"
            End If
        End If
        If itemPriceProp.promoThursday Then
            If result = "" Then
                result = result & "4"
            Else
                result = result & ",4"
            End If
        End If
        If itemPriceProp.promoFriday Then
            If result = "" Then
                result = result & "5"
            Else
                result = result & ",5"
            End If
        End If
        If itemPriceProp.promoSaturday Then
            If result = "" Then
                result = result & "6"
            Else
                result = result & ",6"
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Loads the option groups linked to an item into the gcopt grid, then sets up its columns.
    ''' Only name, price, category and default are shown, and only the default column can be edited.
    ''' No value is assigned to the function's result.
    ''' </summary>
    Private Function loadOptionGrid(ByVal itemuuid As String) As Object
        Dim groupItemSql As String
        ' An empty key leaves the grid with whatever it showed before, because the clearing step
        ' below is not reached.
        If itemuuid = "" Then
            Exit Function
        End If

        ' The old data source is detached before the new table is filled, so the grid never shows
        ' the previous item's rows alongside the new ones.
        gcopt.DataSource = Nothing
        Dim gcoptDt As DataTable = New DataTable
        ' Left joins keep each linked row even when its group or category row is missing, with the
        ' name, price or category left null. Rows whose offline value is '3' are left out, while a
        ' null offline value counts as present. The stored '1' default flag is shown as 'Yes' and
        ' anything else as 'No'.
        groupItemSql = "Select gi.igroupuuid, g.groupname, g.itemgroupuuid, g.price, gi.companyid, gi.itemuuid, " & _
        "c.item_group_category_name, " & _
        "case when gi.[default] = '1' then 'Yes' else 'No' end as [default] " & _
        "From item_group_item gi " & _
        "Left Join item_group g On g.itemgroupuuid = gi.item_groupuuid " & _
        "Left Join item_group_category c On c.item_group_category_uuid = g.item_group_category_uuid " & _
        "where gi.itemuuid=@itemuuid and " & _
        "(gi.offline is null or gi.offline <> '3')"
        groupItemSql = tsql_mysql.t_my_select(groupItemSql)
        Dim gcoptAdp As SqlClient.SqlDataAdapter = getAdp(groupItemSql)
        ' The key bound here comes from selectedItemuuid. The itemuuid argument is used only for
        ' the empty check above.
        gcoptAdp.SelectCommand.Parameters.AddWithValue("@itemuuid", selectedItemuuid & "")
        gcoptAdp.Fill(gcoptDt)
        gcopt.DataSource = gcoptDt
        gvopt.RefreshData()
        gvopt.OptionsView.ShowAutoFilterRow = False

        ' Every column is hidden and removed from the customization form first, so only the four
        ' cases below become visible and a newly added query column stays hidden.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvopt.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "groupname"
                    col.Caption = "Option Name"
                    col.Visible = True
                    col.OptionsColumn.AllowEdit = False
                Case "price"
                    col.Visible = True
                    col.Caption = "Price"
                    col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    col.DisplayFormat.FormatString = "n2"
                    col.OptionsColumn.AllowEdit = False
                Case "item_group_category_name"
                    col.Visible = True
                    col.Caption = "Option Category"
                    col.OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
                    col.OptionsColumn.AllowEdit = False
                Case "default"
                    col.Visible = True
                    col.Caption = "Default"
                    col.OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains

                    ' The default column gets a Yes/No combo editor, which matches the text values
                    ' the query produces. With NullText set to an empty string, an empty cell
                    ' shows blank. Any saving of edited values happens outside this method.
                    Dim cb As New RepositoryItemComboBox
                    cb.Items.Add("Yes")
                    cb.Items.Add("No")
                    cb.Name = "def_e"
                    cb.NullText = ""
                    col.ColumnEdit = cb
            End Select
        Next

    End Function

End Class
