' Lets a cashier pick add-on options for one sold item and writes the choices back into the POS
' form's option table and grid row. loadOption fills a two-halved option grid from the database
' and collects the category ids that feed the category buttons, so it must run before the form
' loads if buttons are to appear. Clicks copy options into the selected grid, and
' loadSelectedOption can preload earlier picks from a "|~|"-joined id list. On update, the choices
' become option rows plus a summary text and id list; closing then recalculates totals and
' refreshes the customer displays.
Imports System.Data.SqlClient

Public Class frmOption4x
    ''' <summary>
    ''' Either mode enables editing buttons in Shown and lets clicks add rows; with both False,
    ''' clicks and preloads add nothing.
    ''' </summary>
    Public selectMode As Boolean = False
    Public selectInvoiceMode As Boolean = False
    Public posdtluuid As String = ""
    ''' <summary>
    ''' Row handle and column of the frmPOS4.gvPOS row being edited; the update writes the option
    ''' summary there and the close handler reads that row's item and amount.
    ''' </summary>
    Public currentCellcol As Integer
    Public currentCellrow As Integer

    ''' <summary>
    ''' Column in the same POS row that receives the "|~|"-joined option ids.
    ''' </summary>
    Public optionuuid_Cellcol As Integer
    Public optionuuid_Cellrow As Integer

    Public currentOptionUUID As String 'for invoice only, after select options in print, it will show in clsreportinvoice
    Public currentItemUUID As String

    ''' <summary>
    ''' Must hold "itemuuid" (for reloads) and "posdetailuuid" (to link option rows) before Reset,
    ''' category buttons or Update are used.
    ''' </summary>
    Public currentDatarow As DataRow

    Public optionsLimit As Integer = 0 'if the item sold has an option limit

    ''' <summary>
    ''' Holds up to 256 buttons; populateCategoryBtn stops at index 253, so the array is never
    ''' overrun.
    ''' </summary>
    Private categoryButton(255) As Button
    ''' <summary>
    ''' Comma-separated, quoted and quote-doubled category ids put straight into an SQL IN list.
    ''' Each loadOption call appends to it, so ids can repeat, which the IN list tolerates; it is
    ''' emptied only when the form closes.
    ''' </summary>
    Private categoryList As String = ""

    ''' <summary>
    ''' True while Load restores splitter positions, so the SplitterMoved and Resize handlers don't
    ''' save or resize during setup.
    ''' </summary>
    Private populatingOptions As Boolean = False
    ''' <summary>
    ''' When True, Update doesn't add rows to POStblOption and writes the summary into
    ''' currentDatarow instead of the grid row.
    ''' </summary>
    Public isSet As Boolean = False

    Dim postbl As New DataTable

    ''' <summary>
    ''' Returns True whatever the result. Filters to optional, not-offline-3 groups for the item,
    ''' and optionally one category; the empty categoryuuid used by the "All" button skips the
    ''' filter.
    ''' </summary>
    Public Function loadOption(itemuuid As String, exclude As String, Optional categoryuuid As String = "") As Object
        Dim cmd As SqlCommand = getCmd()
        Dim dt As DataTable
        Dim str_exclude As String = ""

        If exclude <> "" Then
        End If

        Dim str_category As String = ""
        If categoryuuid <> "" Then
            str_category = " and g.item_group_category_uuid = @categoryuuid "
        End If

        cmd.Connection.Open()
        cmd.CommandText = "Select 0, g.groupname, gi.itemuuid, gi.companyid, gi.item_groupuuid, g.currencyid, g.price, g.item_group_category_uuid From item_group_item gi Inner Join item_group g On gi.item_groupuuid = g.itemgroupuuid where gi.companyid=@companyid and gi.itemuuid=@itemuuid and gi.optional=1 and (gi.offline!=3 or gi.offline is null) " & str_exclude & str_category & " order by g.sequence, g.groupname asc"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        If categoryuuid <> "" Then
            cmd.Parameters.AddWithValue("@categoryuuid", categoryuuid)
        End If
        Dim dr As SqlDataReader = cmd.ExecuteReader
        ' Both grid columns and rows are rebuilt on every call, so column indexes 0–13 set below
        ' always match the arrays built in the loop.
        dgwOptions.Columns.Clear()
        dgwOptions.Rows.Clear()


        dgwOptions.Columns.Add("no", "no")
        dgwOptions.Columns.Add("groupname", "groupname")
        dgwOptions.Columns.Add("itemuuid", "itemuuid")
        dgwOptions.Columns.Add("companyid", "companyid")
        dgwOptions.Columns.Add("item_groupuuid", "item_groupuuid")
        dgwOptions.Columns.Add("currencyid", "currencyid")
        dgwOptions.Columns.Add("price", "price")

        dgwOptions.Columns.Add("no2", "no2")
        dgwOptions.Columns.Add("groupname2", "groupname2")
        dgwOptions.Columns.Add("itemuuid2", "itemuuid2")
        dgwOptions.Columns.Add("companyid2", "companyid2")
        dgwOptions.Columns.Add("item_groupuuid2", "item_groupuuid2")
        dgwOptions.Columns.Add("currencyid2", "currencyid2")
        dgwOptions.Columns.Add("price2", "price2")

        Dim i As Integer = 0
        Dim newrow As String()
        Dim optionCategoryList As String = ""
        ' Staging table that numbers results 1..n across the whole list, so the right half
        ' continues the left half's numbering.
        dt = New DataTable
        dt.Columns.Add("no")
        dt.Columns.Add("groupname")
        dt.Columns.Add("itemuuid")
        dt.Columns.Add("companyid")
        dt.Columns.Add("item_groupuuid")
        dt.Columns.Add("currencyid")
        dt.Columns.Add("price")
        While dr.Read
            newrow = {(i + 1).ToString, dr("groupname").ToString, dr("itemuuid").ToString, dr("companyid").ToString, dr("item_groupuuid").ToString, dr("currencyid").ToString, dr("price").ToString}

            dt.Rows.Add(newrow)

            ' Rows with no category are left out of categoryList, so they appear only under "All".
            If dr("item_group_category_uuid").ToString <> "" Then
                If categoryList = "" Then
                    categoryList = "'" & Replace(dr("item_group_category_uuid").ToString, "'", "''") & "'"
                Else
                    categoryList += ",'" & Replace(dr("item_group_category_uuid").ToString, "'", "''") & "'"
                End If
            End If

            i = i + 1
        End While
        dr.Close()
        cmd.Connection.Close()

        ' Rows needed per half. Example with varSplitOptionList = 10: 25 results gives
        ' Ceiling(12.5) = 13 rows; 15 results gives 8, raised to 10; 8 results stays at 8 in one
        ' half.
        Dim row As Integer = 0
        If i > WELSALIXAdmin3x.varSplitOptionList Then
            row = Math.Ceiling(i / 2)
            If row <= WELSALIXAdmin3x.varSplitOptionList Then
                row = WELSALIXAdmin3x.varSplitOptionList
            End If
        Else
            row = dt.Rows.Count
        End If

        For q = 0 To row - 1
            ' The right half shows result row+q; past the end it gets blanks. With 25 results and
            ' 13 rows, q = 12 would need index 25, so that right half stays empty.
            If row + q >= dt.Rows.Count Then
                newrow = {dt(q)("no").ToString, dt(q)("groupname").ToString, dt(q)("itemuuid").ToString, dt(q)("companyid").ToString, dt(q)("item_groupuuid").ToString, dt(q)("currencyid").ToString, dt(q)("price").ToString,
                    "", "", "", "", "", "", ""}
            Else
                newrow = {dt(q)("no").ToString, dt(q)("groupname").ToString, dt(q)("itemuuid").ToString, dt(q)("companyid").ToString, dt(q)("item_groupuuid").ToString, dt(q)("currencyid").ToString, dt(q)("price").ToString,
                    dt(row + q)("no").ToString, dt(row + q)("groupname").ToString, dt(row + q)("itemuuid").ToString, dt(row + q)("companyid").ToString, dt(row + q)("item_groupuuid").ToString, dt(row + q)("currencyid").ToString, dt(row + q)("price").ToString}
            End If

            dgwOptions.Rows.Add(newrow)
        Next

        dgwOptions.Columns(0).HeaderText = "no"
        dgwOptions.Columns(0).Width = 40
        dgwOptions.Columns(0).ReadOnly = True
        dgwOptions.Columns(1).HeaderText = "Option Name"
        dgwOptions.Columns(1).Width = 200
        dgwOptions.Columns(1).ReadOnly = True
        dgwOptions.Columns(2).HeaderText = "itemuuid"
        dgwOptions.Columns(2).Width = 50
        dgwOptions.Columns(2).ReadOnly = True
        dgwOptions.Columns(2).Visible = False
        dgwOptions.Columns(3).HeaderText = "companyid"
        dgwOptions.Columns(3).Width = 130
        dgwOptions.Columns(3).ReadOnly = False
        dgwOptions.Columns(3).Visible = False
        dgwOptions.Columns(4).HeaderText = "item_groupuuid"
        dgwOptions.Columns(4).Width = 130
        dgwOptions.Columns(4).ReadOnly = False
        dgwOptions.Columns(4).Visible = False
        dgwOptions.Columns(5).HeaderText = "currencyid"
        dgwOptions.Columns(5).Width = 130
        dgwOptions.Columns(5).ReadOnly = False
        dgwOptions.Columns(5).Visible = False
        dgwOptions.Columns(6).HeaderText = "price"
        dgwOptions.Columns(6).Width = 100
        dgwOptions.Columns(6).ReadOnly = False
        dgwOptions.Columns(6).Visible = True

        dgwOptions.Columns(7).HeaderText = "no"
        dgwOptions.Columns(7).Width = 40
        dgwOptions.Columns(7).ReadOnly = True
        dgwOptions.Columns(8).HeaderText = "Option Name"
        dgwOptions.Columns(8).Width = 200
        dgwOptions.Columns(8).ReadOnly = True
        dgwOptions.Columns(9).HeaderText = "itemuuid"
        dgwOptions.Columns(9).Width = 50
        dgwOptions.Columns(9).ReadOnly = True
        dgwOptions.Columns(9).Visible = False
        dgwOptions.Columns(10).HeaderText = "companyid"
        dgwOptions.Columns(10).Width = 130
        dgwOptions.Columns(10).ReadOnly = False
        dgwOptions.Columns(10).Visible = False
        dgwOptions.Columns(11).HeaderText = "item_groupuuid"
        dgwOptions.Columns(11).Width = 130
        dgwOptions.Columns(11).ReadOnly = False
        dgwOptions.Columns(11).Visible = False
        dgwOptions.Columns(12).HeaderText = "currencyid"
        dgwOptions.Columns(12).Width = 130
        dgwOptions.Columns(12).ReadOnly = False
        dgwOptions.Columns(12).Visible = False
        dgwOptions.Columns(13).HeaderText = "price"
        dgwOptions.Columns(13).Width = 100
        dgwOptions.Columns(13).ReadOnly = False
        dgwOptions.Columns(13).Visible = True

        ' Widens both name columns evenly; a 1370-pixel grid gives (1370 − 770) / 2 = 300, so each
        ' becomes 500.
        If WELSALIXInterface.optionMaximize Then
            Dim tempdimension As Integer = (dgwOptions.Width - 770) / 2
            dgwOptions.Columns(1).Width = tempdimension + 200
            dgwOptions.Columns(8).Width = tempdimension + 200
        End If

        Return True
    End Function

    ''' <summary>
    ''' Takes a "|~|"-joined list of item_group ids, the same format Update builds, and adds each
    ''' found group through selectedAdd. An empty string only clears the grid, and database errors
    ''' are shown in a message box.
    ''' </summary>
    Public Function loadSelectedOption(dodtluuid As String) As Object
        layoutSelectedOption()
        dgwSelectedOptions.Rows.Clear()

        Try
            If dodtluuid <> "" Then
                Dim cmd As SqlCommand = getCmd()
                Dim mydodtluuid As String() = Split(dodtluuid, "|~|")
                Dim dr As Object

                Dim tempdodtluuid As String
                cmd.Connection.Open()
                For Each tempdodtluuid In mydodtluuid
                    cmd.CommandText = "Select g.groupname, g.itemgroupuuid, g.companyid,g.currencyid, g.price " &
                        " From item_group g where g.companyid=@companyid and g.itemgroupuuid=@itemgroupuuid"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                    cmd.Parameters.AddWithValue("@itemgroupuuid", tempdodtluuid)

                    dr = cmd.ExecuteReader
                    Do While dr.Read
                        ' Val turns a missing or non-numeric currency or price into 0 instead of
                        ' throwing.
                        selectedAdd(dr.Item("groupname").ToString, dr.Item("itemgroupuuid").ToString, "", "", Val(dr.Item("currencyid").ToString), Val(dr.Item("price").ToString))
                    Loop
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
    ''' Runs after every Close, including the one at the end of Update. It calls
    ''' addOptionPrice_tbl(-1) and calcAll, after Load ran subtractOptionPrice_tbl, then shows the
    ''' row's item and amount on the stand displays. Errors are silently ignored, and categoryList
    ''' is reset so the next item starts fresh.
    ''' </summary>
    Private Sub frmOption_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try

            frmPOS4.addOptionPrice_tbl(-1)
            frmPOS4.calcAll()

            Dim dr As DataRow = frmPOS4.gvPOS.GetDataRow(currentCellrow)
            Dim str_item As String = dr("item").ToString
            Dim str_price As String = dr("amount").ToString
            str_price = WELSALIXAdmin3x.varCurrency + " " + str_price

            ' With "iteminfo", display 1 shows item name and price; otherwise it shows price and
            ' the rounded receipt total.
            If WELSALIXAdmin3x.varEnableStandDisplay = True And WELSALIXAdmin3x.varStandDisplay1Display = "iteminfo" Then
                pos_cls.sendToDisplay1(str_item, str_price)
            ElseIf WELSALIXAdmin3x.varEnableStandDisplay = True Then
                pos_cls.sendToDisplay1(str_price, frmPOS4.posReceipt.roundUp.ToString("0.00"))
            End If

            ' Serial display 2 gets the same choice and is written only while its port is open.
            If frmPOS4.SerialPortDisplay2.IsOpen = True And WELSALIXAdmin3x.varStandDisplay2Display = "iteminfo" Then
                pos_cls.clearStandDisplay2(frmPOS4.SerialPortDisplay2)
                frmPOS4.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(str_item))
                frmPOS4.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(str_price))
            ElseIf frmPOS4.SerialPortDisplay2.IsOpen = True Then
                pos_cls.clearStandDisplay2(frmPOS4.SerialPortDisplay2)
                frmPOS4.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(str_price))
                frmPOS4.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(frmPOS4.posReceipt.roundUp.ToString("0.00")))
            End If

        Catch ex As Exception

        End Try
        categoryList = ""
    End Sub

    Private Sub frmOption_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If selectMode = True Or selectInvoiceMode = True Then
            btnDelRow.Enabled = True
            btnReset.Enabled = True
            btnUpdate.Enabled = True
        Else
            btnDelRow.Enabled = False
            btnReset.Enabled = False
            btnUpdate.Enabled = False
        End If

        ' Places the form 50 pixels right of the POS form's left edge, 100 pixels from the top of
        ' the screen.
        Me.Location = New Point(frmPOS4.Location.X + 50, 100)
    End Sub

    ''' <summary>
    ''' Builds a row in layoutSelectedOption's column order: number, name, group id, "0" for
    ''' companyid, docuuid, option uuid, currency, price. It does nothing outside the select modes,
    ''' and renumbers every row afterward.
    ''' </summary>
    Private Sub selectedAdd(groupname As String, groupuuid As String, opt_uuid As String, docuuid As String, currencyid As Integer, price As Decimal)
        If selectMode = True Or selectInvoiceMode = True Then
            Dim newrow As String()
            newrow = {"0", groupname, groupuuid, "0", docuuid, opt_uuid, currencyid, price}
            dgwSelectedOptions.Rows.Add(newrow)

            Dim iiii As Integer = 1
            For iiii = 0 To dgwSelectedOptions.RowCount - 1
                dgwSelectedOptions(0, iiii).Value = iiii + 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the columns only once, when the grid has none, so repeat calls keep existing columns
    ''' and rows.
    ''' </summary>
    Public Function layoutSelectedOption() As Object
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

            Dim iiii As Integer = 1
            For iiii = 0 To dgwSelectedOptions.RowCount - 1
                dgwSelectedOptions(0, iiii).Value = iiii + 1
            Next


        End If
        Return True
    End Function

    Private Sub dgwOptions_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwOptions.CellClick
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        ' The limit is checked before anything else, so a full list refuses more picks whatever
        ' the mode or clicked cell.
        If optionsLimit > 0 AndAlso dgwSelectedOptions.RowCount >= optionsLimit Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Options are limited to " & optionsLimit.ToString & " for current item.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If selectMode = True Or selectInvoiceMode = True Then

            Dim newrow As String()
            ' Columns 7 and up belong to the right half, so its name, group id, currency and price
            ' come from 8, 11, 12 and 13.
            If e.ColumnIndex >= 7 Then
                newrow = {"0", dgwOptions(8, e.RowIndex).Value, dgwOptions(11, e.RowIndex).Value, "", "", "", dgwOptions(12, e.RowIndex).Value, dgwOptions(13, e.RowIndex).Value}
            Else
                newrow = {"0", dgwOptions(1, e.RowIndex).Value, dgwOptions(4, e.RowIndex).Value, "", "", "", dgwOptions(5, e.RowIndex).Value, dgwOptions(6, e.RowIndex).Value}
            End If

            ' Clicking a blanked right-half cell gives an empty name, so nothing is added.
            If newrow(1) <> "" Then
                dgwSelectedOptions.Rows.Add(newrow)
            End If


            Dim iiii As Integer = 1
            For iiii = 0 To dgwSelectedOptions.RowCount - 1
                dgwSelectedOptions(0, iiii).Value = iiii + 1
            Next
        End If

    End Sub

    Private Sub frmOption_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        If WELSALIXInterface.optionMaximize Then
            Me.WindowState = FormWindowState.Maximized
        End If

        populatingOptions = True
        layoutSelectedOption()

        ' Called before the form is shown; the close handler calls addOptionPrice_tbl(-1)
        ' afterward.
        frmPOS4.subtractOptionPrice_tbl()
        Call populateCategoryBtn()

        ' A stored splitter distance that doesn't fit the current size throws, and the layout is
        ' then left as designed.
        Try
            SplitContainer1.SplitterDistance = WELSALIXInterface.optionSplitter
            SplitContainer2.SplitterDistance = WELSALIXInterface.optionButtonSplitter
        Catch ex As Exception

        End Try

        populatingOptions = False
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        dgwSelectedOptions.Rows.Clear()
        ' Reloads every option for the item with no category filter, adding the item's categories
        ' to categoryList again.
        loadOption(currentDatarow("itemuuid"), "")
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnDelRow_Click(sender As Object, e As EventArgs) Handles btnDelRow.Click
        Try
            ' With no current row this throws, and the error is ignored, so the list stays
            ' unchanged.
            dgwSelectedOptions.Rows.RemoveAt(dgwSelectedOptions.CurrentRow.Index)

            Dim iiii As Integer = 1
            For iiii = 0 To dgwSelectedOptions.RowCount - 1
                dgwSelectedOptions(0, iiii).Value = iiii + 1
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' In selectMode it replaces the POS detail's option rows and writes a summary; in
    ''' selectInvoiceMode it only builds the id list. Any error is swallowed and the form closes
    ''' either way, which runs the close handler.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Try

            If selectMode = True Then

                Dim toPOStbl_optionname As String = ""
                Dim toPOStbl_itemuuid As String = ""


                ' Walks backwards so removing a row doesn't shift rows not yet checked.
                For rr = frmPOS4.POStblOption.Rows.Count - 1 To 0 Step -1
                    Dim optRow = frmPOS4.POStblOption(rr)
                    If optRow("docuuid") = currentDatarow("posdetailuuid") Then
                        frmPOS4.POStblOption.Rows.Remove(optRow)
                    End If
                Next

                For i = 0 To dgwSelectedOptions.RowCount - 1
                    Dim postb_newrow As DataRow = frmPOS4.POStblOption.NewRow
                    Dim optionname As String = dgwSelectedOptions(1, i).Value
                    ' Val makes a blank price 0, then formats it to two decimals.
                    Dim optionprice As String = Val(dgwSelectedOptions(7, i).Value).ToString("0.00")
                    Dim optionuuid As String = dgwSelectedOptions(2, i).Value

                    ' Each save gets new option ids, because the old rows for this detail were
                    ' removed above.
                    postb_newrow("doc_op_uuid") = System.Guid.NewGuid.ToString
                    postb_newrow("docuuid") = currentDatarow("posdetailuuid")
                    postb_newrow("itemgroupuuid") = optionuuid
                    postb_newrow("option_name") = optionname
                    postb_newrow("option_price") = optionprice
                    postb_newrow("qty") = 1

                    If toPOStbl_optionname = "" Then
                        ' Example: Cheese at 1.5 then Bacon at 2 gives "Cheese Add: 1.50, Bacon
                        ' Add: 2.00" and ids "u1|~|u2". With no options selected, both values end
                        ' up empty.
                        toPOStbl_optionname = dgwSelectedOptions(1, i).Value & " Add: " & Val(dgwSelectedOptions(7, i).Value).ToString("0.00")
                    Else
                        toPOStbl_optionname = toPOStbl_optionname + ", " + dgwSelectedOptions(1, i).Value & " Add: " & Val(dgwSelectedOptions(7, i).Value).ToString("0.00")
                    End If

                    If toPOStbl_itemuuid = "" Then
                        toPOStbl_itemuuid = dgwSelectedOptions(2, i).Value
                    Else
                        toPOStbl_itemuuid = toPOStbl_itemuuid + "|~|" + dgwSelectedOptions(2, i).Value
                    End If

                    If isSet = False Then
                        frmPOS4.POStblOption.Rows.Add(postb_newrow)
                    End If

                    ' Runs once per selected option: collapses every POS row and expands again
                    ' those whose setid isn't "3". After the loop currentRow is one past the last
                    ' valid handle, so currentRow − 1 is the last row.
                    Dim currentRow As Integer = 0
                    Do While frmPOS4.gvPOS.IsValidRowHandle(currentRow)
                        frmPOS4.gvPOS.CollapseMasterRow(currentRow)
                        If frmPOS4.POStbl(currentRow)("setid") <> "3" Then
                            frmPOS4.gvPOS.ExpandMasterRow(currentRow)
                        End If
                        currentRow = currentRow + 1
                    Loop

                    frmPOS4.gvPOS.MakeRowVisible(currentRow - 1)
                    frmPOS4.gvPOS.Invalidate()
                Next


                Dim dr As DataRow = frmPOS4.gvPOS.GetDataRow(currentCellrow)
                ' For a set item the grid row is left alone and the summary and ids go into
                ' currentDatarow's columns.
                If isSet = False Then
                    dr(currentCellcol) = toPOStbl_optionname
                    dr(optionuuid_Cellcol) = toPOStbl_itemuuid
                Else
                    currentDatarow.Item(currentCellcol) = toPOStbl_optionname
                    currentDatarow.Item(optionuuid_Cellcol) = toPOStbl_itemuuid
                End If


            ElseIf selectInvoiceMode = True Then
                Dim toRefundtbl_optionname As String = ""
                Dim toRefundtbl_itemuuid As String = ""

                For i = 0 To dgwSelectedOptions.RowCount - 1

                    If toRefundtbl_optionname = "" Then
                        toRefundtbl_optionname = dgwSelectedOptions(1, i).Value
                    Else
                        toRefundtbl_optionname = toRefundtbl_optionname + ", " + dgwSelectedOptions(1, i).Value
                    End If

                    If toRefundtbl_itemuuid = "" Then
                        toRefundtbl_itemuuid = dgwSelectedOptions(2, i).Value
                    Else
                        toRefundtbl_itemuuid = toRefundtbl_itemuuid + "|~|" + dgwSelectedOptions(2, i).Value
                    End If

                Next

                ' Only the id list is kept, in the same "|~|" format loadSelectedOption splits.
                currentOptionUUID = toRefundtbl_itemuuid
            End If


            If WELSALIXAdmin3x.varDualScreen = True Then
                Try
                    frm2ndDisplay3x.update2nddisplayPOS(currentCellrow)
                Catch ex As Exception
                End Try
            End If

        Catch ex As Exception

        End Try
        Me.Close()
    End Sub

    ''' <summary>
    ''' Does nothing while categoryList is empty, so the buttons depend on an earlier loadOption
    ''' call. Button 0 is "All" with an empty tag; enabled, not-offline-3 categories follow in
    ''' sequence order, stopping at 253 buttons in total.
    ''' </summary>
    Private Sub populateCategoryBtn(Optional search As String = "", Optional groupuuid As String = "")
        If categoryList <> "" Then
            p_category.Controls.Clear()

            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim dr As SqlDataReader
            Dim strSQL = ""

            cmd.CommandText = "select item_group_category_uuid, item_group_category_name from " _
                                & "item_group_category where item_group_category_enabled = '1' " _
                                & "and (offline != '3' or offline is null) and item_group_category_uuid in (" + categoryList + ") " _
                                & "order by item_group_category_seq, item_group_category_name;"
            dr = cmd.ExecuteReader
            Dim i As Integer = 0

            newCategoryButton("All", "", i)
            i += 1
            Do While dr.Read
                If i = 254 Then
                    Exit Do
                End If
                newCategoryButton(dr("item_group_category_name").ToString, dr("item_group_category_uuid").ToString, i)
                i += 1
            Loop

            dr.Close()

            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Each button copies btnAdmin's size and font and carries the category id in Tag, which the
    ''' click handler passes to loadOption.
    ''' </summary>
    Private Sub newCategoryButton(text As String, tag As String, categoryidx As Integer)
        Try
            categoryButton(categoryidx) = New Button()
            With categoryButton(categoryidx)
                .Width = btnAdmin.Width
                .Height = btnAdmin.Height
                .Text = text
                .Tag = tag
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
    ''' An empty tag from "All" reloads the item's options without a category filter.
    ''' </summary>
    Private Sub btnAdmin_idx_Click(sender As Object, e As EventArgs)
        Dim category_uuid As String = sender.tag
        Dim str As String = sender.text
        loadOption(currentDatarow("itemuuid"), "", category_uuid)
    End Sub

    ''' <summary>
    ''' Copies the current settings into the popup controls before showing it, so it opens with
    ''' saved values.
    ''' </summary>
    Private Sub PEOpenSettings_Click(sender As Object, e As EventArgs) Handles PEOpenSettings.Click
        nuSplitOptionList.Value = WELSALIXAdmin3x.varSplitOptionList
        chkOptionMaximize.Checked = WELSALIXInterface.optionMaximize
        FPSettings.ShowPopup()
    End Sub

    ''' <summary>
    ''' The new split threshold and maximize flag take effect at the next loadOption call or form
    ''' load.
    ''' </summary>
    Private Sub SBtnSave_Click(sender As Object, e As EventArgs) Handles SBtnSave.Click
        WELSALIXAdmin3x.varSplitOptionList = nuSplitOptionList.Value
        WELSALIXInterface.optionMaximize = chkOptionMaximize.Checked
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        WELSALIXInterface.saveSetting_Adhoc()
        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Setting saved.", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Splitter positions are saved only after setup and once options are listed, so restoring them
    ''' in Load doesn't save them back.
    ''' </summary>
    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        If Not populatingOptions And dgwOptions.RowCount > 0 Then
            WELSALIXInterface.optionSplitter = SplitContainer1.SplitterDistance
            WELSALIXInterface.saveSetting_Adhoc()
        End If
    End Sub

    Private Sub SplitContainer2_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer2.SplitterMoved
        If Not populatingOptions And dgwOptions.RowCount > 0 Then
            WELSALIXInterface.optionButtonSplitter = SplitContainer2.SplitterDistance
            WELSALIXInterface.saveSetting_Adhoc()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same width formula as loadOption so a maximized grid keeps both name columns
    ''' filling the extra space.
    ''' </summary>
    Private Sub dgwOptions_Resize(sender As Object, e As EventArgs) Handles dgwOptions.Resize
        If Not populatingOptions And dgwOptions.RowCount > 0 Then
            If WELSALIXInterface.optionMaximize Then
                Dim tempdimension As Integer = (dgwOptions.Width - 770) / 2
                dgwOptions.Columns(1).Width = tempdimension + 200
                dgwOptions.Columns(8).Width = tempdimension + 200
            End If
        End If
    End Sub


End Class
