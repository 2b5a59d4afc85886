''' <summary>
''' Builds the receipt payment panel and loads the data behind a receipt's details and payment
''' history. showReceiptPayment_Form creates a GroupBox of caption labels with textboxes and two
''' "..." buttons for the receipt totals, tendered amount and change. It stacks these rows in one
''' column first and then moves them into the requested number of columns. getReceiptDetail reads a
''' receipt's detail lines through a parameterised query and fills each line's options from
''' modGlobals.pos_cls.cache_doc_option. PaymentHist reads payment history either for one receipt or
''' for a date range, and returns a DataSet with one header table and three detail tables, all
''' linked by pos_payment_hist_uuid.
''' </summary>
Public Class clsReceipt

    Public paymentHistOperation As Boolean = False

    ''' <summary>
    ''' Returns a new GroupBox named grpReceiptPayment that holds fifteen caption labels, each
    ''' followed by its textbox or textboxes, plus "..." buttons on the Paid Hist and Tendered rows.
    ''' Each label is placed at the startX/startY cursor, and its companions are positioned from
    ''' that label's Location and Width. The re-flow loop at the end then splits the stacked rows
    ''' into column columns. The controls are reachable only through the returned box's Controls
    ''' collection, by their Name.
    ''' </summary>
    Public Function showReceiptPayment_Form(ByVal column As Integer, ByVal lblColor As Color, ByVal fontSize As Integer, ByVal txtHeight As Integer, ByVal tenderedScale As Double, ByVal lblwidth As Integer, ByVal txtwidth As Integer, ByVal txtwidth1 As Integer) As GroupBox

        'default block
        Dim lblHeight As Integer = 20
        ' Horizontal gap added between columns during re-flow. With the defaults, the column step
        ' is 100 + 200 + 10 = 310 pixels.
        Dim lblGapOnX As Integer = 10

        ' startX/startY is the layout cursor for labels. Each label is placed at it and then
        ' advances startY by its own height plus lineGap. startX is written back unchanged, so
        ' every label starts at X 10 before re-flow.
        Dim startX As Integer = 10
        Dim startY As Integer = lblHeight

        ' Each button takes this many pixels from the right end of the textbox it sits beside, so
        ' the row's right edge does not move.
        Dim btnWidth As Integer = 30

        Dim lblCount As Integer

        ' For an Integer, Nothing equals 0, so passing 0 or Nothing selects the default width. A
        ' width of 0 therefore cannot be requested.
        If lblwidth = Nothing Then lblwidth = 100
        If txtwidth = Nothing Then txtwidth = 200
        If txtwidth1 = Nothing Then txtwidth1 = 80
        If txtHeight = Nothing Then txtHeight = 20
        If fontSize = Nothing Then fontSize = 10
        ' column is the number of columns the rows are flowed into. Both tests match only 0, which
        ' becomes 1.
        If column = Nothing Or column = 0 Then column = 1

        ' With a gap of 0, rows touch vertically. The re-flow still lines up every column at the
        ' top for any gap, as long as all rows share the same pitch.
        Dim lineGap As Integer = 0
        ' After the re-flow loop, this holds the bottom edge of the last control walked plus 20.
        ' It becomes the final GroupBox height.
        Dim itemCount As Integer = 0

        ' Scales both the height and the font of the Tendered and Change rows. For example, 1.5
        ' with the defaults gives 30-pixel rows and a 15-point font. A value of 0 means 1.
        If tenderedScale = Nothing Then tenderedScale = 1

        '---------- ###### Receipt ######-----------------------

        'label start---------

        Dim lblReceipt As Label = New Label

        With lblReceipt
            .Name = "lblReceipt"
            .Width = lblwidth
            .Font = New Font("Arial", fontSize)
            .Height = txtHeight
            .Text = "Receipt"
            .ForeColor = lblColor
            ' With the defaults, the first label sits at (10, 20), and the next line moves the
            ' cursor down to Y 40.
            .Location = New Point(startX, startY)
            startX = .Location.X
            startY = .Location.Y + .Height + lineGap
        End With

        'textbox start-------------

        Dim txtReceipt As TextBox = New TextBox

        With txtReceipt
            .Name = "txtReceipt"
            .Width = txtwidth
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .TextAlign = HorizontalAlignment.Right
            ' Each textbox starts exactly at its label's right edge, on the same Y: X 110 with the
            ' defaults, so its right edge is at 310.
            .Location = New Point(lblReceipt.Location.X + lblReceipt.Width, lblReceipt.Location.Y)

        End With

        '---------##### Customer #######-------------

        'label start---------

        Dim lblCustomer As Label = New Label

        With lblCustomer
            .Name = "lblCustomer"
            .Width = lblwidth
            .Text = "Customer"
            .Height = txtHeight
            .ForeColor = lblColor
            .Font = New Font("Arial", fontSize)
            .Location = New Point(startX, startY)
            startX = .Location.X
            startY = .Location.Y + .Height + lineGap
        End With

        'textbox start--------

        Dim txtCustomer As TextBox = New TextBox

        With txtCustomer
            .Name = "txtCustomer"
            .Width = txtwidth
            .Height = txtHeight
            .ForeColor = lblColor
            .Font = New Font("Arial", fontSize)
            .TextAlign = HorizontalAlignment.Left
            .Location = New Point(lblCustomer.Location.X + lblCustomer.Width, lblCustomer.Location.Y)
        End With

        '---------##### Open By #######-------------

        'label start---------

        Dim lblOpenBy As Label = New Label

        With lblOpenBy
            .Name = "lblOpenBy"
            .Width = lblwidth
            .Height = txtHeight
            .ForeColor = lblColor
            .Font = New Font("Arial", fontSize)
            .Text = "Opened By"
            .Location = New Point(startX, startY)
            startX = .Location.X
            startY = .Location.Y + .Height + lineGap
        End With

        'textbox start--------

        Dim txtOpenBy As TextBox = New TextBox

        With txtOpenBy
            .Name = "txtOpenBy"
            .Width = txtwidth
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .TextAlign = HorizontalAlignment.Right
            .Location = New Point(lblOpenBy.Location.X + lblOpenBy.Width, lblOpenBy.Location.Y)
        End With

        '---------##### Table / Order #######-------------

        'label start---------

        Dim lblTable_Order As Label = New Label

        With lblTable_Order
            .Name = "lblTable_Order"
            .Width = lblwidth
            .Height = txtHeight
            .ForeColor = lblColor
            .Text = "Table/Order"
            .Font = New Font("Arial", fontSize)
            .Location = New Point(startX, startY)
            startX = .Location.X
            startY = .Location.Y + .Height + lineGap
        End With

        'textbox start--------

        Dim txtTable_Order As TextBox = New TextBox

        With txtTable_Order
            .Name = "txtTable_Order"
            .Width = txtwidth
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .TextAlign = HorizontalAlignment.Left
            .Location = New Point(lblTable_Order.Location.X + lblTable_Order.Width, lblTable_Order.Location.Y)
        End With

        '---------##### Pax #######-------------

        'label start---------

        Dim lblPax As Label = New Label

        With lblPax
            .Name = "lblPax"
            .Width = lblwidth
            .Height = txtHeight
            .ForeColor = lblColor
            .Text = "Pax"
            .Font = New Font("Arial", fontSize)
            .Location = New Point(startX, startY)
            startX = .Location.X
            startY = .Location.Y + .Height + lineGap
        End With

        'textbox start--------

        Dim txtPax As TextBox = New TextBox

        With txtPax
            .Name = "txtPax"
            .Width = txtwidth
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .TextAlign = HorizontalAlignment.Left
            .Location = New Point(lblPax.Location.X + lblPax.Width, lblPax.Location.Y)
        End With

        '---------##### Grand Total #######-------------

        'label start---------

        Dim lblGrandTtl As Label = New Label

        With lblGrandTtl
            .Name = "lblGrandTtl"
            .Text = "Grand Total"
            .Width = lblwidth
            .ForeColor = lblColor
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .Location = New Point(startX, startY)
            startX = .Location.X
            startY = .Location.Y + .Height + lineGap
        End With

        'textbox start-------------

        Dim txtGrandTotal As TextBox = New TextBox

        With txtGrandTotal
            .Name = "txtGrandTotal"
            .Width = txtwidth
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .TextAlign = HorizontalAlignment.Right
            .Location = New Point(lblGrandTtl.Location.X + lblGrandTtl.Width, lblGrandTtl.Location.Y)

        End With

        '---------#### Extra Discount #########-------------

        'label start---------

        Dim lblExtraDisc As Label = New Label

        With lblExtraDisc
            .Name = "lblExtraDisc"
            .Text = "Extra Disc"
            .Width = lblwidth
            .ForeColor = lblColor
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .Location = New Point(startX, startY)
            startX = .Location.X
            startY = .Location.Y + .Height + lineGap
        End With

        'textbox start-------------

        Dim txtExtraDisc As TextBox = New TextBox

        With txtExtraDisc
            .Name = "txtExtraDisc"
            .Width = txtwidth
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .TextAlign = HorizontalAlignment.Right
            .Location = New Point(lblExtraDisc.Location.X + lblExtraDisc.Width, lblExtraDisc.Location.Y)

        End With

        '---------Service Charge---------------

        'label start---------

        Dim lblSrvcAmt As Label = New Label

        With lblSrvcAmt
            .Name = "lblSrvcAmt"
            .Text = "Srvc Charge"
            .Width = lblwidth
            .ForeColor = lblColor
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .Location = New Point(startX, startY)
            startX = .Location.X
            startY = .Location.Y + .Height + lineGap
        End With

        'textbox start-------------

        Dim txtSrvcAmt As TextBox = New TextBox

        With txtSrvcAmt
            .Name = "txtSrvcAmt"
            ' The Srvc Charge, Tax and Bank Charge rows each split the text span into two boxes.
            ' The first is txtwidth1 wide, then a 5-pixel gap, then the remainder. With the
            ' defaults this is 80 + 5 + 115 = 200, so the pair ends at X 310 like a full-width
            ' row.
            .Width = txtwidth1
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .TextAlign = HorizontalAlignment.Right
            .Location = New Point(lblSrvcAmt.Location.X + lblSrvcAmt.Width, lblSrvcAmt.Location.Y)
        End With

        Dim txtSrvcValue As TextBox = New TextBox

        With txtSrvcValue
            .Name = "txtSrvcValue"
            .Width = txtwidth - txtwidth1 - 5
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .TextAlign = HorizontalAlignment.Right
            ' The second box starts after the label, the first box and the gap: 10 + 100 + 80 + 5
            ' = 195 with the defaults.
            .Location = New Point(lblSrvcAmt.Location.X + lblSrvcAmt.Width + txtSrvcAmt.Width + 5, lblSrvcAmt.Location.Y)
        End With

        '---------Total Before Tax---------------

        'label start---------

        Dim lblBeforeTax As Label = New Label

        With lblBeforeTax
            .Name = "lblBeforeTax"
            .Text = "Before Tax"
            .Width = lblwidth
            .ForeColor = lblColor
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .Location = New Point(startX, startY)
            startX = .Location.X
            startY = .Location.Y + .Height + lineGap
        End With

        'textbox start-------------

        Dim txtSrvcAmt1 As TextBox = New TextBox

        With txtSrvcAmt1
            .Name = "txtSrvcAmt"
            .Width = txtwidth
            .Height = txtHeight
            .TextAlign = HorizontalAlignment.Right
            .Font = New Font("Arial", fontSize)
            .Location = New Point(lblBeforeTax.Location.X + lblBeforeTax.Width, lblBeforeTax.Location.Y)
        End With

        '----------##### Tax1 #######------------

        'label start---------

        Dim lblTaxAmt As Label = New Label

        With lblTaxAmt
            .Name = "lblTaxAmt"
            .Text = "Tax"
            .Width = lblwidth
            .ForeColor = lblColor
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .Location = New Point(startX, startY)
            startX = .Location.X
            startY = .Location.Y + .Height + lineGap
        End With

        'textbox start-------------

        Dim txtTaxAmt As TextBox = New TextBox

        ' Same split as the service charge row, using txtwidth1 for the first box and the
        ' remainder for txtTaxValue.
        With txtTaxAmt
            .Name = "txtTaxAmt"
            .Width = txtwidth1
            .Height = txtHeight
            .TextAlign = HorizontalAlignment.Right
            .Font = New Font("Arial", fontSize)
            .Location = New Point(lblTaxAmt.Location.X + lblTaxAmt.Width, lblTaxAmt.Location.Y)
        End With


        Dim txtTaxValue As TextBox = New TextBox

        With txtTaxValue
            .Name = "txtTaxValue"
            .Width = txtwidth - txtwidth1 - 5
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .TextAlign = HorizontalAlignment.Right
            .Location = New Point(lblTaxAmt.Location.X + lblTaxAmt.Width + txtTaxAmt.Width + 5, lblTaxAmt.Location.Y)
        End With

        '---------##### Bank Charge #######-------------

        'label start---------

        Dim lblBankCharge As Label = New Label

        With lblBankCharge
            .Name = "lblBankCharge"
            .Text = "Bank Charge"
            .Width = lblwidth
            .ForeColor = lblColor
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .Location = New Point(startX, startY)
            startX = .Location.X
            startY = .Location.Y + .Height + lineGap
        End With

        'textbox start-------------

        Dim txtBankCharge As TextBox = New TextBox

        With txtBankCharge
            .Name = "txtBankCharge"
            .Width = txtwidth1
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .TextAlign = HorizontalAlignment.Right
            .Location = New Point(lblBankCharge.Location.X + lblBankCharge.Width, lblBankCharge.Location.Y)

        End With

        ' Third split row. Its Y is taken from txtBankCharge, which shares the label's Y.
        Dim txtBankChargeValue As TextBox = New TextBox

        With txtBankChargeValue
            .Name = "txtBankChargeValue"
            .Width = txtwidth - txtwidth1 - 5
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .TextAlign = HorizontalAlignment.Right
            .Location = New Point(lblBankCharge.Location.X + lblBankCharge.Width + txtBankCharge.Width + 5, txtBankCharge.Location.Y)
        End With

        '---------##### Round Up #######-------------

        'label start---------

        Dim lblRoundUp As Label = New Label

        With lblRoundUp
            .Name = "lblRoundUp"
            .Text = "Round Up"
            .Width = lblwidth
            .ForeColor = lblColor
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .Location = New Point(startX, startY)
            startX = .Location.X
            startY = .Location.Y + .Height + lineGap
        End With

        'textbox start-------------

        Dim txtRoundUp As TextBox = New TextBox

        With txtRoundUp
            .Name = "txtRoundUp"
            .Width = txtwidth
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .TextAlign = HorizontalAlignment.Right
            .Location = New Point(lblRoundUp.Location.X + lblRoundUp.Width, lblRoundUp.Location.Y)

        End With

        '---------##### Paid Hist #######-------------


        'label start---------

        Dim lblPaidHist As Label = New Label

        With lblPaidHist
            .Name = "lblPaidHist"
            .Text = "Paid Hist"
            .Width = lblwidth
            .ForeColor = lblColor
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .Location = New Point(startX, startY)
            startX = .Location.X
            startY = .Location.Y + .Height + lineGap
        End With


        'textbox start--------

        Dim txtPaidHist As TextBox = New TextBox

        With txtPaidHist
            .Name = "txtPaidHist"
            .Width = txtwidth
            .Height = txtHeight
            .Font = New Font("Arial", fontSize)
            .TextAlign = HorizontalAlignment.Right
            .Location = New Point(lblPaidHist.Location.X + lblPaidHist.Width, lblPaidHist.Location.Y)
        End With

        'button start--------

        Dim btnPaidHistCalc As Button = New Button

        With btnPaidHistCalc
            .Name = "txtPaidHist"
            .Width = btnWidth
            .Height = txtHeight
            .FlatStyle = FlatStyle.Standard
            .Text = "..."
            'shrink the textbox to make room for the button
            txtPaidHist.Width = txtPaidHist.Width - btnWidth
            .Location = New Point(txtPaidHist.Location.X + txtPaidHist.Width, lblPaidHist.Location.Y - 1)
        End With

        '---------##### Tendered #######-------------


        'label start---------


        Dim lblTendered As Label = New Label

        With lblTendered
            .Name = "lblTendered"
            .Text = "Tendered"
            .Width = lblwidth
            .ForeColor = lblColor
            ' The product is a Double, and assigning it to the Integer Height rounds it. For
            ' example, 20 × 1.25 gives 25.
            .Height = txtHeight * tenderedScale
            .Font = New Font("Arial", fontSize * tenderedScale)
            .Location = New Point(startX, startY)
            startX = .Location.X
            ' The cursor advances by the scaled height, so the Change row starts below the
            ' enlarged Tendered row rather than overlapping it.
            startY = .Location.Y + .Height + lineGap
        End With

        'textbox start--------

        Dim txtTendered As TextBox = New TextBox

        With txtTendered
            .Name = "txtTendered"
            .Width = txtwidth
            .Height = txtHeight * tenderedScale
            .BackColor = Color.LightYellow
            .Font = New Font("Arial", fontSize * tenderedScale)
            .TextAlign = HorizontalAlignment.Right
            .Location = New Point(lblTendered.Location.X + lblTendered.Width, lblTendered.Location.Y)
        End With

        'button start--------

        Dim btnTenderedCalc As Button = New Button

        With btnTenderedCalc
            .Name = "btnTenderedCalc"
            .Width = btnWidth
            ' The button follows the scaled textbox height so that it lines up with the larger
            ' Tendered box.
            .Height = txtTendered.Height
            .FlatStyle = FlatStyle.Standard
            .Text = "..."
            'shrink the textbox to make room for the button
            txtTendered.Width = txtTendered.Width - btnWidth
            .Location = New Point(txtTendered.Location.X + txtTendered.Width, lblTendered.Location.Y - 1)
        End With
        '---------##### Change #######-------------

        'label start---------

        Dim lblChange As Label = New Label

        With lblChange
            .Name = "lblChange"
            .Text = "Change"
            .Height = txtHeight * tenderedScale
            .ForeColor = lblColor
            .Width = lblwidth
            .Font = New Font("Arial", fontSize * tenderedScale)
            .Location = New Point(startX, startY)
            startX = .Location.X
            startY = .Location.Y + .Height + lineGap
        End With

        'textbox start--------

        Dim txtChange As TextBox = New TextBox

        With txtChange
            .Name = "txtChange"
            .Width = txtwidth
            .Height = txtHeight * tenderedScale
            .BackColor = Color.LightGreen
            .Font = New Font("Arial", fontSize * tenderedScale)
            .TextAlign = HorizontalAlignment.Right
            .Location = New Point(lblChange.Location.X + lblChange.Width, lblChange.Location.Y)
        End With

        '----------------------------------------------------------------

        '#################################

        'And this is the main container
        'All labels and textboxes are added to one groupbox, so the whole group
        'can be handled at once (hidden, enabled or disabled together).

        '#################################

        'container section
        Dim g_label_panel As New GroupBox

        With g_label_panel
            .Name = "grpReceiptPayment"
            ' This first size is provisional. The height is replaced by itemCount after the
            ' re-flow, and the width is set again with the same formula, for example (100 + 200 +
            ' 20) × 1 = 320 for one column.
            .Width = ((lblwidth + txtwidth + 20) * column)
            .Height = ((startY + txtHeight) / column) + 50

            ' The order of adding matters. The re-flow loop walks Controls in this order, and each
            ' textbox or button takes the column shift of the label added just before it. A new
            ' row must therefore be added as its label followed by its own controls.
            .Controls.Add(lblReceipt)
            .Controls.Add(txtReceipt)
            .Controls.Add(lblCustomer)
            .Controls.Add(txtCustomer)
            .Controls.Add(lblOpenBy)
            .Controls.Add(txtOpenBy)
            .Controls.Add(lblTable_Order)
            .Controls.Add(txtTable_Order)
            .Controls.Add(lblPax)
            .Controls.Add(txtPax)
            .Controls.Add(lblGrandTtl)
            .Controls.Add(txtGrandTotal)
            .Controls.Add(lblExtraDisc)
            .Controls.Add(txtExtraDisc)
            .Controls.Add(lblSrvcAmt)
            .Controls.Add(txtSrvcAmt)
            .Controls.Add(txtSrvcValue)
            .Controls.Add(lblBeforeTax)
            .Controls.Add(txtSrvcAmt1)
            .Controls.Add(lblTaxAmt)
            .Controls.Add(txtTaxAmt)
            .Controls.Add(txtTaxValue)
            .Controls.Add(lblBankCharge)
            .Controls.Add(txtBankCharge)
            .Controls.Add(txtBankChargeValue)
            .Controls.Add(lblRoundUp)
            .Controls.Add(txtRoundUp)
            .Controls.Add(lblPaidHist)
            .Controls.Add(txtPaidHist)
            .Controls.Add(btnPaidHistCalc)
            .Controls.Add(lblTendered)
            .Controls.Add(txtTendered)
            .Controls.Add(btnTenderedCalc)
            .Controls.Add(lblChange)
            .Controls.Add(txtChange)
        End With

        Dim intLblCount As Integer = 0

        ' Counts rows by the "lbl" name prefix, which gives 15 here. Any added control whose Name
        ' starts with "lbl" would count as a row and change the split.
        For Each ctrl In g_label_panel.Controls
            Dim controlName As String = ctrl.name
            If controlName.StartsWith("lbl") Then intLblCount += 1

        Next

        ' lblCount is the number of rows per column. Assigning the Double quotient to an Integer
        ' rounds to the nearest value, with ties going to even. For example, 15/1 gives 15, 15/2 =
        ' 7.5 gives 8, 15/3 gives 5, and 15/4 = 3.75 gives 4.
        lblCount = intLblCount / column

        Dim colCount As Integer = 0
        Dim rowCount As Integer = 0
        Dim maxGap As Integer = 0

        'set controls position

        For i = 0 To g_label_panel.Controls.Count - 1
            Dim controlName As String = g_label_panel.Controls(i).Name
            If controlName.StartsWith("lbl") Then
                intLblCount += 1
                colCount += 1
                ' rowCount holds the zero-based index of the column being filled. When a label
                ' would exceed lblCount rows, filling moves to the next column and colCount
                ' restarts at 1.
                If colCount > lblCount Then
                    rowCount = rowCount + 1
                    colCount = 1
                    ' maxGap is set only once, from the first label moved. Later columns are
                    ' raised by maxGap × rowCount. With column 3, for example, maxGap is 120 − 20
                    ' = 100, and the 11th label at Y 220 is moved to 220 − 200 = 20. This works
                    ' because each column holds the same number of equal-pitch rows.
                    If maxGap = 0 Then maxGap = g_label_panel.Controls(i).Location.Y - (lblHeight * rowCount)
                End If
            End If
            ' Shifts every control, labels and companions alike, right by one column step per
            ' column index and up by the accumulated gap. Controls in column 0 get a shift of
            ' zero.
            g_label_panel.Controls(i).Location() = New Point( _
                            g_label_panel.Controls(i).Location.X + (rowCount * (lblwidth + txtwidth + lblGapOnX)), _
                            g_label_panel.Controls(i).Location.Y - (maxGap * rowCount))
            ' This is overwritten on every pass, so the final value comes from txtChange, the last
            ' control added. In the column-2 example, Change lands at Y 140 with height 20, which
            ' gives 180.
            itemCount = g_label_panel.Controls(i).Location.Y + g_label_panel.Controls(i).Height + 20
        Next

        With g_label_panel
            .Width = ((lblwidth + txtwidth + 20) * column)
            ' The final height fits the re-flowed content, replacing the provisional single-column
            ' estimate.
            .Height = itemCount
        End With

        Return g_label_panel

    End Function

    Public Sub populatePayment(ByVal posuuid As String)

    End Sub

    ''' <summary>
    ''' Returns one row per detail line of the receipt identified by posuuid, with the options
    ''' column filled from the cached document options.
    ''' </summary>
    Public Function getReceiptDetail(ByVal posuuid As String) As DataTable
        Dim dt As New DataTable
        Dim strSQL As String

        ' amount is price × qty − discount. percent is the discount as a share of price × qty,
        ' rounded to 5 places, and it is 0 when price or quantity is 0. For example, price 10, qty
        ' 2 and discount 4 give amount 16 and percent 20. tax_amount becomes display text with a "
        ' % incl", " %" or " incl" suffix, chosen by tax_type. The '' columns are placeholders for
        ' the caller to fill.
        strSQL = "Select '' as no, i.itemcode, posdtl.price, posdtl.itemqty,(posdtl.price*posdtl.itemqty- posdtl.discount) as amount ,posdtl.itemuuid, " & _
         "posdtl.discount, CASE WHEN posdtl.price = 0 THEN 0 " & _
         "WHEN posdtl.price = NULL THEN 0 " & _
         "WHEN posdtl.price = '' THEN 0 " & _
         "WHEN posdtl.itemqty = 0 THEN 0 ELSE " & _
         "ROUND(posdtl.discount/posdtl.price/posdtl.itemqty*100,5) END" & " as [percent],coalesce(posdtl.parent_itemuuid,'') as parent_itemuuid, " & _
         "posdtl.locuuid, posdtl.unituuid, posdtl.remark, '' as options,'' as optionuuid,'' as serial ,c.voucher ,'' as serialuuid, i.serial_ctrl, " & _
         "posdtl.posdetailuuid, coalesce(dtlext.tax_type, '') as tax_type, " & _
         "(CASE WHEN coalesce(dtlext.tax_type, '')  = 'Inclusive Percentage' THEN  cast(coalesce(dtlext.tax_amount, '0') as nvarchar(5)) + ' % incl' " & _
         "WHEN coalesce(dtlext.tax_type, '')  = 'Percentage' THEN  cast(coalesce(dtlext.tax_amount, '0') as nvarchar(5)) + ' %' " & _
         "WHEN coalesce(dtlext.tax_type, '') = 'Inclusive Amount' THEN   cast(coalesce(dtlext.tax_amount, '0') as nvarchar(5)) + ' incl' " & _
         "else  cast(coalesce(dtlext.tax_amount, '0') as nvarchar(5)) END) AS tax_amount, " & _
         "dtlext.adminuuid, coalesce(admin.usercode, '') as usercode, posdtl.setid, posdtl.itemcode as dtlitemcode, posdtl.chk, complete_date, '' as goodsexchange " & _
         "From posdetail posdtl left Join inventoryitem i On posdtl.itemuuid = i.itemuuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid " & _
         "Left Join pos_detail_ext dtlext On posdtl.posdetailuuid = dtlext.posdtluuid " & _
         "Left Join admin On dtlext.adminuuid = admin.adminuuid where posdtl.companyid=" & WELSALIX3x.companyid & " and posdtl.posuuid=@posuuid order by posdtl.itemid_drink"

        ' The SQL comes from modGlobals.getAdp. posuuid is bound as a parameter before Fill, while
        ' companyid is concatenated into the text.
        Dim sqada As SqlClient.SqlDataAdapter = modGlobals.getAdp(strSQL)
        sqada.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
        sqada.Fill(dt)

        Dim dtDocOp As New DataTable
        ' Each row of dtDocOp ties an options value to a detail line through docuuid, which is
        ' compared with posdetailuuid.
        dtDocOp = modGlobals.pos_cls.cache_doc_option(posuuid, False)

        ' For each detail line, this scans every option row and joins the matching options with
        ' commas, in dtDocOp order. For example, matches "Large" and "No Ice" give "Large,No Ice".
        ' A line with no match keeps "".
        For Each dr As DataRow In dt.Rows
            Dim posDtlUuid As String = dr.Item("posdetailuuid")
            Dim strOption As String = ""

            For i = 0 To dtDocOp.Rows.Count - 1
                If dtDocOp.Rows(i).Item("docuuid") = posDtlUuid Then
                    If strOption = "" Then
                        strOption = dtDocOp.Rows(i).Item("options").ToString
                    Else
                        strOption = strOption + "," + dtDocOp.Rows(i).Item("options").ToString
                    End If
                End If
            Next
            ' The options column exists only because the SQL selects '' as options, so this
            ' assignment depends on that placeholder.
            dr.Item("options") = strOption
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Returns a DataSet with four tables: payHistDT (headers), payHistDtlDT (card), payHistCheckDT
    ''' (check) and payHistPrevDT (privilege). Each history row produces one row in every table, all
    ''' linked by pos_payment_hist_uuid. If neither a posuuid nor a date after the year 2000 is
    ''' given, the DataSet comes back with no tables.
    ''' </summary>
    Public Function PaymentHist(ByVal posuuid As String, ByRef dgwPaymentHistory As DataGridView, Optional ByVal receiptNo As String = "", Optional ByVal dateFrom As DateTime = Nothing, Optional ByVal dateTo As DateTime = Nothing, Optional ByVal paymentType As Integer = 0, Optional ByVal paymentTypeOther As String = "") As DataSet
        Dim dsReceiptHistory As New DataSet

        ' A DateTime left at Nothing has year 1, so this guard requires either a receipt or a real
        ' dateFrom.
        If posuuid <> "" Or dateFrom.Year > 2000 Then
            Dim sqlCmd As SqlClient.SqlCommand = getCmd()
            sqlCmd.Connection.Open()
            Dim condition As String = ""

            ' A posuuid filter takes precedence. In that case the date range, receiptNo and the
            ' plain paymentType filter are all ignored.
            If posuuid <> "" Then
                condition &= " and pph.posuuid = @posuuid "
                sqlCmd.Parameters.AddWithValue("@posuuid", posuuid)
            Else
                ' Both ends of the range are inclusive and are written as formatted text. If
                ' dateTo is left at its default, the upper bound falls in year 1, so no rows
                ' match.
                condition &= " and pph.insertdate >= '" & dateFrom.ToString("yyyy-MM-dd HH:mm:ss") & "' and pph.insertdate <= '" & dateTo.ToString("yyyy-MM-dd HH:mm:ss") & "' "

                If receiptNo <> "" Then
                    ' The % wrappers turn receiptNo into a substring match on transno.
                    condition &= " and pph.transno like @receiptNo "
                    sqlCmd.Parameters.AddWithValue("@receiptNo", "%" & receiptNo & "%")
                End If

                If paymentType > 0 Then
                    ' The payment type id is compared as quoted text against pph.payment_type.
                    condition &= " and pph.payment_type = '" & paymentType & "' "
                End If
            End If

            ' Unlike the filters above, this one applies in both branches. With type 18, a posuuid
            ' search is also narrowed by payment_type_name.
            If paymentType = 18 And paymentTypeOther <> "" Then
                condition &= " and pph.payment_type_name = @paymentTypeOther "
                sqlCmd.Parameters.AddWithValue("@paymentTypeOther", paymentTypeOther)
            End If

            ' The desc applies only to insertdate. Rows are ordered by transno ascending, then
            ' newest first within the same transno. The receipt's totals come from the pos_payment
            ' join, and pax comes from pos.customerid.
            sqlCmd.CommandText = "select pph.posuuid, pph.pos_payment_hist_uuid, pph.transno, ppt.payment_type, pph.paidamount, " & _
                           "pph.cc_no, pph.card_type, pph.bank_name, pph.insertdate, pph.remark, pph.tendered, ppy.amount, pph.check_no, " & _
                           "pph.privilege_card_no, pph.payment_type_name, pph.cc_service_percent, pph.cc_service_amount, pph.cc_trace_no, pph.cc_approval_code, pph.cc_expiration, datepart(year, pph.cc_expiration) as cc_expiration_year, " & _
                           "coalesce(pph.other_percent, 0) as other_percent, coalesce(pph.other_amount, 0) as other_amount, pos.tableno, " & _
                           " ppy.s_charge_type,ppy.s_charge_amount, coalesce(ppy.s_charge_value, 0) as s_charge_value, ppy.coupon_value, ppy.third_voucher_value, round(ppy.rounding_adjustment, 6) as rounding_adjustment, " & _
                           "coalesce(ppy.discount, 0) as discount, ppy.tourism_tax_amount, ppy.tourism_tax_type, coalesce(ppy.tourism_tax_value, 0) as tourism_tax_value, " & _
                           "ppy.otax_type, ppy.otax_amount, round(coalesce(ppy.otax_value, 0), 6) as otax_value, " & _
                           "pos.customerid as pax " & _
                           " from pos_payment_hist pph left join pos_payment_type ppt on ppt.payment_type_id = pph.payment_type left join pos_payment ppy on ppy.posuuid = pph.posuuid " & _
                           "INNER JOIN pos ON pos.posuuid = pph.posuuid where pph.companyid = '" & WELSALIX3x.companyid & "' " & _
                           condition & _
                           " order by pph.transno, pph.insertdate desc;"

            ' The built T-SQL text is passed to ixlavel.tsql_mysql.t_my_select, and its result
            ' replaces the command text before execution.
            sqlCmd.CommandText = ixlavel.tsql_mysql.t_my_select(sqlCmd.CommandText)

            Dim dgRD As SqlClient.SqlDataReader = sqlCmd.ExecuteReader()
            Dim newCol As DataColumn

            ' The header table. Key and sort columns carry the caption "hide", while display
            ' columns keep their default caption.
            Dim dt0 As New DataTable
            dt0.TableName = "payHistDT"
            newCol = dt0.Columns.Add("posuuid")
            newCol.DataType = Type.GetType("System.String")
            newCol.Caption = "hide"

            newCol = dt0.Columns.Add("transno_sorted")
            newCol.DataType = Type.GetType("System.Int32")
            newCol.Caption = "hide"

            newCol = dt0.Columns.Add("transno")
            newCol.DataType = Type.GetType("System.String")

            newCol = dt0.Columns.Add("pos_payment_hist_uuid")
            newCol.DataType = Type.GetType("System.String")
            newCol.Caption = "hide"

            newCol = dt0.Columns.Add("Date")
            newCol.DataType = Type.GetType("System.DateTime")

            newCol = dt0.Columns.Add("payment_type")
            newCol.DataType = Type.GetType("System.String")

            newCol = dt0.Columns.Add("Amount")
            newCol.DataType = Type.GetType("System.Decimal")

            newCol = dt0.Columns.Add("Paid")
            newCol.DataType = Type.GetType("System.Decimal")

            newCol = dt0.Columns.Add("Tendered")
            newCol.DataType = Type.GetType("System.Decimal")

            newCol = dt0.Columns.Add("Extra Disc")
            newCol.DataType = Type.GetType("System.Decimal")

            newCol = dt0.Columns.Add("Tax")
            newCol.DataType = Type.GetType("System.Decimal")

            newCol = dt0.Columns.Add("Srvc Charge")
            newCol.DataType = Type.GetType("System.Decimal")

            newCol = dt0.Columns.Add("Tourism Tax")
            newCol.DataType = Type.GetType("System.Decimal")

            newCol = dt0.Columns.Add("pax")
            newCol.DataType = Type.GetType("System.Int32")

            newCol = dt0.Columns.Add("Remark")
            newCol.DataType = Type.GetType("System.String")

            ' The card detail table, one row per header row, joined on pos_payment_hist_uuid.
            Dim dt1 As New DataTable
            dt1.TableName = "payHistDtlDT"
            newCol = dt1.Columns.Add("pos_payment_hist_uuid")
            newCol.DataType = Type.GetType("System.String")
            newCol.Caption = "hide"

            newCol = dt1.Columns.Add("ccno")
            newCol.DataType = Type.GetType("System.String")

            newCol = dt1.Columns.Add("card_type")
            newCol.DataType = Type.GetType("System.String")

            newCol = dt1.Columns.Add("payment_type")
            newCol.DataType = Type.GetType("System.String")

            newCol = dt1.Columns.Add("bank_name")
            newCol.DataType = Type.GetType("System.String")

            newCol = dt1.Columns.Add("cc_service_percent")
            newCol.DataType = Type.GetType("System.Decimal")

            newCol = dt1.Columns.Add("cc_service_amount")
            newCol.DataType = Type.GetType("System.Decimal")

            newCol = dt1.Columns.Add("cc_trace_no")
            newCol.DataType = Type.GetType("System.String")

            newCol = dt1.Columns.Add("cc_approval_code")
            newCol.DataType = Type.GetType("System.String")

            newCol = dt1.Columns.Add("Expire")
            newCol.DataType = Type.GetType("System.String")

            Dim dt2 As New DataTable
            dt2.TableName = "payHistCheckDT"
            newCol = dt2.Columns.Add("pos_payment_hist_uuid")
            newCol.DataType = Type.GetType("System.String")
            newCol.Caption = "hide"

            newCol = dt2.Columns.Add("check_no")
            newCol.DataType = Type.GetType("System.String")

            Dim dt3 As New DataTable
            dt3.TableName = "payHistPrevDT"
            newCol = dt3.Columns.Add("pos_payment_hist_uuid")
            newCol.DataType = Type.GetType("System.String")
            newCol.Caption = "hide"

            newCol = dt3.Columns.Add("privillege_card_no")
            newCol.DataType = Type.GetType("System.String")

            newCol = dt3.Columns.Add("other_percent")
            newCol.DataType = Type.GetType("System.Decimal")

            newCol = dt3.Columns.Add("other_amount")
            newCol.DataType = Type.GetType("System.Decimal")

            Dim dr0, dr1, dr2, dr3 As DataRow
            ' Each reader row adds exactly one row to each of the four tables, so the detail
            ' tables always mirror the header count.
            Do While dgRD.Read
                dr0 = dt0.NewRow
                dr0("posuuid") = dgRD.Item("posuuid").ToString

                ' Strips every non-digit from transno to produce a numeric sort key. For example,
                ' "R-00123" becomes 123, and a transno with no digits gives 0. A digit string
                ' beyond the Int32 range makes CInt throw.
                If System.Text.RegularExpressions.Regex.Replace(dgRD.Item("transno").ToString, "[^0-9]", "") <> "" Then
                    dr0("transno_sorted") = CInt(System.Text.RegularExpressions.Regex.Replace(dgRD.Item("transno").ToString, "[^0-9]", ""))
                Else
                    dr0("transno_sorted") = 0
                End If
                dr0("transno") = dgRD.Item("transno").ToString
                dr0("pos_payment_hist_uuid") = dgRD.Item("pos_payment_hist_uuid")
                dr0("Date") = dgRD.Item("insertdate")
                ' When the joined type name is "Other", the free-text payment_type_name is shown
                ' in its place.
                dr0("payment_type") = If(dgRD.Item("payment_type").ToString = "Other", dgRD.Item("payment_type_name").ToString, dgRD.Item("payment_type").ToString)
                dr0("Amount") = dgRD.Item("amount")
                dr0("Paid") = dgRD.Item("paidamount")
                dr0("Tendered") = dgRD.Item("tendered")
                dr0("Pax") = dgRD.Item("pax")
                dr0("Remark") = dgRD.Item("remark").ToString

                ' The strings are converted to Decimal by the typed columns. The SQL's coalesce(…,
                ' 0) keeps discount, otax_value, s_charge_value and tourism_tax_value from being
                ' null.
                dr0("Extra Disc") = dgRD.Item("discount").ToString
                dr0("Tax") = dgRD.Item("otax_value").ToString
                dr0("Srvc Charge") = dgRD.Item("s_charge_value").ToString
                dr0("Tourism Tax") = dgRD.Item("tourism_tax_value").ToString

                dt0.Rows.Add(dr0)

                dr1 = dt1.NewRow
                dr1("pos_payment_hist_uuid") = dgRD.Item("pos_payment_hist_uuid")
                dr1("ccno") = dgRD.Item("cc_no")
                dr1("card_type") = dgRD.Item("card_type")
                dr1("bank_name") = dgRD.Item("bank_name")
                dr1("cc_service_percent") = dgRD.Item("cc_service_percent")
                dr1("cc_service_amount") = dgRD.Item("cc_service_amount")
                dr1("cc_trace_no") = dgRD.Item("cc_trace_no")
                dr1("cc_approval_code") = dgRD.Item("cc_approval_code")
                ' A null expiration yields an empty year, which Val reads as 0. Such a date, like
                ' any with a year before 2010, is shown blank.
                dr1("Expire") = If(Val(dgRD.Item("cc_expiration_year").ToString) < 2010, "", dgRD.Item("cc_expiration").ToString)
                dt1.Rows.Add(dr1)

                dr2 = dt2.NewRow
                dr2("pos_payment_hist_uuid") = dgRD.Item("pos_payment_hist_uuid")
                dr2("check_no") = dgRD.Item("check_no")
                dt2.Rows.Add(dr2)

                dr3 = dt3.NewRow
                dr3("pos_payment_hist_uuid") = dgRD.Item("pos_payment_hist_uuid")
                dr3("privillege_card_no") = dgRD.Item("privilege_card_no").ToString
                dr3("other_percent") = dgRD.Item("other_percent")
                dr3("other_amount") = dgRD.Item("other_amount")
                dt3.Rows.Add(dr3)

            Loop
            ' The reader must be closed before its connection, and both close only after every row
            ' has been copied into the tables.
            dgRD.Close()
            sqlCmd.Connection.Close()

            ' The tables must belong to the DataSet before the relations between them can be
            ' added.
            dsReceiptHistory.Tables.Add(dt0)
            dsReceiptHistory.Tables.Add(dt1)
            dsReceiptHistory.Tables.Add(dt2)
            dsReceiptHistory.Tables.Add(dt3)

            ' Adding these relations puts a unique constraint on dt0's pos_payment_hist_uuid.
            ' Relations.Add succeeds only if every header row has a distinct key.
            Dim dr_01 As DataRelation = New DataRelation("Credit Card", dt0.Columns("pos_payment_hist_uuid"), dt1.Columns("pos_payment_hist_uuid"))  'This is the datarelation for headerDt and DetailDT
            Dim dr_02 As DataRelation = New DataRelation("Check", dt0.Columns("pos_payment_hist_uuid"), dt2.Columns("pos_payment_hist_uuid"))  'This is the datarelation for headerDt and checkDT
            Dim dr_03 As DataRelation = New DataRelation("Privillege Card", dt0.Columns("pos_payment_hist_uuid"), dt3.Columns("pos_payment_hist_uuid"))  'This is the datarelation for headerDt and privilegeDT
            dsReceiptHistory.Relations.Add(dr_01)
            dsReceiptHistory.Relations.Add(dr_02)
            dsReceiptHistory.Relations.Add(dr_03)
        End If

        ' This returns either the empty DataSet from the guard or the four related tables.
        Return dsReceiptHistory


    End Function

End Class
