' Lets the user pick optional item groups for one POS line, or for an invoice line, and writes the
' choice back. loadOption reads the item's optional groups into dgwOptions, laid out as two
' side-by-side halves. It also gathers their category ids in categoryList, which the Load handler
' turns into category filter buttons, so loadOption must run before the form loads for those
' buttons to appear. Clicking an option copies it into dgwSelectedOptions after the per-item and
' per-category limit checks, and loadSelectedOption refills that grid from a "|~|"-joined id list.
' btnUpdate turns the selection into option rows, a display text and a "|~|" id list on the POS
' line, or only into currentOptionUUID in invoice mode. Closing the form then recalculates totals
' and refreshes the customer displays.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports ixlavel.WelsalixOnline

Public Class frmOption3x
    ''' <summary>
    ''' When True, or when selectInvoiceMode is True, clicks and loaded selections go into
    ''' dgwSelectedOptions and the edit buttons are enabled; selectMode alone also makes btnUpdate
    ''' write to the POS tables and makes Load call subtractOptionPrice_tbl.
    ''' </summary>
    Public selectMode As Boolean = False
    ''' <summary>
    ''' Selections are collected the same way as in selectMode, but btnUpdate only fills
    ''' currentOptionUUID and leaves the POS tables alone.
    ''' </summary>
    Public selectInvoiceMode As Boolean = False
    Public posdtluuid As String = ""
    ''' <summary>
    ''' Column and row of the POS grid cell that receives the option text; currentCellrow also picks
    ''' the POS row that FormClosed shows on the customer displays.
    ''' </summary>
    Public currentCellcol As Integer
    Public currentCellrow As Integer
    ''' <summary>
    ''' Column of the same POS row that receives the "|~|"-joined item group id list.
    ''' </summary>
    Public optionuuid_Cellcol As Integer
    Public optionuuid_Cellrow As Integer
    ''' <summary>
    ''' Filled in invoice mode by btnUpdate with the "|~|"-joined ids of the chosen item groups.
    ''' </summary>
    Public currentOptionUUID As String
    Public currentItemUUID As String
    ''' <summary>
    ''' POS line being edited: supplies itemuuid when options are reloaded and posdetailuuid for
    ''' matching rows in POStblOption.
    ''' </summary>
    Public currentDatarow As DataRow

    ''' <summary>
    ''' Maximum number of selected options for the item; 0 or less means no limit.
    ''' </summary>
    Public optionsLimit As Integer = 0
    ''' <summary>
    ''' Slots 0 to 255 for category buttons; populateCategoryBtn fills at most indexes 0 to 253.
    ''' </summary>
    Private categoryButton(255) As Button
    ''' <summary>
    ''' Comma-separated quoted category ids with single quotes doubled, built by loadOption and
    ''' pasted into the IN clause of populateCategoryBtn; cleared only when the form closes.
    ''' </summary>
    Private categoryList As String = ""
    ''' <summary>
    ''' True while Load sets the splitter positions, so the splitter and resize handlers save
    ''' nothing during that time.
    ''' </summary>
    Private populatingOptions As Boolean = False
    ''' <summary>
    ''' When True, btnUpdate adds no rows to POStblOption and writes the text and id list into
    ''' currentDatarow instead of the grid row.
    ''' </summary>
    Public isSet As Boolean = False
    Private postbl As DataTable = New DataTable()
    Public Function loadOption(ByVal itemuuid As String, ByVal exclude As String, Optional ByVal categoryuuid As String = "")
        Dim icnt As Integer
        Dim i As Integer
        Dim dr As SqlClient.SqlDataReader
        Dim cmd As SqlCommand
        Dim tbl As DataTable
        Dim excludeStr As String
        Dim categoryStr As String
        Dim iy As Integer

        cmd = getCmd()
        excludeStr = ""
        If exclude <> "" Then
        End If
        categoryStr = ""
        ' An empty categoryuuid, which is also the "All" button's name, means no category filter;
        ' the parameter is still added below but the SQL then does not use it.
        If categoryuuid <> "" Then
            categoryStr = " and g.item_group_category_uuid = @categoryuuid "
        End If
        cmd.Connection.Open()

        ' Only groups marked optional=1 and not offline 3 are read, ordered by group sequence then
        ' name; this order sets both the numbering and which half of the grid each option lands
        ' in.
        cmd.CommandText = "Select 0, g.groupname, gi.itemuuid, gi.companyid, gi.item_groupuuid, g.currencyid, g.price, g.item_group_category_uuid From item_group_item gi Inner Join item_group g On gi.item_groupuuid = g.itemgroupuuid " &
            "where gi.companyid=@companyid and gi.itemuuid=@itemuuid and gi.optional=1 and (gi.offline!=3 or gi.offline is null) " & excludeStr & categoryStr & " order by g.sequence, g.groupname asc"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        cmd.Parameters.AddWithValue("@categoryuuid", categoryuuid)
        dr = cmd.ExecuteReader()
        ' Columns are rebuilt on every call, so the column settings below are applied again each
        ' time.
        dgwOptions.Columns.Clear()
        dgwOptions.Rows.Clear()

        dgwOptions.Columns.Add("no", "no")
        dgwOptions.Columns.Add("groupname", "groupname")
        dgwOptions.Columns.Add("itemuuid", "itemuuid")
        dgwOptions.Columns.Add("companyid", "companyid")
        dgwOptions.Columns.Add("item_groupuuid", "item_groupuuid")
        dgwOptions.Columns.Add("currencyid", "currencyid")
        dgwOptions.Columns.Add("price", "price")
        dgwOptions.Columns.Add("item_group_category_uuid", "item_group_category_uuid")

        dgwOptions.Columns.Add("no2", "no2")
        dgwOptions.Columns.Add("groupname2", "groupname2")
        dgwOptions.Columns.Add("itemuuid2", "itemuuid2")
        dgwOptions.Columns.Add("companyid2", "companyid2")
        dgwOptions.Columns.Add("item_groupuuid2", "item_groupuuid2")
        dgwOptions.Columns.Add("currencyid2", "currencyid2")
        dgwOptions.Columns.Add("price2", "price2")
        dgwOptions.Columns.Add("item_group_category_uuid2", "item_group_category_uuid2")

        ' tbl collects every row first, because the two-half layout needs the total count before
        ' any grid row can be filled.
        icnt = 0
        Dim optuuid As String = ""
        tbl = New DataTable
        tbl.Columns.Add("no")
        tbl.Columns.Add("groupname")
        tbl.Columns.Add("itemuuid")
        tbl.Columns.Add("companyid")
        tbl.Columns.Add("item_groupuuid")
        tbl.Columns.Add("currencyid")
        tbl.Columns.Add("price")
        tbl.Columns.Add("item_group_category_uuid")
        While dr.Read
            ' "no" is a 1-based running number over the whole list, so the right half continues
            ' the numbering of the left, e.g. 14 to 25 when 25 options split into 13 rows.
            Dim row() As String = {icnt + 1, dr("groupname").ToString, dr("itemuuid").ToString, dr("companyid").ToString, dr("item_groupuuid").ToString, dr("currencyid").ToString, dr("price").ToString, dr("item_group_category_uuid").ToString}
            tbl.Rows.Add(row)

            ' Category ids are appended on every call without removing earlier ones; repeated
            ' values in the SQL IN list do not produce repeated buttons.
            If dr("item_group_category_uuid").ToString <> "" Then
                If categoryList = "" Then
                    ' Quotes are doubled because the list is inlined as SQL string literals rather
                    ' than passed as parameters.
                    categoryList = "'" & dr("item_group_category_uuid").ToString.Replace("'", "''") & "'"
                Else
                    categoryList = categoryList & ",'" & dr("item_group_category_uuid").ToString.Replace("'", "''") & "'"
                End If
            End If
            icnt += 1
        End While
        dr.Close()
        cmd.Connection.Close()

        ' rowCnt is the number of grid rows; options at index rowCnt and beyond go into the right
        ' half of the row they share with index minus rowCnt.
        Dim rowCnt As Integer = 0
        ' Up to varSplitOptionList options stay in one column: rowCnt equals the count, so every
        ' right-hand index runs past the table and the right half stays blank.
        If icnt <= WELSALIXAdmin3x.varSplitOptionList Then
            rowCnt = tbl.Rows.Count
        Else
            ' Above the threshold the list is halved but never to fewer than varSplitOptionList
            ' rows. With threshold 10, 25 options give rowCnt 13, so rows 0-11 pair i with 13+i
            ' and row 12 has a blank right half. 12 options give 6, which is raised to 10, so only
            ' rows 0-1 get right-hand entries. Since icnt exceeds the threshold here, rowCnt never
            ' exceeds the row count.
            rowCnt = Math.Ceiling(icnt / 2)
            If rowCnt <= WELSALIXAdmin3x.varSplitOptionList Then
                rowCnt = WELSALIXAdmin3x.varSplitOptionList
            End If
        End If

        For i = 0 To rowCnt - 1
            ' The right half is blank when its partner index is past the end; CellClick adds
            ' nothing for such cells because their name is empty.
            If rowCnt + i >= tbl.Rows.Count Then
                Dim row() As String = {tbl(i)("no").ToString, tbl(i)("groupname").ToString, tbl(i)("itemuuid").ToString, tbl(i)("companyid").ToString, tbl(i)("item_groupuuid").ToString, tbl(i)("currencyid").ToString, tbl(i)("price").ToString, tbl(i)("item_group_category_uuid").ToString, "", "", "", "", "", "", "", ""}
                dgwOptions.Rows.Add(row)
            Else
                Dim row() As String = {tbl(i)("no").ToString, tbl(i)("groupname").ToString, tbl(i)("itemuuid").ToString, tbl(i)("companyid").ToString, tbl(i)("item_groupuuid").ToString, tbl(i)("currencyid").ToString, tbl(i)("price").ToString, tbl(i)("item_group_category_uuid").ToString, tbl(rowCnt + i)("no").ToString, tbl(rowCnt + i)("groupname").ToString, tbl(rowCnt + i)("itemuuid").ToString, tbl(rowCnt + i)("companyid").ToString, tbl(rowCnt + i)("item_groupuuid").ToString, tbl(rowCnt + i)("currencyid").ToString, tbl(rowCnt + i)("price").ToString, tbl(rowCnt + i)("item_group_category_uuid").ToString}
                dgwOptions.Rows.Add(row)
            End If
        Next

        ' Only number, name and price are visible on each side; the ids stay in hidden columns,
        ' from which CellClick reads them.
        dgwOptions.Columns("no").HeaderText = "no"
        dgwOptions.Columns("no").Width = 40
        dgwOptions.Columns("no").ReadOnly = True
        dgwOptions.Columns("groupname").HeaderText = "Option Name"
        dgwOptions.Columns("groupname").Width = 200
        dgwOptions.Columns("groupname").ReadOnly = True
        dgwOptions.Columns("itemuuid").HeaderText = "itemuuid"
        dgwOptions.Columns("itemuuid").Width = 50
        dgwOptions.Columns("itemuuid").ReadOnly = True
        dgwOptions.Columns("itemuuid").Visible = False
        dgwOptions.Columns("companyid").HeaderText = "companyid"
        dgwOptions.Columns("companyid").Width = 130
        dgwOptions.Columns("companyid").ReadOnly = False
        dgwOptions.Columns("companyid").Visible = False
        dgwOptions.Columns("item_groupuuid").HeaderText = "item_groupuuid"
        dgwOptions.Columns("item_groupuuid").Width = 130
        dgwOptions.Columns("item_groupuuid").ReadOnly = False
        dgwOptions.Columns("item_groupuuid").Visible = False
        dgwOptions.Columns("currencyid").HeaderText = "currencyid"
        dgwOptions.Columns("currencyid").Width = 130
        dgwOptions.Columns("currencyid").ReadOnly = False
        dgwOptions.Columns("currencyid").Visible = False
        dgwOptions.Columns("price").HeaderText = "price"
        dgwOptions.Columns("price").Width = 100
        dgwOptions.Columns("price").ReadOnly = False
        dgwOptions.Columns("price").Visible = True
        dgwOptions.Columns("item_group_category_uuid").HeaderText = "item_group_category_uuid"
        dgwOptions.Columns("item_group_category_uuid").Width = 50
        dgwOptions.Columns("item_group_category_uuid").ReadOnly = True
        dgwOptions.Columns("item_group_category_uuid").Visible = False

        dgwOptions.Columns("no2").HeaderText = "no"
        dgwOptions.Columns("no2").Width = 40
        dgwOptions.Columns("no2").ReadOnly = True
        dgwOptions.Columns("groupname2").HeaderText = "Option Name"
        dgwOptions.Columns("groupname2").Width = 200
        dgwOptions.Columns("groupname2").ReadOnly = True
        dgwOptions.Columns("itemuuid2").HeaderText = "itemuuid"
        dgwOptions.Columns("itemuuid2").Width = 50
        dgwOptions.Columns("itemuuid2").ReadOnly = True
        dgwOptions.Columns("itemuuid2").Visible = False
        dgwOptions.Columns("companyid2").HeaderText = "companyid"
        dgwOptions.Columns("companyid2").Width = 130
        dgwOptions.Columns("companyid2").ReadOnly = False
        dgwOptions.Columns("companyid2").Visible = False
        dgwOptions.Columns("item_groupuuid2").HeaderText = "item_groupuuid"
        dgwOptions.Columns("item_groupuuid2").Width = 130
        dgwOptions.Columns("item_groupuuid2").ReadOnly = False
        dgwOptions.Columns("item_groupuuid2").Visible = False
        dgwOptions.Columns("currencyid2").HeaderText = "currencyid"
        dgwOptions.Columns("currencyid2").Width = 130
        dgwOptions.Columns("currencyid2").ReadOnly = False
        dgwOptions.Columns("currencyid2").Visible = False
        dgwOptions.Columns("price2").HeaderText = "price"
        dgwOptions.Columns("price2").Width = 100
        dgwOptions.Columns("price2").ReadOnly = False
        dgwOptions.Columns("price2").Visible = True
        dgwOptions.Columns("item_group_category_uuid2").HeaderText = "item_group_category_uuid"
        dgwOptions.Columns("item_group_category_uuid2").Width = 50
        dgwOptions.Columns("item_group_category_uuid2").ReadOnly = True
        dgwOptions.Columns("item_group_category_uuid2").Visible = False

        ' The width beyond 770 pixels is shared evenly by the two name columns. A 1170-pixel grid
        ' gives 200 extra, so each name column becomes 400 wide; grids narrower than 770 make them
        ' smaller than 200.
        If WELSALIXInterface.optionMaximize Then
            iy = CInt((dgwOptions.Width - 770) / 2)
            dgwOptions.Columns("groupname").Width = (iy + 200)
            dgwOptions.Columns("groupname2").Width = (iy + 200)
        End If

        ' Always returns True; callers get no signal about how many options were found.
        Return True
    End Function
    ''' <summary>
    ''' Refills dgwSelectedOptions from a "|~|"-joined list of item group ids, the same format
    ''' btnUpdate writes. Each id is looked up separately for the current company; ids not found add
    ''' nothing and repeated ids add repeated rows. Errors appear in a message box and the method
    ''' still returns True.
    ''' </summary>
    Public Function loadSelectedOption(dodtluuid As String)
        ' Makes sure the selected grid has its columns before rows are added.
        layoutSelectedOption()
        dgwSelectedOptions.Rows.Clear()

        Try
            If dodtluuid <> "" Then
                Dim cmd As SqlCommand = getCmd()
                Dim dodtluuids() As String = Split(dodtluuid, "|~|")
                Dim iname As String
                Dim dr As Object
                cmd.Connection.Open()
                For Each iname In dodtluuids
                    cmd.CommandText = "Select g.groupname, g.itemgroupuuid, g.companyid,g.currencyid, g.price, g.item_group_category_uuid  From item_group g where g.companyid=@companyid and g.itemgroupuuid=@itemgroupuuid"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                    cmd.Parameters.AddWithValue("@itemgroupuuid", iname)
                    dr = cmd.ExecuteReader()
                    While dr.Read
                        ' selectedAdd adds rows only in selectMode or selectInvoiceMode; Val turns
                        ' an empty or non-numeric currency or price into 0.
                        selectedAdd(dr.Item("groupname").ToString, dr.Item("itemgroupuuid").ToString, "", "", Val(dr.Item("currencyid").ToString), Val(dr.Item("price").ToString), dr.Item("item_group_category_uuid").ToString)
                    End While
                    dr.Close()
                Next
                cmd.Connection.Close()
            End If


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return True
    End Function
    Public Function clear() As Boolean
        dgwSelectedOptions.Rows.Clear()
        Return True
    End Function
    ''' <summary>
    ''' Runs on every close, including after btnUpdate and btnCancel: calls addOptionPrice_tbl(-1)
    ''' and calcAll, then shows the edited POS line on the customer displays. Any error in these
    ''' steps is ignored, so the form still closes.
    ''' </summary>
    Private Sub frmOption_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            pos_cls.addOptionPrice_tbl(-1)
            pos_cls.calcAll()
            Dim dr As DataRow = frmPOS25x.gvPOS.GetDataRow(currentCellrow)
            Dim itemname As String = dr("item").ToString
            Dim amount As String = dr("amount").ToString
            ' The amount text is prefixed with the currency setting and a space, e.g. "$ 12.50"
            ' when the setting is "$".
            amount = WELSALIXAdmin3x.varCurrency & " " & amount

            ' In "iteminfo" mode display 1 shows item name and amount; otherwise it shows the
            ' amount and the receipt's roundUp total with two decimals.
            If WELSALIXAdmin3x.varEnableStandDisplay And WELSALIXAdmin3x.varStandDisplay1Display = "iteminfo" Then
                pos_cls.sendToDisplay1(itemname, amount)
            ElseIf WELSALIXAdmin3x.varEnableStandDisplay Then
                pos_cls.sendToDisplay1(amount, frmPOS25x.posReceipt.roundUp.ToString("0.00"))
            End If
            ' Display 2 is written only while its serial port is open; it is cleared first and
            ' given the same two lines as display 1.
            If getPOSfrm.SerialPortDisplay2.IsOpen And WELSALIXAdmin3x.varStandDisplay2Display = "iteminfo" Then
                pos_cls.clearStandDisplay2(frmPOS25x.SerialPortDisplay2)
                getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(itemname))
                getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(amount))
            ElseIf getPOSfrm.SerialPortDisplay2.IsOpen Then
                pos_cls.clearStandDisplay2(frmPOS25x.SerialPortDisplay2)
                getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(amount))
                getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(frmPOS25x.posReceipt.roundUp.ToString("0.00")))
            End If
        Catch ex As Exception

        End Try

        ' Reset so the next loadOption on this form instance builds the category list from
        ' scratch.
        categoryList = ""
    End Sub
    Private Sub frmOption_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Delete, reset and update are usable only while a selection is being edited.
        If (selectMode Or selectInvoiceMode) = True Then
            btnDelRow.Enabled = True
            btnReset.Enabled = True
            btnUpdate.Enabled = True
        Else
            btnDelRow.Enabled = False
            btnReset.Enabled = False
            btnUpdate.Enabled = False
        End If
        ' Places the form 50 pixels right of the POS form's left edge and 100 pixels from the top
        ' of the screen.
        Me.Location = New Point(getPOSfrm.Location.X + 50, 100)
    End Sub
    ''' <summary>
    ''' Appends one row in dgwSelectedOptions column order (no, name, group id, companyid "0",
    ''' docuuid, doc_op_uuid, currency, price, category) and renumbers column 0 from 1; outside both
    ''' select modes it does nothing.
    ''' </summary>
    Private Sub selectedAdd(groupname As String, groupuuid As String, ByVal opt_uuid As String, ByVal docuuid As String, currencyid As Integer, ByVal price As Decimal, item_group_category_uuid As String)
        If selectMode Or selectInvoiceMode Then
            Dim add() As String = {"0", groupname, groupuuid, "0", docuuid, opt_uuid, currencyid, price, item_group_category_uuid}
            dgwSelectedOptions.Rows.Add(add)
            Dim i As Integer = 1
            For i = 0 To dgwSelectedOptions.RowCount - 1
                dgwSelectedOptions.Item(0, i).Value = i + 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' Creates the nine columns of dgwSelectedOptions once; later calls leave them unchanged. Other
    ''' code reads them by index (1 name, 2 item group id, 7 price) and by the name
    ''' "item_group_category_uuid", so their order must stay fixed.
    ''' </summary>
    Public Function layoutSelectedOption()
        If dgwSelectedOptions.Columns.Count = 0 Then
            dgwSelectedOptions.Columns.Add("no", "no")
            dgwSelectedOptions.Columns(0).Width = 40
            dgwSelectedOptions.Columns(0).ReadOnly = True

            dgwSelectedOptions.Columns.Add("Option", "Option")
            dgwSelectedOptions.Columns(1).Width = 200
            dgwSelectedOptions.Columns(1).ReadOnly = True

            dgwSelectedOptions.Columns.Add("itemgroupuuid", "itemgroupuuid")
            dgwSelectedOptions.Columns(2).Width = 50
            dgwSelectedOptions.Columns(2).ReadOnly = True
            dgwSelectedOptions.Columns(2).Visible = False

            dgwSelectedOptions.Columns.Add("companyid", "companyid")
            dgwSelectedOptions.Columns(3).Width = 50
            dgwSelectedOptions.Columns(3).ReadOnly = True
            dgwSelectedOptions.Columns(3).Visible = False

            dgwSelectedOptions.Columns.Add("docuuid", "docuuid")
            dgwSelectedOptions.Columns(4).Width = 50
            dgwSelectedOptions.Columns(4).ReadOnly = True
            dgwSelectedOptions.Columns(4).Visible = False

            dgwSelectedOptions.Columns.Add("doc_op_uuid", "doc_op_uuid")
            dgwSelectedOptions.Columns(5).Width = 50
            dgwSelectedOptions.Columns(5).ReadOnly = True
            dgwSelectedOptions.Columns(5).Visible = False

            dgwSelectedOptions.Columns.Add("currencyid", "currencyid")
            dgwSelectedOptions.Columns(6).Width = 50
            dgwSelectedOptions.Columns(6).ReadOnly = True
            dgwSelectedOptions.Columns(6).Visible = False

            dgwSelectedOptions.Columns.Add("price", "price")
            dgwSelectedOptions.Columns(7).Width = 100
            dgwSelectedOptions.Columns(7).ReadOnly = True
            dgwSelectedOptions.Columns(7).Visible = True

            dgwSelectedOptions.Columns.Add("item_group_category_uuid", "item_group_category_uuid")
            dgwSelectedOptions.Columns(8).Width = 50
            dgwSelectedOptions.Columns(8).ReadOnly = True
            dgwSelectedOptions.Columns(8).Visible = False

            Dim i As Integer = 1
            For i = 0 To dgwSelectedOptions.RowCount - 1
                dgwSelectedOptions.Item(0, i).Value = i + 1
            Next
        End If


        Return True
    End Function
    ''' <summary>
    ''' Copies the clicked option into dgwSelectedOptions after two checks: the total count against
    ''' optionsLimit, then the count already chosen from the option's category against that category
    ''' button's limit.
    ''' </summary>
    Private Sub dgwOptions_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwOptions.CellClick
        ' Header clicks carry a RowIndex of -1.
        If e.RowIndex < 0 Then Exit Sub

        ' E.g. with optionsLimit 3 and three rows already selected, the click is refused with a
        ' message.
        If optionsLimit > 0 AndAlso dgwSelectedOptions.RowCount >= optionsLimit Then
            clsTopMostMessageBox.Show("", "Options are limited to " & optionsLimit.ToString & " for current item.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If selectMode Or selectInvoiceMode Then
            Dim add() As String
            Dim i As Integer
            Dim categorylimitUUID As String = ""

            ' Columns 8 and above belong to the right half, so the values come from its "2"
            ' columns.
            If e.ColumnIndex >= 8 Then
                add = {"0", dgwOptions("groupname2", e.RowIndex).Value, dgwOptions("item_groupuuid2", e.RowIndex).Value, "", "", "", dgwOptions("currencyid2", e.RowIndex).Value, dgwOptions("price2", e.RowIndex).Value, dgwOptions("item_group_category_uuid2", e.RowIndex).Value}
                categorylimitUUID = dgwOptions("item_group_category_uuid2", e.RowIndex).Value
            Else
                add = {"0", dgwOptions("groupname", e.RowIndex).Value, dgwOptions("item_groupuuid", e.RowIndex).Value, "", "", "", dgwOptions("currencyid", e.RowIndex).Value, dgwOptions("price", e.RowIndex).Value, dgwOptions("item_group_category_uuid", e.RowIndex).Value}
                categorylimitUUID = dgwOptions("item_group_category_uuid", e.RowIndex).Value
            End If
            If categorylimitUUID <> "" Then
                Dim i2 As Integer = 0
                ' newCategoryButton names each button by category id, so Find returns the button
                ' whose Tag holds that category's limit.
                Dim cat As Button = CType(p_category.Controls.Find(categorylimitUUID, True)(0), Button)
                ' Tag is the limit text; Val gives 0 for empty text, which means no category
                ' limit.
                If (cat IsNot Nothing) AndAlso Val(cat.Tag) > 0 Then
                    For i = 0 To dgwSelectedOptions.RowCount - 1
                        If dgwSelectedOptions.Item("item_group_category_uuid", i).Value = categorylimitUUID Then
                            i2 += 1
                        End If
                    Next
                    ' E.g. with a limit of 2 and two selected rows from this category, a third is
                    ' refused.
                    If i2 >= Val(cat.Tag) Then
                        clsTopMostMessageBox.Show("", "Options are limited to " & cat.Tag & " for category " & cat.Text & ".", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If
            End If

            ' Blank right-half cells give an empty name and are not added.
            If add(1) <> "" Then dgwSelectedOptions.Rows.Add(add)
            For i = 0 To dgwSelectedOptions.RowCount - 1
                dgwSelectedOptions.Item(0, i).Value = i + 1
            Next
        End If

    End Sub

    ''' <summary>
    ''' Steps run in this order: lay out the selected grid, call subtractOptionPrice_tbl in
    ''' selectMode, build category buttons from categoryList, then restore the saved splitter
    ''' positions.
    ''' </summary>
    Private Sub frmOption_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        If WELSALIXInterface.optionMaximize Then
            Me.WindowState = FormWindowState.Maximized
        End If
        ' Setting SplitterDistance below raises SplitterMoved; this flag keeps those events from
        ' saving.
        populatingOptions = True
        layoutSelectedOption()
        If selectMode Then
            pos_cls.subtractOptionPrice_tbl()
        End If
        populateCategoryBtn()

        ' A saved splitter value the container cannot take raises an exception, which is ignored
        ' so the form keeps its designed layout.
        Try
            SplitContainer1.SplitterDistance = WELSALIXInterface.optionSplitter

            SplitContainer2.SplitterDistance = WELSALIXInterface.optionButtonSplitter

        Catch ex As Exception

        End Try
        populatingOptions = False
    End Sub

    ''' <summary>
    ''' Clears the selection and reloads the item's full option list without a category filter.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        dgwSelectedOptions.Rows.Clear()
        loadOption(currentDatarow("itemuuid"), "")
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Removes the current selected row and renumbers the rest; errors such as having no current
    ''' row are ignored.
    ''' </summary>
    Private Sub btnDelRow_Click(sender As Object, e As EventArgs) Handles btnDelRow.Click
        Try
            dgwSelectedOptions.Rows.RemoveAt(dgwSelectedOptions.CurrentRow.Index)
            Dim i As Integer = 1
            For i = 0 To dgwSelectedOptions.RowCount - 1
                dgwSelectedOptions.Item(0, i).Value = i + 1
            Next
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Applies the selection and closes the form; errors are swallowed and Close runs regardless,
    ''' so FormClosed always recalculates and refreshes the displays.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Try
            If selectMode Then
                Dim opname As String = ""
                Dim opuuid As String = ""

                Dim i As Integer
                ' Removes this POS line's existing option rows, matched on posdetailuuid, going
                ' backwards so each removal does not shift rows still to be checked.
                For i = getPOSfrm().POStblOption.Rows.Count - 1 To 0 Step -1
                    Dim tmpDr As DataRow = getPOSfrm().POStblOption(i)
                    If tmpDr("docuuid") = currentDatarow("posdetailuuid") Then
                        frmPOS25x.POStblOption.Rows.Remove(tmpDr)
                    End If
                Next

                Dim dr As DataRow
                Dim i1 As Integer
                ' Each selected row becomes a new option row with a fresh doc_op_uuid, the price
                ' formatted to two decimals and qty 1, so the grid contents replace the old set
                ' completely.
                For i1 = 0 To dgwSelectedOptions.RowCount - 1
                    dr = getPOSfrm.POStblOption.NewRow
                    Dim optionname As String = dgwSelectedOptions.Item(1, i1).Value
                    Dim Price As String = Val(dgwSelectedOptions.Item(7, i1).Value).ToString("0.00")
                    Dim doc_dtluuid As String = dgwSelectedOptions.Item(2, i1).Value
                    dr("doc_op_uuid") = System.Guid.NewGuid().ToString()
                    dr("docuuid") = currentDatarow("posdetailuuid")
                    dr("itemgroupuuid") = doc_dtluuid
                    dr("option_name") = optionname
                    dr("option_price") = Price
                    dr("qty") = 1

                    ' Builds the display text, e.g. "Cheese Add: 1.50, Bacon Add: 2.00", and the
                    ' id list "id1|~|id2" that loadSelectedOption can read back.
                    If opuuid = "" Then
                        opuuid = dgwSelectedOptions.Item(2, i1).Value
                        opname = dgwSelectedOptions.Item(1, i1).Value & " Add: " & Val(dgwSelectedOptions.Item(7, i1).Value).ToString("0.00")
                    Else
                        opuuid += "|~|" & dgwSelectedOptions.Item(2, i1).Value
                        opname += ", " & dgwSelectedOptions.Item(1, i1).Value & " Add: " & Val(dgwSelectedOptions.Item(7, i1).Value).ToString("0.00")
                    End If
                    If Not isSet Then getPOSfrm.POStblOption.Rows.Add(dr)
                    Dim i2 As Integer = 0
                    ' Collapses every POS master row, re-expands those whose setid is not "3",
                    ' then scrolls to the last row so the changed option details are redrawn; this
                    ' runs once per selected option.
                    While frmPOS25x.gvPOS.IsValidRowHandle(i2)

                        frmPOS25x.gvPOS.CollapseMasterRow(i2)
                        If frmPOS25x.POStbl(i2)("setid") <> "3" Then
                            frmPOS25x.gvPOS.ExpandMasterRow(i2)

                        End If

                        i2 += 1
                    End While
                    frmPOS25x.gvPOS.MakeRowVisible(i2 - 1)
                    frmPOS25x.gvPOS.Invalidate()

                Next
                ' With an empty selection the loop above is skipped, the old option rows are
                ' already gone, and empty text and an empty id list are written.
                Dim gvr As DataRow = frmPOS25x.gvPOS.GetDataRow(currentCellrow)

                If Not isSet Then
                    gvr(currentCellcol) = opname
                    gvr(optionuuid_Cellcol) = opuuid
                Else
                    currentDatarow.Item(currentCellcol) = opname
                    currentDatarow.Item(optionuuid_Cellcol) = opuuid
                End If

            ElseIf selectInvoiceMode Then
                ' Names are joined with ", " without prices, and only the id list is handed out,
                ' through currentOptionUUID.
                Dim opname As String = ""
                Dim opuuid As String = ""

                For i1 As Integer = 0 To dgwSelectedOptions.RowCount - 1
                    If opname = "" Then
                        opname = dgwSelectedOptions.Item(1, i1).Value
                    Else
                        opname += ", " & dgwSelectedOptions.Item(1, i1).Value
                    End If

                    If opuuid = "" Then
                        opuuid = dgwSelectedOptions.Item(2, i1).Value
                    Else
                        opuuid += "|~|" & dgwSelectedOptions.Item(2, i1).Value
                    End If
                Next
                currentOptionUUID = opuuid
            End If

            ' Refreshes the second screen for the same POS row; its errors are ignored so the form
            ' still closes.
            If WELSALIXAdmin3x.varDualScreen Then
                Try
                    frm2ndDisplay3x.update2nddisplayPOS(currentCellrow)
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try
        Close()
    End Sub
    ''' <summary>
    ''' Builds the category panel: an "All" button first, then one button per enabled, non-offline-3
    ''' category in categoryList, ordered by sequence then name. When categoryList is empty the
    ''' panel is left as designed.
    ''' </summary>
    Private Sub populateCategoryBtn(Optional ByVal search As String = "", Optional ByVal groupuuid As String = "")
        If categoryList <> "" Then
            p_category.Controls.Clear()
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim filterStr = ""


            ' categoryList is pasted into the IN clause, which is why loadOption doubles its
            ' quotes.
            cmd.CommandText = "select item_group_category_uuid, item_group_category_name, item_group_category_limit from item_group_category where item_group_category_enabled = '1' and (offline != '3' or offline is null) and item_group_category_uuid in (" & categoryList & ") order by item_group_category_seq, item_group_category_name;"

            Dim dr As SqlDataReader = cmd.ExecuteReader
            Dim idx As Integer = 0
            ' "All" gets the tag "~~", so its name and limit are empty: clicking it reloads
            ' without a filter and it sets no limit.
            newCategoryButton("All", "~~", idx)
            idx += 1
            While dr.Read
                ' The loop stops at index 254, so at most 253 categories plus "All" are shown.
                If idx = 254 Then
                    Exit While
                End If
                ' Tag packs "id~~limit", which newCategoryButton splits back apart.
                newCategoryButton(dr("item_group_category_name").ToString, dr("item_group_category_uuid").ToString & "~~" & dr("item_group_category_limit").ToString, idx)
                idx += 1
            End While
            dr.Close()
            cmd.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Creates one category button sized and styled like btnAdmin and adds it to p_category. Name
    ''' holds the category id, used by CellClick to find the limit and by the click handler as the
    ''' filter; Tag holds the limit text. E.g. tag "abc~~2" with text "Sauces" gives Name "abc", Tag
    ''' "2" and the two-line text "Sauces" and "(Limit: 2)".
    ''' </summary>
    Private Sub newCategoryButton(ByVal text As String, ByVal tag As String, ByVal categoryidx As Integer)
        Try
            categoryButton(categoryidx) = New Button
            With categoryButton(categoryidx)

                Dim uuid As String = Split(tag, "~~")(0)
                Dim limit As String = Split(tag, "~~")(1)

                .Name = uuid
                .Width = btnAdmin.Width
                .Height = btnAdmin.Height
                .Text = text & If(Val(limit) > 0, vbCrLf & "(Limit: " & limit & ")", "")
                .Tag = limit
                .Font = btnAdmin.Font
                .BackColor = Color.Transparent
                .BringToFront()
                AddHandler categoryButton(categoryidx).Click, AddressOf btnAdmin_idx_Click
            End With
            p_category.Controls.Add(categoryButton(categoryidx))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads dgwOptions limited to the clicked button's category; an empty name means no filter.
    ''' Rows already in dgwSelectedOptions are kept.
    ''' </summary>
    Private Sub btnAdmin_idx_Click(sender As Object, e As EventArgs)
        Dim btnName As String = CType(sender, Object).Name()
        Dim btnText As String = CType(sender, Object).text()

        loadOption(currentDatarow("itemuuid"), "", btnName)

    End Sub

    ''' <summary>
    ''' Fills the settings popup with the current split threshold and maximize flag before showing
    ''' it.
    ''' </summary>
    Private Sub PEOpenSettings_Click(sender As Object, e As EventArgs) Handles PEOpenSettings.Click
        nuSplitOptionList.Value = WELSALIXAdmin3x.varSplitOptionList
        chkOptionMaximize.Checked = WELSALIXInterface.optionMaximize
        FPSettings.ShowPopup()
    End Sub

    ''' <summary>
    ''' Stores and saves both settings; the new threshold and column widths apply from the next
    ''' loadOption or resize, and window maximizing from the next Load.
    ''' </summary>
    Private Sub SBtnSave_Click(sender As Object, e As EventArgs) Handles SBtnSave.Click
        WELSALIXAdmin3x.varSplitOptionList = nuSplitOptionList.Value
        WELSALIXInterface.optionMaximize = chkOptionMaximize.Checked
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID)
        WELSALIXInterface.saveSetting_Adhoc()
        clsTopMostMessageBox.Show("", "Setting saved.", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Saves the splitter position after the user moves it, but not during Load or while no options
    ''' are listed.
    ''' </summary>
    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        If populatingOptions = False And dgwOptions.RowCount > 0 Then
            WELSALIXInterface.optionSplitter = SplitContainer1.SplitterDistance
            WELSALIXInterface.saveSetting_Adhoc()
        End If
    End Sub

    Private Sub SplitContainer2_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer2.SplitterMoved
        If populatingOptions = False And dgwOptions.RowCount > 0 Then
            WELSALIXInterface.optionButtonSplitter = SplitContainer2.SplitterDistance
            WELSALIXInterface.saveSetting_Adhoc()
        End If
    End Sub

    ''' <summary>
    ''' In maximize mode the name columns get the same share of extra width as in loadOption, e.g. a
    ''' grid resized to 970 pixels gives each name column 300.
    ''' </summary>
    Private Sub dgwOptions_Resize(sender As Object, e As EventArgs) Handles dgwOptions.Resize
        If populatingOptions = False And dgwOptions.RowCount > 0 Then
            If WELSALIXInterface.optionMaximize Then
                Dim x As Integer = CInt((dgwOptions.Width - 770) / 2)
                dgwOptions.Columns("groupname").Width = (x + 200)
                dgwOptions.Columns("groupname2").Width = (x + 200)
            End If

        End If
    End Sub
End Class
