' Receives stock for one item at a time, or adjusts it down when the entered quantity is negative.
' The user looks an item up by manufacturer code or item code. searchitemunit checks the item,
' fills the unit list, sets up the cost box by cost type and shows the on-hand count.
' btnApply_Click then finds the item again, converts quantity and cost from the chosen unit to the
' item's usage unit, and calls receiveItem or deductItemQty. The item field and inventory3x_cls
' are shared by both steps, so a successful lookup must come before Apply; the checkbox handlers
' save preferences at once.
Imports System.Data.SqlClient
Public Class frmQuickReceive3x
    ''' <summary>
    ''' Holds the itemuuid of the current item. searchitemunit sets it, btnApply_Click overwrites it
    ''' with the row it finds, and the fixed-cost and on-hand calls read it.
    ''' </summary>
    Public item As New clsInventory3x.item
    Public inventory3x_cls As New clsInventory3x(sqlceloc, WELSALIX3x.companyid, WELSALIX3x.locuuid, WELSALIX3x.currentAdminID, WELSALIX3x.getPermission(WELSALIX3x.perm_Item_serial_online))
    ''' <summary>
    ''' True only while the Load handler copies saved settings into the checkboxes, so their
    ''' CheckedChanged handlers do not save those same values straight back.
    ''' </summary>
    Private loadingFormSettings As Boolean = False
    ''' <summary>
    ''' Exits quietly when no unit is chosen or the quantity is zero. A positive converted quantity
    ''' is received; a negative one is deducted as an adjustment; zero does neither.
    ''' </summary>
    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        If cboUnit.Text = "" Or nudQty.Value = 0 Then Exit Sub

        Dim rcvqty As Decimal, cost As Decimal, itemCount As Integer, allbranch As Integer
        Dim canReceiveItem As Boolean
        Dim desc As String
        Dim itemuuid As String
        Dim sqlcmd As SqlCommand
        Dim loc As String = ""
        '================== Search SQL String ========================

        Dim strSQL As String = ""


        If txtcost.Text = "" Then
            MsgBox("Cost is empty")
            Exit Sub
        End If

        ' When both search boxes hold text, both conditions are ANDed, so the item must match both
        ' codes.
        If txtSearchItemcode.Text <> "" Then
            strSQL = " and i.itemcode = N'" & qualifySQL(txtSearchItemcode.Text) & "'"
        End If

        If txtSearchmfgcode.Text <> "" Then
            strSQL = strSQL & " and i.mfgcode='" & txtSearchmfgcode.Text.Replace("'", "''") & "'"
        End If
        '================== Search SQL String =====================

        Dim sqlcmd1 As SqlCommand = getCmd()
        sqlcmd = getCmd()
        sqlcmd1.Connection.Open()
        sqlcmd.Connection.Open()
        ' Only the first matching row is read, so itemCount ends as 0 or 1. At 0 both connections
        ' are closed and the method ends with no message.
        sqlcmd1.CommandText = "Select allbranch FROM inventoryitem i LEFT JOIN itemprice p ON i.itemuuid = p.itemuuid Where (i.offline is null or i.offline != '3') and i.companyid=" & WELSALIX3x.companyid & strSQL
        Dim sdr1 As SqlDataReader = sqlcmd1.ExecuteReader
        itemCount = 0
        allbranch = 0

        While sdr1.Read
            allbranch = sdr1.Item("allbranch")
            itemCount += 1 'if counter >1 need search on onhand
            Exit While 'there are select have only one record
        End While
        sdr1.Close()
        If itemCount = 0 Then
            sqlcmd1.Connection.Close()
            sqlcmd.Connection.Close()
            Exit Sub
        End If

        loc = ""
        ' An allbranch value of 1 leaves the query open to every location; any other value limits
        ' it to the current location.
        If allbranch = 1 Then
            loc = ""
        Else
            loc = " and L.locuuid='" & WELSALIX3x.locuuid & "' "
        End If

        sqlcmd1.CommandText = "Select 0, i.itemcode, i.itemdesc, c.category, p.price, i.itemuuid, i.mfgcode, i.physicalcheck, p.priceuuid, i.usageunituuid, " & _
                    " unit.unitname, c.categoryuuid " & _
                    "From inventoryitem i Left Join itemcategory c On i.categoryuuid = c.categoryuuid " & _
                    " Left Join itemprice p On i.itemuuid = p.itemuuid Left Join inventorylocation L On p.locuuid = L.locuuid " & _
                    " Left Join inventoryitem_onhand On L.locuuid = inventoryitem_onhand.locuuid And i.itemuuid = inventoryitem_onhand.itemuuid" & _
                    " Left Join unit On i.usageunituuid = unit.unituuid where i.companyid=" & WELSALIX3x.companyid & loc & strSQL & " order by i.itemcode;"

        Dim unitname As String = "", qtyunit As String = "", qtyunit_convert As String = ""
        Dim allowReceive As Boolean
        Dim sdr As Object
        sdr = sqlcmd1.ExecuteReader
        ' Only the first row, ordered by itemcode, is used; it supplies the itemuuid for every
        ' later step and the code used as the petty-cash description.
        sdr.Read()
        item.itemuuid = sdr.Item("itemuuid").ToString.Replace("'", "")
        itemuuid = sdr.Item("itemuuid").ToString.Replace("'", "")
        desc = sdr.Item("itemcode").ToString.Replace("'", "")
        sdr.Close()
        ' A True result from checkItemMaxLevel shows the over-maximum warning, and answering No
        ' abandons the receive.
        allowReceive = inventory3x_cls.checkItemMaxLevel(item.itemuuid, nudQty.Value)
        If allowReceive Then
            Dim result = MessageBox.Show("Stock reveice is over stock maximum level. Do you want to continue receive the item?", "Reached Maximum Order Level", MessageBoxButtons.YesNo)
            If result = DialogResult.No Then Exit Sub
        End If

        ' Looks up the item's usage unit name by manufacturer code. It decides whether a
        ' conversion is needed and is the target the conversion loop stops at.
        sqlcmd1.CommandText = "Select COALESCE(u.unitname,'') " & _
                   "as unitname from unit u join inventoryitem i on i.usageunituuid=u.unituuid where i.mfgcode='" & txtSearchmfgcode.Text.Replace("'", "''") & "'"

        '=================check unit===============================

        rcvqty = nudQty.Value.ToString
        cost = txtcost.Text

        ' The chosen unit is already the usage unit, so quantity and cost pass through unchanged.
        ' For a fixed-cost update the entered total is split per unit and rounded to two places,
        ' e.g. cost 25 with quantity 4 stores 6.25.
        If sqlcmd1.ExecuteScalar = cboUnit.Text Then

            'no convert
            If chkUpdateFixCost.Checked And chkUpdateFixCost.Visible Then
                inventory3x_cls.updateFixCost(itemuuid, Val((cost / nudQty.Value).ToString("0.00")))
            End If
        Else
            'convert 
            sqlcmd.CommandText = "Select i.qtyunit,i.qtyunit_convert,u.unitname from inventoryitem_unit i join unit u on i.unituuid=u.unituuid join unit u1 on i.unituuid_convert=u1.unituuid where i.itemuuid='" & itemuuid & "' and u1.unitname='" & cboUnit.Text.Replace("'", "''") & "'"
            Dim sdr2 As Object = sqlcmd.ExecuteReader
            sdr2.Read()
            qtyunit = sdr2.Item("qtyunit").ToString.Replace("'", "")
            qtyunit_convert = sdr2.Item("qtyunit_convert").ToString.Replace("'", "")
            unitname = sdr2.Item("unitname").ToString.Replace("'", "")
            rcvqty = nudQty.Value / Val(qtyunit_convert) * Val(qtyunit)
            cost = Val(txtcost.Text) * Val(qtyunit_convert) / Val(qtyunit) 'convert cost
            sdr2.Close()

            ' Follows a chain of conversion rows, one step per pass, applying each row's ratios to
            ' the running quantity and cost until the reached unit equals the usage unit.
            While unitname <> sqlcmd1.ExecuteScalar
                sqlcmd.CommandText = "Select i.qtyunit,i.qtyunit_convert,u.unitname from inventoryitem_unit i join unit u on i.unituuid=u.unituuid join unit u1 on i.unituuid_convert=u1.unituuid where i.itemuuid='" & itemuuid & "' and u1.unitname='" & unitname & "'"
                sdr2 = sqlcmd.ExecuteReader
                sdr2.Read()
                qtyunit = sdr2.Item("qtyunit").ToString.Replace("'", "")
                qtyunit_convert = sdr2.Item("qtyunit_convert").ToString.Replace("'", "")
                unitname = sdr2.Item("unitname").ToString.Replace("'", "")
                rcvqty = rcvqty / Val(qtyunit_convert) * Val(qtyunit) 'convert qty
                cost = cost * Val(qtyunit_convert) / Val(qtyunit) 'convert cost
                sdr2.Close()
            End While

        End If
        '=================check unit===============================

        If rcvqty > 0 Then
            ' trans_uuid is passed into receiveItem and then used as the reference on the
            ' petty-cash entry.
            Dim trans_uuid As String = ""
            Dim int_errmsg As String = ""

            'stock receive
            canReceiveItem = inventory3x_cls.receiveItem(itemuuid, WELSALIX3x.locuuid, rcvqty, cost, txtDesc.Text, Nothing, Nothing, int_errmsg, "", trans_uuid, txtVendorCode.Tag, Nothing, 0, "RECV", "", "", "", Nothing, "", "", Nothing, "", "", Nothing, "")
            ' After a successful receive, a petty-cash out entry is optionally written. It uses
            ' the raw cost text as entered, not the converted cost.
            If canReceiveItem Then
                If chkCashOutFromPos.Checked Then
                    pettycash3x_dll.insertPettyCashOutGLedger(txtcost.Text, "Inventory Stock Receive - " & desc, trans_uuid, Date.Now.ToString("yyyy-MM-dd HH:mm:ss"), "Inventory Stock Receive", "")
                End If
                MsgBox("Item Received")
            Else
                MsgBox("Receive Failed")
            End If
        ElseIf rcvqty < 0 Then

            Dim errmsg As String = ""
            Dim ret As Integer

            ' A negative quantity is deducted as an ADJUSTMENT; a return of -1 is reported as not
            ' enough stock on hand.
            ret = inventory3x_cls.deductItemQty(itemuuid, "", rcvqty, {}, "ADJUSTMENT", errmsg, 0, "", "", "")
            If ret = -1 Then
                MsgBox("Quantity on hand is not enough for adjustment")
            Else
                MsgBox("Adjustment Successful")
            End If

        End If

        sqlcmd1.Connection.Close()
        sqlcmd.Connection.Close()

        ' With manual clear off, the form resets for the next item. Otherwise the entries stay and
        ' only the on-hand count is refreshed.
        If Not WELSALIXAdmin3x.varQuickReceiveManualClear Then
            clear()
        Else
            nuCurrentQty.Value = inventory3x_cls.getOnHand(item.itemuuid)
        End If


    End Sub

    ''' <summary>
    ''' Empties the inputs and disables quantity, unit, cost and Apply until the next successful
    ''' lookup turns them back on. If nudQty.Value changes here, its ValueChanged handler runs and
    ''' rewrites txtcost.
    ''' </summary>
    Sub clear()
        txtSearchmfgcode.Text = ""
        txtSearchItemcode.Text = ""
        txtcost.Text = ""
        nudQty.Value = 0
        txtSearchmfgcode.Focus()
        lblCost.Text = "Cost"
        txtVendorCode.Text = ""
        txtVendorCode.Tag = ""
        btnApply.Enabled = False
        txtcost.Enabled = False
        nudQty.Enabled = False
        cboUnit.Enabled = False
        nuCurrentQty.Value = 0
    End Sub

    Private Sub txtSearchmfgcode_GotFocus(sender As Object, e As EventArgs) Handles txtSearchmfgcode.GotFocus
    End Sub

    ''' <summary>
    ''' Enter runs the lookup, enables quantity and unit, and defaults quantity to 1. When
    ''' auto-receive is on it then clicks Apply at once.
    ''' </summary>
    Private Sub txtSearchmfgcode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSearchmfgcode.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            Dim strSrh As String = "mfgcode='" & txtSearchmfgcode.Text.Replace("'", "''") & "'"
            If searchitemunit(strSrh) = False Then Exit Sub
            nudQty.Enabled = True
            cboUnit.Enabled = True
            If nudQty.Value = 0 Then
                nudQty.Value = 1
            End If
            If WELSALIXAdmin3x.varAutoReceiveQuickReceive Then
                btnApply.PerformClick()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Repeats the lookup when focus leaves the box, so the unit list and cost are filled even
    ''' without pressing Enter.
    ''' </summary>
    Private Sub txtSearchmfgcode_Leave(sender As Object, e As EventArgs) Handles txtSearchmfgcode.Leave
        If txtSearchmfgcode.Text <> "" Then
            Dim strSrh As String = "mfgcode='" & txtSearchmfgcode.Text.Replace("'", "''") & "'"
            If searchitemunit(strSrh) = False Then Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Dropping the unit list on any edit keeps units of the previous item from being applied to a
    ''' new code.
    ''' </summary>
    Private Sub txtSearchmfgcode_TextChanged(sender As Object, e As EventArgs) Handles txtSearchmfgcode.TextChanged
        cboUnit.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Clearing the manufacturer code makes btnApply_Click filter on item code alone. It also fires
    ''' that box's TextChanged, which empties the unit list.
    ''' </summary>
    Private Sub txtSearchItemcode_GotFocus(sender As Object, e As EventArgs) Handles txtSearchItemcode.GotFocus
        txtSearchmfgcode.Text = ""
    End Sub

    ''' <summary>
    ''' Unlike the manufacturer-code box, Enter here only looks the item up; it does not enable
    ''' quantity and unit or auto-receive.
    ''' </summary>
    Private Sub txtSearchItemcode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSearchItemcode.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            Dim strSrh As String = "itemcode='" & txtSearchItemcode.Text.Replace("'", "''") & "'"
            If searchitemunit(strSrh) = False Then Exit Sub
        End If

    End Sub

    Private Sub txtSearchItemcode_TextChanged(sender As Object, e As EventArgs) Handles txtSearchItemcode.TextChanged
        cboUnit.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' strwhere is a single condition on an inventoryitem column with the value already quoted by
    ''' the caller. It is prefixed with "i." below, so it must name an unqualified column. Returns
    ''' False for an unknown or serial-controlled item, and True once the controls are filled.
    ''' </summary>
    Public Function searchitemunit(strwhere As String)
        Dim sqlcmd As SqlCommand = getCmd()
        Dim sqlcmd1 As SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        sqlcmd1.Connection.Open()
        sqlcmd.CommandText = "select COALESCE(itemcode,'') from inventoryitem where " & strwhere
        Dim result = sqlcmd.ExecuteScalar
        If result = "" Then
            MsgBox("Item not exists")
            txtSearchItemcode.Text = ""
            Return False
        End If
        sqlcmd.CommandText = "select COALESCE(itemuuid,'') from inventoryitem where " & strwhere
        item.itemuuid = sqlcmd.ExecuteScalar

        sqlcmd.CommandText = "select serial_ctrl from inventoryitem where " & strwhere
        ' Items with serial_ctrl 1 are refused here.
        If sqlcmd.ExecuteScalar = 1 Then
            MsgBox("Item is a serial control item.Please receive it at online.")
            txtSearchItemcode.Text = ""
            Return False
        End If

        sqlcmd.CommandText = "select COALESCE(itemcode,'') from inventoryitem where " & strwhere
        ' Writes the stored item code back into the search box so btnApply_Click's filter matches
        ' on it as well.
        txtSearchItemcode.Text = sqlcmd.ExecuteScalar

        Dim strSQL As String = ""
        ' The UNION lists every unit on either side of the item's conversion rows, without
        ' duplicates. Each row carries the same itemuuid as its value.
        strSQL = "select u.unitname as unitname,i1.itemuuid as itemuuid " & _
                 " from unit u " & _
                 " join inventoryitem_unit i1 on u.unituuid=i1.unituuid_convert" & _
                 " left join inventoryitem i on i.itemuuid=i1.itemuuid" & _
                 " where i." & strwhere & " " & _
                 "union select u1.unitname,i1.itemuuid" & _
                 " from unit u1" & _
                 " join inventoryitem_unit i1 on i1.unituuid=u1.unituuid" & _
                 " left join inventoryitem i on i.itemuuid=i1.itemuuid" & _
                 " where i." & strwhere
        Dim adp As SqlDataAdapter = getAdp(strSQL)
        sqlcmd1.CommandText = "Select count(itemuuid) from (" & strSQL & ") a"
        ' With conversion rows, nothing is preselected and the user must pick a unit, since Apply
        ' exits on an empty unit. Without them, the list holds only the usage unit, which is
        ' preselected.
        If sqlcmd1.ExecuteScalar <> 0 Then
            cboUnit.SuspendLayout()
            Dim dt As New DataTable
            adp.Fill(dt)
            cboUnit.DataSource = dt
            cboUnit.DisplayMember = "unitname"
            cboUnit.ValueMember = "itemuuid"
            cboUnit.SelectedIndex = -1
            cboUnit.AutoCompleteSource = AutoCompleteSource.ListItems
            cboUnit.ResumeLayout()
        Else
            strSQL = "Select u.unitname as unitname," & _
                     "i.itemuuid as itemuuid " & _
                     "from unit u join inventoryitem i on i.usageunituuid=u.unituuid" & _
                     " where i." & strwhere
            Dim adp0 As SqlDataAdapter = getAdp(strSQL)
            cboUnit.SuspendLayout()
            Dim dt0 As New DataTable
            adp0.Fill(dt0)
            cboUnit.DataSource = dt0
            cboUnit.DisplayMember = "unitname"
            cboUnit.ValueMember = "itemuuid"
            If cboUnit.Items.Count > 0 Then
                cboUnit.SelectedIndex = 0
            Else
                cboUnit.SelectedIndex = -1
            End If
            cboUnit.AutoCompleteSource = AutoCompleteSource.ListItems
            cboUnit.ResumeLayout()
        End If

        chkUpdateFixCost.Visible = False
        ' The cost type sets the label and whether cost is editable. Fixed cost is filled in and,
        ' for quantity above 1, multiplied by it; it can be edited only while the update-fix-cost
        ' box is checked.
        If inventory3x_cls.getItemCostType(item.itemuuid) = "Fix Cost" Then
            lblCost.Text = "Total Fix Cost"
            txtcost.Enabled = False
            txtcost.Text = inventory3x_cls.getItemFixCost(item.itemuuid)
            chkUpdateFixCost.Visible = True
            txtcost.Enabled = chkUpdateFixCost.Checked
            If nudQty.Value > 1 Then
                txtcost.Text = Val(txtcost.Text) * nudQty.Value
            End If

        ElseIf inventory3x_cls.getItemCostType(item.itemuuid) = "Average Cost" Then
            lblCost.Text = "Total Average Cost"
            txtcost.Enabled = True
        ElseIf inventory3x_cls.getItemCostType(item.itemuuid) = "Percent Cost" Then
            lblCost.Text = "Percent Cost"
            txtcost.Enabled = True
        Else
            lblCost.Text = "Cost"
            txtcost.Enabled = True
        End If
        ' Apply becomes available only at this point, after a successful lookup.
        btnApply.Enabled = True
        nuCurrentQty.Value = inventory3x_cls.getOnHand(item.itemuuid)

        sqlcmd.Connection.Close()
        sqlcmd1.Connection.Close()
        Return True
    End Function

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        txtSearchItemcode.Text = ""
        txtSearchmfgcode.Text = ""
        nudQty.Value = 0
        cboUnit.SelectedIndex = -1
        txtcost.Text = ""
        txtSearchmfgcode.Focus()
        nuCurrentQty.Value = 0
        chkUpdateFixCost.Visible = False
        clear()
    End Sub

    ''' <summary>
    ''' Copies saved preferences into the controls. loadingFormSettings stops their change handlers
    ''' from saving during this. Cost controls are hidden without the cost permission.
    ''' </summary>
    Private Sub frmquickrecive_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        loadingFormSettings = True
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        chkAutoReceiveQuickReceive.Checked = WELSALIXAdmin3x.varAutoReceiveQuickReceive
        chkManualClear.Checked = WELSALIXAdmin3x.varQuickReceiveManualClear
        btnApply.Enabled = False
        chkCashOutFromPos.Checked = WELSALIXAdmin3x.varStockRcvCashOutPos
        chkUpdateFixCost.Checked = WELSALIXAdmin3x.varQuickReceiveUpdateFixCost
        chkUpdateFixCost.Visible = False
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Cost) = False Then
            lblCost.Visible = False
            txtcost.Visible = False
        Else
            lblCost.Visible = True
            txtcost.Visible = True
        End If
        loadingFormSettings = False
    End Sub

    Private Sub txtcost_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtcost.KeyPress

        ' Accepts only digits (48–57), the period (46) and backspace (8); every other key is
        ' discarded.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub nudQty_KeyUp(sender As Object, e As KeyEventArgs) Handles nudQty.KeyUp
        ' Recomputes cost as fixed cost times quantity on key release as well as in ValueChanged,
        ' so typed edits and spinner changes both refresh it.
        txtcost.Text = String.Format(inventory3x_cls.getItemFixCost(item.itemuuid) * nudQty.Value, "0.00")
    End Sub

    Private Sub nudQty_ValueChanged(sender As Object, e As EventArgs) Handles nudQty.ValueChanged
        txtcost.Text = String.Format(inventory3x_cls.getItemFixCost(item.itemuuid) * nudQty.Value, "0.00")
        ' A negative quantity relabels the button Adjust, matching the deduct branch of
        ' btnApply_Click.
        If nudQty.Value < 0 Then
            btnApply.Text = "Adjust"
        Else
            btnApply.Text = "Receive"
        End If
    End Sub

    ''' <summary>
    ''' Each preference checkbox saves through saveSetting_Adhoc as soon as it changes, except
    ''' during Load.
    ''' </summary>
    Private Sub chkAutoReceiveQuickReceive_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoReceiveQuickReceive.CheckedChanged
        If loadingFormSettings = True Then Exit Sub
        WELSALIXAdmin3x.varAutoReceiveQuickReceive = chkAutoReceiveQuickReceive.Checked
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)

    End Sub

    Private Sub chkManualClear_CheckedChanged(sender As Object, e As EventArgs) Handles chkManualClear.CheckedChanged
        If loadingFormSettings = True Then Exit Sub
        WELSALIXAdmin3x.varQuickReceiveManualClear = chkManualClear.Checked
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)

    End Sub

    ''' <summary>
    ''' Shows the vendor list in select mode. The chosen name is displayed, and its uuid in Tag is
    ''' what btnApply_Click passes to receiveItem.
    ''' </summary>
    Private Sub btnSearchVendor_Click(sender As Object, e As EventArgs) Handles btnSearchVendor.Click
        frmVendorList.selectMode = True
        frmVendorList.ShowDialog()

        txtVendorCode.Text = frmVendorList.selectedVendorname
        txtVendorCode.Tag = frmVendorList.selectedVendoruuid
        frmVendorList.selectMode = False
    End Sub

    ''' <summary>
    ''' Besides saving the preference, this turns cost editing on or off for fixed-cost items.
    ''' </summary>
    Private Sub chkUpdateFixCost_CheckedChanged(sender As Object, e As EventArgs) Handles chkUpdateFixCost.CheckedChanged
        If loadingFormSettings = True Then Exit Sub
        WELSALIXAdmin3x.varQuickReceiveUpdateFixCost = chkUpdateFixCost.Checked
        txtcost.Enabled = chkUpdateFixCost.Checked
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
    End Sub
End Class
