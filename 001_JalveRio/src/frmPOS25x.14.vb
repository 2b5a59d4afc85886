' Adds product sets to the point-of-sale order grid, folds a new set into an identical earlier
' set, drives category breadcrumb navigation, and styles and guards edits in the order grid.
' addSetBySetuuid reads the set's price and component list from the database. It adds one header
' row to POStbl and one row per component to POStblSet, linking the components through the
' header's posdetailuuid. It can then merge the new set into a matching one and push the price to
' the customer displays. breadCrumb_click and buildBreadCrumb call each other through the buttons
' they create. The gvPOS handlers colour set header rows, block or password-gate edits to placed
' orders, and save pre-edit values into form fields.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports ixlavel
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports MultiColumnComboBoxDemo
Imports Winsoft.Ocr

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Adds the set identified by setuuid to the current order. It runs two queries on one
    ''' connection, adds a header row and its component rows, and optionally merges the new set with
    ''' an identical unplaced set already in the grid. It then shows the set price on the pole
    ''' display and the serial display.
    ''' </summary>
    Public Sub addSetBySetuuid(ByVal setuuid As String)
        Dim drow As DataRow
        Dim reader As SqlDataReader
        Dim setdtl As DataTable
        Dim membercatuuid As String
        Dim membercategory As String
        Dim setitmuuid As String
        Dim posdetailpos, qty, SetName As String
        Dim availPriceCounter As Integer
        Dim newposrow As Integer
        Dim cmd As SqlCommand
        Dim itm As String
        Dim i, j As Integer


        ' Returns at once while pos_cls reports that a set is already being populated, so adding
        ' the rows below does not start a second set addition.
        If pos_cls.populatingSet = True Then
            Exit Sub
        End If


        If setuuid = "" Then Exit Sub

        ' The connection opened here serves both queries and the component inserts, and is closed
        ' after the component loop.
        cmd = getCmd()
        cmd.Connection.Open()

        With cmd
            .Parameters.Clear()
            .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            .Parameters.AddWithValue("@setuuid", setuuid)
            .CommandText = "Select COALESCE(s.setname,'') as setname, COALESCE(s.itemuuid,'') as itemsetuuid, COALESCE(p.price,'') as price From item_set s " _
                & "Left Join itemprice p On s.priceuuid = p.priceuuid And s.itemuuid = p.itemuuid where p.companyid = @companyid and s.itemsetuuid=@setuuid and (s.offline != '3' or s.offline is null)"
            ' Price lookup: COALESCE turns a missing set name, item or price into an empty string,
            ' so the loop below never reads DBNull.
            reader = .ExecuteReader
        End With
        Dim SN As String = ""
        Dim itemsetuuid As String = ""
        Dim setPrice As String = ""
        ' If several price rows match, each pass overwrites the values, so the last row read wins.
        While reader.Read()
            SN = reader.Item("setname")
            itemsetuuid = reader.Item("itemsetuuid")
            setPrice = reader.Item("price")
        End While
        reader.Close()

        ' The member category name is looked up only so the message below can name it.
        membercatuuid = contact_dll.getMemCatuuidViaCustomeruuid(leContacts.EditValue)
        membercategory = ""
        If membercatuuid <> "" Then
            membercategory = contact_dll.getMemcatViaMemCatuuid(membercatuuid)
        End If

        availPriceCounter = inventory3x_cls.getAvailablePriceCount(itemsetuuid, POStbl, leContacts.EditValue, "")
        ' The set is refused only when a customer is chosen and that customer has no usable price
        ' for the set item; walk-in sales skip this check.
        If leContacts.EditValue <> "" And availPriceCounter = 0 Then
            MsgBox("No price specified for this member category [" & membercategory & "].")
            Exit Sub
        End If

        With cmd
            ' Component query: quantity defaults to 1, and it drops offline status 3, empty item
            ' ids and components whose inventory item no longer exists.
            .CommandText = "Select iset.itemsetuuid, iseti.itemuuid, iset.companyid, COALESCE(iseti.qty,1) as qty, setname From item_set iset Left Join item_set_item iseti On iset.itemsetuuid = iseti.itemsetuuid Left Join inventoryitem i On iseti.itemuuid = i.itemuuid where  iset.companyid=@companyid and iset.itemsetuuid=@setuuid and iseti.offline !=3 AND iseti.itemuuid <> '' and i.itemuuid is not null"
            reader = .ExecuteReader
        End With
        setdtl = New DataTable
        setdtl.Columns.Add("itemuuid")
        setdtl.Columns.Add("qty")
        setdtl.Columns.Add("setname")
        Dim rowValues() As String
        While reader.Read()
            itm = reader.Item("itemuuid").ToString
            qty = reader.Item("qty").ToString
            SetName = reader.Item("setname").ToString
            rowValues = New String() {itm, qty, SetName}
            setdtl.Rows.Add(rowValues)
        End While
        reader.Close()

        ' Adds the set header to POStbl and returns its row index. A negative index or an empty
        ' table means nothing was added, so no components are attached.
        newposrow = pos_cls.addItemByMfgCode_tbl(POStbl, "", itemsetuuid, "", "", "", "", False, False, True, False, True, False, "", "", False, "", False, False, 0)
        If newposrow < 0 Or POStbl.Rows.Count = 0 Then
            Exit Sub
        End If

        drow = POStbl.Rows(newposrow)

        ' The header's posdetailuuid is passed to every component row, which is how POStblSet rows
        ' are tied to this set.
        posdetailpos = drow.Item("posdetailuuid")

        'trigger items into POStblSet
        For j = 0 To setdtl.Rows.Count - 1
            setitmuuid = setdtl.Rows(j).Item("itemuuid").ToString
            qty = setdtl.Rows(j).Item("qty").ToString

            ' When a component cannot be added, the loop runs from the bottom row upward and moves
            ' focus at each header it meets (setid 3), so focus ends on the topmost set header in
            ' the grid.
            If Not pos_cls.addItemByMfgCode_tbl(POStblSet, "", setitmuuid, posdetailpos, qty, "0.00", "", True, False, True, True, False, False, "", "", False, "", False, False, 0) Then
                For i = gvPOS.RowCount - 1 To 0 Step -1
                    drow = gvPOS.GetDataRow(i)
                    If drow("setid") = "3" Then
                        gvPOS.FocusedRowHandle = i
                    End If
                Next
            End If
        Next

        cmd.Connection.Close()

        ' Merging of identical sets happens only when varDtlGroup is 0.
        If WELSALIXAdmin3x.varDtlGroup = 0 Then
            Dim setCount As Integer = 0

            Dim fItemGrpQty As Integer = 0

            Dim itemGrpPosL As Tuple(Of Integer, Integer)
            Dim itemGrpArr As New List(Of Tuple(Of Integer, Integer))


            ' Bottom-up scan. Each unplaced header (setid 3) is stored with the number of setid 1
            ' rows counted below it. Example grid [H1,c,c,H2,c,c]: first H2 becomes itemGrpPosL
            ' (3,2), then H1 is added to itemGrpArr as (0,2). A header whose loadedrow contains
            ' "*" is skipped and does not reset the counter.
            For i = gvPOS.RowCount - 1 To 0 Step -1
                Dim drowTemp As DataRow = gvPOS.GetDataRow(i)

                If drowTemp("setid") = "3" And Not drowTemp("loadedrow").ToString.Contains("*") Then
                    setCount += 1
                    If setCount = 1 Then
                        itemGrpPosL = New Tuple(Of Integer, Integer)(i, fItemGrpQty)

                        fItemGrpQty = 0
                    ElseIf setCount > 1 Then
                        itemGrpArr.Add(New Tuple(Of Integer, Integer)(i, fItemGrpQty))
                        fItemGrpQty = 0
                    End If
                ElseIf drowTemp("setid") = "1" Then
                    fItemGrpQty += 1
                End If
            Next

            ' itemGrpArr has entries only when at least two unplaced headers exist; the newest
            ' one, itemGrpPosL, is compared against each of them.
            If itemGrpArr IsNot Nothing AndAlso itemGrpArr.Count > 0 Then

                Dim sumsetQty As Double = 0
                Dim prvsportqty As Double = 0
                Dim posdouble As Integer
                Dim prvsportqty2 As Double


                Dim fitmOri As Integer = itemGrpPosL.Item1
                For l As Integer = 0 To itemGrpArr.Count - 1

                    Dim nxtItemGrpExist As Boolean = False

                    Dim lstnxtItemGrpPos As New List(Of Boolean)

                    Dim fItmNext As Integer = itemGrpArr(l).Item1
                    Dim drow2 As DataRow = gvPOS.GetDataRow(fitmOri)
                    ' Headers match when price, item, set options, location, original discount
                    ' percent and setid are all equal and both have the same component count.
                    Dim drow3 As DataRow = gvPOS.GetDataRow(fItmNext)


                    ''compare only last qty for now
                    If Val(drow3("price")) = Val(drow2("price")) And (drow3("itemuuid") = drow2("itemuuid") And pos_cls.compareSetOptions(fItmNext, fitmOri) = True _
                         And drow3("locuuid").ToString = drow2("locuuid").ToString And Val(drow3("disc_ori_percent")) = Val(drow2("disc_ori_percent")) And Val(drow3("setid").ToString) = Val(drow2("setid").ToString)) _
                         AndAlso itemGrpArr(l).Item2 = itemGrpPosL.Item2 Then
                        ''check each item secondline item is same can group it
                        posdouble = itemGrpPosL.Item2
                        ' Components sit directly after their header, so the Nth component of a
                        ' set is at header index + N.
                        Dim fitmOriSnd As Integer = itemGrpPosL.Item1 + 1
                        Dim fItmNextSnd As Integer = itemGrpArr(l).Item1 + 1

                        ' Compares the components pair by pair, posdouble times. Example: headers
                        ' at 0 and 3 with 2 components compare rows 1↔4 and 2↔5 on item, options,
                        ' server, location and setid.
                        While posdouble <> 0
                            Dim drowSnd2 As DataRow = gvPOS.GetDataRow(fitmOriSnd)
                            Dim drowSnd3 As DataRow = gvPOS.GetDataRow(fItmNextSnd)

                            If Val(drow3("price")) = Val(drow2("price")) And (drowSnd3("itemuuid") = drowSnd2("itemuuid") And pos_cls.compareSetOptions(fItmNextSnd, fitmOriSnd) = True _
                             And drowSnd3("ServByid") = drowSnd2("ServByid") And drowSnd3("locuuid").ToString = drowSnd2("locuuid").ToString And Val(drowSnd3("setid").ToString) = Val(drowSnd2("setid").ToString)) Then
                                lstnxtItemGrpPos.Add(True)
                            Else
                                lstnxtItemGrpPos.Add(False)
                            End If

                            posdouble -= 1
                            fItmNextSnd += 1
                            fitmOriSnd += 1
                        End While
                    End If

                    ' A merge needs at least one compared pair and no mismatch, so a set with zero
                    ' components is never merged.
                    If lstnxtItemGrpPos.Count > 0 Then
                        If lstnxtItemGrpPos.Contains(False) Then
                            nxtItemGrpExist = False
                        Else
                            nxtItemGrpExist = True
                        End If
                    End If
                    '-----------------------------------------------------------------------------

                    If nxtItemGrpExist Then

                        ' Updates rows from the matching earlier header onward. The loop is capped
                        ' at 99 passes.
                        Dim i3 As Integer = 1
                        Do
                            'usual last qty of setprice
                            Dim ItemuuidSeq As String = drow3("itemuuid")
                            Dim setid As String = drow3("setid")
                            Dim price As Double = drow3("price")
                            Dim bolSetTypeSrv As Boolean = If(setid = 1, True, False)
                            Dim bolSetTypePdt As Boolean = If(setid = 3, True, False)
                            Dim rowQty As Double = Val(drow3("qty").ToString)
                            ' Default new quantity is the current quantity plus one, e.g. a header
                            ' with qty 1 becomes 2.
                            Dim setIdQty As String = rowQty + 1

                            ' A header row records its old quantity (sumsetQty) and its new
                            ' quantity (prvsportqty). A setid 1 row is scaled by new/old, e.g.
                            ' component qty 2 with the header going 1→2 gives 2/1*2 = 4.
                            If bolSetTypePdt Then
                                sumsetQty = rowQty
                                prvsportqty = setIdQty
                            ElseIf bolSetTypeSrv Then
                                prvsportqty2 = drow3("qty")
                                setIdQty = prvsportqty2 / sumsetQty * prvsportqty

                            End If

                            drow3("qty") = setIdQty
                            ''call 2nd display 
                            If WELSALIXAdmin3x.varDualScreen Then
                                ' Errors from the second-display refresh are swallowed so the
                                ' quantity change still stands.
                                Try
                                    frm2ndDisplay3x.update2nddisplayPOS(fItmNext)
                                Catch ex As Exception

                                End Try
                            End If

                            ' Moves on only while another row exists and drow3's setid is 1;
                            ' otherwise the update stops.
                            If fItmNext < gvPOS.RowCount - 1 AndAlso ((bolSetTypePdt Or bolSetTypeSrv) And drow3("setid") = 1) Then
                                fItmNext = fItmNext + 1
                                rowQty = drow3("qty")
                            Else
                                Exit Do
                            End If


                            i3 += 1
                        Loop While i3 <= 99

                        ' Removes rows through pos_btnDelRowClick with itemArr2. Exit For means
                        ' only the first matching earlier set is merged.
                        pos_cls.pos_btnDelRowClick(POSds, itemArr2, True, True)

                        Exit For

                    End If
                Next
            End If


        End If

        ' With the stand display enabled, "roundup" mode shows set price and rounded order total;
        ' otherwise set name and price. The name comes from the first component row, which carries
        ' the set's name.
        If WELSALIXAdmin3x.varEnableStandDisplay Then
            Dim getPrice = setPrice
            If WELSALIXAdmin3x.varStandDisplay1Display = "roundup" Then
                pos_cls.sendToDisplay1(WELSALIXAdmin3x.varCurrency & " " & getPrice, WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00"))
            Else
                pos_cls.sendToDisplay1(setdtl.Rows.Item(0).Item("setname").ToString, WELSALIXAdmin3x.varCurrency & " " & getPrice)
            End If

        End If

        ' The serial display mirrors the pole display: it is cleared, then sent the same two
        ' lines.
        If SerialPortDisplay2.IsOpen Then
            Dim getPrice = setPrice
            If WELSALIXAdmin3x.varStandDisplay1Display = "roundup" Then
                pos_cls.clearStandDisplay2(SerialPortDisplay2)
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & getPrice))
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00")))
            Else
                pos_cls.clearStandDisplay2(SerialPortDisplay2)
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(setdtl.Rows.Item(0).Item("setname").ToString))
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & getPrice))
            End If
        End If

    End Sub

    ''' <summary>
    ''' The button's Tag holds the category uuid. Clicking it rebuilds the breadcrumb for that
    ''' category and refills genPanel with its type, subcategory and item buttons. Type buttons
    ''' appear only when the category has item types.
    ''' </summary>
    Private Sub breadCrumb_click(ByVal sender As Object, ByVal e As EventArgs)

        Dim categoryuuid As String = sender.tag

        buildBreadCrumb(categoryuuid)

        genPanel.Controls.Clear()
        If inventory3x_cls.getItemTypeCount(categoryuuid) > 0 Then
            populateTypeBtn(categoryuuid, False, genPanel, btnItemProp(0), True, 0)
        End If
        populateSubCategoryBtn(categoryuuid, genPanel, btnCatProp(0))

        populateItemBtn(categoryuuid, "", True, "", False, genPanel, populatingCategory, btnItemProp(0), True, 0)

    End Sub
    ''' <summary>
    ''' Finds the breadcrumb path ending at categoryuuid and shows it as a row of buttons above
    ''' genPanel. Nothing changes when no path ends at that category.
    ''' </summary>
    Private Sub buildBreadCrumb(ByVal categoryuuid As String)
        Dim cat As String = ""
        Dim crumb As String
        Dim cats() As String
        Dim catArr() As String
        Dim arr() As String
        Dim catuuid, catname As String
        Dim i As Integer

        ' Each entry is a path "uuid;name>uuid;name>…". An entry matches only when its last
        ' segment's uuid equals categoryuuid, and the first such entry is used. Every segment must
        ' contain ";" or arr(1) fails.
        For Each crumb In CatArrCrumbList
            cats = crumb.Split(">")
            For i = 0 To cats.Count - 1
                arr = cats(i).Split(";")
                catuuid = arr(0)
                catname = arr(1)
                If i = cats.Count - 1 AndAlso catuuid = categoryuuid Then
                    cat = crumb
                    Exit For
                End If
            Next
            ' The inner Exit For leaves only the segment loop; this check ends the search across
            ' entries.
            If cat <> "" Then
                Exit For
            End If
        Next

        If cat <> "" Then
            Dim crumbH As Integer = 50
            Dim splitCrumb() As String
            ' ControlCollection.Find ignores case, so "Crumbs" finds the panel created below with
            ' the name "crumbs".
            Dim crumbs() As Control = splitItems.Panel2.Controls.Find("Crumbs", True)
            Dim flCrumb As FlowLayoutPanel

            If crumbs.Count > 0 Then 'if crumbs panel already exists empty it
                flCrumb = crumbs(0)
                flCrumb.Controls.Clear()
            Else 'if crumbs panel doesn't exists create it
                flCrumb = New FlowLayoutPanel
                flCrumb.Name = "crumbs"
                flCrumb.Width = genPanel.Width
                flCrumb.Height = crumbH + 5
                flCrumb.Parent = splitItems.Panel2
                flCrumb.BackColor = genPanel.BackColor
                splitItems.Panel2.Controls.Add(flCrumb)
            End If


            splitCrumb = cat.Split(">")
            flCrumb.SuspendLayout()
            ' One 100×50 button per path level, root first; each re-enters breadCrumb_click with
            ' its own category uuid.
            For Each cat In splitCrumb
                catArr = cat.Split(";")
                Dim button As New Button
                With button
                    .Width = 100
                    .Height = crumbH
                    .BackColor = Color.Azure
                    .ForeColor = Color.Black
                    .Text = catArr(1)
                    .Tag = catArr(0)
                    .FlatStyle = FlatStyle.Flat
                    .Margin = New Padding(1)
                End With
                AddHandler button.Click, AddressOf breadCrumb_click
                flCrumb.Controls.Add(button)
            Next
            flCrumb.ResumeLayout()
            ' Moves genPanel just below the crumb bar, e.g. a 55-pixel bar puts genPanel at y 55
            ' with height Panel2.Height − 55.
            genPanel.Location = New Point(flCrumb.Location.X, flCrumb.Height)
            genPanel.Width = splitItems.Panel2.Width
            genPanel.Height = splitItems.Panel2.Height - flCrumb.Height
        End If
    End Sub
    ''' <summary>
    ''' Set header rows (setid display text "3") get a blue-grey background to set them apart from
    ''' their component rows.
    ''' </summary>
    Private Sub gvPOS_RowCellStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles gvPOS.RowCellStyle
        Dim view As GridView = DirectCast(sender, GridView)

        ' Negative row handles are rows not backed by data, so they are skipped.
        If e.RowHandle >= 0 Then

            Dim setid As String = view.GetRowCellDisplayText(e.RowHandle, view.Columns("setid"))

            If setid = "3" Then

                e.Appearance.BackColor = Color.FromArgb(153, 180, 209)

            End If

        End If
    End Sub
    ''' <summary>
    ''' Cancels an edit by restoring the editor's old value. This applies to footer service and
    ''' delivery charge rows, and to rows already placed (loadedrow "*") when the user lacks
    ''' permission.
    ''' </summary>
    Private Sub gvPOS_ValidatingEditor(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.BaseContainerValidateEditorEventArgs) Handles gvPOS.ValidatingEditor
        Dim drow As DataRow = gvPOS.GetDataRow(gvPOS.FocusedRowHandle)
        If drow Is Nothing Then
            Return
        End If

        If (WELSALIXAdmin3x.varFooterServiceCharge = True And drow("item") = "Service Charges") Or (WELSALIXAdmin3x.varFooterDeliveryCharge = True And drow("item") = "Delivery Charges") Then
            e.Value = gvPOS.ActiveEditor.OldEditValue

        Else
            ' Modify-order permission takes precedence: placed rows are refused outright. Only
            ' when it does not apply is the ordered-item permission checked, and then a password
            ' dialog can authorise the edit.
            If (WELSALIX3x.getPermission(WELSALIX3x.perm_disable_modify_order)) And gvPOS.RowCount > 0 Then
                If drow("loadedrow") = "*" Then
                    Dim objMsgBox As New frmTopMsgBox
                    objMsgBox.showMsg("You do not have permission to edit orders that have been placed", True, "Ok", True, "", False, "", False, 1300, False, True)
                    e.Value = gvPOS.ActiveEditor.OldEditValue
                End If
            ElseIf WELSALIX3x.getPermission(WELSALIX3x.perm_disable_modify_ordered_item) And gvPOS.RowCount > 0 Then
                ' loadedrow is checked for DBNull before the string comparison, because rows not
                ' yet placed may have no value.
                If drow("loadedrow") IsNot DBNull.Value Then
                    If drow("loadedrow") = "*" Then
                        frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_modify_ordered_item
                        frmPassword3x.ShowDialog()

                        If frmPassword3x.permission_authenticated = False Then
                            Dim objMsgBox As New frmTopMsgBox
                            objMsgBox.showMsg("You do not have permission to edit orders that have been placed", True, "Ok", True, "", False, "", False, 1300, False, True)
                            e.Value = gvPOS.ActiveEditor.OldEditValue
                        End If


                    End If
                End If

            End If

        End If
    End Sub
    ''' <summary>
    ''' Saves the row's values from before the change into form-level fields, choosing them by the
    ''' column being edited.
    ''' </summary>
    Private Sub gvPOS_CellValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvPOS.CellValueChanging
        Dim drow As DataRow = gvPOS.GetDataRow(gvPOS.FocusedRowHandle)
        If drow Is Nothing Then
            Return
        End If

        If e.Column.FieldName = "qty" Then
            oriQty = drow("qty")
            oriDiscount = drow("disc")
        ElseIf e.Column.FieldName = "price" Or e.Column.FieldName = "amount" Then
            oldPrice = drow("price")
            oldAmount = drow("disc")
            oldPercentage = drow("percentage").ToString
            oldTotalAmount = drow("amount")
        ElseIf e.Column.FieldName = "disc" Or e.Column.FieldName = "percentage" Then
            ' Discount edits save the original discount value and percent instead of the current
            ' ones.
            oldAmount = drow("disc_ori_value")
            oldPercentage = drow("disc_ori_percent")
            oldTotalAmount = drow("amount")
        End If

    End Sub


End Class
