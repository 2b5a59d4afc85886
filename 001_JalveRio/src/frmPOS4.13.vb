' Builds category buttons from the itemcategory table and, on a click, clears the item panel and
' refills it for the chosen category. Editing an item opens it in a dialog, removes the sale line,
' optionally reads a scale, and adds the item back. Scale readings travel through the shared
' weightMachineValue field: GetWeightFromWeightMachine leaves it there and editSelectedItem reads
' and clears it before the re-add. Discount lookups build a pos_discount query from the member and
' category and flatten the matching rows into one delimited string.
Imports System.Data.SqlClient
Imports Ionic.Zip
Imports MySql.Data.MySqlClient
Imports Zen.Barcode
Imports System.Collections.Generic
Imports ReportingCloud.Engine.Reports.Landscape.Reports
Imports ReportingCloud.Engine.Reports
Imports ReportingCloud.Engine.Reports.Landscape
Imports System.Drawing.Printing

Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Fills p_type with one button per child of categoryuuid for the current company, skipping
    ''' rows with offline '3' or a disable flag and keeping them in sequence, then name, order. Each
    ''' button copies its size and default colour from the template btnSubCategory.
    ''' </summary>
    Private Sub populateSubCategoryBtn(ByVal categoryuuid As String, ByRef p_type As Panel, ByRef btnSubCategory As Button)
        Dim dtr As SqlDataReader
        Dim itemnum As Integer
        Dim itemtext As String
        Dim backcolor As System.Drawing.Color
        Dim catItemCount As Integer

        Dim dbCmd As SqlCommand = getCmd()
        dbCmd.Connection.Open()

        With dbCmd
            .CommandText = "Select c.categoryuuid, c.category, c.parent_catuuid, c.colour" _
             & " From itemcategory c" _
             & " Where c.parent_catuuid = @categoryuuid" _
             & " And c.companyid = @companyid" _
             & " and (c.offline !='3' or c.offline is null) and (c.disable is null or c.disable = 0) " _
             & " and (terminal_no_cat = '' or terminal_no_cat is null or terminal_no_cat like '%,' + @terminalNo + ',%') order by c.sequence, c.category;"
            ' A Nothing uuid becomes "", so only rows whose parent_catuuid is '' match then, not
            ' rows where it is NULL.
            .Parameters.AddWithValue("@categoryuuid", If(categoryuuid, ""))
            .Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            ' The LIKE wraps the terminal number in commas, so a stored list of ",2,5," matches
            ' terminal 5, while "2,5" without the outer commas matches neither terminal.
            .Parameters.AddWithValue("@terminalNo", WELSALIXAdmin3x.varTerminalNo.ToString)
            dtr = dbCmd.ExecuteReader
            itemnum = 0
            While dtr.Read
                ' The cap counts rows read, not buttons made, so categories hidden for having no
                ' items still use up slots toward the 499.
                If itemnum = 499 Then
                    Exit While
                End If

                ' Tag holds "childuuid~~parentuuid", which btnSubCategory_idx_Click splits back
                ' apart.
                itemtext = dtr.Item("categoryuuid").ToString & "~~" & dtr.Item("parent_catuuid").ToString
                ' 10 is only a positive default that keeps the button when auto-hide is off; with
                ' auto-hide on, a real count of 0 drops the category.
                catItemCount = 10

                If WELSALIXAdmin3x.varAutoHideEmptyCategory Then
                    catItemCount = pos_cls.getCategoryItemCount(dtr.Item("categoryuuid").ToString)
                End If

                If catItemCount > 0 Then
                    If dtr.Item("colour").ToString = "" Then
                        backcolor = btnSubCategory.BackColor
                    Else
                        ' The stored colour must be a colour name that Color.FromName accepts,
                        ' such as "Red"; an empty value falls back to the template's colour.
                        backcolor = Drawing.Color.FromName(dtr.Item("colour").ToString)
                    End If

                    newSubCatButton(dtr.Item("category").ToString, itemtext, itemnum, dtr.Item("categoryuuid").ToString, p_type, btnSubCategory, backcolor)
                End If
                itemnum += 1
            End While
            dtr.Close()
        End With
        dbCmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Any exception while building the button is shown in a message box, and the button is then
    ''' not added to the panel.
    ''' </summary>
    Private Sub newSubCatButton(ByVal text As String, ByVal tag As String, ByVal subCatidx As Integer, ByVal categoryuuid As String, ByRef p_type As Panel, ByRef btnSubCategory As Button, ByVal backColor As System.Drawing.Color)
        Try
            Dim mybtn As New Button
            With mybtn
                .Font = New System.Drawing.Font("Microsoft Sans Serif", CType(WELSALIXAdmin3x.varItemBtnFontSize, Single), FontStyle.Regular)
                .BackColor = backColor
                .Width = btnSubCategory.Width

                .Height = btnSubCategory.Height
                If text = "" Then
                    .Text = "N/A"
                Else
                    ' Buttons treat a single "&" as a mnemonic marker, so "A&B" is doubled to show
                    ' the ampersand instead of underlining B.
                    .Text = text.Replace("&", "&&")
                End If
                .Tag = tag
                ' Text colour comes from InvertColor of the background so the label stays readable
                ' on each category colour.
                .ForeColor = InvertColor(backColor)
                .BringToFront()
                .Margin = New Padding(1)
                AddHandler mybtn.Click, AddressOf btnSubCategory_idx_Click
            End With
            p_type.Controls.Add(mybtn)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears genPanel, rebuilds the breadcrumb in its parent, and refills the panel for the
    ''' clicked category, then returns focus to txtMfgCode2. The tag must contain "~~", which
    ''' newSubCatButton always writes.
    ''' </summary>
    Private Sub btnSubCategory_idx_Click(sender As Object, e As EventArgs)
        Dim tag As String = sender.tag
        Dim tstr() As String
        tstr = Split(tag, "~~")
        Dim tmpCategory As String = tstr(0)
        Dim tmpparentid As String = tstr(1)

        genPanel.Controls.Clear()
        buildBreadCrumb(tmpCategory, genPanel.Parent)
        populate_type_panel(tmpCategory)

        txtMfgCode2.Focus()
    End Sub
    ''' <summary>
    ''' Refused while expired. The dialog opens with name, cost type and on-hand locked; after it
    ''' closes, the current sale line is deleted and the item is added again with quantity 1, so the
    ''' line is rebuilt from the item as saved.
    ''' </summary>
    Private Sub editSelectedItem(ByVal itemuuid As String, ByVal priceuuid As String)
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim item As JalveRio.clsInventory3x.item
        item = inventory3x_cls.getItemViaUUID(itemuuid, priceuuid, False)
        frmItem4x.selectedItemuuid = itemuuid
        frmItem4x.selectedItemPriceuuid = priceuuid
        frmItem4x.loaditem("", "", item)
        frmItem4x.txtItemName.Enabled = False
        frmItem4x.txtItemName.ReadOnly = True
        frmItem4x.cbocosttype.Enabled = False
        frmItem4x.txtonHand.ReadOnly = True
        frmItem4x.tsBtnSave.Enabled = True
        frmItem4x.ShowDialog()

        pos_cls.pos_btnDelRowClick(POSds, Nothing, True, False)

        GetWeightFromWeightMachine(itemuuid)

        Dim tmpWeightValue As Double
        ' Val of an empty string is 0, so no reading leaves autoCalWeight False; "1.25" gives 1.25
        ' and turns it on.
        tmpWeightValue = Val(weightMachineValue)
        ' Cleared before the add so a reading is never carried over to a later item.
        weightMachineValue = ""
        Dim autoCalWeight As Boolean = False
        If tmpWeightValue <> 0 Then
            autoCalWeight = True
        End If

        pos_cls.addItemByMfgCode_tbl(POStbl, "", itemuuid, "", 1, "", "", False, False, False, False, False, False, "", "", False, "", False, autoCalWeight, 0)
    End Sub

    ''' <summary>
    ''' Runs only when weighing and auto-get are enabled, a port and positive baud are set, and the
    ''' item is listed in dic_itemuuid_auto_get_weight. The reading comes back through
    ''' weightMachineValue; the function's own return value is not set.
    ''' </summary>
    Public Function GetWeightFromWeightMachine(itemuuid As String) As String
        If itemuuid Is Nothing OrElse itemuuid = "" Then
            Exit Function
        End If
        If WELSALIXAdmin3x.varWeightEnable And WELSALIXAdmin3x.varWeightAutoGetWeight And WELSALIXAdmin3x.varWeightPort <> "" And WELSALIXAdmin3x.varWeightBaud > 0 Then
            If pos_cls.dic_itemuuid_auto_get_weight.ContainsKey(itemuuid) Then
                openWeightMachine()

                Dim tmpMsgBox As New frmTopMsgBox
                ' openWeightMachine resets stophandler to False; if it is True by the time this
                ' message returns, the port closes at once, otherwise a second message is shown
                ' first.
                tmpMsgBox.showMsg("Getting Weight From Weight Machine", True, "Ok", False, "", False, "", False, 1000, True, True)

                If stophandler Then
                    serialWeight.Close()
                Else
                    tmpMsgBox.showMsg("Still Getting Weight From Weight Machine", True, "Ok", False, "", False, "", False, 1000, True, True)
                    serialWeight.Close()
                End If

                Dim unit As String
                unit = pos_cls.dic_itemuuid_auto_get_weight(itemuuid)
                ' Converts to the item's unit from dic_itemuuid_auto_get_weight: default kg with a
                ' gram item turns 0.5 into 500, and default g with a kg item turns 500 into 0.5.
                ' CDbl requires weightMachineValue to hold a number here.
                If WELSALIXAdmin3x.varWeightDefaultUnit = "kg" Then
                    If unit = "g" Or unit = "gr" Or unit = "gm" Or unit = "gram" Then
                        weightMachineValue = CDbl(weightMachineValue) * 1000
                    End If
                ElseIf WELSALIXAdmin3x.varWeightDefaultUnit = "g" Then
                    If unit = "kg" Then
                        weightMachineValue = CDbl(weightMachineValue) / 1000
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Does nothing unless the "weight_machine" module check passes, weighing is on and
    ''' weightMachineWait is False. Then it either opens the serial port or, for PS1X, reads the
    ''' weight directly.
    ''' </summary>
    Private Sub openWeightMachine()
        If SN3x.checkModule("weight_machine", False) = False Then
            Exit Sub
        End If
        If WELSALIXAdmin3x.varWeightEnable = True And weightMachineWait = False Then
            If WELSALIXAdmin3x.varWeightPort <> "" And WELSALIXAdmin3x.varWeightBaud > 0 And WELSALIXAdmin3x.varWeightPS1X = False Then
                ' Parity text that matches none of the five names stays None; stop bits other than
                ' 1, 1.5 or 2 stay One.
                Dim parity As System.IO.Ports.Parity = IO.Ports.Parity.None
                If WELSALIXAdmin3x.varWeightParity = "None" Then
                    parity = IO.Ports.Parity.None
                ElseIf WELSALIXAdmin3x.varWeightParity = "Even" Then
                    parity = IO.Ports.Parity.Even
                ElseIf WELSALIXAdmin3x.varWeightParity = "Mark" Then
                    parity = IO.Ports.Parity.Mark
                ElseIf WELSALIXAdmin3x.varWeightParity = "Odd" Then
                    parity = IO.Ports.Parity.Odd
                ElseIf WELSALIXAdmin3x.varWeightParity = "Space" Then
                    parity = IO.Ports.Parity.Space
                End If
                Dim stopBits As System.IO.Ports.StopBits = IO.Ports.StopBits.One
                If WELSALIXAdmin3x.varWeightStopBits = 1 Then
                    stopBits = IO.Ports.StopBits.One
                ElseIf WELSALIXAdmin3x.varWeightStopBits = 1.5 Then
                    stopBits = IO.Ports.StopBits.OnePointFive
                ElseIf WELSALIXAdmin3x.varWeightStopBits = 2 Then
                    stopBits = IO.Ports.StopBits.Two
                End If

                ' Reset before opening so GetWeightFromWeightMachine can tell whether a reading
                ' arrived.
                stophandler = False
                ' Settings are applied only to a closed port, since SerialPort throws when
                ' PortName is changed on an open port.
                If serialWeight.IsOpen = False Then
                    With serialWeight
                        .ParityReplace = 59
                        .PortName = WELSALIXAdmin3x.varWeightPort
                        .BaudRate = WELSALIXAdmin3x.varWeightBaud
                        .Parity = parity
                        .DataBits = WELSALIXAdmin3x.varWeightDataBits
                        .StopBits = stopBits
                        .Handshake = IO.Ports.Handshake.None
                        .RtsEnable = False
                        ' A threshold of 1 raises DataReceived for every incoming byte, and a
                        ' blocking read gives up after 10000 ms.
                        .ReceivedBytesThreshold = 1
                        .ReadTimeout = 10000
                    End With
                    Try
                        serialWeight.Open()
                    Catch ex As Exception
                        ' A failed open only shows the error; stophandler stays False, so the
                        ' caller shows its second message.
                        MsgBox("Error Open: " & ex.Message)
                    End Try
                End If
            ElseIf WELSALIXAdmin3x.varWeightPS1X = True Then
                ' Setting weightMachineWait makes later calls skip both paths while it stays True.
                ' The unit is stripped case-insensitively, so "1.25 KG" becomes "1.25", and
                ' UpdateDisplay runs on the form's thread through Invoke.
                weightMachineWait = True
                comtext = getPS1XWeight()
                comtext = comtext.ToLower.Replace("kg", "").Trim
                UpdateFormDelegate1 = New UpdateFormDelegate(AddressOf UpdateDisplay)
                Me.Invoke(UpdateFormDelegate1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns "" when no discounts are loaded. Otherwise it returns records joined by "|", each
    ''' with "~"-separated fields, matching the member (if any) and the category.
    ''' </summary>
    Public Function getAutoDiscountData(ByVal memberuuidDiscount As String, ByVal categoryuuid As String, ByVal categoryuuidInvolved As String) As String
        'For Discount
        If dic_pos_discount_count = 0 Then
            Return ""
        End If

        Dim discountSql As String = ""
        Dim dicountStr As String = ""
        Dim selectedCategoryStrTmp As String = ""
        If categoryuuid <> "" And dic_cateuuid_uuid_all.ContainsKey(categoryuuid) Then
            Dim tmpArray() As String
            tmpArray = dic_cateuuid_uuid_all(categoryuuid).Split("|")
            selectedCategoryStrTmp = tmpArray(0)
        End If

        Dim categoryStr As String = ""
        ' Count here is the character count of the string, so any entry of two or more characters
        ' takes the IN branch when varDiscCategoryItem is empty: "a,b,c" becomes IN ('a','b','c').
        ' With varDiscCategoryItem set, only the last element, 'c', is used.
        If selectedCategoryStrTmp.Count > 1 And WELSALIXAdmin3x.varDiscCategoryItem = "" Then
            categoryStr = " AND pd.categoryuuid IN ('" & selectedCategoryStrTmp.Replace(",", "','") & "')"
        ElseIf selectedCategoryStrTmp.Count > 0 Then
            Dim tmpArray() As String
            tmpArray = selectedCategoryStrTmp.Split(",")
            categoryStr = " AND pd.categoryuuid = '" & tmpArray(tmpArray.Length - 1) & "' "
        Else
            ' With no category given, only category-free discounts with a positive
            ' minimum_purchase qualify.
            categoryStr = " AND (minimum_purchase > '0' and pd.categoryuuid = '') "
        End If
        If categoryuuidInvolved <> "" Then
            categoryStr += " and (pd.categoryuuid is null or pd.categoryuuid = '') "
        End If

        ' The member query joins the customer's membership category and requires member status
        ' 'Active'; the non-member query keeps only rows with an empty membership_category_uuid
        ' and fixes enable_member_discount to '0'. varDiscCategoryItem's text follows ic.level in
        ' the order by.
        If memberuuidDiscount <> "" Then

            discountSql = "select coalesce(discount_title,'') as discount_title, discount_amount, pd.discount_type, minimum_purchase, include_current_receipt, sales_sum_range, pd.membership_category_uuid, mc.enable_member_discount, pd.min_qty, coalesce(pd.discount_priority, 0) as discount_priority, coalesce(pd.categoryuuid, '') as categoryuuid from pos_discount pd left join itemcategory ic on ic.categoryuuid = pd.categoryuuid left join customer c on pd.membership_category_uuid " & db_collate & " = c.membership_category_uuid left join membership_category mc on mc.membership_category_uuid = c.membership_category_uuid left join member_status ms on ms.status_id = c.member_status where pd.companyid = @companyid and c.customeruuid = @memberuuid " & categoryStr & " and pd.discount_enabled = '1' and ms.status_name = 'Active' and (pd.offline <> '3' or pd.offline is null) order by discount_priority asc, minimum_purchase desc, min_qty desc, ic.level " & WELSALIXAdmin3x.varDiscCategoryItem & ";"
        Else
            discountSql = "select coalesce(discount_title,'') as discount_title, discount_amount, pd.discount_type, minimum_purchase, include_current_receipt, sales_sum_range, pd.membership_category_uuid, pd.min_qty, coalesce(pd.discount_priority, 0) as discount_priority, coalesce(pd.categoryuuid, '') as categoryuuid, '0' as enable_member_discount from pos_discount pd left join itemcategory ic on ic.categoryuuid = pd.categoryuuid where pd.companyid = @companyid and membership_category_uuid = '' " & categoryStr & " and pd.discount_enabled = '1' and (pd.offline <> '3' or pd.offline is null) order by discount_priority asc, minimum_purchase desc, min_qty desc, ic.level " & WELSALIXAdmin3x.varDiscCategoryItem & ";"
        End If
        Dim adapter As SqlDataAdapter
        adapter = getAdp(discountSql)
        adapter.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        If memberuuidDiscount <> "" Then
            adapter.SelectCommand.Parameters.AddWithValue("@memberuuid", memberuuidDiscount)
        End If
        Dim discounttbl = New DataTable()
        adapter.Fill(discounttbl)

        Dim dr As DataRow
        Dim tplty As Integer
        Dim categoryStrSelected As String = ""
        Dim tmpMinimumPurchase As Double
        Dim tmpMinimumPurchase2 As Double
        If discounttbl.Rows.Count > 0 Then
            For Each dr In discounttbl.Rows
                tplty = 0
                ' Marks a member-only discount: enable_member_discount must be '1', and either the
                ' row has a membership category or no category was asked and minimum_purchase is
                ' above 0. Rows from the non-member query therefore always get 0.
                If (dr.Item("membership_category_uuid") <> "" Or (categoryuuid = "" And Val(dr.Item("minimum_purchase")) > 0)) AndAlso dr.Item("enable_member_discount") = "1" Then
                    'print if this discount available for members only
                    tplty = 1
                End If

                tmpMinimumPurchase = 0
                tmpMinimumPurchase2 = dr("minimum_purchase")
                ' The fourth field is minimum_purchase when no category is asked and min_qty
                ' otherwise; the seventh field always carries minimum_purchase.
                If categoryuuid = "" Then
                    tmpMinimumPurchase = dr("minimum_purchase")
                Else
                    tmpMinimumPurchase = dr("min_qty")
                End If

                ' Collects category uuids joined by "^"; Contains tests for a substring, so a uuid
                ' already found inside the collected text is not added again.
                If categoryStrSelected = "" Then
                    categoryStrSelected = dr.Item("categoryuuid")
                ElseIf categoryStrSelected.Contains(dr.Item("categoryuuid")) = False Then
                    categoryStrSelected += "^" & dr.Item("categoryuuid")
                End If

                If dicountStr = "" Then
                    ' Field order is flag, amount, type, minimum, include_current_receipt,
                    ' sales_sum_range, minimum_purchase, title, priority, categories. Two rows
                    ' give "0~10~…~catA^catB|0~5~…~catA^catB".
                    dicountStr = tplty & "~" & dr.Item("discount_amount") & "~" & dr.Item("discount_type") & "~" & tmpMinimumPurchase & "~" & dr.Item("include_current_receipt") & "~" & dr.Item("sales_sum_range") & "~" & tmpMinimumPurchase2 & "~" & dr.Item("discount_title") & "~" & dr.Item("discount_priority") & "~" & "selectedCategory" 'selectedCategory is the category uuid of the selected category
                Else
                    dicountStr = dicountStr & "|" & tplty & "~" & dr.Item("discount_amount") & "~" & dr.Item("discount_type") & "~" & tmpMinimumPurchase & "~" & dr.Item("include_current_receipt") & "~" & dr.Item("sales_sum_range") & "~" & tmpMinimumPurchase2 & "~" & dr.Item("discount_title") & "~" & dr.Item("discount_priority") & "~" & "selectedCategory" 'selectedCategory is the category uuid of the selected category
                End If
            Next
        End If
        adapter.Dispose()

        ' The placeholder is replaced only after the loop, so every record carries the full
        ' category list, including categories found in rows after it.
        dicountStr = dicountStr.Replace("selectedCategory", categoryStrSelected)
        Return dicountStr
    End Function

End Class
