' Edits an inventory item's vendor prices, manufacturing code, option defaults and item-property
' flags, with each handler reading form controls and the form-level item object and writing
' through SQL commands from getCmd or getAdp. Vendor pricing works as a cycle: clicking a grid row
' loads selected_vendoritemuuid and selected_currency into the editor, the update and delete
' handlers act on that uuid, and then the grid is repopulated and ResetVendorInfo clears the
' selection. Each database routine opens its own connection on a new command. The property-grid
' handlers keep the batch setting consistent with the physical-check and serial-control flags.
Option Explicit On

Imports System.Data.SqlClient
Imports ixlavel

Partial Public Class frmItem3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the edited price, currency and effective dates back to the vendor_item row picked in
    ''' the grid. Nothing is written unless a row was clicked first and that row still exists.
    ''' </summary>
    Private Sub tsUpdateVendor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsUpdateVendor.Click
        ' The range check runs before anything else, so an inverted range such as From 2nd and To
        ' 1st stops the handler before any database work.
        If dtpFromDate.Value > dtpToDate.Value Then
            MsgBox("Date Effective From cannot larger than Effective To")
            Exit Sub
        End If

        ' An empty uuid means no grid row is selected, because ResetVendorInfo clears it after
        ' every update or delete. The button then does nothing and gives no message.
        If selected_vendoritemuuid <> "" Then
            ' Checking first means a row removed in the meantime is silently skipped rather than
            ' updated with zero rows affected.
            If isVendorItemExist(selected_vendoritemuuid) Then
                Dim itemCmd As SqlCommand = getCmd()
                itemCmd.Connection.Open()
                ' The WHERE clause matches on both company and vendor-item uuid, so only a row
                ' belonging to the current company can change. The row's offline column is set to
                ' 2 on every update.
                itemCmd.CommandText = "UPDATE vendor_item Set price = @price " + _
                                       ",currencyuuid = @currencyuuid " + _
                                       ",fromdate = @fromdate " + _
                                       ",todate = @todate " + _
                                       ",offline = 2 " + _
                                       "WHERE companyid = @companyid and vendoritemuuid = @vendoritemuuid"
                ' The price is bound as the raw text from txtPrice, which txtPrice_KeyPress limits
                ' to digits, '.' and control keys.
                itemCmd.Parameters.AddWithValue("@price", txtPrice.Text)
                itemCmd.Parameters.AddWithValue("@currencyuuid", "" & cboCurrency.SelectedValue)
                ' Both dates are sent as text with the time forced to midnight, so a picker value
                ' of 14:30 on a given day is stored as 00:00:00 of that day.
                itemCmd.Parameters.AddWithValue("@fromdate", dtpFromDate.Value.ToString("yyyy-MM-dd 00:00:00"))
                itemCmd.Parameters.AddWithValue("@todate", dtpToDate.Value.ToString("yyyy-MM-dd 00:00:00"))
                itemCmd.Parameters.AddWithValue("@companyid", "" & WELSALIX3x.companyid)
                itemCmd.Parameters.AddWithValue("@vendoritemuuid", selected_vendoritemuuid)
                itemCmd.ExecuteNonQuery()

                ' The grid is refreshed before the reset, so the user sees the saved values. The
                ' reset then clears the selection so the next click starts clean.
                populateVendorItem(dgwVendor, item.itemuuid)
                MsgBox("Vendor item updated")
                ResetVendorInfo()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the clicked row into the editor controls and records its uuid and currency for the
    ''' update and delete handlers. The values come from CurrentRow, not from e.RowIndex.
    ''' </summary>
    Private Sub dgwVendor_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgwVendor.CellClick
        selected_currency = dgwVendor("currency", dgwVendor.CurrentRow.Index).Value.ToString
        selected_vendoritemuuid = dgwVendor("vendoritemuuid", dgwVendor.CurrentRow.Index).Value.ToString
        Me.cboVendor.SelectedValue = dgwVendor("vendoruuid", dgwVendor.CurrentRow.Index).Value
        ' The currency combo is matched by SelectedValue, so the grid's currency column must hold
        ' the same value the combo binds to.
        Me.cboCurrency.SelectedValue = selected_currency
        Me.txtPrice.Text = CType(dgwVendor("price", dgwVendor.CurrentRow.Index).Value, String)
        ' The date cells are cast directly to Date, so these columns must hold date values for the
        ' pickers to accept them.
        Me.dtpFromDate.Value = CType(dgwVendor("fromdate", dgwVendor.CurrentRow.Index).Value, Date)
        Me.dtpToDate.Value = CType(dgwVendor("todate", dgwVendor.CurrentRow.Index).Value, Date)
    End Sub

    ''' <summary>
    ''' Marks the selected vendor price as removed and refreshes the grid. Like update, it does
    ''' nothing when no row has been clicked.
    ''' </summary>
    Private Sub tsDeleteVendor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsDeleteVendor.Click
        If selected_vendoritemuuid <> "" Then
            Dim itemCmd As SqlCommand = getCmd()
            itemCmd.Connection.Open()

            Dim itemsql As String = ""

            ' The row is not deleted; its offline column is set to '3'. Unlike the update, this
            ' statement matches on the uuid alone and does not filter by company.
            itemsql = "update vendor_item set offline = '3' where vendoritemuuid = @vendoritemuuid;"

            itemCmd.CommandText = itemsql
            itemCmd.Parameters.AddWithValue("@vendoritemuuid", selected_vendoritemuuid)
            itemCmd.ExecuteNonQuery()

            MsgBox("Vendor price deleted successfully")

            ' The connection is closed after the confirmation box, so it stays open while the
            ' message is shown.
            itemCmd.Connection.Close()

            ' Repopulates the grid from the database and then clears the editor, so the removed
            ' row's values do not stay in the controls.
            populateVendorItem(dgwVendor, item.itemuuid)
            ResetVendorInfo()
        End If
    End Sub

    ''' <summary>
    ''' Returns the vendor editor to its empty state. The date pickers are left as they were.
    ''' </summary>
    Private Sub ResetVendorInfo()
        Me.cboVendor.SelectedIndex = -1
        Me.cboCurrency.SelectedIndex = -1
        Me.txtPrice.Text = "0.00"
        ' Clearing these fields is what disables the update and delete buttons until another grid
        ' row is clicked.
        selected_vendoritemuuid = ""
        selected_currency = ""
    End Sub

    Private Sub tsNewVendor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsNewVendor.Click
        ' Clears the vendor form's selected uuid before the modal dialog opens, so the dialog does
        ' not start from a previously chosen vendor.
        frmVendor.selectedVendoruuid = ""
        frmVendor.ShowDialog()
    End Sub

    ''' <summary>
    ''' Filters keystrokes in the vendor price box by setting e.Handled, which discards a key when
    ''' it is True.
    ''' </summary>
    Private Sub txtPrice_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPrice.KeyPress
        ' The test on codes up to 8 lets through every control code from 0 to 8, not only
        ' backspace. Other characters are accepted only if they are digits 0–9 or the decimal
        ' point. The check does not limit how many decimal points are typed.
        If (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or (Asc(e.KeyChar) <= 8) Or (Asc(e.KeyChar) = 46) Then
            ' Checks for the NUMERIC range of the Numeric 
            ' keys and backspace characters, entered in the 'e' or the 
            ' event argument. For NUMERIC keys the range is  
            ' between 48 to 57 and for the backspace key it is 8
            ' and for decimal(.) it is 46
            e.Handled = False
        Else
            ' Letters, signs, spaces and other symbols are swallowed here and never reach the text
            ' box.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Reports whether any barcode of the given item, within the current company, has status
    ''' 'sold'. For example, 3 sold barcodes give a count of 3 and return True, and 0 returns False.
    ''' </summary>
    Private Function IsSerialSold(ByVal itemuuid As String) As Boolean
        Dim issold As Boolean = False

        Dim itemsql As String = ""

        Dim itemCmd As SqlCommand = getCmd()
        itemCmd.Connection.Open()
        itemsql = ""

        itemsql = "select count(*) from inventory_barcode where itemuuid = @itemuuid and companyid = @companyid and status = 'sold'"

        itemCmd.CommandText = itemsql
        itemCmd.Parameters.AddWithValue("@itemuuid", "" & itemuuid)
        itemCmd.Parameters.AddWithValue("@companyid", "" & WELSALIX3x.companyid)

        ' COUNT(*) always returns one row, so ExecuteScalar yields a number even when the item has
        ' no barcodes at all.
        Dim qty As Integer = CInt(itemCmd.ExecuteScalar)

        If qty > 0 Then
            issold = True
        End If

        itemCmd.Connection.Close()

        Return issold
    End Function

    Private Sub btnTaxHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTaxHelp.Click
        frmTaxCodeList.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows the largest discount the minimum price allows, as a percentage of the item price. For
    ''' example, item price 50 and minimum 40 give (50 − 40) / 50 × 100 = "Max Discount: 20.00%".
    ''' </summary>
    Private Sub txtMinPrice_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtMinPrice.TextChanged
        ' Val reads the leading number of the text and gives 0 for non-numeric input. The label is
        ' therefore blanked when either price is empty or zero, or when the minimum is not below
        ' the item price.
        If Val(txtItemPrice.Text) > 0 And Val(txtMinPrice.Text) > 0 And (Val(txtItemPrice.Text) - Val(txtMinPrice.Text)) > 0 Then
            lblMaxDiscount.Text = "Max Discount: " & ((Val(txtItemPrice.Text) - Val(txtMinPrice.Text)) / Val(txtItemPrice.Text) * 100).ToString("0.00") & "%"
        Else
            lblMaxDiscount.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Clears the default flag on every option-group link of the current item, then reloads the
    ''' options grid so the change shows.
    ''' </summary>
    Private Sub clearOptionDefaults()
        Dim itemCmd As SqlCommand = getCmd()
        itemCmd.Connection.Open()

        itemCmd.CommandText = "update item_group_item set [default] = '0' where itemuuid = @itemuuid;"
        ' The statement is passed through tsql_mysql.t_my_insert before the parameter is bound, so
        ' the rewritten text must still contain @itemuuid.
        itemCmd.CommandText = tsql_mysql.t_my_insert(itemCmd.CommandText)
        itemCmd.Parameters.AddWithValue("@itemuuid", "" & item.itemuuid)
        itemCmd.ExecuteNonQuery()

        itemCmd.Connection.Close()

        ' Controls.Find with True searches nested containers inside the options tab. The first
        ' control named dgwItemOptionsList is assumed to exist and to be a DataGridView.
        Dim dgw As DataGridView = CType(tOptions.Controls.Find("dgwItemOptionsList", True)(0), DataGridView)
        inv_frm_cls.populateOptionsDataGrid(dgw, item.itemuuid)
    End Sub

    ''' <summary>
    ''' Owner-draws each colour combo entry as its name in black Arial, followed by a swatch filled
    ''' with that colour.
    ''' </summary>
    Private Sub cboColour_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cboColour.DrawItem
        Dim g As Graphics = e.Graphics
        Dim r As Rectangle = e.Bounds
        If e.Index >= 0 Then
            Dim s As String = CType(sender, ComboBox).Items.Item(e.Index).ToString
            Dim f As Font = New Font("Arial", 9, FontStyle.Regular)
            ' The item text is taken as a known colour name. A name that .NET does not recognise
            ' gives a colour with all components zero, which draws a transparent swatch.
            Dim c As Color = Color.FromName(s)
            Dim b As Brush = New SolidBrush(c)
            g.DrawString(s, f, Brushes.Black, r.X, r.Top)
            ' The swatch starts 110 pixels from the left edge to leave room for the name, and it
            ' is inset 5 pixels at the top and bottom.
            g.FillRectangle(b, r.X + 110, r.Y + 5, r.Width - 10, r.Height - 10)
        End If
    End Sub

    ''' <summary>
    ''' Fills txtMfgCode with a new manufacturing code made of the configured prefix and a numeric
    ''' part. The numeric part is either the next number after the highest existing code or random
    ''' digits, filling up to the configured total length.
    ''' </summary>
    Private Sub btnGenerate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGenerate.Click
        ' When the expired flag is set, the handler stops before any settings or database work.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim strMFGCode As String
        Dim strMFGSeq As String

        ' When auto-generation is off, the settings dialog is shown. The flag is then tested
        ' again, so a code is produced only if the user turned auto-generation on in that dialog.
        If WELSALIXAdmin3x.varEnableMFGAutoGen = False Then
            frmMFGCodeSettings.ShowDialog()
        End If

        If WELSALIXAdmin3x.varEnableMFGAutoGen = True Then
            If WELSALIXAdmin3x.varMFGSequencial Then
                strMFGSeq = ""
                ' Ordering by the code converted to float sorts numerically, so "100" ranks above
                ' "99", which a text sort would put first.
                strMFGSeq = "convert(float, mfgcode)"

                ' The NOT LIKE chain drops codes that contain a space, a hyphen or any letter a–z,
                ' as judged by the database's collation. The remaining codes that start with the
                ' prefix are sorted highest first, so row 0 holds the largest number.
                Dim strSQL As String = "select mfgcode from inventoryitem where mfgcode not like '% %' and mfgcode not like '%a%' and mfgcode not like '%b%' and mfgcode not like '%c%' and mfgcode not like '%d%' and mfgcode not like '%e%' and mfgcode not like '%f%' and mfgcode not like '%g%' and mfgcode not like '%h%' and mfgcode not like '%i%' and mfgcode not like '%j%' and mfgcode not like '%k%' and mfgcode not like '%l%' and mfgcode not like '%m%' and mfgcode not like '%n%' and mfgcode not like '%o%' and mfgcode not like '%p%' and mfgcode not like '%q%' and mfgcode not like '%r%' and mfgcode not like '%s%' and mfgcode not like '%t%' and mfgcode not like '%u%' and mfgcode not like '%v%' and mfgcode not like '%w%' and mfgcode not like '%x%' and mfgcode not like '%y%' and mfgcode not like '%z%' and mfgcode not like '%-%' and mfgcode like @mfgprefix order by " + strMFGSeq + " desc"
                strSQL = tsql_mysql.t_my_select(strSQL)

                Dim dt As New DataTable
                Dim da As SqlDataAdapter = getAdp(strSQL)
                ' The '%' appended to the prefix makes the LIKE a starts-with match, for example
                ' "P%" for prefix P.
                da.SelectCommand.Parameters.AddWithValue("@mfgprefix", "" & WELSALIXAdmin3x.varMFGPrefix & "%")
                da.Fill(dt)

                Dim strMFGCodeLast = ""

                ' With no existing code the counting starts from prefix plus "0", so the first
                ' generated number is 1.
                If dt.Rows.Count = 0 Then
                    strMFGCodeLast = "aa" & WELSALIXAdmin3x.varMFGPrefix & "0"
                Else
                    ' "aa" is placed in front so the first split element always holds it and the
                    ' digits land in element 1.
                    strMFGCodeLast = "aa" & dt(0)("mfgcode").ToString
                End If

                Dim MFGCodeSplit() As String
                ' The split limit of 2 breaks only at the first prefix occurrence. For example,
                ' prefix P with last code P00041 gives "aaP00041" → ["aa","00041"]; Val gives 41
                ' and adding 1 gives 42.
                MFGCodeSplit = Split(strMFGCodeLast, WELSALIXAdmin3x.varMFGPrefix, 2)
                strMFGCode = (Val(MFGCodeSplit(1)) + 1).ToString
                ' The number is zero-padded to total length minus prefix length. With length 6 and
                ' prefix P, 42 becomes "00042" and the code becomes P00042. PadLeft never shortens
                ' a number that is already wider.
                strMFGCode = strMFGCode.PadLeft(WELSALIXAdmin3x.varMFGLength - WELSALIXAdmin3x.varMFGPrefix.Length, "0"c)
                txtMfgCode.Text = WELSALIXAdmin3x.varMFGPrefix & strMFGCode
            Else
                ' The random branch draws one digit from 0–9 per position. For example, length 8
                ' with prefix "AB" gives 6 digits such as AB305718. Uniqueness against existing
                ' codes is not checked.
                Dim strRandInt As String = ""
                Dim r As New Random()

                ' When the length is not greater than the prefix length, the loop body never runs
                ' and the code is the prefix alone.
                For i As Integer = 1 To WELSALIXAdmin3x.varMFGLength - WELSALIXAdmin3x.varMFGPrefix.Length
                    strRandInt &= r.Next(0, 10).ToString()
                Next

                txtMfgCode.Text = WELSALIXAdmin3x.varMFGPrefix & strRandInt
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates an item set for the given item, using the item's set name and button colour and the
    ''' priceuuid of its price row. It returns the new set's uuid from
    ''' inventory3x_cls.insertItemSet.
    ''' </summary>
    Private Function insertEditAsSet(ByVal item As clsInventory3x.item) As String
        Dim setCmd As SqlCommand = getCmd()
        setCmd.Connection.Open()

        Dim strSql As String = ""
        strSql = "select priceuuid from itemprice where itemuuid = @itemuuid;"

        setCmd.CommandText = strSql
        setCmd.Parameters.AddWithValue("@itemuuid", "" & item.itemuuid)
        Dim pricestr As String = ""

        Try
            ' ExecuteScalar takes the first column of the first row, so when several price rows
            ' exist only one priceuuid is used. If the lookup throws, the error is swallowed and
            ' pricestr keeps its empty starting value.
            pricestr = CStr(setCmd.ExecuteScalar())
        Catch ex As Exception

        End Try

        setCmd.Connection.Close()

        ' The set is always created as "Active", with an empty string and 0 passed for the
        ' remaining arguments.
        Dim setuuid As String = inventory3x_cls.insertItemSet(item.setname, item.itemuuid, pricestr, "Active", "", item.itemBtnColour, 0)

        Return setuuid
    End Function

    ''' <summary>
    ''' Returns True when at least one item_set row is linked to the item, and False otherwise.
    ''' </summary>
    Private Function checkAlreadyLinkedSet(ByVal itemuuid As String) As Boolean
        Dim setCmd As SqlCommand = getCmd()
        setCmd.Connection.Open()

        Dim strSql As String = ""
        strSql = "select count(itemsetuuid) from item_set where itemuuid = @itemuuid;"

        setCmd.CommandText = strSql
        setCmd.Parameters.AddWithValue("@itemuuid", "" & item.itemuuid)
        Dim qty As Integer = 0

        Try
            ' A failed query is swallowed and leaves qty at 0, so a database error reads as "not
            ' linked".
            qty = CInt(setCmd.ExecuteScalar)
        Catch ex As Exception

        End Try

        setCmd.Connection.Close()

        If qty > 0 Then Return True

        Return False
    End Function


    ''' <summary>
    ''' Enforces that batch control needs physical checking. Choosing a batch mode forces physical
    ''' check on and switches both serial-control flags off.
    ''' </summary>
    Private Sub cboBatch_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' sender.text is a late-bound call on Object. The rule fires only for the two batch
            ' modes Manual Select and Auto Fifo, and only while physical check is off; any
            ' exception, including a missing text member, is ignored.
            If (sender.text = "Manual Select" Or sender.text = "Auto Fifo") And CBool(itemProp.physical_check = False) Then
                itemProp.physical_check = True
                itemProp.serialControl = False
                itemProp.serial_Ctrl_online = False
                MsgBox("Physical check must be enabled for batch control to work.")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows a static pricing guide in the info dialog. It covers tiered quantity pricing with
    ''' 'Quantity To' set to -1 for open-ended tiers, plus the older total-price-minus-discount
    ''' format.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        Dim strHTML As String = "<!DOCTYPE html>" +
            "<html>" +
            "<head></head>" +
            "<body>" +
                "<div class='container'>" +
                    "<div class='row'>" +
                        "<div class='col-xs-12'>" +
                            "<h2>Set Price Help</h2>" +
                        "</div>" +
                    "</div>" +
                    "<div class='panel panel-default'>" +
                        "<div class='panel-body'>" +
                            "<ul class='nav nav-tabs' role='tablist'>" +
                                "<li role='presentation' class='active'><a href='#new' aria-controls='new' role='tab' data-toggle='tab'>New Pricing Format</a></li>" +
                                "<li role='presentation'><a href='#old' aria-controls='old' role='tab' data-toggle='tab'>Old Pricing Format</a></li>" +
                            "</ul>" +
                            "<div class='tab-content'>" +
                                "<div role='tabpanel' class='tab-pane fade in active' id='new'>" +
                                    "<h2>New Pricing Format Setting Guide</h2>" +
                                    "<p>" +
                                        "<h3>Reminder</h3>" +
                                        "<ul>" +
                                            "<li>Remember set 'Min Qty To Qualify' to <b style='color:red'>-1</b>.</li>" +
                                            "<li>Note:User cannot set new pricing format and old pricing format for an item.</li>" +
                                            "<li>Note:Total price is auto-calculated once the 'Unit Price' and 'Quantity' fields have been filled.</li>" +
                                        "</ul>" +
                                    "</p>" +
                                    "<p>" +
                                        "<h3>Example 1 (Normal Price)</h3>" +
                                        "<ol type='1'>" +
                                            "<li>Set 'Quantity' to 1</li>" +
                                            "<li>Set 'Quantity To' to -1</li>" +
                                            "<li>Set 'Unit Price' to 5.00</li>" +
                                            "<li>Click 'Insert' and 'Save' the item</li>" +
                                        "</ol>" +
                                    "</p>" +
                                    "<p>" +
                                        "<h3>Example 2 (3 Items Per 1 Price)</h3>" +
                                        "<ol type='1'>" +
                                            "<li>Set 'Quantity' to 1</li>" +
                                            "<li>Set 'Quantity To' to 3</li>" +
                                            "<li>Set 'Unit Price' to 15.00</li>" +
                                            "<li>Click 'Insert' and 'Save' the item</li>" +
                                            "<h5>Next 4th item and subsquently</h5>" +
                                            "<li>Set 'Quantity' to 4</li>" +
                                            "<li>Set 'Quantity To' to -1</li>" +
                                            "<li>Set 'Unit Price' to 5.00</li>" +
                                            "<li>Click 'Insert' and 'Save' the item</li>" +
                                        "</ol>" +
                                    "</p>" +
                                    "<p>" +
                                        "<h3>Example 3 (Buy Each 3 Items, Special Price)</h3>" +
                                        "<ol type='1'>" +
                                            "<h5>Normal Price for an item</h5>" +
                                            "<li>Set 'Quantity' to 1</li>" +
                                            "<li>Set 'Quantity To' to -1</li>" +
                                            "<li>Set 'Unit Price' to 5.00'</li>" +
                                            "<li>Click 'Insert' and 'Save' the item</li>" +
                                            "<h5>For each three items</h5>" +
                                            "<li>Set 'Quantity' to 3</li>" +
                                            "<li>Set 'Quantity To' to 3</li>" +
                                            "<li>Set 'Unit Price' to 4.50</li>" +
                                            "<li>Click 'Insert' and 'Save' the item</li>" +
                                        "</ol>" +
                                    "</p>" +
                                    "<p>" +
                                        "<h3>Example 4 (Buy 3 Items, Get 1 Item for Free or Less Price)</h3>" +
                                        "<ol type='1'>" +
                                            "<h5>Normal Price for an item</h5>" +
                                            "<li>Set 'Quantity' to 1</li>" +
                                            "<li>Set 'Quantity To' to -1</li>" +
                                            "<li>Set 'Unit Price' to 5.00'</li>" +
                                            "<li>Click 'Insert' and 'Save' the item</li>" +
                                            "<h5>The 4th Item will be the offer item for each 3 items sold</h5>" +
                                            "<li>Set 'Quantity' to 4</li>" +
                                            "<li>Set 'Quantity To' to 4</li>" +
                                            "<li>Set 'Unit Price' to 5.00'</li>" +
                                            "<li>Click 'Offer Item'</li>" +
                                            "<li>Set 'Quantity' to 1</li>" +
                                            "<li>Set 'Unit Price' to 5.00</li>" +
                                            "<li>Set 'Disc Type' to Percentage</li>" +
                                            "<li>Set 'Discount' to 100.00 for free or 50.00 for half price</li>" +
                                            "<li>Click 'Insert' and 'Save' the item</li>" +
                                        "</ol>" +
                                    "</p>" +
                                    "<p>" +
                                        "<h3>Example 5 (Price for Certain Amounts)</h3>" +
                                        "<ol type='1'>" +
                                            "<h5>Normal Price for an item</h5>" +
                                            "<li>Set 'Quantity' to 1</li>" +
                                            "<li>Set 'Quantity To' to -1</li>" +
                                            "<li>Set 'Unit Price' to 5.00'</li>" +
                                            "<li>Click 'Insert' and 'Save' the item</li>" +
                                            "<h5>Next 5th item and subsquently</h5>" +
                                            "<li>Set 'Quantity' to 5</li>" +
                                            "<li>Set 'Quantity To' to -1</li>" +
                                            "<li>Set 'Unit Price' to 4.50</li>" +
                                            "<li>Click 'Insert' and 'Save' the item</li>" +
                                            "<h5>Next 10th item and subsquently</h5>" +
                                            "<li>Set 'Quantity' to 10</li>" +
                                            "<li>Set 'Quantity To' to -1</li>" +
                                            "<li>Set 'Unit Price' to 4.00</li>" +
                                            "<li>Click 'Insert' and 'Save' the item</li>" +
                                            "<h5>Repeat steps if want to add more</h5>" +
                                        "</ol>" +
                                    "</p>" +
                                "</div>" +
                                "<div role='tabpanel' class='tab-pane fade' id='old'>" +
                                    "<h2>Old Pricing Format Setting Guide</h2>" +
                                    "<h3>Example 1</h3>" +
                                    "<p> promotion <b>'Buy 2 free 1'</b><br>" +
                                        " Function: To promote item in Buy 2 Free 1 Promotion<br>" +
                                        " Remember to Set the Minimum Quality Condition to only item that reached minimum in the setting.</p>" +
                                    "<ol type='1'>" +
                                        "<li>Click 'Inventory List' under Inventory tab on the menu bar.</li>" +
                                        "<li>Select the item from the item list that user want to give promotion.</li>" +
                                        "<li>Click 'Edit item' button.</li>" +
                                        "<li>Go to the 'Prices' tab then the 'Pricing' session.</li>" +
                                        "<li>Select the member category that user wants to give promotion to. (Optional)</li>" +
                                        "<li>Set the total price for 3 quantity.</li>" +
                                        "<li>Set the discount amount of 1 quantity.</li>" +
                                        "<li>Set the promotion period if needed.</li>" +
                                        "<li>Click 'Insert' and 'Save' the item.</li>" +
                                    "</ol>" +
                                    "<p>" +
                                        " Let's say, user is selling canned drink for RM3 each.<br>" +
                                        " The total price should be RM9.<br>" +
                                        " The Disc Type should be 'Amount', and the Discount amount should be RM3. (Free 1)<br>" +
                                        " So the total price for the promotion is RM9 - RM3 = RM6.<br>" +
                                    "</p>" +
                                    " <br>" +
                                    "<h3>Example 2</h3>" +
                                    "<p>" +
                                        " Promotion <b>'1 for RM 4, 3 for RM10'</b><br>" +
                                        " Function : To promote item such as 1 item is selling RM4, but 3 items sell in a total of RM10.<br>" +
                                        " Remember to set the Minimum Quality Condition to all items follow new price in the setting." +
                                    "</p>" +
                                    "<ol Type='1'>" +
                                        "<li>Click 'Inventory List' under Inventory tab on the menu bar.</li>" +
                                        "<li>Select the item from the item list that user want to give promotion.</li>" +
                                        "<li>Click 'Edit item' button.</li>" +
                                        "<li>Go to the 'Prices' tab then the 'Pricing' session.</li>" +
                                        "<li>Select the member category that user wants to give promotion to. (Optional)</li>" +
                                        "<li>Set the total price for 3 quantity.</li>" +
                                        "<li>Set the discount for the difference between total price and promotion price.</li>" +
                                        "<li>Set the promotion period if needed.</li>" +
                                        "<li>Click 'Insert' and 'Save' the item.</li>" +
                                    "</ol>" +
                                    "<p> Let's say, user is selling fries for RM4 each. <br>" +
                                        " The total price should be RM12.<br>" +
                                        " The Disc Type should be 'Amount', and the Discount amount should be RM2. (12 - 10 = 2)<br>" +
                                        " So the total price for the promotion is RM12 - RM 2 = RM10. (3 for RM10)" +
                                    "</p>" +
                                "</div>" +
                            "</div>" +
                        "</div>" +
                    "</div>" +
                "</div>" +
            "</body>" +
            "</html>"
        ' The HTML is assigned as document text before the dialog opens, so the browser control
        ' loads the content as the dialog is shown.
        frmInfoBox.wbInfo.DocumentText = strHTML
        frmInfoBox.ShowDialog()
    End Sub

    Private Sub btnOfferItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOfferItem.Click
        frmOfferItem.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of the promotion weekdays ticked in the price property grid.
    ''' Monday–Saturday map to 1–6 and Sunday maps to 7.
    ''' </summary>
    Private Function generateWeekStr() As String
        Dim promo As clsItemPriceProperties = CType(propPrice.SelectedObject, clsItemPriceProperties)

        Dim strWeek As String = ""

        ' Sunday is tested first, so it leads the list. For example, Sunday, Monday and Friday
        ' give "7,1,5", and no ticked day gives an empty string.
        If promo.promoSunday Then
            If strWeek = "" Then
                strWeek &= "7"
            Else
                strWeek &= ",7"
            End If
        End If

        If promo.promoMonday Then
            If strWeek = "" Then
                strWeek &= "1"
            Else
                strWeek &= ",1"
            End If
        End If

        If promo.promoTuesday Then
            If strWeek = "" Then
                strWeek &= "2"
            Else
                strWeek &= ",2"
            End If
        End If

        If promo.promoWednesday Then
            If strWeek = "" Then
                strWeek &= "3"
            Else
                strWeek &= ",3"
            End If
        End If

        If promo.promoThursday Then
            If strWeek = "" Then
                strWeek &= "4"
            Else
                strWeek &= ",4"
            End If
        End If

        If promo.promoFriday Then
            If strWeek = "" Then
                strWeek &= "5"
            Else
                strWeek &= ",5"
            End If
        End If

        If promo.promoSaturday Then
            If strWeek = "" Then
                strWeek &= "6"
            Else
                strWeek &= ",6"
            End If
        End If

        Return strWeek
    End Function

    ''' <summary>
    ''' Keeps the batch setting and its combo editor in step when the physical-check or
    ''' serial-control rows of the item property grid change.
    ''' </summary>
    Private Sub PropertyGridControl1_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraVerticalGrid.Events.CellValueChangedEventArgs) Handles PropertyGridControl1.CellValueChanged
        Dim r As DevExpress.XtraVerticalGrid.Rows.BaseRow = e.Row
        Dim cbo As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        ' Finds the repository combo named "cbobatch" so each branch can enable or disable it
        ' together with itemProp.batch_enable.
        For Each item As DevExpress.XtraEditors.Repository.RepositoryItem In PropertyGridControl1.RepositoryItems
            If item.Name = "cbobatch" Then
                cbo = CType(item, DevExpress.XtraEditors.Repository.RepositoryItemComboBox)
                Exit For
            End If
        Next

        Select Case r.Name
            ' Turning physical check on without serial control selects Auto Fifo. Any other state
            ' selects Ignore, and in both cases the batch editor stays enabled.
            Case "rowphysical_check"
                If itemProp.physical_check And itemProp.serialControl = False Then
                    itemProp.batch = "Auto Fifo"
                    cbo.Enabled = True
                    itemProp.batch_enable(True, PropertyGridControl1)
                Else
                    itemProp.batch = "Ignore"
                    cbo.Enabled = True
                    itemProp.batch_enable(True, PropertyGridControl1)
                End If
            ' Serial control and batch control exclude each other: enabling serial control forces
            ' Ignore and locks the batch editor. Disabling it restores Auto Fifo only while
            ' physical check is on; otherwise the batch state is left unchanged.
            Case "rowserialControl"
                If itemProp.serialControl Then
                    itemProp.batch = "Ignore"
                    cbo.Enabled = False
                    itemProp.batch_enable(False, PropertyGridControl1)
                Else
                    If itemProp.serialControl = False And itemProp.physical_check Then
                        If itemProp.physical_check Then
                            itemProp.batch = "Auto Fifo"
                        Else
                            itemProp.batch = "Ignore"
                        End If
                        cbo.Enabled = True
                        itemProp.batch_enable(True, PropertyGridControl1)
                    End If
                End If
            ' Online serial control also forces Ignore and locks the batch editor. Clearing it
            ' does not re-enable batch control.
            Case "rowserial_Ctrl_online"
                If itemProp.serial_Ctrl_online Then
                    itemProp.batch = "Ignore"
                    cbo.Enabled = False
                    itemProp.batch_enable(False, PropertyGridControl1)
                Else
                End If
            ' The remaining rows need no cross-field adjustment, so changes to them pass through
            ' with no action.
            Case "rowconsignment_product"
            Case "rowredeemable_using_points"
            Case "rowdisplay_at_posmarket"
            Case "rowprovide_1st_level_employeecomm"
                If itemProp.provide_1st_level_employeecomm Then
                Else

                End If
            Case "rowprovide_1st_level_employeecomm_value"
            Case "rowavailable_to_all_branches"
            Case "rowavailable_to_all_member_categories"
            Case "rowmust_change_price_on_the_fly"
            Case "rowmust_change_quantity_on_the_fly"
            Case "rowcalculate_quantity_from_receipt_issue_time"
            Case "rowautopetty_cash_out_each_transaction"
            Case "rowauto_hide_enable_required"
            Case "rowmust_insert_service_by_onthe_fly"
            Case "rowauto_add_to_locker"
            Case "rowauto_add_to_locker_number"
            Case "rowprice_changeable"
            Case "rowcustomer_check"
            Case "rowmfg_expiry_control"
            Case "rowcustom_expiry_control"
            Case "rownon_profit"
            Case "rowbatch"
        End Select
    End Sub
End Class
