' Builds the point-of-sale item buttons for one category and handles clicks on them, including
' reading a weight from a serial scale. populateItemBtn queries priced, active items for the
' current location, filters each row against promotion data, fills an item_tag and passes it to
' newItemButton, which creates a Button carrying that tag and a MouseDown handler. A left click
' may fetch a weight through GetWeightFromWeightMachine, which opens the port via
' openWeightMachine and converts the form-level weightMachineValue between kg and g, before the
' item is added to POStbl. weightMachineValue, stophandler, weightMachineWait and serialWeight are
' form-level state that the weight methods share.
Imports MySql.Data.MySqlClient
Imports DPFP
Imports DPFP.Processing
Imports DPFP.Verification
Imports System.Math
Imports System.IO
Imports Winsoft.Ocr
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.IO.Ports

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With useButton False no controls are created and the method only counts the rows that pass
    ''' the filters, returning that count through itemcount; with True, one button per passing row
    ''' is appended to p using btnItem as the size and colour template.
    ''' </summary>
    Public Sub populateItemBtn(ByVal categoryuuid As String, ByVal typeuuid As String, ByVal useType As Boolean, ByVal groupuuid As String, ByVal useGroup As Boolean, ByRef p As FlowLayoutPanel, ByRef populatingCategory As Boolean, ByRef btnItem As Button, Optional ByVal useButton As Boolean = True, Optional ByRef itemcount As Integer = 0)
        ' SuspendLayout here is paired with ResumeLayout at the end, so the panel lays out once
        ' after all buttons are added rather than after each one.
        If useButton Then
            p.SuspendLayout()
        End If
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim dt As DataTable
        Dim Adap As SqlClient.SqlDataAdapter
        Dim strSQL As String
        Dim day_of_week As String
        Dim typeSQL As String = ""
        If useType Then
            ' With useType set, an empty typeuuid selects items whose inventory column is empty or
            ' NULL; otherwise it must match exactly, with single quotes doubled for the SQL
            ' literal.
            If typeuuid = "" Then
                typeSQL = " and (i.inventory='' or i.inventory is null) "
            Else
                typeSQL = " and i.inventory='" & typeuuid.Replace("'", "''") & "' "
            End If
        End If

        Dim groupJoin As String = ""
        Dim groupSQL As String = ""
        If useGroup Then
            groupJoin = " Left Join item_group_item igi On i.itemuuid = igi.itemuuid Left Join item_group ig On igi.item_groupuuid = ig.itemgroupuuid "
            ' If(groupuuid, "") turns Nothing into an empty string before Replace, so a missing
            ' group id matches only an empty itemgroupuuid instead of throwing.
            groupSQL = " and ig.itemgroupuuid='" & If(groupuuid, "").Replace("'", "''") & "' "
        End If

        Dim onhandJoin As String = ""
        Dim onhandselect As String = ""
        ' The on-hand join and column are added only under this setting, and the loop reads the
        ' onhand column only under the same setting, so the two checks must stay in step.
        If WELSALIXAdmin3x.varItemBtnShowOnhand Then
            onhandJoin = " left join inventoryitem_onhand_cache ioc on ioc.itemuuid = i.itemuuid and ioc.locuuid = '" & WELSALIX3x.locuuid & "' "
            onhandselect = " ,coalesce(max(ioc.onhand), 0) as onhand "
        End If

        Dim ds As clsPOS = pos_cls
        ' The weekday text is matched with LIKE against effective_weekdays below; items with an
        ' empty or NULL weekday list show on every day.
        day_of_week = ds.returnEnumeratedWeek(DateTime.Now.DayOfWeek.ToString)

        Dim item_tag As ixlavel.item_tag

        strSQL = ""
        ' Rows are grouped per item and most columns wrapped in max() because the itemprice join
        ' can return several price rows. Price is after discount: price 20 with a Percentage
        ' discount of 10 gives 20 - 20*10/100 = 18, any other type subtracts directly, 20 - 2 =
        ' 18. A price row qualifies by location or allbranch and by a current date window, no
        ' dates, both years before 2010, or a current time window with time_to set.
        strSQL = "Select max(i.itemcode) as itemcode,max(i.mfgcode) as mfgcode, i.itemuuid, max(i.physicalcheck) as physicalcheck, " _
            & "COALESCE(max(itemprice.cost), 0) as cost, COALESCE(max(itemprice.average_cost), 0) as average_cost, max(itemprice.costtype) as costtype, max(itemprice.price) as ori_price, " _
            & "COALESCE(max(i.serial_ctrl),0) as serial_ctrl, COALESCE(max(itemprice.reorder_level),0) as reorder_level," _
            & "case when max(discounttype) = 'Percentage' then max(itemprice.price) - (max(itemprice.price)*COALESCE(max(itemprice.discount), 0)/100) " _
            & "else max(itemprice.price) - COALESCE(max(itemprice.discount), 0) end as price," _
            & "max(itemprice.locuuid) as locuuid,max(itemprice.qty) as qty,max(itemprice.selling_unit) as unituuid ," _
            & "CONVERT(nvarchar(50), COALESCE(max(itemprice.effective_fr),'')) as fr," & vbCrLf _
            & "CONVERT(nvarchar(50), COALESCE(max(itemprice.effective_to),'')) as to2 " & vbCrLf _
            & " ,max(i.tax_type) as tax_type,max(i.tax_enabled) as tax_enabled,max(i.tax_amount) as tax_amount,max(itemprice.priceuuid) as priceuuid,(DATEPART(year, max(itemprice.effective_fr))) as fr_year" _
            & ", max(i.itemdesc) as itemdesc, coalesce(max(i.item_btn_colour),'') as item_btn_colour, coalesce(max(i.add_to_locker),0) as add_to_locker, COALESCE(min(sales_agent_comm_entitle),0) as sales_agent_comm_entitle, max(i.categoryuuid) as categoryuuid, coalesce(max(i.auto_add_serv_by),0) as auto_add_serv_by, coalesce(max(i.must_change_qty), 0) as must_change_qty, coalesce(max(i.must_change_price), 0) as must_change_price " & onhandselect _
            & " From inventoryitem i " _
            & "Left Join itemprice On itemprice.itemuuid =i.itemuuid " & groupJoin & onhandJoin _
            & " Where i.categoryuuid = '" & If(categoryuuid, "").Replace("'", "''") & "' And i.companyid = " & WELSALIX3x.companyid _
            & " And (itemprice.locuuid = '" & WELSALIX3x.locuuid & "' or itemprice.allbranch=1 ) and " _
            & " ( " _
            & "  (CONVERT(nvarchar(50), COALESCE(itemprice.effective_fr,'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) <= '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and CONVERT(nvarchar(50), COALESCE(itemprice.effective_to,'" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'), 20) >='" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "') " _
            & " or ((itemprice.effective_fr='' or itemprice.effective_fr is null)  and (itemprice.effective_to='' or itemprice.effective_to is null)) " _
            & "or (DATEPART(year, itemprice.effective_fr) < '2010' and DATEPART(year, itemprice.effective_to) < '2010') or " _
            & "  (CONVERT(nvarchar(50), COALESCE(itemprice.time_from,'" & DateTime.Now.ToString("HH:mm:ss") & "'), 108)<= '" & DateTime.Now.ToString("HH:mm:ss") & "' " _
            & "  and CONVERT(nvarchar(50), COALESCE(itemprice.time_to,'" & DateTime.Now.ToString("HH:mm:ss") & "'), 108)>= '" & DateTime.Now.ToString("HH:mm:ss") & "' and itemprice.time_to is not null) ) " & typeSQL & groupSQL _
            & " and i.pos_sequence !='-2' and (min_qty = -1 or min_qty = 0 or min_qty is null) " _
            & "and (itemprice.offline !=3 or itemprice.offline='' or itemprice.offline is null) and (i.status != 'Inactive' or i.status is null)  " _
            & "and (effective_weekdays is null or effective_weekdays = '' or effective_weekdays like '%" & day_of_week & "%') " _
            & "group by i.itemuuid, i.pos_sequence, i.itemcode order by i.pos_sequence, i.itemcode "

        strSQL = ixlavel.tsql_mysql.t_my_select(strSQL)
        dt = New DataTable
        Adap = getAdp(strSQL)
        Adap.Fill(dt)

        Dim itemidx As Integer = 0
        ' Nothing is shown when the category has no rows or has varCategoryItemLimit rows or more;
        ' itemcount is then 0.
        If dt.Rows.Count > 0 And dt.Rows.Count < WELSALIXAdmin3x.varCategoryItemLimit Then
            For Each dr As DataRow In dt.Rows
                Dim itemuuid As String = dr.Item("itemuuid").ToString
                Dim drcYY() As DataRow = sysDS.Tables("dic_itemuuid_promot_count").Select("itemuuid = '" & itemuuid & "'")
                Dim ycountYY As Integer = drcYY.Count
                ' Items with entries in dic_itemuuid_promot_count pass only when their price row
                ' has an effective_fr date; other items pass only with no effective_fr or a start
                ' year before 2010. For example, a promoted item whose fr is empty is skipped and
                ' is not counted.
                If (ycountYY > 0 And dr.Item("fr").ToString <> "") Or (ycountYY = 0 And (dr.Item("fr").ToString = "" Or Val(dr.Item("fr_year").ToString) < "2010")) Then
                    If useButton Then
                        Dim itemCost As String = "0.00"
                        Try
                            ' Cost follows costtype; Percent Cost takes that percentage of the
                            ' undiscounted price, e.g. ori_price 50 and cost 40 give 20. Any
                            ' conversion error leaves itemCost at "0.00".
                            If dr.Item("costtype").ToString = "Average Cost" Then
                                itemCost = dr.Item("average_cost").ToString
                            ElseIf dr.Item("costtype").ToString = "Fix Cost" Then
                                itemCost = dr.Item("cost").ToString
                            ElseIf dr.Item("costtype").ToString = "Percent Cost" Then
                                itemCost = dr.Item("ori_price").ToString * dr.Item("cost").ToString / 100
                            Else
                                itemCost = dr.Item("cost").ToString
                            End If
                        Catch ex As Exception

                        End Try

                        item_tag = New ixlavel.item_tag
                        item_tag.itemuuid = dr.Item("itemuuid").ToString
                        item_tag.price = dr.Item("price").ToString
                        item_tag.locuuid = dr.Item("locuuid").ToString
                        item_tag.qty = Val(dr.Item("qty"))
                        item_tag.unituuid = dr.Item("unituuid").ToString
                        item_tag.unitname = ""
                        ' unitname stays empty when the row has no unit or the unit is not in
                        ' dic_unituuid_unitname.
                        If Not dr.Item("unituuid").ToString = "" Then
                            If pos_cls.dic_unituuid_unitname.ContainsKey(dr.Item("unituuid")) Then
                                item_tag.unitname = pos_cls.dic_unituuid_unitname(dr.Item("unituuid"))
                            End If
                        End If

                        item_tag.tax_type = dr.Item("tax_type").ToString
                        item_tag.tax_enabled = dr.Item("tax_enabled").ToString
                        item_tag.tax_amount = dr.Item("tax_amount").ToString
                        item_tag.priceuuid = dr.Item("priceuuid").ToString
                        item_tag.physicalcheck = Val(dr.Item("physicalcheck"))
                        item_tag.serial_ctrl = Val(dr.Item("serial_ctrl"))
                        item_tag.itemCost = itemCost
                        Dim isRecurrItem_for_this_priceuuid As Integer = 0
                        ' This dictionary is keyed on itemuuid and priceuuid concatenated, so the
                        ' same item can differ per price row; a missing key leaves 0.
                        If pos_cls.dic_itemuuid_priceuuid_payment_type.ContainsKey(itemuuid & dr.Item("priceuuid").ToString) Then
                            isRecurrItem_for_this_priceuuid = pos_cls.dic_itemuuid_priceuuid_payment_type.Item(itemuuid & dr.Item("priceuuid").ToString)
                        End If
                        item_tag.isRecurrItem_for_this_priceuuid = isRecurrItem_for_this_priceuuid
                        Dim isGroupOption As Integer = 0
                        If pos_cls.dic_itemuuid_group_option.ContainsKey(itemuuid) Then
                            isGroupOption = pos_cls.dic_itemuuid_group_option.Item(itemuuid)
                        End If
                        item_tag.isGroupOption = isGroupOption
                        item_tag.reorderlevel = dr("reorder_level")
                        ' The pickup, warranty and service flags come from the first
                        ' dic_catuuid_btn row for the item's category; with no row they keep the
                        ' item_tag defaults.
                        Dim drItem() As DataRow = sysDS.Tables("dic_catuuid_btn").Select("categoryuuid='" + dr.Item("categoryuuid") + "'")
                        If drItem.Count > 0 Then
                            Dim ditem As DataRow = drItem(0)
                            item_tag.pickupdt_enable = ditem.Item("pickupdt_enable")
                            item_tag.warranty_enable = ditem.Item("warranty_enable")
                            item_tag.service_enable = ditem.Item("service_enable")
                        End If
                        item_tag.add_to_locker = dr.Item("add_to_locker")
                        item_tag.sales_agent_comm_entitle = dr.Item("sales_agent_comm_entitle")
                        item_tag.auto_add_serv_by = dr.Item("auto_add_serv_by")
                        item_tag.must_change_qty = dr.Item("must_change_qty")
                        item_tag.must_change_price = dr.Item("must_change_price")

                        Dim onhand As String = "0"
                        If WELSALIXAdmin3x.varItemBtnShowOnhand Then
                            onhand = dr.Item("onhand").ToString
                        End If

                        ' An empty item_btn_colour falls back to the template button's background;
                        ' otherwise the colour is looked up by name.
                        Dim btnColor As Color = If(dr.Item("item_btn_colour").ToString = "", btnItem.BackColor, Color.FromName(dr.Item("item_btn_colour").ToString))
                        ' The label joins itemcode and itemdesc with "-" only when both are
                        ' enabled: code A1 and description Tea give "A1-Tea", description alone
                        ' gives "Tea".
                        newItemButton(If(WELSALIXAdmin3x.varItemBtnShowItemName, dr.Item("itemcode").ToString, "") & If(WELSALIXAdmin3x.varItemBtnShowDesc, If(WELSALIXAdmin3x.varItemBtnShowItemName, "-", "") & dr.Item("itemdesc").ToString, ""), item_tag, itemidx, p, dr.Item("itemuuid").ToString, btnItem, btnColor, onhand, item_tag.price)
                    End If
                    ' itemidx counts every row that passed the filter, even when no button is
                    ' built, and is also the index given to newItemButton.
                    itemidx += 1
                End If
            Next
        End If
        itemcount = itemidx
        cmd.Connection.Close()

        If useButton Then
            p.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' The button copies the template's size, and its Tag holds the item_tag that
    ''' btnItem_idx_MouseDown reads back when the button is clicked.
    ''' </summary>
    Private Sub newItemButton(ByVal text As String, ByVal tag As ixlavel.item_tag, ByVal itemidx As Integer, ByRef p As FlowLayoutPanel, ByVal itemuuid As String, ByRef btnItem As Button, ByVal backColor As Color, ByVal onhand As String, ByVal price As String)

        Try
            Dim btnItem_idx As New Button
            p.SuspendLayout()
            With btnItem_idx
                .Font = New System.Drawing.Font("Microsoft Sans Serif", WELSALIXAdmin3x.varItemBtnFontSize, System.Drawing.FontStyle.Regular)
                .BackColor = backColor
                .ForeColor = InvertColor(backColor)
                .Width = btnItem.Width
                .Height = btnItem.Height
                ' Ampersands are doubled so WinForms shows them literally rather than as mnemonic
                ' markers; on-hand and price, when enabled, follow on their own lines after a
                ' blank line.
                .Text = text.Replace("&", "&&") & If(WELSALIXAdmin3x.varItemBtnShowOnhand, vbCrLf & vbCrLf & onhand, "") _
                    & If(WELSALIXAdmin3x.varItemBtnShowPrice, vbCrLf & vbCrLf & WELSALIXAdmin3x.varCurrency & price, "")
                .Tag = tag
                .BringToFront()
                .Margin = New Padding(1)
                ' The image is scaled to varItemBtnHeight - 20 and placed above the text; a
                ' missing file or a load failure leaves a text-only button.
                If WELSALIXAdmin3x.varButtonImage Then
                    Try
                        Dim filenm As String = ""
                        If pos_cls.dic_itemuuid_imgloc.ContainsKey(itemuuid) Then
                            filenm = pos_cls.dic_itemuuid_imgloc(itemuuid)
                        End If
                        If filenm <> "" And IO.File.Exists(filenm) Then
                            Dim drawingImage As Drawing.Image
                            Dim drawingImage2 As Drawing.Image
                            drawingImage = Image.FromFile(filenm)
                            drawingImage2 = resizePhoto(drawingImage, WELSALIXAdmin3x.varItemBtnHeight - 20)
                            .Image = drawingImage2
                            .ImageAlign = ContentAlignment.TopCenter
                            .TextAlign = ContentAlignment.BottomCenter
                        End If
                    Catch ex As Exception

                    End Try
                End If
                AddHandler btnItem_idx.MouseDown, AddressOf btnItem_idx_MouseDown
            End With
            ' If any earlier step throws, the message is shown and this Add is skipped, so that
            ' item gets no button.
            p.Controls.Add(btnItem_idx)
            p.ResumeLayout()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Right click shows an "Edit Item" menu wired to clsNotification.editItem, disabled when
    ''' getPermission is true for perm_disable_edit_item; any other button adds the item from the
    ''' tag to POStbl.
    ''' </summary>
    Private Sub btnItem_idx_MouseDown(sender As Object, e As MouseEventArgs)
        Dim cn As New clsNotification
        Dim senderObj As Object = sender
        If e.Button = MouseButtons.Right Then
            Dim cms As New ContextMenuStrip
            Dim tsMenuItem1 As ToolStripItem = cms.Items.Add("Edit Item")
            AddHandler tsMenuItem1.Click, AddressOf cn.editItem
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_item) Then
                tsMenuItem1.Enabled = False
            Else
                tsMenuItem1.Enabled = True
            End If
            cms.Show(senderObj, e.X, e.Y)
        Else
            Dim weight As Double = 0
            ' No weight is read for items that must have their quantity or price changed; weight
            ' then stays 0.
            If senderObj.tag.must_change_qty <> 1 And senderObj.tag.must_change_price <> 1 Then
                GetWeightFromWeightMachine(senderObj.tag.itemuuid)
                weight = Val(weightMachineValue)
                ' weightMachineValue is cleared after use so a later click cannot reuse this
                ' reading.
                weightMachineValue = ""
            End If
            pos_cls.addItemByMfgCode_tbl(POStbl, "", senderObj.tag.itemuuid, "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, False, weight)
            ' Focus returns to txtMfgCode2 so scanning can continue after a button press.
            txtMfgCode2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The reading is left in weightMachineValue for the caller rather than returned. It runs only
    ''' for a non-empty itemuuid, with weighing and auto-get enabled, a port name set and a baud
    ''' rate above 0.
    ''' </summary>
    Public Function GetWeightFromWeightMachine(itemuuid As String) As String
        If itemuuid IsNot Nothing AndAlso Not itemuuid = "" Then
            If WELSALIXAdmin3x.varWeightEnable And WELSALIXAdmin3x.varWeightAutoGetWeight And Not WELSALIXAdmin3x.varWeightPort = "" And WELSALIXAdmin3x.varWeightBaud > 0 Then

                ' Only items listed in dic_itemuuid_auto_get_weight are weighed; the stored value
                ' is the item's unit, used for the conversion below.
                If pos_cls.dic_itemuuid_auto_get_weight.ContainsKey(itemuuid) Then

                    openWeightMachine()
                    Dim frmBox = New frmTopMsgBox
                    frmBox.showMsg("Getting Weight From Weight Machine", True, "Ok", False, "", False, "", False, 1000, True, True)
                    ' After the first message, stophandler decides whether the port is closed at
                    ' once or after a second wait message; either way it is closed before
                    ' converting.
                    If stophandler Then
                        serialWeight.Close()
                    Else
                        frmBox.showMsg("Still Getting Weight From Weight Machine", True, "Ok", False, "", False, "", False, 1000, True, True)
                        serialWeight.Close()
                    End If
                    Dim itemUnit As String = pos_cls.dic_itemuuid_auto_get_weight(itemuuid)
                    ' The scale value is converted to the item's unit: with a kg default and a
                    ' gram item, 1.25 becomes 1250; with a g default and a kg item, 1250 becomes
                    ' 1.25. Other unit pairs are left unchanged.
                    If WELSALIXAdmin3x.varWeightDefaultUnit = "kg" Then
                        If itemUnit = "g" Or itemUnit = "gr" Or itemUnit = "gm" Or itemUnit = "gram" Then
                            weightMachineValue = weightMachineValue * 1000
                        End If
                    ElseIf WELSALIXAdmin3x.varWeightDefaultUnit = "g" Then
                        If itemUnit = "kg" Then
                            weightMachineValue = weightMachineValue / 1000
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns at once without the weight_machine module, and does nothing while weightMachineWait
    ''' is set.
    ''' </summary>
    Private Sub openWeightMachine()
        If Not SN3x.checkModule("weight_machine", False) Then Return
        If WELSALIXAdmin3x.varWeightEnable And Not weightMachineWait Then
            If Not WELSALIXAdmin3x.varWeightPort = "" And WELSALIXAdmin3x.varWeightBaud > 0 And WELSALIXAdmin3x.varWeightPS1X = False Then
                Dim parity_ As Parity = Parity.None
                ' An unrecognised parity string keeps Parity.None, and an unrecognised stop-bit
                ' value below keeps StopBits.One.
                If WELSALIXAdmin3x.varWeightParity = "None" Then
                    parity_ = Parity.None
                ElseIf WELSALIXAdmin3x.varWeightParity = "Even" Then
                    parity_ = Parity.Even
                ElseIf WELSALIXAdmin3x.varWeightParity = "Mark" Then
                    parity_ = Parity.Mark
                ElseIf WELSALIXAdmin3x.varWeightParity = "Odd" Then
                    parity_ = Parity.Odd
                ElseIf WELSALIXAdmin3x.varWeightParity = "Space" Then
                    parity_ = Parity.Space
                End If
                Dim stopbits_ As StopBits = StopBits.One
                If WELSALIXAdmin3x.varWeightStopBits = 1 Then
                    stopbits_ = StopBits.One
                ElseIf WELSALIXAdmin3x.varWeightStopBits = 1.5 Then
                    stopbits_ = StopBits.OnePointFive
                ElseIf WELSALIXAdmin3x.varWeightStopBits = 2 Then
                    stopbits_ = StopBits.Two
                End If

                ' stophandler is reset before each read so the check in GetWeightFromWeightMachine
                ' reflects only this attempt.
                stophandler = False
                ' Settings are applied only when the port is closed; an already open port keeps
                ' its earlier settings. ReceivedBytesThreshold 1 raises DataReceived for every
                ' byte, and ReadTimeout is 10000 ms.
                If Not serialWeight.IsOpen Then
                    serialWeight.ParityReplace = &H3B
                    serialWeight.PortName = WELSALIXAdmin3x.varWeightPort
                    serialWeight.BaudRate = WELSALIXAdmin3x.varWeightBaud
                    serialWeight.Parity = parity_
                    serialWeight.DataBits = WELSALIXAdmin3x.varWeightDataBits
                    serialWeight.StopBits = stopbits_
                    serialWeight.Handshake = Handshake.None
                    serialWeight.RtsEnable = False
                    serialWeight.ReceivedBytesThreshold = 1
                    serialWeight.ReadTimeout = 10000
                    Try
                        serialWeight.Open()
                    Catch ex As Exception
                        MsgBox("Error Open: " & ex.Message)
                    End Try
                End If

            ElseIf WELSALIXAdmin3x.varWeightPS1X Then
                ' For the PS1X scale, "kg" is stripped from the lower-cased reading, the text is
                ' kept in comtext, and UpdateDisplay is run on the form's thread through Invoke;
                ' weightMachineWait is set here, which blocks later calls until it is cleared.
                weightMachineWait = True
                comtext = getPS1XWeight.ToLower.Replace("kg", "").Trim
                UpdateFormDelegate1 = New UpdateFormDelegate(AddressOf UpdateDisplay)
                Me.Invoke(UpdateFormDelegate1)
            End If
        End If
    End Sub

End Class
