' Builds the point-of-sale keypad of item sets and adds a chosen set to the sale. pos_btnSetClick
' fills genPanel with the top-level sets through populateSetButton, which makes one button per set
' with newSetButton. Clicking a button either opens that set's children by refilling the same
' panel or, for a set with no children, calls addSetBySetuuid. That method adds the set's master
' item to POStbl and its component items to POStblSet, linked by the master row's posdetailuuid.
' It may then fold the new set into a matching earlier one and shows the price on customer
' displays. The shared pos_cls.populatingSet flag is raised while buttons are rebuilt, and
' addSetBySetuuid refuses to run while it is set.
Imports System.IO.Ports

Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

#Region "GUI_KeypadUpdate"
    ''' <summary>
    ''' An empty parentuuid selects the top level of the set tree. btnSetProp(0) supplies the
    ''' default size and colour of leaf buttons.
    ''' </summary>
    Public Sub pos_btnSetClick(Optional hideOther As Boolean = True)
        Call populateSetButton("", pos_cls.populatingSet, genPanel, btnSetProp(0))

    End Sub
    ''' <summary>
    ''' Rebuilds panel p with the sets whose parentuuid matches, so the same panel shows whichever
    ''' level was opened last. populatingSet is passed by reference so the caller's flag is set for
    ''' the whole rebuild. It is cleared at the end even after an error, because the Catch does not
    ''' rethrow.
    ''' </summary>
    Sub populateSetButton(ByVal parentuuid As String, ByRef populatingSet As Boolean, ByRef p As FlowLayoutPanel, ByRef btnItemSet As Button)
        populatingSet = True
        ' Removes the previous level's buttons before the query, so the panel stays empty if the
        ' query fails.
        p.Controls.Clear()
        'SET AND ITEM
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Try
            cmd.Connection.Open()
            ' The subquery counts active children per parent. A set is listed when its linked
            ' inventory item is Active or it has at least one active child, so a childless set
            ' whose item is inactive or missing is hidden. Ordering by item_set_sequence and then
            ' by child count descending puts sets with more children first among equal sequence
            ' values.
            cmd.CommandText = "Select s.itemsetid, s.itemsetuuid, s.companyid, s.setname, s.status, coalesce(setitemcount, 0) as setitemcount, s.item_set_colour From item_set s " &
            "left join (select count(itemsetuuid) as setitemcount, parentuuid from item_set where (status = 'Active' or status is null or status ='') group by parentuuid) i on i.parentuuid = s.itemsetuuid left join inventoryitem ii on ii.itemuuid = s.itemuuid " &
            "Where s.parentuuid = @parentuuid and (s.status = 'Active' or s.status is null or s.status ='') and (ii.status = 'Active' or setitemcount > 0) and s.companyid=@companyid order by item_set_sequence asc, setitemcount desc;"
            cmd.Parameters.Clear()
            ' If(parentuuid, "") turns Nothing into an empty string, so the root level still
            ' matches the equality test.
            cmd.Parameters.AddWithValue("@parentuuid", If(parentuuid, ""))
            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

            Dim r As SqlClient.SqlDataReader = cmd.ExecuteReader()
            Dim idx As Integer = 0
            Dim color As Color
            While r.Read
                ' Caps the panel at 999 buttons (indexes 0 to 998), and any remaining rows are
                ' left unread.
                If idx = 999 Then
                    Exit While
                End If
                ' An empty colour name falls back to the template's BackColor. Otherwise
                ' Color.FromName is used, which does not throw on an unrecognised name.
                If r("item_set_colour").ToString = "" Then
                    color = btnItemSet.BackColor
                Else
                    color = Color.FromName(r("item_set_colour").ToString)
                End If
                ' Sets that have children take their size from btnCatProp(0), so they look like
                ' category buttons. Leaf sets take the size of btnItemSet.
                If r("setitemcount") > 0 Then
                    newSetButton(r("setname"), r("itemsetuuid"), idx, p, btnCatProp(0), color)
                Else
                    newSetButton(r("setname"), r("itemsetuuid"), idx, p, btnItemSet, color)
                End If
                idx += 1
            End While
            r.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            cmd.Connection.Close()
            MsgBox(ex.Message)
        End Try
        populatingSet = False
    End Sub
    ''' <summary>
    ''' Creates one keypad button. The font size comes from varItemBtnFontSize and the size is
    ''' copied from the template button. The text colour is InvertColor of the background, and the
    ''' set uuid is kept in Tag for the mouse handler.
    ''' </summary>
    Private Sub newSetButton(ByVal text As String, ByVal tag As String, ByVal setidx As Integer, ByRef p As FlowLayoutPanel, ByRef btnItemSet As Button, ByVal backColor As Color)
        Try
            Dim btn As Button
            btn = New Button()
            With btn
                .Font = New System.Drawing.Font("Microsoft Sans Serif", WELSALIXAdmin3x.varItemBtnFontSize, System.Drawing.FontStyle.Regular)
                .BackColor = backColor
                .ForeColor = InvertColor(backColor)
                .Width = btnItemSet.Width
                .Height = btnItemSet.Height
                ' Doubling & stops Windows Forms from treating it as a mnemonic prefix, so a name
                ' such as "Fish & Chips" shows its ampersand.
                .Text = text.Replace("&", "&&")
                .Tag = tag
                .BringToFront()
                .Margin = New Padding(1)
            End With
            ' MouseDown is handled instead of Click so that the right button can be told apart
            ' from the left.
            AddHandler btn.MouseDown, AddressOf btnSet_idx_MouseDown
            p.Controls.Add(btn)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub btnSet_idx_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A right click only shows an "Edit Set" menu at the pointer position on the clicked
        ' button, and no database work is done.
        If e.Button = MouseButtons.Right Then
            Dim cms As New ContextMenuStrip()
            Dim item As ToolStripItem

            item = cms.Items.Add("Edit Set")
            AddHandler item.Click, Sub(s As Object, ev As EventArgs)
                                   End Sub
            cms.Show(CType(sender, Control), e.X, e.Y)
        Else
            ' Tag is read late-bound. An empty tag means the button carries no set, and the click
            ' is ignored.
            Dim t As String = sender.tag
            Dim cnt As Integer

            If t = "" Then
                Exit Sub
            End If
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            ' Counts children of any status, unlike the keypad query, which counts only active
            ' ones. A set whose children are all inactive therefore opens as a level with no
            ' buttons instead of being added to the sale.
            cmd.CommandText = "select count(itemsetuuid) from item_set where parentuuid = @parentuuid;"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@parentuuid", t)
            cnt = cmd.ExecuteScalar()
            ' For example, a set with two child sets opens as a new keypad level in genPanel,
            ' while a set with zero children is added to the sale.
            If cnt > 0 Then
                Call populateSetButton(t, pos_cls.populatingSet, genPanel, btnSetProp(0))
            Else
                addSetBySetuuid(t)
            End If
            cmd.Connection.Close()
            ' Returns focus to the code entry box so scanning can go on after a touch.
            txtMfgCode2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Adds a leaf set to the sale: first the master item row, then one component row for each item
    ''' in item_set_item, all linked to the master row.
    ''' </summary>
    Sub addSetBySetuuid(ByVal setuuid As String)
        ' Skipped while a keypad rebuild is running, using the flag that populateSetButton raises.
        If pos_cls.populatingSet Then
            Exit Sub
        End If
        If setuuid = "" Then
            Exit Sub
        End If
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim setdr, mastdr As SqlClient.SqlDataReader
        Dim setdt As DataTable
        Dim posdr2 As DataRow
        Dim setname, mastuuid, mastprice As String
        Dim detuuid As String = ""
        Dim retval As Integer

        ' The column aliased itemsetuuid actually holds the set's itemuuid, the inventory item
        ' that stands for the whole set. price is that item's itemprice for the set's priceuuid.
        ' The companyid filter is on the left-joined itemprice, so a set with no matching price
        ' returns no row and the three values stay empty. If several rows match, the loop keeps
        ' the last one.
        cmd.CommandText = "Select COALESCE(s.setname,'') as setname, COALESCE(s.itemuuid,'') as itemsetuuid, COALESCE(p.price,'') as price From item_set s Left Join itemprice p On s.priceuuid = p.priceuuid And s.itemuuid = p.itemuuid where p.companyid = @companyid and s.itemsetuuid=@setuuid and (s.offline != '3' or s.offline is null)"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@setuuid", setuuid)
        mastdr = cmd.ExecuteReader()
        setname = ""
        mastuuid = ""
        mastprice = ""
        While mastdr.Read()
            setname = mastdr("setname")
            mastuuid = mastdr("itemsetuuid")
            mastprice = mastdr("price")
        End While
        mastdr.Close()

        Dim memcatuuid, memcat As String
        ' Gets the membership category of the customer whose uuid is held in btnCustomer.Tag. It
        ' is used only to name the category in the message below.
        memcatuuid = contact_dll.getMemCatuuidViaCustomeruuid(btnCustomer.Tag.ToString)
        memcat = ""
        If memcatuuid <> "" Then
            memcat = contact_dll.getMemcatViaMemCatuuid(memcatuuid)
        End If
        Dim pricecount As Integer
        pricecount = inventory3x_cls.getAvailablePriceCount(mastuuid, POStbl, btnCustomer.Tag.ToString, "")
        ' With a customer selected, a master item that has no price available to that customer
        ' stops the add. When btnCustomer.Tag is empty, this check is skipped.
        If btnCustomer.Tag.ToString <> "" And pricecount = 0 Then
            MsgBox("No price specified for this member category [" & memcat & "].")
            Exit Sub
        End If

        ' Reuses the @companyid and @setuuid parameters already on the command. Component rows
        ' need a non-empty itemuuid that exists in inventoryitem, and a missing qty defaults to 1.
        cmd.CommandText = "Select iset.itemsetuuid, iseti.itemuuid, iset.companyid, COALESCE(iseti.qty,1) as qty, setname From item_set iset Left Join item_set_item iseti On iset.itemsetuuid = iseti.itemsetuuid Left Join inventoryitem i On iseti.itemuuid = i.itemuuid where  iset.companyid=@companyid and iset.itemsetuuid=@setuuid and iseti.offline !=3 AND iseti.itemuuid <> '' and i.itemuuid is not null"
        setdr = cmd.ExecuteReader()
        setdt = New DataTable
        setdt.Columns.Add("itemuuid")
        setdt.Columns.Add("qty")
        setdt.Columns.Add("setname")
        Dim iitem() As String
        While setdr.Read()
            iitem = {setdr("itemuuid").ToString, setdr("qty").ToString, setdr("setname").ToString}
            setdt.Rows.Add(iitem)
        End While
        setdr.Close()

        ' Adds the master item to POStbl by uuid. The return value is used as its row index, and a
        ' negative value means nothing was added.
        retval = pos_cls.addItemByMfgCode_tbl(POStbl, "", mastuuid, "", "", "", "", False, False, True, False, True, False, "", "", False, "", False, False, 0)
        If retval < 0 Or POStbl.Rows.Count = 0 Then
            Exit Sub
        End If
        posdr2 = POStbl.Rows(retval)
        ' The master row's posdetailuuid is passed to every component, so they are stored as
        ' children of this set line.
        detuuid = posdr2("posdetailuuid")
        Dim loopc As Integer
        Dim it, qty As String
        For loopc = 0 To setdt.Rows.Count - 1
            it = setdt.Rows(loopc).Item("itemuuid").ToString
            qty = setdt.Rows(loopc).Item("qty").ToString
            ' Components go into POStblSet at price "0.00", so the set's price comes only from the
            ' master row. In the branch below, the grid is scanned bottom-up, so focus ends on the
            ' topmost row whose setid is "3".
            If Not pos_cls.addItemByMfgCode_tbl(POStblSet, "", it, detuuid, qty, "0.00", "", True, False, True, True, False, False, "", "", False, "", False, False, 0) Then
                Dim setrow As DataRow
                Dim rowidx As Integer
                For rowidx = (gvPOS.RowCount) - 1 To 0 Step -1
                    setrow = gvPOS.GetDataRow(rowidx)
                    If setrow("setid") = "3" Then
                        gvPOS.FocusedRowHandle = rowidx
                    End If
                Next
            End If
        Next
        cmd.Connection.Close()
        ' When detail grouping is off (varDtlGroup = 0), a set that matches one already in the
        ' sale is merged into it by raising its quantity.
        If WELSALIXAdmin3x.varDtlGroup = 0 Then
            Dim c1, c2 As Integer
            c1 = 0
            c2 = 0
            Dim fitem As Tuple(Of Integer, Integer) = Nothing
            Dim itemList As New List(Of Tuple(Of Integer, Integer))
            ' Scans the grid bottom-up. Rows with setid "3" are set masters and rows with setid
            ' "1" are components. Each master's tuple holds its row index and c2, the number of
            ' component rows below it up to the next master. The bottom-most master not marked "*"
            ' in loadedrow becomes fitem, and every master above it goes into itemList. Example:
            ' masters at rows 0 and 3 with components at 1,2 and 4,5 give fitem (3,2) and itemList
            ' [(0,2)].
            For fIdx As Integer = gvPOS.RowCount - 1 To 0 Step -1
                Dim fdr As DataRow = gvPOS.GetDataRow(fIdx)
                If fdr("setid") = "3" And Not fdr("loadedrow").ToString.Contains("*") Then
                    c1 += 1
                    If c1 = 1 Then
                        fitem = New Tuple(Of Integer, Integer)(fIdx, c2)
                        c2 = 0
                    ElseIf c1 > 1 Then
                        itemList.Add(New Tuple(Of Integer, Integer)(fIdx, c2))
                        c2 = 0
                    End If
                ElseIf fdr("setid") = "1" Then
                    c2 += 1
                End If
            Next
            If (itemList IsNot Nothing AndAlso itemList.Count > 0) Then
                Dim Pq As Double = 0
                Dim parentQty As Double = 0
                Dim Mq As Double = 0
                Dim mQty As Double = 0
                Dim xq As Integer = fitem.Item1
                For x As Integer = 0 To itemList.Count - 1
                    Dim foundPattern As Boolean = False
                    Dim cList As List(Of Boolean) = New List(Of Boolean)
                    Dim startIndex As Integer = itemList.Item(x).Item1
                    Dim checkRow1 As DataRow = gvPOS.GetDataRow(xq)
                    Dim checkRow2 As DataRow = gvPOS.GetDataRow(startIndex)
                    ' The earlier master must equal fitem's master on price, item, set options,
                    ' location, original discount percentage and setid. It must also have the same
                    ' number of components.
                    If (Val(checkRow2("price")) = Val(checkRow1("price"))) _
                        And ((checkRow2("itemuuid") = checkRow1("itemuuid")) _
                        And (pos_cls.compareSetOptions(startIndex, xq)) _
                        And (checkRow2("locuuid").ToString = checkRow1("locuuid").ToString) _
                    And (Val(checkRow2("disc_ori_percent")) = Val(checkRow1("disc_ori_percent"))) _
                    And (Val(checkRow2("setid").ToString) = Val(checkRow1("setid").ToString))) Then
                        If itemList.Item(x).Item2 = fitem.Item2 Then
                            Dim patternCount As Integer = fitem.Item2
                            Dim checkIndex1 As Integer = fitem.Item1 + 1
                            Dim checkIndex2 As Integer = startIndex + 1
                            ' Compares the components pairwise, in order, after each master on
                            ' item, options, ServByid, location and setid. The price test here
                            ' still compares the two master rows.
                            Do While patternCount <> 0
                                Dim nextFirstItem As DataRow = gvPOS.GetDataRow(checkIndex1)
                                Dim nextItem As DataRow = gvPOS.GetDataRow(checkIndex2)
                                If (Val(checkRow2("price")) = Val(checkRow1("price"))) _
                                    And ((nextItem("itemuuid") = nextFirstItem("itemuuid")) _
                                    And (pos_cls.compareSetOptions(checkIndex2, checkIndex1)) _
                                    And (nextItem("ServByid") = nextFirstItem("ServByid")) _
                                    And (nextItem("locuuid").ToString = nextFirstItem("locuuid").ToString) _
                                    And (Val(nextItem("setid").ToString) = Val(nextFirstItem("setid").ToString))) Then
                                    cList.Add(True)
                                Else
                                    cList.Add(False)
                                End If
                                checkIndex2 += 1
                                checkIndex1 += 1
                                patternCount -= 1
                            Loop

                        End If
                    End If
                    ' A match needs at least one compared component and every pair true, so a set
                    ' with zero components never merges.
                    If cList.Count > 0 Then
                        If cList.Contains(False) Then
                            foundPattern = False
                        Else
                            foundPattern = True
                        End If

                    End If
                    If foundPattern Then
                        Dim i As Integer = 1
                        Do
                            Dim itemuuidT As String = checkRow2("itemuuid")
                            Dim setidT As String = checkRow2("setid")
                            Dim priceT As Double = checkRow2("price")
                            Dim isSetItem As Boolean = If(CDbl(setidT) = 1, True, False)
                            Dim isParentSetItem As Boolean = If(CDbl(setidT) = 3, True, False)
                            Dim counter As Double = Val(checkRow2("qty").ToString)
                            Dim qtyT As String = CDbl(counter + 1)
                            ' For a master row, parentQty keeps the old quantity and mQty the new
                            ' one (old + 1). A component row is scaled by the same ratio: a master
                            ' going from 2 to 3 with a component at 4 gives 4 / 2 * 3 = 6.
                            If isParentSetItem Then
                                parentQty = counter
                                mQty = CDbl(qtyT)
                            ElseIf isSetItem Then
                                Mq = CDbl(checkRow2("qty"))
                                qtyT = CDbl(Mq / parentQty * mQty)
                            End If

                            checkRow2("qty") = qtyT
                            ' Errors from the second display are swallowed so the sale continues.
                            If WELSALIXAdmin3x.varDualScreen Then
                                Try
                                    frm2ndDisplay3x.update2nddisplayPOS(startIndex)
                                Catch ex As Exception

                                End Try

                            End If
                            If startIndex >= gvPOS.RowCount - 1 Then
                                Exit Do
                            End If
                            ' The loop goes on only while the row's setid is 1, and for at most 99
                            ' passes.
                            If Not ((isParentSetItem Or isSetItem) And checkRow2("setid") = 1) Then
                                Exit Do
                            End If
                            startIndex += 1
                            counter = CDbl(checkRow2("qty"))
                            i += 1
                        Loop While i <= 99
                        ' After one merge, the remaining earlier sets are not checked.
                        Call pos_cls.pos_btnDelRowClick(POSds, itemArr2, True, True)
                        Exit For
                    End If
                Next

            End If

        End If
        ' On the pole display, "roundup" mode shows the master price on the first line and the
        ' receipt's rounded total on the second. Otherwise it shows the set name read from the
        ' first component row, then the master price.
        If WELSALIXAdmin3x.varEnableStandDisplay Then
            Dim displayPrice As String = ""

            displayPrice = mastprice

            If WELSALIXAdmin3x.varStandDisplay1Display = "roundup" Then
                Call pos_cls.sendToDisplay1(WELSALIXAdmin3x.varCurrency & " " & displayPrice, WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00"))
            Else
                Call pos_cls.sendToDisplay1(setdt.Rows(0)("setname").ToString, WELSALIXAdmin3x.varCurrency & " " & displayPrice)
            End If
        End If
        ' Writes the same two lines to the second display over its serial port, clearing it first
        ' and formatting each line with stringStandDisplay2. This is skipped when the port is
        ' closed.
        If SerialPortDisplay2.IsOpen Then
            Dim displayPrice As String = ""
            displayPrice = mastprice
            If WELSALIXAdmin3x.varStandDisplay1Display = "roundup" Then
                pos_cls.clearStandDisplay2(SerialPortDisplay2)
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & displayPrice))
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00")))
            Else
                pos_cls.clearStandDisplay2(SerialPortDisplay2)
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(setdt.Rows(0)("setname").ToString))
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & displayPrice))
            End If
        End If
    End Sub
#End Region

End Class
