' Splits one receipt into two, or merges a second receipt into the first, using two side-by-side
' grids. Loading fills the left grid (dgwReceipt1) from receipt 1 and the right grid (dgwReceipt2)
' from posuuid2. Both grids share one 29-column layout, and the positional row arrays and the "~~"
' serializers depend on that layout. The move buttons shift rows between the grids and renumber
' both sides. Saving a split rewrites receipt 1 from the left grid, creates a new receipt from the
' right grid and then reruns the load handler; combining moves every row left, rewrites receipt 1
' and voids receipt 2. Header values such as tendered1, serviceby1, extradisc1, serviceAmt1 and
' taxAmt1 are captured while loading and reused by both save paths.
Imports ixlavel

Public Class frmTableOperation3x
    ''' <summary>
    ''' Table whose unpaid receipt is loaded into the left grid. When it is above 0 it takes
    ''' priority over posuuid1 in the load handler. The close handler does not reset it, so it
    ''' survives to the next showing of this form instance and to the reload after a split.
    ''' </summary>
    Public tableNo1 As Integer = 0
    Public tableNo2 As Integer = 0
    ''' <summary>
    ''' Next receipt number, fetched just before a split saves. It is prefixed with varPrefix to
    ''' form the new order id.
    ''' </summary>
    Public transno As String = ""

    ''' <summary>
    ''' Key of the receipt shown on the left. The table lookup in the load handler overwrites it.
    ''' When tableNo1 is 0, a value set beforehand is loaded instead. Both save paths only write
    ''' receipt 1 when this is non-empty.
    ''' </summary>
    Public posuuid1 As String = ""
    ''' <summary>
    ''' Tendered amount passed to updateReceipt. populatePOS sets it to the paid amount capped at
    ''' the receipt amount. populatePOS2 then adds receipt 2's paid amount on top of it.
    ''' </summary>
    Public tendered1 As Double = 0
    Public customeruuid1 As String = ""
    ''' <summary>
    ''' Receipt amount kept as text. populatePOS2 adds receipt 2's amount through implicit numeric
    ''' conversion, so "42" plus 30 becomes "72".
    ''' </summary>
    Public amount1 As String = ""
    ''' <summary>
    ''' Receipt-level discount as text. It goes through Val when passed to updateReceipt. Receipt
    ''' 2's discount is added to it the same way as amount1.
    ''' </summary>
    Public extradisc1 As String = ""
    ''' <summary>
    ''' User code of the staff member on receipt 1's header. It is converted back to an admin id for
    ''' both updateReceipt and saveReceipt.
    ''' </summary>
    Public serviceby1 As String = ""
    ''' <summary>
    ''' Service charge as text, with a trailing % when the charge type is Percentage. Each populate
    ''' call replaces it rather than adding to it, so after loading receipt 2 it holds receipt 2's
    ''' value.
    ''' </summary>
    Public serviceAmt1 As String = ""
    ''' <summary>
    ''' Header tax as text, with the same % convention and the same replace-on-load behaviour as
    ''' serviceAmt1.
    ''' </summary>
    Public taxAmt1 As String = ""
    Public setid1 As String = ""
    ''' <summary>
    ''' Key of the right-hand receipt. It is either set before showing the form, for combining, or
    ''' assigned by btnSave_Click to the newly created receipt so that the reload shows it on the
    ''' right.
    ''' </summary>
    Public posuuid2 As String = ""
    ''' <summary>
    ''' Clears both receipt keys and the six text boxes so a later showing of the same form instance
    ''' does not reload the previous receipts. The table numbers and the header fields such as
    ''' tendered1 keep their values.
    ''' </summary>
    Private Sub frmTableOperation3x_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        posuuid1 = ""
        posuuid2 = ""
        txtReceiptNo1.Text = ""
        txtReceiptNo2.Text = ""
        txtTblNo.Text = ""
        txtTblNo2.Text = ""
        txtTableName1.Text = ""
        txtTableName2.Text = ""
    End Sub
    ''' <summary>
    ''' Rebuilds both grids from scratch and fills them. btnSave_Click calls this handler directly
    ''' after saving, so it must stay re-runnable. Each grid's columns are removed before
    ''' layoutReceipt1 and layoutReceipt2 add them again, which brings the column indexes back to 0
    ''' to 28.
    ''' </summary>
    Private Sub frmTableOperation_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' The window's always-on-top state follows the admin setting each time the form loads.
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' The radio buttons only display the stored setting. Both save paths read
        ' varPrintAfterSplit directly, not these buttons.
        If WELSALIXAdmin3x.varPrintAfterSplit Then
            rdoPrintAfterSplit.Checked = True
            rdoNoPrintAfterSplit.Checked = False
        Else
            rdoPrintAfterSplit.Checked = False
            rdoNoPrintAfterSplit.Checked = True
        End If


        ' Rows are cleared before columns, and then the layout is rebuilt. This guarantees the
        ' fixed column positions that the positional row arrays and the index-based reads in
        ' createItemArr1 rely on.
        dgwReceipt1.Rows.Clear()
        dgwReceipt1.Columns.Clear()

        dgwReceipt2.Rows.Clear()
        dgwReceipt2.Columns.Clear()

        layoutReceipt1()
        layoutReceipt2()

        ' Receipt 1 comes from one of two sources, in priority order: the unpaid receipt on
        ' tableNo1, or else a preset posuuid1. Receipt 2 is loaded separately whenever posuuid2 is
        ' set.
        If tableNo1 > 0 Then


            Dim posuuid As String = ""
            Dim receiptno As String = ""

            ' Finds the unpaid receipt on the table. Its key replaces posuuid1 further down, so a
            ' table number always wins over a key set beforehand.
            posuuid = runningReceipt3x.findReceiptByTable_notpaid(tableNo1, "", "")

            receiptno = ""
            receiptno = runningReceipt3x.getReceiptNo(posuuid)

            txtReceiptNo1.Text = receiptno

            txtTblNo.Text = tableNo1
            ' The right-hand table box starts with the same table, so a split receipt goes to the
            ' source table unless the box is changed before saving.
            txtTblNo2.Text = tableNo1
            posuuid1 = posuuid

            populatePOS(posuuid)



        ElseIf posuuid1 <> "" Then

            ' Reached when tableNo1 is 0 or less, for example when a receipt was chosen by key.
            ' Both table boxes then show that value, such as "0".
            Dim receiptno As String = ""

            receiptno = runningReceipt3x.getReceiptNo(posuuid1)

            txtReceiptNo1.Text = receiptno

            txtTblNo.Text = tableNo1
            txtTblNo2.Text = tableNo1

            populatePOS(posuuid1)

        End If

        ' Runs after receipt 1 is loaded, so txtTblNo2 ends up showing tableNo2 instead of the
        ' copy of tableNo1 written above.
        If posuuid2 <> "" Then
            Dim receiptno As String = ""

            receiptno = runningReceipt3x.getReceiptNo(posuuid2)

            txtReceiptNo2.Text = receiptno

            txtTblNo2.Text = tableNo2
            populatePOS2(posuuid2)

        End If

    End Sub
    ''' <summary>
    ''' Renumbers column 0 of the left grid as 1, 2, 3 and so on, but only for rows that already
    ''' hold a number. Rows with an empty number cell keep it empty; these are set lines with setid
    ''' 1 or 2, and component rows. Under late binding an empty string compares equal to Nothing, so
    ''' "" counts as unnumbered. Example: cells "3", "", "7" become 1, "", 2.
    ''' </summary>
    Private Sub arrangeReceipt1()
        Dim i As Integer = 0
        Dim rowno As Integer = 1
        For i = 0 To Me.dgwReceipt1.RowCount - 1
            If Not dgwReceipt1.Rows(i).Cells(0).Value = Nothing Then
                dgwReceipt1.Rows(i).Cells(0).Value = rowno
                rowno += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same renumbering for the right grid. The move handlers call both versions after every move,
    ''' because moved rows keep their old numbers.
    ''' </summary>
    Private Sub arrangeReceipt2()
        Dim i As Integer = 0
        Dim rowno As Integer = 1
        For i = 0 To dgwReceipt2.RowCount - 1
            If Not dgwReceipt2.Rows(i).Cells(0).Value = Nothing Then
                dgwReceipt2.Rows(i).Cells(0).Value = rowno
                rowno += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Defines the left grid's 29 columns in a fixed order: no, item, price, qty, amount, itemuuid,
    ''' Disc, %, then the hidden keys and flags. populatePOS fills rows with positional arrays, and
    ''' createItemArr1 reads cells 1 to 21 by index. Inserting or reordering a column here would
    ''' therefore shift those reads. New columns belong at the end, with the row array extended to
    ''' match.
    ''' </summary>
    Private Sub layoutReceipt1()

        dgwReceipt1.Columns.Add("no", "no")
        dgwReceipt1.Columns(0).Width = 35
        dgwReceipt1.Columns(0).ReadOnly = True

        dgwReceipt1.Columns.Add("item", "item")
        dgwReceipt1.Columns(1).Width = 110
        dgwReceipt1.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt1.Columns(1).ReadOnly = True


        ' Price and qty are left editable. createItemArr1 reads both straight from the cells, so
        ' an edit here flows into the saved receipt and into the returned total.
        dgwReceipt1.Columns.Add("price", "price")
        dgwReceipt1.Columns(2).Width = 60
        dgwReceipt1.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


        dgwReceipt1.Columns.Add("qty", "qty")
        dgwReceipt1.Columns(3).Width = 40
        dgwReceipt1.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


        dgwReceipt1.Columns.Add("amount", "amount")
        dgwReceipt1.Columns(4).Width = 70
        dgwReceipt1.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgwReceipt1.Columns(4).ReadOnly = True

        ' Holds the inventory item key from the price lookup, not the detail key. createItemArr1
        ' sends it as the first "~~" field, and the tag matching in the save handlers compares
        ' against that field.
        dgwReceipt1.Columns.Add("itemuuid", "itemuuid")
        dgwReceipt1.Columns(5).Width = 90
        dgwReceipt1.Columns(5).Visible = False

        dgwReceipt1.Columns.Add("Disc", "Disc")
        dgwReceipt1.Columns(6).Width = 50
        dgwReceipt1.Columns(6).Visible = True
        dgwReceipt1.Columns(6).ReadOnly = True

        dgwReceipt1.Columns.Add("%", "%")
        dgwReceipt1.Columns(7).Width = 50
        dgwReceipt1.Columns(7).Visible = True
        dgwReceipt1.Columns(7).ReadOnly = True

        ' Filled only on component rows, with the key of the item they belong to. calcGrandTotal
        ' skips every row where this is non-empty.
        dgwReceipt1.Columns.Add("parent_itemuuid", "parent_itemuuid")
        dgwReceipt1.Columns(8).Width = 70
        dgwReceipt1.Columns(8).Visible = False

        dgwReceipt1.Columns.Add("locuuid", "locuuid")
        dgwReceipt1.Columns(9).Width = 70
        dgwReceipt1.Columns(9).Visible = False

        dgwReceipt1.Columns.Add("unituuid", "unituuid")
        dgwReceipt1.Columns(10).Width = 70
        dgwReceipt1.Columns(10).Visible = False


        ' Remark is visible and editable. Whatever it holds is written back as the remark field of
        ' the item string.
        dgwReceipt1.Columns.Add("Remark", "Remark")
        dgwReceipt1.Columns(11).Width = 40
        dgwReceipt1.Columns(11).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt1.Columns(11).Visible = True

        dgwReceipt1.Columns.Add("Option", "Option")
        dgwReceipt1.Columns(12).Width = 70
        dgwReceipt1.Columns(12).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt1.Columns(12).ReadOnly = True

        dgwReceipt1.Columns.Add("optionuuid", "optionuuid")
        dgwReceipt1.Columns(13).Width = 80
        dgwReceipt1.Columns(13).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt1.Columns(13).ReadOnly = True
        dgwReceipt1.Columns(13).Visible = False

        dgwReceipt1.Columns.Add("serial", "serial")
        dgwReceipt1.Columns(14).Width = 65
        dgwReceipt1.Columns(14).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt1.Columns(14).ReadOnly = True
        dgwReceipt1.Columns(14).Visible = True

        dgwReceipt1.Columns.Add("serialuuid", "serialuuid")
        dgwReceipt1.Columns(15).Width = 90
        dgwReceipt1.Columns(15).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt1.Columns(15).ReadOnly = True
        dgwReceipt1.Columns(15).Visible = False

        dgwReceipt1.Columns.Add("tax", "tax")
        dgwReceipt1.Columns(16).Width = 45
        dgwReceipt1.Columns(16).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt1.Columns(16).ReadOnly = True
        dgwReceipt1.Columns(16).Visible = True


        ' The check box column is built as an object so that its name and header can be set. It
        ' sits at index 17, and createItemArr1 converts its True/False into "1"/"0".
        Dim chk As New DataGridViewCheckBoxColumn()
        dgwReceipt1.Columns.Add(chk)
        chk.HeaderText = ""
        chk.Name = "chk"
        dgwReceipt1.Columns(17).Width = 30
        dgwReceipt1.Columns(17).Visible = True

        ' Shows the staff user code read from the detail extension. The hidden column after it
        ' holds the matching admin key.
        dgwReceipt1.Columns.Add("Serv By", "Serv By")
        dgwReceipt1.Columns(18).Width = 55
        dgwReceipt1.Columns(18).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt1.Columns(18).ReadOnly = True
        dgwReceipt1.Columns(18).Visible = True

        dgwReceipt1.Columns.Add("ServByid", "ServByid")
        dgwReceipt1.Columns(19).Width = 45
        dgwReceipt1.Columns(19).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt1.Columns(19).ReadOnly = True
        dgwReceipt1.Columns(19).Visible = False

        ' A setid of "1" or "2" marks set lines, which get no row number. The single-row move
        ' buttons refuse to move a row whose setid is "1" on its own.
        dgwReceipt1.Columns.Add("setid", "setid")
        dgwReceipt1.Columns(20).Width = 45
        dgwReceipt1.Columns(20).ReadOnly = True
        dgwReceipt1.Columns(20).Visible = True
        dgwReceipt1.Columns.Add("priceuuid", "priceuuid")
        dgwReceipt1.Columns(21).Width = 45
        dgwReceipt1.Columns(21).ReadOnly = True
        dgwReceipt1.Columns(21).Visible = False

        ' From here on, columns are addressed by name, both in this layout and in createItemArr1.
        ' Their position matters only to the positional row array in populatePOS.
        dgwReceipt1.Columns.Add("tax_type", "tax_type")
        dgwReceipt1.Columns("tax_type").Width = 40
        dgwReceipt1.Columns("tax_type").ReadOnly = True
        dgwReceipt1.Columns("tax_type").Visible = False

        dgwReceipt1.Columns.Add("taxcodeuuid", "taxcodeuuid")
        dgwReceipt1.Columns("taxcodeuuid").ReadOnly = True
        dgwReceipt1.Columns("taxcodeuuid").Visible = False

        dgwReceipt1.Columns.Add("complete_date", "Completed On")
        dgwReceipt1.Columns("complete_date").ReadOnly = True
        dgwReceipt1.Columns("complete_date").Visible = False

        ' Holds an item_tag object rather than text. createItemArr1 casts it back to read cost
        ' type, serial control, reorder level and other settings. Component rows are added without
        ' a value here.
        dgwReceipt1.Columns.Add("item_tag", "item_tag")
        dgwReceipt1.Columns("item_tag").ReadOnly = True
        dgwReceipt1.Columns("item_tag").Visible = False

        ' Hidden check box. populatePOS sets it from the detail's sequence column, where only "1"
        ' means checked, and createItemArr1 writes it back as "1" or "0".
        Dim chk2 As New DataGridViewCheckBoxColumn()
        dgwReceipt1.Columns.Add(chk2)
        chk2.HeaderText = ""
        chk2.Name = "hide_from_receipt"
        dgwReceipt1.Columns("hide_from_receipt").Visible = False

        ' Carries the exchange records encoded by populatePOS, so they survive moves between grids
        ' and are written back unchanged as the last item field.
        dgwReceipt1.Columns.Add("goodsexchange", "goodsexchange")
        dgwReceipt1.Columns("goodsexchange").ReadOnly = True
        dgwReceipt1.Columns("goodsexchange").Visible = False

        dgwReceipt1.Columns.Add("datecreation", "datecreation")
        dgwReceipt1.Columns("datecreation").ReadOnly = True
        dgwReceipt1.Columns("datecreation").Visible = False

    End Sub

    ''' <summary>
    ''' Mirror of layoutReceipt1 for the right grid. The two layouts must stay column-for-column
    ''' identical, because rows are moved between grids by cloning and copying values cell by cell
    ''' at the same indexes.
    ''' </summary>
    Private Sub layoutReceipt2()

        dgwReceipt2.Columns.Add("no", "no")
        dgwReceipt2.Columns(0).Width = 35
        dgwReceipt2.Columns(0).ReadOnly = True

        dgwReceipt2.Columns.Add("item", "item")
        dgwReceipt2.Columns(1).Width = 110
        dgwReceipt2.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt2.Columns(1).ReadOnly = True

        dgwReceipt2.Columns.Add("price", "price")
        dgwReceipt2.Columns(2).Width = 60
        dgwReceipt2.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


        dgwReceipt2.Columns.Add("qty", "qty")
        dgwReceipt2.Columns(3).Width = 40
        dgwReceipt2.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


        dgwReceipt2.Columns.Add("amount", "amount")
        dgwReceipt2.Columns(4).Width = 70
        dgwReceipt2.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgwReceipt2.Columns(4).ReadOnly = True

        dgwReceipt2.Columns.Add("itemuuid", "itemuuid")
        dgwReceipt2.Columns(5).Width = 90
        dgwReceipt2.Columns(5).Visible = False

        dgwReceipt2.Columns.Add("Disc", "Disc")
        dgwReceipt2.Columns(6).Width = 50
        dgwReceipt2.Columns(6).Visible = True
        dgwReceipt2.Columns(6).ReadOnly = True

        dgwReceipt2.Columns.Add("%", "%")
        dgwReceipt2.Columns(7).Width = 50
        dgwReceipt2.Columns(7).Visible = True
        dgwReceipt2.Columns(7).ReadOnly = True

        dgwReceipt2.Columns.Add("parent_itemuuid", "parent_itemuuid")
        dgwReceipt2.Columns(8).Width = 70
        dgwReceipt2.Columns(8).Visible = False

        dgwReceipt2.Columns.Add("locuuid", "locuuid")
        dgwReceipt2.Columns(9).Width = 70
        dgwReceipt2.Columns(9).Visible = False

        dgwReceipt2.Columns.Add("unituuid", "unituuid")
        dgwReceipt2.Columns(10).Width = 70
        dgwReceipt2.Columns(10).Visible = False


        dgwReceipt2.Columns.Add("Remark", "Remark")
        dgwReceipt2.Columns(11).Width = 40
        dgwReceipt2.Columns(11).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt2.Columns(11).Visible = True

        dgwReceipt2.Columns.Add("Option", "Option")
        dgwReceipt2.Columns(12).Width = 70
        dgwReceipt2.Columns(12).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt2.Columns(12).ReadOnly = True

        dgwReceipt2.Columns.Add("optionuuid", "optionuuid")
        dgwReceipt2.Columns(13).Width = 80
        dgwReceipt2.Columns(13).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt2.Columns(13).ReadOnly = True
        dgwReceipt2.Columns(13).Visible = False

        dgwReceipt2.Columns.Add("serial", "serial")
        dgwReceipt2.Columns(14).Width = 65
        dgwReceipt2.Columns(14).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt2.Columns(14).ReadOnly = True
        dgwReceipt2.Columns(14).Visible = True

        dgwReceipt2.Columns.Add("serialuuid", "serialuuid")
        dgwReceipt2.Columns(15).Width = 90
        dgwReceipt2.Columns(15).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt2.Columns(15).ReadOnly = True
        dgwReceipt2.Columns(15).Visible = False

        dgwReceipt2.Columns.Add("tax", "tax")
        dgwReceipt2.Columns(16).Width = 45
        dgwReceipt2.Columns(16).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt2.Columns(16).ReadOnly = True
        dgwReceipt2.Columns(16).Visible = True

        Dim chk As New DataGridViewCheckBoxColumn()
        dgwReceipt2.Columns.Add(chk)
        chk.HeaderText = ""
        chk.Name = "chk"
        dgwReceipt2.Columns(17).Width = 30
        dgwReceipt2.Columns(17).Visible = True

        dgwReceipt2.Columns.Add("Serv By", "Serv By")
        dgwReceipt2.Columns(18).Width = 55
        dgwReceipt2.Columns(18).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt2.Columns(18).ReadOnly = True
        dgwReceipt2.Columns(18).Visible = True

        dgwReceipt2.Columns.Add("ServByid", "ServByid")
        dgwReceipt2.Columns(19).Width = 45
        dgwReceipt2.Columns(19).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwReceipt2.Columns(19).ReadOnly = True
        dgwReceipt2.Columns(19).Visible = False

        dgwReceipt2.Columns.Add("setid", "setid")
        dgwReceipt2.Columns(20).Width = 45
        dgwReceipt2.Columns(20).ReadOnly = True
        dgwReceipt2.Columns(20).Visible = True
        dgwReceipt2.Columns.Add("priceuuid", "priceuuid")
        dgwReceipt2.Columns(21).Width = 45
        dgwReceipt2.Columns(21).ReadOnly = True
        dgwReceipt2.Columns(21).Visible = False

        dgwReceipt2.Columns.Add("tax_type", "tax_type")
        dgwReceipt2.Columns("tax_type").Width = 40
        dgwReceipt2.Columns("tax_type").ReadOnly = True
        dgwReceipt2.Columns("tax_type").Visible = False

        dgwReceipt2.Columns.Add("taxcodeuuid", "taxcodeuuid")
        dgwReceipt2.Columns("taxcodeuuid").ReadOnly = True
        dgwReceipt2.Columns("taxcodeuuid").Visible = False

        dgwReceipt2.Columns.Add("complete_date", "Completed On")
        dgwReceipt2.Columns("complete_date").ReadOnly = True
        dgwReceipt2.Columns("complete_date").Visible = False

        dgwReceipt2.Columns.Add("item_tag", "item_tag")
        dgwReceipt2.Columns("item_tag").ReadOnly = True
        dgwReceipt2.Columns("item_tag").Visible = False

        Dim chk2 As New DataGridViewCheckBoxColumn()
        dgwReceipt2.Columns.Add(chk2)
        chk2.HeaderText = ""
        chk2.Name = "hide_from_receipt"
        dgwReceipt2.Columns("hide_from_receipt").Visible = False

        dgwReceipt2.Columns.Add("goodsexchange", "goodsexchange")
        dgwReceipt2.Columns("goodsexchange").ReadOnly = True
        dgwReceipt2.Columns("goodsexchange").Visible = False

        dgwReceipt2.Columns.Add("datecreation", "datecreation")
        dgwReceipt2.Columns("datecreation").ReadOnly = True
        dgwReceipt2.Columns("datecreation").Visible = False

    End Sub
    ''' <summary>
    ''' Reloads the left grid from one receipt's detail lines and captures that receipt's header
    ''' into the form fields. Four commands each get their own connection, because detailrdr stays
    ''' open while the price, serial and component readers run for each line; without separate
    ''' connections those readers could not run alongside it. Only top-level lines produce a visible
    ''' item row, and each is followed by rows for its item's components.
    ''' </summary>
    Public Sub populatePOS(ByVal posuuid As String)
        ' Goods-exchange records for the whole receipt are fetched once, then matched to each line
        ' by posdetailuuid inside the loop.
        Dim doc_goods_exchange As DataTable = pos_cls.cache_doc_goods_exchange(posuuid)

        dgwReceipt1.Rows.Clear()
        dgwReceipt1.Columns.Clear()
        layoutReceipt1()

        Dim rowindex As String
        Dim i As Integer
        Dim price As String
        Dim itemuuid As String
        Dim itemqty As String
        Dim posdetailuuid As String

        Dim locuuid As String
        Dim discount As Decimal
        Dim remark As String

        Dim options As String = ""
        Dim options_uuid As String = ""
        Dim oldprice As Double
        Dim itemTemp As String

        Dim unituuid As String = ""

        Dim chk As Boolean = False
        Dim usercode As String = ""
        Dim adminuuid As String = ""
        Dim setid As String = ""
        Dim priceuuid As String = ""
        Dim voidd As String = "0"

        Dim unitname As String = ""
        Dim datecreation As String = ""
        Dim tax_type As String = ""
        Dim tax_amount As Double = 0
        Dim tax_code As String = ""
        ' A DateTime initialised from a literal string through implicit conversion. Each line
        ' whose complete_date comes back empty is reset to the same literal.
        Dim complete_date As DateTime = "1900-01-01 00:00:00"
        Dim hide_from_receipt As Boolean = False


        Dim goodsexchange As String = ""

        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim unit_cmd As SqlClient.SqlCommand = getCmd()
        Dim serial_cmd As SqlClient.SqlCommand = getCmd()
        Dim comp_cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        unit_cmd.Connection.Open()
        serial_cmd.Connection.Open()
        comp_cmd.Connection.Open()

        ' Selects each detail line together with its receipt's void flag and dates, the extension
        ' row's staff, price and tax data, and the unit and tax code. The COALESCE defaults let
        ' the loop treat missing extension data as empty text or 0. The positional reads further
        ' down depend on the select list beginning with itemuuid, itemqty, posuuid,
        ' parent_itemuuid, discount, price and unituuid, at ordinals 0 to 6.
        cmd.CommandText = "select posdetail.itemuuid,posdetail.itemqty,posdetail.posuuid,posdetail.parent_itemuuid " &
                            ",posdetail.discount,posdetail.price,posdetail.unituuid, posdetail.remark,'' as options" &
                            ",'' as options_uuid,posdetail.posdetailuuid, " &
                            " CONVERT(nvarchar(50), pos.duedate, 23) As pickup_date, " &
                            " CONVERT(nvarchar(50), pos.warrantydate, 23) As warranty_date, " &
                            " CONVERT(nvarchar(50), pos.servicedate, 23) As service_date, " &
                            " posdetail.chk, posdtlext.adminuuid,admin.usercode, posdetail.itemid_drink, posdetail.setid, u.unitname, " &
                            " CONVERT(nvarchar(50), posdetail.datecreation, 20) as datecreation, posdtlext.priceuuid, coalesce(pos.void, 0) as void, " &
                            " coalesce(posdtlext.tax_type, '') as tax_type, coalesce(posdtlext.tax_amount, 0) as tax_amount, coalesce(t.taxcodeuuid, '') as taxcodeuuid, " &
                            " coalesce(complete_date, '') as complete_date, coalesce(sequence, 0) as hide_from_receipt " &
                            " From posdetail" &
                            " Left Join pos On pos.posuuid = posdetail.posuuid" &
                            " Left Join  pos_detail_ext posdtlext On posdetail.posdetailuuid = posdtlext.posdtluuid" &
                            " Left Join  admin On posdtlext.adminuuid = admin.adminuuid" &
                                " left join unit u on u.unituuid = posdetail.unituuid " &
                                " left join taxcode t on t.taxcodeuuid = posdtlext.tax_code " &
                            " where posdetail.posuuid=@posuuid"

        ' The query text is passed through t_my_select before it runs. The @posuuid parameter is
        ' attached only after that call.
        cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)

        Dim detailrdr As SqlClient.SqlDataReader = cmd.ExecuteReader()

        ' Reset once before the loop. Each line overwrites these values. options, options_uuid and
        ' goodsexchange are also cleared per line, so one line's lists never carry into the next.
        itemqty = ""
        itemuuid = ""
        itemtemp = ""
        discount = 0

        unituuid = ""
        remark = ""
        options = ""
        options_uuid = ""
        posdetailuuid = ""
        setid = ""
        unitname = ""
        datecreation = ""
        priceuuid = ""
        voidd = "0"
        tax_type = ""
        tax_amount = 0
        tax_code = ""
        complete_date = "1900-01-01 00:00:00"
        hide_from_receipt = False
        goodsexchange = ""

        While detailrdr.Read()

            ' Single quotes are stripped from every text field read from the detail row.
            itemuuid = detailrdr.Item("itemuuid").ToString.Replace("'", "")
            itemqty = detailrdr.Item("itemqty").ToString.Replace("'", "")
            ' The parameter is reassigned from the row. Because the query filters on it, the value
            ' is the same receipt key, and both the voucher serial lookup and the footer query
            ' reuse it.
            posuuid = detailrdr.Item("posuuid").ToString.Replace("'", "")
            itemtemp = detailrdr.Item("parent_itemuuid").ToString.Replace("'", "")
            ' Val turns the discount text into a number; empty or non-numeric text gives 0.
            discount = Val(detailrdr.Item("discount").ToString.Replace("'", ""))
            unituuid = detailrdr.Item("unituuid").ToString.Replace("'", "")
            remark = detailrdr.Item("remark").ToString.Replace("'", "")
            options = ""
            options_uuid = ""
            posdetailuuid = detailrdr.Item("posdetailuuid").ToString.Replace("'", "")
            setid = detailrdr.Item("setid").ToString.Replace("'", "")
            unitname = detailrdr.Item("unitname").ToString.Replace("'", "")
            ' An empty creation date falls back to the fixed literal, so the datecreation cell
            ' holds a full date-time string in either case.
            datecreation = If(detailrdr.Item("datecreation").ToString.Replace("'", "") <> "", detailrdr.Item("datecreation").ToString.Replace("'", ""), "1900-01-01 00:00:00")

            priceuuid = detailrdr.Item("priceuuid").ToString.Replace("'", "")
            voidd = detailrdr.Item("void").ToString.Replace("'", "")
            tax_type = detailrdr.Item("tax_type").ToString.Replace("'", "")
            tax_amount = detailrdr.Item("tax_amount").ToString.Replace("'", "")
            tax_code = detailrdr.Item("taxcodeuuid").ToString.Replace("'", "")
            complete_date = If(detailrdr.Item("complete_date").ToString.Replace("'", "") <> "", detailrdr.Item("complete_date").ToString.Replace("'", ""), "1900-01-01 00:00:00")
            ' The query aliases the extension's sequence column as hide_from_receipt. Only the
            ' text "1" sets the flag.
            hide_from_receipt = If(detailrdr.Item("hide_from_receipt").ToString = "1", True, False)

            goodsexchange = ""
            ' The item's tag object is stored in the row's item_tag column. createItemArr1 later
            ' reads it for cost and stock settings.
            Dim itemTag As item_tag = invItem_dll.getItemTag(itemuuid, False, "", False, "")


            ' void is a receipt-level flag repeated on every line, so this check fires on the
            ' first line of a voided receipt, before any row is added. The sub then returns
            ' without filling the header fields.
            If voidd = "1" Then
                MsgBox("Voided receipt cannot be used")
                Exit Sub
            End If

            ' Option group names for this line are joined with commas for display; two groups give
            ' "Large,Hot". The second query collects the group keys joined with "|~|". The first
            ' query uses a left join and the second an inner join, so a doc_option row with no
            ' matching group adds an empty name but no key.
            Dim dt2 As New DataTable
            Dim cmdtext2 As String = ""
            cmdtext2 = "Select item_group.groupname as options" &
                        " From doc_option" &
                        " left Join item_group On doc_option.itemgroupuuid = item_group.itemgroupuuid" &
                        " where doc_option.companyid=@companyid and doc_option.docuuid=@docuuid;"

            Dim adp As SqlClient.SqlDataAdapter = getAdp(cmdtext2)
            adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            adp.SelectCommand.Parameters.AddWithValue("@docuuid", posdetailuuid)
            adp.Fill(dt2)

            If dt2.Rows.Count > 0 Then
                For Each row As DataRow In dt2.Rows

                    If options.ToString = "" Then
                        options = row("options").ToString
                    Else
                        options = options.ToString & "," & row("options").ToString
                    End If

                Next
            End If
            ' Rows and columns are both emptied so that the second Fill builds its own
            ' options_uuid column in the same table.
            dt2.Rows.Clear()
            dt2.Columns.Clear()

            cmdtext2 = "Select item_group.itemgroupuuid as options_uuid" &
                        " From doc_option" &
                        " Inner Join item_group On doc_option.itemgroupuuid = item_group.itemgroupuuid" &
                        " where doc_option.companyid=@companyid and doc_option.docuuid=@docuuid;"
            adp = getAdp(cmdtext2)
            adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            adp.SelectCommand.Parameters.AddWithValue("@docuuid", posdetailuuid)
            adp.Fill(dt2)

            If dt2.Rows.Count > 0 Then
                For Each row As DataRow In dt2.Rows

                    If options_uuid.ToString = "" Then
                        options_uuid = row("options_uuid").ToString
                    Else
                        options_uuid = options_uuid.ToString & "|~|" & row("options_uuid").ToString
                    End If

                Next
            End If

            ' The detail's chk flag is stored as text in the database. Only "1" ticks the grid's
            ' check box.
            If detailrdr.Item("chk").ToString.Replace("'", "") = "1" Then
                chk = True
            Else
                chk = False
            End If

            usercode = detailrdr.Item("usercode").ToString.Replace("'", "")
            adminuuid = detailrdr.Item("adminuuid").ToString.Replace("'", "")

            locuuid = detailrdr.GetValue(6)

            ' Ordinal 5 of the detail query is posdetail.price. Whether this price is negative
            ' decides which serial query runs below.
            oldprice = detailrdr.GetValue(5)


            Dim command_serial As SqlClient.SqlCommand

            ' serial_cmd is reused for every line, so its parameters are cleared first. @dtluuid
            ' is added separately in each branch, because the two branches bind it to different
            ' keys.
            serial_cmd.Parameters.Clear()
            serial_cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            serial_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

            ' A negative line price selects voucher serials. That lookup is keyed on the whole
            ' receipt and limited to voucher categories. Otherwise serials are keyed on this
            ' detail line. Example: a line priced at -20.00 reads voucher barcodes recorded
            ' against the receipt's posuuid.
            If oldprice < 0 Then
                command_serial = serial_cmd
                command_serial.CommandText = "Select b.serial, b.serialuuid From inventory_barcode b Inner Join inventoryitem i On b.itemuuid = i.itemuuid Inner Join itemcategory c On i.categoryuuid = c.categoryuuid where i.itemuuid=@itemuuid and b.companyid=@companyid and c.voucher=1 and b.dtluuid=@dtluuid"
                command_serial.Parameters.AddWithValue("@dtluuid", posuuid)
            Else
                command_serial = serial_cmd
                command_serial.CommandText = "Select b.serial, b.serialuuid From inventory_barcode b Inner Join inventoryitem i On b.itemuuid = i.itemuuid Inner Join itemcategory c On i.categoryuuid = c.categoryuuid where i.itemuuid=@itemuuid and b.companyid=@companyid and b.dtluuid=@dtluuid"
                command_serial.Parameters.AddWithValue("@dtluuid", posdetailuuid)

            End If

            Dim serial_rdr As SqlClient.SqlDataReader
            Dim serial As String = ""
            Dim serialuuid As String = ""

            ' Serial numbers are joined with commas for display and their keys with "|~|". Two
            ' barcodes give "S1,S2" in one column and "k1|~|k2" in the hidden one.
            serial_rdr = serial_cmd.ExecuteReader()
            While serial_rdr.Read

                If serial.ToString = "" Then
                    serial = serial_rdr("serial").ToString
                Else
                    serial = serial.ToString & "," & serial_rdr("serial").ToString
                End If

                If serialuuid.ToString = "" Then
                    serialuuid = serial_rdr("serialuuid").ToString
                Else
                    serialuuid = serialuuid.ToString & "|~|" & serial_rdr("serialuuid").ToString
                End If

            End While
            serial_rdr.Close()


            ' Runs only when no local barcode was found, and only with both the online-voucher
            ' permission and the internet flag set. The serial is then fetched online, from the
            ' voucher call or the inventory call, chosen by the same price sign as above.
            If serial = "" Then
                If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet = True Then
                    If oldprice < 0 Then
                        serial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serialuuid)
                    Else
                        serial = inventory3x_cls.getSerialOnline(posdetailuuid, serialuuid)
                    End If
                End If
            End If

            Dim i2 As Integer = 0

            ' Each exchange record for this line becomes six fields joined by "|^|":
            ' refposdetailuuid, itemqty, amount, return_onhand, balanceuuid and serialuuid.
            ' Several records for one line are joined with "|~|". A line with no exchange records
            ' keeps an empty string.
            For i2 = 0 To doc_goods_exchange.Rows.Count - 1

                If doc_goods_exchange.Rows(i2)("posdetailuuid") = posdetailuuid Then
                    If goodsexchange = "" Then
                        goodsexchange = doc_goods_exchange.Rows(i2)("refposdetailuuid").ToString & "|^|" & doc_goods_exchange.Rows(i2)("itemqty").ToString & "|^|" & doc_goods_exchange.Rows(i2)("amount").ToString & "|^|" & doc_goods_exchange.Rows(i2)("return_onhand").ToString & "|^|" & doc_goods_exchange.Rows(i2)("balanceuuid").ToString & "|^|" & doc_goods_exchange.Rows(i2)("serialuuid").ToString
                    Else
                        goodsexchange = goodsexchange & "|~|" & doc_goods_exchange.Rows(i2)("refposdetailuuid").ToString & "|^|" & doc_goods_exchange.Rows(i2)("itemqty").ToString & "|^|" & doc_goods_exchange.Rows(i2)("amount").ToString & "|^|" & doc_goods_exchange.Rows(i2)("return_onhand").ToString & "|^|" & doc_goods_exchange.Rows(i2)("balanceuuid").ToString & "|^|" & doc_goods_exchange.Rows(i2)("serialuuid").ToString
                    End If
                End If

            Next


            ' Only lines without a parent item get a grid row. Lines that have a parent are left
            ' out, and each shown item instead receives rows built from its component definition.
            If itemTemp = "" Then

                ' Price lookup for the current location, or for any price flagged for all
                ' branches. The loop below uses only the first row and then exits. If no price row
                ' matches, this detail line adds nothing to the grid.
                unit_cmd.CommandText = "Select i.itemcode,i.mfgcode, i.itemuuid,i.categoryuuid,i.companyid,L.locname,itemprice.locuuid,itemprice.price" &
                                    " From inventoryitem i" &
                                    " Left Join itemprice On i.itemuuid = itemprice.itemuuid" &
                                    " Left Join inventorylocation L On itemprice.locuuid = L.locuuid" &
                                    " Where i.itemuuid=@itemuuid" &
                                    " And i.companyid = @companyid And (itemprice.locuuid = @locuuid or itemprice.allbranch=1) order by i.itemcode"
                unit_cmd.Parameters.Clear()
                unit_cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                unit_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                unit_cmd.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)

                Dim unitrdr As SqlClient.SqlDataReader = unit_cmd.ExecuteReader()
                While unitrdr.Read

                    ' The displayed price and amount both come from the stored line price, not
                    ' from itemprice.price. A stored 12.5 shows as "12.50" in both columns.
                    price = oldprice.ToString("0.00")
                    rowindex = "1"
                    ' calnumberofitem renumbers the existing numbered rows and returns the next
                    ' number, so the new row gets count + 1. With two numbered rows already
                    ' present, the new row is numbered 3. Set lines with setid "1" or "2" get an
                    ' empty number instead.
                    i = calnumberofitem()
                    rowindex = i.ToString
                    If setid = "1" Or setid = "2" Then
                        rowindex = ""
                    End If
                    Dim taxamount_body As String = "0"

                    ' With tax enabled, percentage tax types show a suffix, so 6 becomes "6%", and
                    ' fixed amounts show as plain numbers. With tax disabled the cell shows "0".
                    If (WELSALIXAdmin3x.varTaxEnabled) Then
                        If tax_type = "Percentage" Or tax_type = "Inclusive Percentage" Then
                            taxamount_body = tax_amount & "%"
                        Else
                            taxamount_body = tax_amount.ToString
                        End If
                    End If

                    ' Positional row for columns 0 to 28. The % column is the discount as a
                    ' percentage of the line total, with the price and qty text converted
                    ' implicitly. Example: discount 2.00, price 10.00 and qty 2 give 2 / 10 * 100
                    ' / 2 = 10.0000, stored by Val as 10. Column 8 (parent_itemuuid) and column 21
                    ' (priceuuid) are left empty.
                    Dim receiptRow As Object() = {rowindex, unitrdr.GetString(0), price, itemqty, price, unitrdr.GetString(2), discount.ToString("0.00"), Val((discount.ToString("0.00") / price * 100 / itemqty).ToString("0.0000")), "", locuuid, unituuid, remark, options, options_uuid, serial, serialuuid, taxamount_body, chk, usercode, adminuuid, setid, "", tax_type, tax_code, complete_date.ToString("yyyy-MM-dd HH:mm:ss"), itemTag, hide_from_receipt, goodsexchange, datecreation}

                    Dim rowno As Integer = Me.dgwReceipt1.Rows.Add(receiptRow)
                    ' When dual screen is on, each added row is mirrored to the second display.
                    ' Any failure there is ignored, so it cannot stop loading.
                    If WELSALIXAdmin3x.varDualScreen Then
                        Try
                            frm2ndDisplay3x.addRow(Me.dgwReceipt1.Rows(rowno))
                        Catch ex As Exception

                        End Try
                    End If

                    ' Lists the item's components with their codes, per-unit quantity, unit and
                    ' element key. Only components for the current company are returned.
                    comp_cmd.CommandText = "Select 0, i.itemcode, i.itemdesc, c.elementqty, u.unituuid, c.itemuuid,c.elementuuid" &
                                                " From inventoryitem_component c" &
                                                " Inner Join inventoryitem i On c.elementuuid = i.itemuuid" &
                                                " Inner Join unit u On c.element_unituuid = u.unituuid" &
                                                " where c.itemuuid=@itemuuid" &
                                                " and c.companyid=@companyid"
                    comp_cmd.Parameters.Clear()
                    comp_cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                    comp_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

                    Dim comprdr As SqlClient.SqlDataReader = comp_cmd.ExecuteReader()

                    While comprdr.Read
                        ' Component rows fill only columns 0 to 10. They have no number, zero
                        ' price and amount, and a quantity scaled by the parent line's quantity:
                        ' elementqty 2 on a line of 3 gives 6. The element key goes in the
                        ' itemuuid column and the parent item key in parent_itemuuid.
                        Dim componentRow As Object() = {"", comprdr.Item(1).ToString, "0.00", comprdr.Item(3).ToString * itemqty, "0.00", comprdr.Item(6).ToString, 0, 0, itemuuid, locuuid, comprdr.Item(4).ToString}
                        Dim comprowno As Integer = Me.dgwReceipt1.Rows.Add(componentRow)
                        If WELSALIXAdmin3x.varDualScreen Then
                            Try
                                frm2ndDisplay3x.addRow(Me.dgwReceipt1.Rows(comprowno))
                            Catch ex As Exception

                            End Try
                        End If

                    End While
                    comprdr.Close()


                    ' Leaves after the first price row, so one detail line produces exactly one
                    ' item row plus its component rows.
                    Exit While

                End While

                unitrdr.Close()

            End If

        End While

        detailrdr.Close()


        '----------------------display total amount----------------------------------

        cmd.CommandText = "Select c.comname, p.posuuid, p.personid, pay.paidamount, pay.amount,p.tableno, pay.discount, pay.otax_type, pay.otax_amount,pay.s_charge_type, pay.s_charge_amount From pos p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment pay On p.posuuid = pay.posuuid where p.posuuid=@posuuid"
        ' Header query: customer name, staff id and the receipt's payment row. It reuses cmd,
        ' which is free again now that the detail reader is closed.
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        detailrdr = cmd.ExecuteReader()
        ' The result of Read is not checked. If no row comes back, the first Item access throws,
        ' and the Try below leaves all header fields as they were.
        detailrdr.Read()
        Dim totalpayamount As Double = 0
        Dim totalamount As Double = 0

        Try
            ' The customer key is recovered by looking the customer up by name, and the staff id
            ' is turned into a user code. The save handlers convert both back.
            customeruuid1 = contact_dll.selectContactbyname_returnuuid(detailrdr.Item("comname").ToString)
            serviceby1 = WELSALIX3x.getAdminUserCodeFromAdminID(CInt(detailrdr.Item("personid").ToString))

            Dim paid As Double = Val(detailrdr.Item("paidamount").ToString)
            Dim a As Double = Val(detailrdr.Item("amount").ToString)
            ' Tendered is capped at the receipt amount, so paid 50 on a 42 receipt stores 42.
            tendered1 = If(paid > a, a, paid)
            amount1 = a

            extradisc1 = detailrdr.Item("discount").ToString
            serviceAmt1 = ""
            ' A service charge is recorded only when it is positive. The Percentage type keeps a %
            ' suffix, so 10 becomes "10%", and updateReceipt receives that text.
            If Val(detailrdr.Item("s_charge_amount").ToString) > 0 Then
                If detailrdr.Item("s_charge_type").ToString = "Percentage" Then
                    serviceAmt1 = detailrdr.Item("s_charge_amount").ToString & "%"
                Else
                    serviceAmt1 = detailrdr.Item("s_charge_amount").ToString
                End If
            End If

            ' Header tax follows the same rules: empty unless positive, and suffixed with % for
            ' the Percentage type.
            taxamt1 = ""
            If Val(detailrdr.Item("otax_amount").ToString) > 0 Then
                If detailrdr.Item("otax_type").ToString = "Percentage" Then
                    taxamt1 = detailrdr.Item("otax_amount").ToString & "%"
                Else
                    taxamt1 = detailrdr.Item("otax_amount").ToString
                End If
            End If
            totalpayamount = Val(detailrdr.Item("paidamount").ToString)

        Catch ex As Exception

        End Try

        detailrdr.Close()
        cmd.Connection.Close()
        unit_cmd.Connection.Close()
        serial_cmd.Connection.Close()
        comp_cmd.Connection.Close()

        If totalpayamount >= totalamount And totalamount <> 0 Then 'disable because of payment is paid in system position

            MsgBox("The receipt has been paid")

            btnSave.Enabled = False
        Else
            btnSave.Enabled = True
        End If




    End Sub

    ''' <summary>
    ''' Loads receipt 2 into the right grid in the same way as populatePOS, numbering rows with
    ''' calnumberofitem2. The header step differs: paid amount, receipt amount and extra discount
    ''' are added to the values captured from receipt 1, so receipt 1 must be loaded first.
    ''' Customer, staff, service charge and tax are replaced with receipt 2's values, and an error
    ''' in the header step is shown rather than ignored.
    ''' </summary>
    Public Sub populatePOS2(ByVal posuuid As String)
        Dim doc_goods_exchange As DataTable = pos_cls.cache_doc_goods_exchange(posuuid)

        dgwReceipt2.Rows.Clear()
        dgwReceipt2.Columns.Clear()
        layoutReceipt2()

        Dim rowindex As String
        Dim i As Integer
        Dim price As String
        Dim itemuuid As String
        Dim itemqty As String
        Dim posdetailuuid As String

        Dim locuuid As String
        Dim discount As Decimal
        Dim remark As String

        Dim options As String = ""
        Dim options_uuid As String = ""
        Dim oldprice As Double
        Dim itemTemp As String

        Dim unituuid As String = ""

        Dim chk As Boolean = False
        Dim usercode As String = ""
        Dim adminuuid As String = ""
        Dim setid As String = ""
        Dim priceuuid As String = ""
        Dim voidd As String = "0"

        Dim unitname As String = ""
        Dim datecreation As String = ""
        Dim tax_type As String = ""
        Dim tax_amount As Double = 0
        Dim tax_code As String = ""
        Dim complete_date As DateTime = "1900-01-01 00:00:00"
        Dim hide_from_receipt As Boolean = False


        Dim goodsexchange As String = ""

        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim unit_cmd As SqlClient.SqlCommand = getCmd()
        Dim serial_cmd As SqlClient.SqlCommand = getCmd()
        Dim comp_cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        unit_cmd.Connection.Open()
        serial_cmd.Connection.Open()
        comp_cmd.Connection.Open()

        cmd.CommandText = "select posdetail.itemuuid,posdetail.itemqty,posdetail.posuuid,posdetail.parent_itemuuid " &
                            ",posdetail.discount,posdetail.price,posdetail.unituuid, posdetail.remark,'' as options" &
                            ",'' as options_uuid,posdetail.posdetailuuid, " &
                            " CONVERT(nvarchar(50), pos.duedate, 23) As pickup_date, " &
                            " CONVERT(nvarchar(50), pos.warrantydate, 23) As warranty_date, " &
                            " CONVERT(nvarchar(50), pos.servicedate, 23) As service_date, " &
                            " posdetail.chk, posdtlext.adminuuid,admin.usercode, posdetail.itemid_drink, posdetail.setid, u.unitname, " &
                            " CONVERT(nvarchar(50), posdetail.datecreation, 20) as datecreation, posdtlext.priceuuid, coalesce(pos.void, 0) as void, " &
                            " coalesce(posdtlext.tax_type, '') as tax_type, coalesce(posdtlext.tax_amount, 0) as tax_amount, coalesce(t.taxcodeuuid, '') as taxcodeuuid, " &
                            " coalesce(complete_date, '') as complete_date, coalesce(sequence, 0) as hide_from_receipt " &
                            " From posdetail" &
                            " Left Join pos On pos.posuuid = posdetail.posuuid" &
                            " Left Join  pos_detail_ext posdtlext On posdetail.posdetailuuid = posdtlext.posdtluuid" &
                            " Left Join  admin On posdtlext.adminuuid = admin.adminuuid" &
                                " left join unit u on u.unituuid = posdetail.unituuid " &
                                " left join taxcode t on t.taxcodeuuid = posdtlext.tax_code " &
                            " where posdetail.posuuid=@posuuid"

        cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)

        Dim detailrdr As SqlClient.SqlDataReader = cmd.ExecuteReader()

        itemqty = ""
        itemuuid = ""
        itemtemp = ""
        discount = 0

        unituuid = ""
        remark = ""
        options = ""
        options_uuid = ""
        posdetailuuid = ""
        setid = ""
        unitname = ""
        datecreation = ""
        priceuuid = ""
        voidd = "0"
        tax_type = ""
        tax_amount = 0
        tax_code = ""
        complete_date = "1900-01-01 00:00:00"
        hide_from_receipt = False
        goodsexchange = ""

        ' Per-line flow matches populatePOS: strip quotes, stop on a voided receipt, collect
        ' options, serials and exchange records, then add the item row and its components.
        While detailrdr.Read()

            itemuuid = detailrdr.Item("itemuuid").ToString.Replace("'", "")
            itemqty = detailrdr.Item("itemqty").ToString.Replace("'", "")
            posuuid = detailrdr.Item("posuuid").ToString.Replace("'", "")
            itemtemp = detailrdr.Item("parent_itemuuid").ToString.Replace("'", "")
            discount = Val(detailrdr.Item("discount").ToString.Replace("'", ""))
            unituuid = detailrdr.Item("unituuid").ToString.Replace("'", "")
            remark = detailrdr.Item("remark").ToString.Replace("'", "")
            options = ""
            options_uuid = ""
            posdetailuuid = detailrdr.Item("posdetailuuid").ToString.Replace("'", "")
            setid = detailrdr.Item("setid").ToString.Replace("'", "")
            unitname = detailrdr.Item("unitname").ToString.Replace("'", "")
            datecreation = If(detailrdr.Item("datecreation").ToString.Replace("'", "") <> "", detailrdr.Item("datecreation").ToString.Replace("'", ""), "1900-01-01 00:00:00")

            priceuuid = detailrdr.Item("priceuuid").ToString.Replace("'", "")
            voidd = detailrdr.Item("void").ToString.Replace("'", "")
            tax_type = detailrdr.Item("tax_type").ToString.Replace("'", "")
            tax_amount = detailrdr.Item("tax_amount").ToString.Replace("'", "")
            tax_code = detailrdr.Item("taxcodeuuid").ToString.Replace("'", "")
            complete_date = If(detailrdr.Item("complete_date").ToString.Replace("'", "") <> "", detailrdr.Item("complete_date").ToString.Replace("'", ""), "1900-01-01 00:00:00")
            hide_from_receipt = If(detailrdr.Item("hide_from_receipt").ToString = "1", True, False)

            goodsexchange = ""
            Dim itemTag As item_tag = invItem_dll.getItemTag(itemuuid, False, "", False, "")


            ' Stops on the first line of a voided receipt. The right grid keeps only its fresh
            ' layout, and receipt 1's header fields are left untouched.
            If voidd = "1" Then
                MsgBox("Voided receipt cannot be used")
                Exit Sub
            End If

            Dim dt2 As New DataTable
            Dim cmdtext2 As String = ""
            cmdtext2 = "Select item_group.groupname as options" &
                        " From doc_option" &
                        " left Join item_group On doc_option.itemgroupuuid = item_group.itemgroupuuid" &
                        " where doc_option.companyid=@companyid and doc_option.docuuid=@docuuid;"

            Dim adp As SqlClient.SqlDataAdapter = getAdp(cmdtext2)
            adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            adp.SelectCommand.Parameters.AddWithValue("@docuuid", posdetailuuid)
            adp.Fill(dt2)

            If dt2.Rows.Count > 0 Then
                For Each row As DataRow In dt2.Rows

                    If options.ToString = "" Then
                        options = row("options").ToString
                    Else
                        options = options.ToString & "," & row("options").ToString
                    End If

                Next
            End If
            dt2.Rows.Clear()
            dt2.Columns.Clear()

            cmdtext2 = "Select item_group.itemgroupuuid as options_uuid" &
                        " From doc_option" &
                        " Inner Join item_group On doc_option.itemgroupuuid = item_group.itemgroupuuid" &
                        " where doc_option.companyid=@companyid and doc_option.docuuid=@docuuid;"
            adp = getAdp(cmdtext2)
            adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            adp.SelectCommand.Parameters.AddWithValue("@docuuid", posdetailuuid)
            adp.Fill(dt2)

            If dt2.Rows.Count > 0 Then
                For Each row As DataRow In dt2.Rows

                    If options_uuid.ToString = "" Then
                        options_uuid = row("options_uuid").ToString
                    Else
                        options_uuid = options_uuid.ToString & "|~|" & row("options_uuid").ToString
                    End If

                Next
            End If

            If detailrdr.Item("chk").ToString.Replace("'", "") = "1" Then
                chk = True
            Else
                chk = False
            End If

            usercode = detailrdr.Item("usercode").ToString.Replace("'", "")
            adminuuid = detailrdr.Item("adminuuid").ToString.Replace("'", "")

            locuuid = detailrdr.GetValue(6)

            oldprice = detailrdr.GetValue(5)


            Dim command_serial As SqlClient.SqlCommand

            serial_cmd.Parameters.Clear()
            serial_cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            serial_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

            ' Same serial choice as in populatePOS: a negative price reads voucher barcodes for
            ' the whole receipt, and any other price reads barcodes for this detail line.
            If oldprice < 0 Then
                command_serial = serial_cmd
                command_serial.CommandText = "Select b.serial, b.serialuuid From inventory_barcode b Inner Join inventoryitem i On b.itemuuid = i.itemuuid Inner Join itemcategory c On i.categoryuuid = c.categoryuuid where i.itemuuid=@itemuuid and b.companyid=@companyid and c.voucher=1 and b.dtluuid=@dtluuid"
                command_serial.Parameters.AddWithValue("@dtluuid", posuuid)
            Else
                command_serial = serial_cmd
                command_serial.CommandText = "Select b.serial, b.serialuuid From inventory_barcode b Inner Join inventoryitem i On b.itemuuid = i.itemuuid Inner Join itemcategory c On i.categoryuuid = c.categoryuuid where i.itemuuid=@itemuuid and b.companyid=@companyid and b.dtluuid=@dtluuid"
                command_serial.Parameters.AddWithValue("@dtluuid", posdetailuuid)

            End If

            Dim serial_rdr As SqlClient.SqlDataReader
            Dim serial As String = ""
            Dim serialuuid As String = ""

            serial_rdr = serial_cmd.ExecuteReader()
            While serial_rdr.Read

                If serial.ToString = "" Then
                    serial = serial_rdr("serial").ToString
                Else
                    serial = serial.ToString & "," & serial_rdr("serial").ToString
                End If

                If serialuuid.ToString = "" Then
                    serialuuid = serial_rdr("serialuuid").ToString
                Else
                    serialuuid = serialuuid.ToString & "|~|" & serial_rdr("serialuuid").ToString
                End If

            End While
            serial_rdr.Close()


            If serial = "" Then
                If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) And internet = True Then
                    If oldprice < 0 Then
                        serial = voucher3x_cls.getVoucherSerialOnline(posuuid, itemuuid, serialuuid)
                    Else
                        serial = inventory3x_cls.getSerialOnline(posdetailuuid, serialuuid)
                    End If
                End If
            End If

            Dim i2 As Integer = 0

            For i2 = 0 To doc_goods_exchange.Rows.Count - 1

                If doc_goods_exchange.Rows(i2)("posdetailuuid") = posdetailuuid Then
                    If goodsexchange = "" Then
                        goodsexchange = doc_goods_exchange.Rows(i2)("refposdetailuuid").ToString & "|^|" & doc_goods_exchange.Rows(i2)("itemqty").ToString & "|^|" & doc_goods_exchange.Rows(i2)("amount").ToString & "|^|" & doc_goods_exchange.Rows(i2)("return_onhand").ToString & "|^|" & doc_goods_exchange.Rows(i2)("balanceuuid").ToString & "|^|" & doc_goods_exchange.Rows(i2)("serialuuid").ToString
                    Else
                        goodsexchange = goodsexchange & "|~|" & doc_goods_exchange.Rows(i2)("refposdetailuuid").ToString & "|^|" & doc_goods_exchange.Rows(i2)("itemqty").ToString & "|^|" & doc_goods_exchange.Rows(i2)("amount").ToString & "|^|" & doc_goods_exchange.Rows(i2)("return_onhand").ToString & "|^|" & doc_goods_exchange.Rows(i2)("balanceuuid").ToString & "|^|" & doc_goods_exchange.Rows(i2)("serialuuid").ToString
                    End If
                End If

            Next


            ' Only lines without a parent item are shown, each priced from the first matching
            ' price row.
            If itemTemp = "" Then

                unit_cmd.CommandText = "Select i.itemcode,i.mfgcode, i.itemuuid,i.categoryuuid,i.companyid,L.locname,itemprice.locuuid,itemprice.price" &
                                    " From inventoryitem i" &
                                    " Left Join itemprice On i.itemuuid = itemprice.itemuuid" &
                                    " Left Join inventorylocation L On itemprice.locuuid = L.locuuid" &
                                    " Where i.itemuuid=@itemuuid" &
                                    " And i.companyid = @companyid And (itemprice.locuuid = @locuuid or itemprice.allbranch=1) order by i.itemcode"
                unit_cmd.Parameters.Clear()
                unit_cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                unit_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                unit_cmd.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)

                Dim unitrdr As SqlClient.SqlDataReader = unit_cmd.ExecuteReader()
                While unitrdr.Read

                    price = oldprice.ToString("0.00")
                    ' calnumberofitem2 counts the right grid's numbered rows, so numbering
                    ' restarts at 1 for receipt 2.
                    rowindex = 1
                    i = calnumberofitem2()
                    rowindex = i.ToString
                    If setid = "1" Or setid = "2" Then
                        rowindex = ""
                    End If
                    Dim taxamount_body As String = "0"
                    If (WELSALIXAdmin3x.varTaxEnabled) Then
                        If tax_type = "Percentage" Or tax_type = "Inclusive Percentage" Then
                            taxamount_body = tax_amount & "%"
                        Else
                            taxamount_body = tax_amount.ToString
                        End If
                    End If

                    ' Same 29-value positional row as in populatePOS, so both grids hold identical
                    ' columns and rows can move between them cell by cell.
                    Dim receiptRow As Object() = {rowindex, unitrdr.GetString(0), price, itemqty, price, unitrdr.GetString(2), discount.ToString("0.00"), Val((discount.ToString("0.00") / price * 100 / itemqty).ToString("0.0000")), "", locuuid, unituuid, remark, options, options_uuid, serial, serialuuid, taxamount_body, chk, usercode, adminuuid, setid, "", tax_type, tax_code, complete_date.ToString("yyyy-MM-dd HH:mm:ss"), itemTag, hide_from_receipt, goodsexchange, datecreation}

                    Dim rowno As Integer = Me.dgwReceipt2.Rows.Add(receiptRow)
                    If WELSALIXAdmin3x.varDualScreen Then
                        Try
                            frm2ndDisplay3x.addRow(Me.dgwReceipt1.Rows(rowno))
                        Catch ex As Exception

                        End Try
                    End If

                    ' Component lookup for the parent item. Each component row is added with no
                    ' number and a quantity scaled by the line quantity.
                    comp_cmd.CommandText = "Select 0, i.itemcode, i.itemdesc, c.elementqty, u.unituuid, c.itemuuid,c.elementuuid" &
                                                " From inventoryitem_component c" &
                                                " Inner Join inventoryitem i On c.elementuuid = i.itemuuid" &
                                                " Inner Join unit u On c.element_unituuid = u.unituuid" &
                                                " where c.itemuuid=@itemuuid" &
                                                " and c.companyid=@companyid"
                    comp_cmd.Parameters.Clear()
                    comp_cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                    comp_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

                    Dim comprdr As SqlClient.SqlDataReader = comp_cmd.ExecuteReader()

                    While comprdr.Read
                        Dim componentRow As Object() = {"", comprdr.Item(1).ToString, "0.00", comprdr.Item(3).ToString * itemqty, "0.00", comprdr.Item(6).ToString, 0, 0, itemuuid, locuuid, comprdr.Item(4).ToString}
                        Dim comprowno As Integer = Me.dgwReceipt2.Rows.Add(componentRow)
                        If WELSALIXAdmin3x.varDualScreen Then
                            Try
                                frm2ndDisplay3x.addRow(Me.dgwReceipt1.Rows(comprowno))
                            Catch ex As Exception

                            End Try
                        End If

                    End While
                    comprdr.Close()


                    Exit While

                End While

                unitrdr.Close()

            End If

        End While

        detailrdr.Close()


        '----------------------display total amount----------------------------------

        cmd.CommandText = "Select c.comname, p.posuuid, p.personid, pay.paidamount, pay.amount,p.tableno, pay.discount, pay.otax_type, pay.otax_amount,pay.s_charge_type, pay.s_charge_amount From pos p Left Join customer c On p.customeruuid = c.customeruuid Left Join pos_payment pay On p.posuuid = pay.posuuid where p.posuuid=@posuuid"
        ' Receipt 2's header is read with the same query as receipt 1's, but several values are
        ' combined with receipt 1's.
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        detailrdr = cmd.ExecuteReader()
        detailrdr.Read()
        Dim totalpayamount As Double = 0
        Dim totalamount As Double = 0

        Try
            customeruuid1 = contact_dll.selectContactbyname_returnuuid(detailrdr.Item("comname").ToString)
            serviceby1 = WELSALIX3x.getAdminUserCodeFromAdminID(CInt(detailrdr.Item("personid").ToString))

            ' The text from Val(...).ToString is added to a Double, and VB converts it back to a
            ' number. Paid 30 on top of 42 gives 72.
            tendered1 = Val(tendered1) + Val(detailrdr.Item("paidamount")).ToString
            ' The receipt amounts are summed, so 42 and 30 store "72" in amount1.
            amount1 += Val(detailrdr.Item("amount").ToString)

            ' extradisc1 becomes the sum as text: "5" plus 3 gives "8".
            extradisc1 = Val(extradisc1) + Val(detailrdr.Item("discount")).ToString
            serviceAmt1 = ""
            ' Replaces rather than adds: receipt 2's service charge becomes the only stored value.
            If Val(detailrdr.Item("s_charge_amount").ToString) > 0 Then
                If detailrdr.Item("s_charge_type").ToString = "Percentage" Then
                    serviceAmt1 = detailrdr.Item("s_charge_amount").ToString & "%"
                Else
                    serviceAmt1 = detailrdr.Item("s_charge_amount").ToString
                End If
            End If

            taxamt1 = ""
            If Val(detailrdr.Item("otax_amount").ToString) > 0 Then
                If detailrdr.Item("otax_type").ToString = "Percentage" Then
                    taxamt1 = detailrdr.Item("otax_amount").ToString & "%"
                Else
                    taxamt1 = detailrdr.Item("otax_amount").ToString
                End If
            End If
            totalpayamount = Val(detailrdr.Item("paidamount").ToString)

        Catch ex As Exception
            ' Unlike populatePOS, a failure while reading receipt 2's header is shown to the user.
            MsgBox(ex.Message)
        End Try

        detailrdr.Close()
        cmd.Connection.Close()
        unit_cmd.Connection.Close()
        serial_cmd.Connection.Close()
        comp_cmd.Connection.Close()

        If totalpayamount >= totalamount And totalamount <> 0 Then 'disable because of payment is paid in system position

            MsgBox("The receipt has been paid")

            btnSave.Enabled = False
        Else
            btnSave.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Renumbers the left grid's numbered rows in place and returns the number the next row should
    ''' get. Rows numbered 1, then a blank component row, then 2 return 3. An empty grid returns 1.
    ''' </summary>
    Public Function calnumberofitem() As Integer
        Dim i As Integer
        Dim rowno As Integer = 1
        For i = 0 To dgwReceipt1.RowCount - 1
            If Not dgwReceipt1.Item(0, i).Value = Nothing Then
                dgwReceipt1.Item(0, i).Value = rowno
                rowno += 1
            End If
        Next

        calnumberofitem = rowno

    End Function
    ''' <summary>
    ''' Right-grid counterpart of calnumberofitem, used while populatePOS2 fills dgwReceipt2.
    ''' </summary>
    Public Function calnumberofitem2() As Integer
        Dim i As Integer
        Dim rowno As Integer = 1
        For i = 0 To dgwReceipt2.RowCount - 1
            If Not dgwReceipt2.Item(0, i).Value = Nothing Then
                dgwReceipt2.Item(0, i).Value = rowno
                rowno += 1
            End If
        Next

        calnumberofitem2 = rowno

    End Function
    ''' <summary>
    ''' Moves the selected left row to the right grid. A DataGridViewRow can belong to only one
    ''' grid, so the row is cloned and each cell value is copied before the clone is added. A row
    ''' whose setid is "1" cannot be moved by itself. Any error, such as having no current row, is
    ''' swallowed and nothing is reported.
    ''' </summary>
    Private Sub btnToRight_Click(sender As System.Object, e As System.EventArgs) Handles btnToRight.Click
        Try

            If dgwReceipt1.Item("setid", dgwReceipt1.CurrentRow.Index).Value.ToString = "1" Then
                MsgBox("Set item cannot be split")
                Exit Sub
            End If

            Dim idx As Integer = dgwReceipt1.CurrentRow.Index

            Dim copiedRow1 As DataGridViewRow = CType(dgwReceipt1.CurrentRow.Clone(), DataGridViewRow)
            For Index As Integer = 0 To dgwReceipt1.CurrentRow.Cells.Count - 1
                copiedRow1.Cells(Index).Value = dgwReceipt1.CurrentRow.Cells(Index).Value
            Next
            dgwReceipt2.Rows.Add(copiedRow1)
            dgwReceipt1.Rows.Remove(dgwReceipt1.CurrentRow)


            ' After the removal, the row now at the old index becomes current. While that row has
            ' setid "1" and is still at the old index, it is moved as well, so set lines directly
            ' after the selected row go with it. The loop stops at the first row that fails either
            ' test, including when the current row is no longer at that index.
            Do While dgwReceipt1.RowCount > 0
                If dgwReceipt1.Item("setid", dgwReceipt1.CurrentRow.Index).Value.ToString = "1" And dgwReceipt1.CurrentRow.Index = idx Then
                    Dim copiedRow2 As DataGridViewRow = CType(dgwReceipt1.CurrentRow.Clone(), DataGridViewRow)
                    For Index As Integer = 0 To dgwReceipt1.CurrentRow.Cells.Count - 1
                        copiedRow2.Cells(Index).Value = dgwReceipt1.CurrentRow.Cells(Index).Value
                    Next
                    dgwReceipt2.Rows.Add(copiedRow2)
                    dgwReceipt1.Rows.Remove(dgwReceipt1.CurrentRow)

                Else
                    Exit Do
                End If

            Loop


            ' Both grids are renumbered, because moved rows keep the numbers they had on their old
            ' side.
            arrangeReceipt1()
            arrangeReceipt2()

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Mirror of btnToRight_Click, moving the selected right row, and any set lines with setid "1"
    ''' after it, back to the left grid.
    ''' </summary>
    Private Sub btnToLeft_Click(sender As System.Object, e As System.EventArgs) Handles btnToLeft.Click
        Try

            If dgwReceipt2.Item("setid", dgwReceipt2.CurrentRow.Index).Value.ToString = "1" Then
                MsgBox("Set item cannot be split")
                Exit Sub
            End If

            Dim idx As Integer = dgwReceipt2.CurrentRow.Index

            Dim copiedRow1 As DataGridViewRow = CType(dgwReceipt2.CurrentRow.Clone(), DataGridViewRow)
            For Index As Integer = 0 To dgwReceipt2.CurrentRow.Cells.Count - 1
                copiedRow1.Cells(Index).Value = dgwReceipt2.CurrentRow.Cells(Index).Value
            Next
            dgwReceipt1.Rows.Add(copiedRow1)
            dgwReceipt2.Rows.Remove(dgwReceipt2.CurrentRow)


            ' Same follow-on loop as in btnToRight_Click, applied to rows that slide into the old
            ' index of the right grid.
            Do While dgwReceipt2.RowCount > 0
                If dgwReceipt2.Item("setid", dgwReceipt2.CurrentRow.Index).Value.ToString = "1" And dgwReceipt2.CurrentRow.Index = idx Then
                    Dim copiedRow2 As DataGridViewRow = CType(dgwReceipt2.CurrentRow.Clone(), DataGridViewRow)
                    For Index As Integer = 0 To dgwReceipt2.CurrentRow.Cells.Count - 1
                        copiedRow2.Cells(Index).Value = dgwReceipt2.CurrentRow.Cells(Index).Value
                    Next
                    dgwReceipt1.Rows.Add(copiedRow2)
                    dgwReceipt2.Rows.Remove(dgwReceipt2.CurrentRow)

                Else
                    Exit Do
                End If

            Loop


            arrangeReceipt1()
            arrangeReceipt2()

        Catch ex As Exception

        End Try

    End Sub
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Copies every left row, in order, to the end of the right grid, then clears the left grid.
    ''' Set lines and component rows move with everything else, so no set check is needed.
    ''' </summary>
    Private Sub btnAllRight_Click(sender As System.Object, e As System.EventArgs) Handles btnAllRight.Click
        Try

            Dim i, j As Integer

            For i = 0 To dgwReceipt1.Rows.Count - 1

                Dim copiedRow1 As DataGridViewRow = CType(dgwReceipt1.Rows(i).Clone(), DataGridViewRow)
                For j = 0 To dgwReceipt1.Rows(i).Cells.Count - 1
                    copiedRow1.Cells(j).Value = dgwReceipt1.Rows(i).Cells(j).Value
                Next
                dgwReceipt2.Rows.Add(copiedRow1)

            Next

            dgwReceipt1.Rows.Clear()

            arrangeReceipt1()
            arrangeReceipt2()


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Copies every right row to the end of the left grid and clears the right grid.
    ''' btnCombineSave_Click also triggers it through PerformClick.
    ''' </summary>
    Private Sub btnAllLeft_Click(sender As System.Object, e As System.EventArgs) Handles btnAllLeft.Click
        Try

            Dim i, j As Integer

            For i = 0 To dgwReceipt2.Rows.Count - 1

                Dim copiedRow1 As DataGridViewRow = CType(dgwReceipt2.Rows(i).Clone(), DataGridViewRow)
                For j = 0 To dgwReceipt2.Rows(i).Cells.Count - 1
                    copiedRow1.Cells(j).Value = dgwReceipt2.Rows(i).Cells(j).Value
                Next
                dgwReceipt1.Rows.Add(copiedRow1)

            Next

            dgwReceipt2.Rows.Clear()

            arrangeReceipt1()
            arrangeReceipt2()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Lets the operator pick the new receipt's table from the layout form in select mode.
    ''' selectedidx is zero-based and preset to -1, so closing without a pick yields table 0 and
    ''' changes nothing; picking the third table gives 3. A table that already has an unpaid receipt
    ''' is refused.
    ''' </summary>
    Private Sub btnSelectTable_Click(sender As System.Object, e As System.EventArgs)
        Dim tableno As Integer

        frmLayout3x.selectedidx = -1
        frmLayout3x.selectMode = True
        frmLayout3x.ShowDialog()

        tableno = frmLayout3x.selectedidx + 1
        If tableno > 0 Then

            Dim posuuid As String = ""

            posuuid = runningReceipt3x.findReceiptByTable_notpaid(tableno, "", "")

            If posuuid <> "" Then

                MsgBox("There is unpaid receipt on that table, or the table is occupied.")
                Exit Sub

            End If

            txtTblNo2.Text = tableno

        End If
    End Sub
    ''' <summary>
    ''' Performs the split. The left grid is serialized and written over receipt 1. The right grid,
    ''' if it has rows, becomes a new receipt with the next number and the table from txtTblNo2. The
    ''' load handler runs at the end, so both grids are rebuilt from the database, the right one
    ''' from the new posuuid2.
    ''' </summary>
    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click

        ' When the admin setting requires a table number, the split stops before anything is
        ' written if txtTblNo2 is empty.
        If WELSALIXAdmin3x.varMustEnterTableNo = True Then
            If txtTblNo2.Text = "" Then
                MsgBox("Please enter a table no")
                Exit Sub
            End If
        End If

        Dim Total As Decimal = 0
        Dim payDate As DateTime

        ' The array is sized to the row count before createItemArr1 fills one string per row. An
        ' empty left grid gives a zero-length array.
        Dim itemInArray(dgwReceipt1.RowCount - 1) As String
        Dim paymethodArray As clsReceipt3x.recptPayment
        ' Only the payment type is set in the payment structure; the other members keep their
        ' default values.
        paymethodArray.payment_type = "1"


        Total = createItemArr1(itemInArray)

        ' Assigning Nothing to a DateTime gives its default value, which is passed for all three
        ' date arguments of both receipt calls.
        payDate = Nothing

        Dim itemtag As item_tag()


        If posuuid1 <> "" Then

            Dim receiptno As String = ""
            receiptno = runningReceipt3x.getReceiptNo(posuuid1)


            If receiptno <> "" Then

                ' Tags are fetched in one call. The item keys are quoted and comma-joined, for
                ' example "'a','b'". Each array entry is then paired with the tag whose itemuuid
                ' equals its first "~~" field, and an entry with no matching tag leaves its slot
                ' unset.
                Dim itemtag2(itemInArray.Count - 1) As ixlavel.item_tag

                Dim itemuuids As String = ""

                For i As Integer = 0 To itemInArray.Count - 1
                    Dim itemInSplit() As String = Split(itemInArray(i), "~~")
                    Dim itemuuid As String = itemInSplit(0)
                    If itemuuids = "" Then
                        itemuuids = "'" & itemuuid & "'"
                    Else
                        itemuuids = itemuuids & ",'" & itemuuid & "'"
                    End If
                Next

                Dim itemtag_item As ixlavel.item_tag() = invItem_dll.getItemTagAll(itemuuids, False, "", False, "")

                For i As Integer = 0 To itemInArray.Count - 1
                    Dim itemInSplit() As String = Split(itemInArray(i), "~~")
                    Dim itemuuid As String = itemInSplit(0)

                    For Each tag As item_tag In itemtag_item
                        If tag.itemuuid = itemuuid Then
                            itemtag2(i) = tag
                            Exit For
                        End If
                    Next

                Next

                Dim tcpapi As New clsTcpAPI3x

                Dim ds As DataSet

                ' The item strings and their tags are converted into a DataSet. updateReceipt
                ' receives both the DataSet and the raw array.
                ds = tcpapi.itemarr_to_dataset(itemInArray, itemtag2)

                ' Receipt 1 keeps its number, table, customer, staff, discount, tendered amount,
                ' service and tax values as captured at load time; only the item list comes from
                ' the left grid. "Split Receipt" is passed as a text argument.
                runningReceipt3x.updateReceipt(receiptno, ds, posuuid1, itemInArray, itemtag2, tendered1, "", "", Val(extradisc1), customeruuid1, paymethodArray, 0, WELSALIX3x.getAdminIDFromAdminUsercode(serviceby1), tableNo1, taxAmt1, payDate, payDate, payDate, serviceAmt1, 0, "", False, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, "", "Split Receipt", 0, 0, 0, Nothing, False, "", 0, 0, 0, 0, 0)

                If WELSALIXAdmin3x.varPrintAfterSplit Then
                    ' Printing depends on the stored setting, not on the radio buttons shown on
                    ' the form.
                    runningReceipt3x.printReceipt(posuuid1, Nothing)
                End If

                ' The main POS view is refreshed with receipt 1.
                pos_cls.populatePOS(posuuid1, False, "", False)


            Else
                MsgBox("Receipt 1 cannot be found")
                Exit Sub
            End If

        End If
        ' A receipt number is taken even when the right grid is empty and no new receipt is
        ' created.
        transno = runningReceipt3x.getReceiptNo()


        Dim tableNo As Integer = 0
        Dim itemArr1(dgwReceipt2.RowCount - 1) As String

        ' The table for the new receipt comes from the text box; Val turns empty text into 0.
        tableNo = Val(txtTblNo2.text)

        Total = createItemArr2(itemArr1)

        If dgwReceipt2.Rows.Count > 0 Then
            ' The order id is the configured prefix followed by the new number, so prefix "T" and
            ' number 105 give "T105".
            Dim sorderid As String = modGlobals.WELSALIXAdmin3x.varPrefix & transno


            ' Same one-call tag lookup and key matching as for receipt 1, here over the right
            ' grid's item strings.
            Dim itemtag2(itemArr1.Count - 1) As ixlavel.item_tag

            Dim itemuuids As String = ""

            For i As Integer = 0 To itemArr1.Count - 1
                Dim itemInSplit() As String = Split(itemArr1(i), "~~")
                Dim itemuuid As String = itemInSplit(0)
                If itemuuids = "" Then
                    itemuuids = "'" & itemuuid & "'"
                Else
                    itemuuids = itemuuids & ",'" & itemuuid & "'"
                End If
            Next

            Dim itemtag_item As ixlavel.item_tag() = invItem_dll.getItemTagAll(itemuuids, False, "", False, "")

            For i As Integer = 0 To itemArr1.Count - 1
                Dim itemInSplit() As String = Split(itemArr1(i), "~~")
                Dim itemuuid As String = itemInSplit(0)

                For Each tag As item_tag In itemtag_item
                    If tag.itemuuid = itemuuid Then
                        itemtag2(i) = tag
                        Exit For
                    End If
                Next

            Next

            Dim tcpapi As New clsTcpAPI3x

            Dim ds As DataSet

            ds = tcpapi.itemarr_to_dataset(itemArr1, itemtag2)

            ' The new receipt gets receipt 1's staff, tax and service values and the table from
            ' txtTblNo2. The other leading arguments are zeros and empty strings. The returned key
            ' is stored in posuuid2 so the reload below shows the new receipt.
            posuuid2 = runningReceipt3x.saveReceipt(sorderid, ds, itemtag2, 0, "", "", "0", "", paymethodArray, 0, modGlobals.WELSALIX3x.getAdminIDFromAdminUsercode(serviceby1), tableNo, taxAmt1, payDate, payDate, payDate, serviceAmt1, 0, "", False, Date.MinValue, Date.MinValue, Date.MinValue, "", "Split Receipt", 0, 0, 0, Nothing, False, "", 0, 0, 0, "", 0, 0)

            ' Copies receipt 1's event link to the new receipt before printing and reporting.
            linkEventAfterSplit(posuuid1, posuuid2)

            If WELSALIXAdmin3x.varPrintAfterSplit Then
                runningReceipt3x.printReceipt(posuuid2, Nothing)
            End If

            MsgBox("Order " & sorderid & " created")

        End If


        ' Because tableNo1 is still set, receipt 1 is found again by its table, and posuuid2 now
        ' points to the new receipt, so the right grid shows it.
        frmTableOperation_Load(sender, e)

    End Sub
    ''' <summary>
    ''' Serializes each left row into one "~~"-delimited string in a fixed field order and returns
    ''' the sum of price * qty - discount. Example: price 10.00, qty 2 and discount 2.0000 add 18.
    ''' Cells up to index 21 are read by position and later ones by column name, so this method
    ''' depends on the layout in layoutReceipt1.
    ''' </summary>
    Public Function createItemArr1(ByRef itemArr() As String) As Double

        createItemArr1 = 0

        For rowno As Integer = 0 To dgwReceipt1.RowCount - 1
            Dim itemid_drink As String = dgwReceipt1.Item(1, rowno).Value.ToString
            Dim itemqty As String = dgwReceipt1.Item(3, rowno).Value.ToString
            Dim posdetailuuid As String = dgwReceipt1.Item(5, rowno).Value.ToString

            ' Price is normalised to two decimals and discount to four, so 10.5 becomes "10.50"
            ' and 2 becomes "2.0000".
            Dim price As String = Format(Val(dgwReceipt1.Item(2, rowno).Value), "0.00").ToString
            Dim discount As String = Format(Val(dgwReceipt1.Item(6, rowno).Value), "0.0000").ToString
            Dim unituuid As String = dgwReceipt1.Item(8, rowno).Value.ToString
            Dim locuuid As String = dgwReceipt1.Item(10, rowno).Value.ToString
            Dim remark As String = dgwReceipt1.Item(11, rowno).Value.ToString
            Dim options As String = dgwReceipt1.Item(12, rowno).Value.ToString
            Dim options_uuid As String = dgwReceipt1.Item(13, rowno).Value.ToString
            Dim serial As String = dgwReceipt1.Item(14, rowno).Value.ToString
            Dim serialuuid As String = dgwReceipt1.Item(15, rowno).Value.ToString
            Dim priceuuid As String = dgwReceipt1.Item(20, rowno).Value.ToString
            Dim itemtagItem As item_tag = dgwReceipt1.Item("item_tag", rowno).Value


            Dim chk As String
            ' A check box cell is compared with True. An unchecked or empty cell gives "0".
            If dgwReceipt1.Item(17, rowno).Value = True Then
                chk = "1"
            Else
                chk = "0"
            End If
            Dim serviceby As String = ""

            ' Reads that can fail are wrapped, so an empty cell leaves the field empty instead of
            ' aborting the whole save.
            Try
                serviceby = dgwReceipt1.Item(18, rowno).Value.ToString
            Catch ex As Exception

            End Try

            Dim setid As String = ""
            Try
                setid = dgwReceipt1.Item(19, rowno).Value.ToString
            Catch ex As Exception

            End Try

            ' These fields are always sent empty. They only hold their places in the field order.
            Dim savetime As String = ""
            Dim goodsone As String = ""
            Dim goodstype As String = ""
            Dim goodsthru As String = ""
            Dim warranty As String = ""
            Dim priceuuid_ As String = ""

            Try
                priceuuid_ = dgwReceipt1.Item(21, rowno).Value.ToString
            Catch ex As Exception

            End Try
            Dim taxtype As String = dgwReceipt1.Item("tax_type", rowno).Value.ToString
            Dim tax As Double = Val(dgwReceipt1.Item("tax", rowno).Value.ToString)
            Dim taxcodeuuid As String = dgwReceipt1.Item("taxcodeuuid", rowno).Value.ToString
            Dim completedate As String = dgwReceipt1.Item("complete_date", rowno).Value.ToString
            Dim physicalcheck As String = itemtagItem.physicalcheck.ToString
            Dim serialctrl As String = itemtagItem.serial_ctrl.ToString
            Dim itemcost As String = itemtagItem.itemCost.ToString
            Dim costValue As Double
            ' Percent Cost: the cost is a percentage of a base price chosen by setting. The base
            ' is the sale price (price 10 at cost 40 gives 4), or the price after the per-unit
            ' discount (discount 2 on qty 2 gives (10 - 1) * 40 / 100 = 3.6), or otherwise the
            ' tag's own price. Fix Profit: the cost is the sale price minus the tag value, so 10 -
            ' 3 gives 7. Any other type sends the tag's itemCost unchanged.
            If itemtagItem.cost_type = "Percent Cost" Then
                If WELSALIXAdmin3x.varPercentCostSalePriceBefDisc Then
                    costValue = Val(price) * Val(itemtagItem.itemCost) / 100
                    itemcost = costValue.ToString
                ElseIf WELSALIXAdmin3x.varPercentCostSalePriceAfterDisc Then
                    costValue = (Val(price) - (Val(discount) / Val(itemqty))) * Val(itemtagItem.itemCost) / 100
                    itemcost = costValue.ToString
                Else
                    costValue = Val(itemtagItem.price) * Val(itemtagItem.itemCost) / 100
                    itemcost = costValue.ToString
                End If
            ElseIf itemtagItem.cost_type = "Fix Profit" Then
                costValue = Val(price) - Val(itemtagItem.itemCost)
                itemcost = costValue.ToString
            End If
            Dim isRecurrItemForThisPriceuuid As String = itemtagItem.isRecurrItem_for_this_priceuuid.ToString
            Dim itemtag_priceuuid As String = itemtagItem.priceuuid
            Dim itemtag_isGroupOption As Integer = itemtagItem.isGroupOption
            Dim reorderlevel As Integer = itemtagItem.reorderlevel
            Dim hide_from_receipt As String
            If dgwReceipt1.Item("hide_from_receipt", rowno).Value = True Then
                hide_from_receipt = "1"
            Else
                hide_from_receipt = "0"
            End If
            Dim add_to_locker As Integer = itemtagItem.add_to_locker
            Dim goodsexchange As String = dgwReceipt1.Item("goodsexchange", rowno).Value.ToString
            Dim datecreation_dtl As String = dgwReceipt1.Item("datecreation", rowno).Value.ToString


            ' The "~~~~" after priceuuid_ writes two separators in a row, producing an empty field
            ' between priceuuid_ and datecreation_dtl. Every later field therefore sits one
            ' position further along.
            itemArr(rowno) = posdetailuuid.ToString & "~~" & price.ToString & "~~" & itemqty.ToString & "~~" & itemid_drink & "~~" & discount & "~~" & unituuid & "~~" & locuuid & "~~" & savetime & "~~" & goodsone & "~~" & goodstype & "~~" & goodsthru & "~~" & warranty & "~~" & remark & "~~" & options & "~~" & options_uuid & "~~" & serial & "~~" & serialuuid & "~~" & chk & "~~" & serviceby & "~~" & setid & "~~" & priceuuid & "~~" & priceuuid_ & "~~~~" & datecreation_dtl & "~~" & taxtype & "~~" & tax.ToString & "~~" & taxcodeuuid & "~~" & completedate & "~~" & physicalcheck & "~~" & serialctrl & "~~" & itemcost & "~~" & isRecurrItemForThisPriceuuid & "~~" & itemtag_priceuuid & "~~" & itemtag_isGroupOption.ToString & "~~" & reorderlevel.ToString & "~~" & hide_from_receipt & "~~" & add_to_locker.ToString & "~~" & goodsexchange
            ' price, itemqty and discount are text, and the arithmetic converts them to numbers
            ' implicitly.
            createItemArr1 += price * itemqty - discount

        Next

    End Function
    ''' <summary>
    ''' Same serialization for the right grid. The two methods must stay field-for-field identical,
    ''' because both results go to the same receipt calls.
    ''' </summary>
    Public Function createItemArr2(ByRef itemArr() As String) As Double

        createItemArr2 = 0

        For rowno As Integer = 0 To dgwReceipt2.RowCount - 1
            Dim itemid_drink As String = dgwReceipt2.Item(1, rowno).Value.ToString
            Dim itemqty As String = dgwReceipt2.Item(3, rowno).Value.ToString
            Dim posdetailuuid As String = dgwReceipt2.Item(5, rowno).Value.ToString

            Dim price As String = Format(Val(dgwReceipt2.Item(2, rowno).Value), "0.00").ToString
            Dim discount As String = Format(Val(dgwReceipt2.Item(6, rowno).Value), "0.0000").ToString
            Dim unituuid As String = dgwReceipt2.Item(8, rowno).Value.ToString
            Dim locuuid As String = dgwReceipt2.Item(10, rowno).Value.ToString
            Dim remark As String = dgwReceipt2.Item(11, rowno).Value.ToString
            Dim options As String = dgwReceipt2.Item(12, rowno).Value.ToString
            Dim options_uuid As String = dgwReceipt2.Item(13, rowno).Value.ToString
            Dim serial As String = dgwReceipt2.Item(14, rowno).Value.ToString
            Dim serialuuid As String = dgwReceipt2.Item(15, rowno).Value.ToString
            Dim priceuuid As String = dgwReceipt2.Item(20, rowno).Value.ToString
            Dim itemtagItem As item_tag = dgwReceipt2.Item("item_tag", rowno).Value


            Dim chk As String
            If dgwReceipt2.Item(17, rowno).Value = True Then
                chk = "1"
            Else
                chk = "0"
            End If
            Dim serviceby As String = ""

            Try
                serviceby = dgwReceipt2.Item(18, rowno).Value.ToString
            Catch ex As Exception

            End Try

            Dim setid As String = ""
            Try
                setid = dgwReceipt2.Item(19, rowno).Value.ToString
            Catch ex As Exception

            End Try

            Dim savetime As String = ""
            Dim goodsone As String = ""
            Dim goodstype As String = ""
            Dim goodsthru As String = ""
            Dim warranty As String = ""
            Dim priceuuid_ As String = ""

            Try
                priceuuid_ = dgwReceipt2.Item(21, rowno).Value.ToString
            Catch ex As Exception

            End Try

            Dim taxtype As String = dgwReceipt2.Item("tax_type", rowno).Value.ToString
            Dim tax As Double = Val(dgwReceipt2.Item("tax", rowno).Value.ToString)
            Dim taxcodeuuid As String = dgwReceipt2.Item("taxcodeuuid", rowno).Value.ToString
            Dim completedate As String = dgwReceipt2.Item("complete_date", rowno).Value.ToString
            Dim physicalcheck As String = itemtagItem.physicalcheck.ToString
            Dim serialctrl As String = itemtagItem.serial_ctrl.ToString
            Dim itemcost As String = itemtagItem.itemCost.ToString
            Dim costValue As Double
            ' Same cost rules as createItemArr1: a percentage of the sale price, of the discounted
            ' unit price or of the tag price, or a fixed-profit subtraction.
            If itemtagItem.cost_type = "Percent Cost" Then
                If WELSALIXAdmin3x.varPercentCostSalePriceBefDisc Then
                    costValue = Val(price) * Val(itemtagItem.itemCost) / 100
                    itemcost = costValue.ToString
                ElseIf WELSALIXAdmin3x.varPercentCostSalePriceAfterDisc Then
                    costValue = (Val(price) - (Val(discount) / Val(itemqty))) * Val(itemtagItem.itemCost) / 100
                    itemcost = costValue.ToString
                Else
                    costValue = Val(itemtagItem.price) * Val(itemtagItem.itemCost) / 100
                    itemcost = costValue.ToString
                End If
            ElseIf itemtagItem.cost_type = "Fix Profit" Then
                costValue = Val(price) - Val(itemtagItem.itemCost)
                itemcost = costValue.ToString
            End If
            Dim isRecurrItemForThisPriceuuid As String = itemtagItem.isRecurrItem_for_this_priceuuid.ToString
            Dim itemtag_priceuuid As String = itemtagItem.priceuuid
            Dim itemtag_isGroupOption As Integer = itemtagItem.isGroupOption
            Dim reorderlevel As Integer = itemtagItem.reorderlevel
            Dim hide_from_receipt As String
            If dgwReceipt2.Item("hide_from_receipt", rowno).Value = True Then
                hide_from_receipt = "1"
            Else
                hide_from_receipt = "0"
            End If

            Dim add_to_locker As Integer = itemtagItem.add_to_locker
            Dim goodsexchange As String = dgwReceipt2.Item("goodsexchange", rowno).Value.ToString
            Dim datecreation_dtl As String = dgwReceipt2.Item("datecreation", rowno).Value.ToString

            ' Same field order, including the empty field produced by "~~~~".
            itemArr(rowno) = posdetailuuid.ToString & "~~" & price.ToString & "~~" & itemqty.ToString & "~~" & itemid_drink & "~~" & discount & "~~" & unituuid & "~~" & locuuid & "~~" & savetime & "~~" & goodsone & "~~" & goodstype & "~~" & goodsthru & "~~" & warranty & "~~" & remark & "~~" & options & "~~" & options_uuid & "~~" & serial & "~~" & serialuuid & "~~" & chk & "~~" & serviceby & "~~" & setid & "~~" & priceuuid & "~~" & priceuuid_ & "~~~~" & datecreation_dtl & "~~" & taxtype & "~~" & tax.ToString & "~~" & taxcodeuuid & "~~" & completedate & "~~" & physicalcheck & "~~" & serialctrl & "~~" & itemcost & "~~" & isRecurrItemForThisPriceuuid & "~~" & itemtag_priceuuid & "~~" & itemtag_isGroupOption.ToString & "~~" & reorderlevel.ToString & "~~" & hide_from_receipt & "~~" & add_to_locker.ToString & "~~" & goodsexchange
            createItemArr2 += price * itemqty - discount

        Next

    End Function
    ''' <summary>
    ''' Sets the picker's combine slot to 1 before opening it modally for the left receipt.
    ''' </summary>
    Private Sub btnLoadReceipt1_Click(sender As System.Object, e As System.EventArgs) Handles btnLoadReceipt1.Click
        frmReceipt3x.combineReceipt = 1
        frmReceipt3x.ShowDialog()
    End Sub
    ''' <summary>
    ''' Receipt 2 can only be chosen once posuuid1 is set, since combining merges into receipt 1.
    ''' </summary>
    Private Sub btnLoadReceipt2_Click(sender As System.Object, e As System.EventArgs) Handles btnLoadReceipt2.Click
        If posuuid1 = "" Then
            MsgBox("Please select receipt 1 first")
        Else
            frmReceipt3x.combineReceipt = 2
            frmReceipt3x.ShowDialog()
        End If

    End Sub
    ''' <summary>
    ''' Merges receipt 2 into receipt 1. All right rows move left, receipt 1 is rewritten with the
    ''' merged list, receipt 2's items are returned and receipt 2 is voided, and then the form
    ''' closes. When the footer service charge is in use, the merged receipt keeps one service line,
    ''' repriced on the merged total.
    ''' </summary>
    Private Sub btnCombineSave_Click(sender As System.Object, e As System.EventArgs) Handles btnCombineSave.Click


        Dim serviceuuid As String = ""

        If WELSALIXAdmin3x.varFooterServiceCharge Then
            ' The service line is identified by the item whose code is "Service Charges".
            serviceuuid = inventory3x_cls.getItemUUIDviaItemCode("Service Charges")

            ' When both receipts carry the service line, the bottom-most one in the right grid is
            ' removed, so the merged receipt holds it once.
            If findItemByitemuuid(dgwReceipt1, serviceuuid) = True And findItemByitemuuid(dgwReceipt2, serviceuuid) = True Then
                For rowno As Integer = Me.dgwReceipt2.RowCount - 1 To 0 Step -1
                    If Me.dgwReceipt2.Item("itemuuid", rowno).Value = serviceuuid Then
                        Me.dgwReceipt2.Rows.Remove(Me.dgwReceipt2.Rows(rowno))
                        Exit For
                    End If
                Next
            End If

        End If

        ' PerformClick has no effect on a button that cannot be selected, so the button is made
        ' visible first.
        btnAllLeft.Visible = True
        btnAllLeft.PerformClick()

        If WELSALIXAdmin3x.varFooterServiceCharge And Not serviceuuid = "" Then
            ' Recomputes the service line as a percentage of the merged items' total. A total of
            ' 200 at a 10 percent rate sets both price and amount to 20. Only the bottom-most
            ' service line is updated.
            Dim GrandTotal As Double = calcGrandTotal(dgwReceipt1, serviceuuid)
            For rowno As Integer = Me.dgwReceipt1.RowCount - 1 To 0 Step -1
                If Me.dgwReceipt1.Item("itemuuid", rowno).Value = serviceuuid Then
                    Dim Percent As Double = inventory3x_cls.getPriceTypeAmount(serviceuuid)

                    Me.dgwReceipt1.Item("price", rowno).Value = GrandTotal * Percent / 100
                    Me.dgwReceipt1.Item("amount", rowno).Value = GrandTotal * Percent / 100
                    Exit For
                End If
            Next
        End If


        Dim Total As Decimal = 0
        Dim payDate As DateTime

        Dim itemInArray(dgwReceipt1.RowCount - 1) As String
        Dim paymethodArray As clsReceipt3x.recptPayment
        paymethodArray.payment_type = "1"


        Total = createItemArr1(itemInArray)

        payDate = Nothing

        If posuuid1 <> "" Then

            Dim receiptno As String = ""
            receiptno = runningReceipt3x.getReceiptNo(posuuid1)


            If receiptno <> "" Then


                Dim itemtag2(itemInArray.Count - 1) As ixlavel.item_tag

                Dim itemuuids As String = ""

                For i As Integer = 0 To itemInArray.Count - 1
                    Dim itemInSplit() As String = Split(itemInArray(i), "~~")
                    Dim itemuuid As String = itemInSplit(0)
                    If itemuuids = "" Then
                        itemuuids = "'" & itemuuid & "'"
                    Else
                        itemuuids = itemuuids & ",'" & itemuuid & "'"
                    End If
                Next

                Dim itemtag_item As ixlavel.item_tag() = invItem_dll.getItemTagAll(itemuuids, False, "", False, "")

                For i As Integer = 0 To itemInArray.Count - 1
                    Dim itemInSplit() As String = Split(itemInArray(i), "~~")
                    Dim itemuuid As String = itemInSplit(0)

                    For Each tag As item_tag In itemtag_item
                        If tag.itemuuid = itemuuid Then
                            itemtag2(i) = tag
                            Exit For
                        End If
                    Next

                Next

                Dim tcpapi As New clsTcpAPI3x

                Dim ds As DataSet

                ds = tcpapi.itemarr_to_dataset(itemInArray, itemtag2)

                ' Writes the merged items into receipt 1 with the header values captured while
                ' loading both receipts, which include the summed tendered amount and discount.
                runningReceipt3x.updateReceipt(receiptno, ds, posuuid1, itemInArray, itemtag2, tendered1, "", "", Val(extradisc1), customeruuid1, paymethodArray, 0, WELSALIX3x.getAdminIDFromAdminUsercode(serviceby1), tableNo1, taxAmt1, payDate, payDate, payDate, serviceAmt1, 0, "", False, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, "", "Combine Receipt", 0, 0, 0, Nothing, False, "", 0, 0, 0, 0, 0)


                ' Runs after receipt 1 holds the merged items, so receipt 2 is voided only once
                ' the merge has been written.
                voipReceiptAfterCombine(posuuid2, receiptno)

                pos_cls.populatePOS(posuuid1, False, "", False)

            Else
                ' Without receipt 1 the form closes, and the rows already moved left are discarded
                ' with it.
                MsgBox("Receipt 1 cannot be found")
                Me.Close()
                Exit Sub
            End If

        End If



        ' Restores the split buttons and re-enables split saving before closing.
        btnToLeft.Visible = True
        btnToRight.Visible = True
        btnAllRight.Visible = True
        btnSave.Enabled = True
        btnCombineSave.Enabled = False
        Me.Close()

    End Sub
    ''' <summary>
    ''' Returns all of receipt 2's items, then marks receipt 2 void with the current time and a
    ''' reason naming receipt 1. If the update fails, the error is ignored; the items stay returned
    ''' and the receipt is not marked void.
    ''' </summary>
    Private Sub voipReceiptAfterCombine(ByVal posuuid As String, ByVal receiptno As String)
        runningReceipt3x.return_all_item(posuuid, Date.MinValue, "")


        Dim cmd_str As String = ""

        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()

        cmd_str = ""
        cmd_str = "UPDATE pos SET void = '1', status = 'Void', voiddate = @voiddate, void_reason = @void_reason, offline=2 where posuuid=@posuuid;"

        cmd.CommandText = cmd_str
        cmd.Parameters.AddWithValue("@voiddate", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@void_reason", "Combined with receipt " & receiptno)
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        cmd.Connection.Close()

    End Sub
    ''' <summary>
    ''' Copies receipt 1's event link to receipt 2. A new doc_event row is inserted only when
    ''' receipt 1 has exactly one such row; it gets a fresh GUID, the same event_uuid and receipt 2
    ''' as refuuid. With no rows or several rows, nothing is inserted.
    ''' </summary>
    Private Sub linkEventAfterSplit(ByVal posuuid1 As String, ByVal posuuid2 As String)

        Dim command As SqlClient.SqlCommand = getCmd()


        command.Connection.Open()

        Dim dt As New DataTable
        Dim cmdtext As String = ""
        cmdtext = "select * from doc_event where refuuid = @refuuid;"

        Dim adp As SqlClient.SqlDataAdapter = getAdp(cmdtext)
        adp.SelectCommand.Parameters.AddWithValue("@refuuid", posuuid1)
        ' A failed lookup shows its message and leaves the table empty, so the count test below
        ' skips the insert.
        Try
            adp.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        If dt.Rows.Count = 1 Then
            Dim doc_event_uuid As String = System.Guid.NewGuid.ToString()
            cmdtext = "insert into doc_event(doc_event_uuid, companyid, event_uuid, refuuid, offline) " &
                "values(@doc_event_uuid, @companyid, @event_uuid, @refuuid, " &
                "'1');"
            command.CommandText = cmdtext
            command.Parameters.AddWithValue("@doc_event_uuid", doc_event_uuid)
            command.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            command.Parameters.AddWithValue("@event_uuid", dt(0).Item("event_uuid").ToString)
            command.Parameters.AddWithValue("@refuuid", posuuid2)
            command.ExecuteNonQuery()
        End If

        command.Connection.Close()

    End Sub

    ''' <summary>
    ''' Moves one unit of the selected left line to the right grid. The copy gets qty 1 and the
    ''' original loses 1, so qty 3 leaves 2 on the left and 1 on the right. When the left quantity
    ''' reaches 0 the row is removed. Each click adds a separate row on the right, so two clicks
    ''' give two rows of qty 1.
    ''' </summary>
    Private Sub btnSplitItemQty_Click(sender As System.Object, e As System.EventArgs) Handles btnSplitItemQty.Click

        Try

            Dim copiedRow1 As DataGridViewRow = CType(dgwReceipt1.CurrentRow.Clone(), DataGridViewRow)
            For Index As Integer = 0 To dgwReceipt1.CurrentRow.Cells.Count - 1

                If Index = 3 Then
                    copiedRow1.Cells(Index).Value = 1
                    dgwReceipt1.CurrentRow.Cells(Index).Value = Val(dgwReceipt1.CurrentRow.Cells(Index).Value) - 1
                Else
                    copiedRow1.Cells(Index).Value = dgwReceipt1.CurrentRow.Cells(Index).Value
                End If
            Next


            dgwReceipt2.Rows.Add(copiedRow1)
            If Val(dgwReceipt1.CurrentRow.Cells(3).Value) = 0 Then
                dgwReceipt1.Rows.Remove(dgwReceipt1.CurrentRow)

            End If

            arrangeReceipt1()
            arrangeReceipt2()


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Saves the split, then opens receipt 1 in the main POS view and closes this form.
    ''' PerformClick only saves while btnSave can be selected.
    ''' </summary>
    Private Sub btnSaveOpen1_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveOpen1.Click
        btnSave.PerformClick()

        If posuuid1 <> "" Then
            pos_cls.populatePOS(posuuid1, False, "", False)
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Same as btnSaveOpen1_Click, but opens the receipt on the right, which btnSave_Click has just
    ''' created, when its key is set.
    ''' </summary>
    Private Sub btnSaveOpen2_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveOpen2.Click
        btnSave.PerformClick()

        If posuuid2 <> "" Then
            pos_cls.populatePOS(posuuid2, False, "", False)
        End If


        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns True if any row's itemuuid cell equals the key, scanning from the bottom and
    ''' stopping at the first match. An empty grid gives False.
    ''' </summary>
    Private Function findItemByitemuuid(ByVal dgw As DataGridView, ByVal itemuuid As String) As Boolean
        For rowno As Integer = dgw.RowCount - 1 To 0 Step -1
            If dgw.Item("itemuuid", rowno).Value = itemuuid Then
                Return True
            End If
        Next

        Return False
    End Function
    ''' <summary>
    ''' Totals the grid's top-level lines through clsTax, leaving out component rows and the service
    ''' item, before any extra discount is applied. Each unit price is net of the per-unit discount:
    ''' price 10, Disc 2 and qty 2 give 9 at qty 2. The array has one more slot than the grid has
    ''' rows, and slots left unfilled by skipped rows keep their default values. The result is
    ''' rounded by formatting it with setDecimal and reading the text back.
    ''' </summary>
    Private Function calcGrandTotal(ByVal dgw As DataGridView, ByVal serviceitemuuid As String) As Double
        Dim calc_grandtotal As Double
        Dim noofitem As Integer
        Dim itemdetail() As clsTax.itemdetail
        Dim i2 As Integer

        Dim taxCalc = New clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)

        noofitem = dgw.Rows.Count
        ReDim itemdetail(noofitem)
        i2 = 0

        For i As Integer = 0 To dgw.Rows.Count - 1 Step 1
            If dgw.Item("parent_itemuuid", i).Value.ToString = "" And Not dgw.Item("itemuuid", i).Value.ToString = serviceitemuuid Then
                Dim a As Double
                a = CDbl(dgw.Item("price", i).Value)
                itemdetail(i2).unitPrice = a - (Val(dgw.Item("disc", i).Value) / Val(dgw.Item("qty", i).Value))
                itemdetail(i2).qty = CDbl(dgw.Item("qty", i).Value)
                i2 += 1

            End If
        Next
        calc_grandtotal = Val(taxCalc.getGrandTotalBeforeExtraDiscount(itemdetail))

        Return Val(calc_grandtotal.ToString(modGlobals.WELSALIXAdmin3x.setDecimal))

    End Function
End Class
