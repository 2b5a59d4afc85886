' Lets the user edit an existing inventory item or create a new one, then puts it straight onto
' the POS sale table and closes. The caller may set the public item before the form loads. On
' Load, the combos are filled and, when item already has an itemuuid, the controls are populated
' from it. Each save button copies the controls back into item and calls the inventory class. On
' success it reads a weight from the scale and adds the item's row to frmPOS25x.POStbl.
Imports ixlavel.WelsalixOnline
Imports System.Data.OleDb
Imports System.Data.SqlServerCe

Public Class frmItemOnTheFly

    ''' <summary>
    ''' Shared between the caller, Load and both save handlers, which overwrite its fields from the
    ''' controls.
    ''' </summary>
    Public item As New clsInventory3x.item
    Dim inv_frm_cls As New clsInvForm
    Public selectedItemPriceuuid As String

    Private Sub frmItemOnTheFly_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' Any value other than "strict" or "loose" falls through to no control. Only that case
        ' makes the name box editable here; otherwise ReadOnly keeps its designer setting.
        If WELSALIXAdmin3x.varItemNameControl = "strict" Then
            rdoItemStrictCtrl.Checked = True
        ElseIf WELSALIXAdmin3x.varItemNameControl = "loose" Then
            rdoItemLooseCtrl.Checked = True
        Else
            rdoItemNoCtrl.Checked = True
        End If

        If rdoItemNoCtrl.Checked = True Then
            txtItemName.ReadOnly = False
        End If

        ' The combos are filled before populateTextBoxes runs, so its SelectedValue assignments
        ' have a list to match against.
        inv_frm_cls.populateCategoryRecurr(Me.cboCategory)
        inv_frm_cls.populateType(Me.cboType)
        inv_frm_cls.populateUnit(Me.cboUnit)

        If item.itemuuid <> "" Then
            Me.populateTextBoxes(Me.item)
        End If

        ' Cleared on every load; only the edit path passes this remark on to the POS row.
        txtRemark.Text = ""

    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click

        ' Only name and description pass through qualifySQL; every other field is copied as typed.
        item.name = qualifySQL(txtItemName.Text)
        item.desc = qualifySQL(txtDesc.Text)
        item.category = cboCategory.Text
        item.categoryuuid = cboCategory.SelectedValue
        item.price = txtItemPrice.Text
        item.unitName = cboUnit.Text
        item.unituuid = cboUnit.SelectedValue
        item.onhand = txtonHand.Text
        item.mfgcode = txtMfgCode.Text
        item.cost = txtcost.Text
        item.costtype = cbocosttype.Text
        item.pos_sequence = nuOrder.Value
        item.itemtype = cboType.SelectedText
        item.itemtypeuuid = cboType.SelectedValue

        Dim ip As clsInventory3x.itemprice

        ' The POS row is added and the form closed only when updateItem reports True; otherwise
        ' the form stays open with no message.
        If inventory3x_cls.updateItem(item, False, ip) = True Then
            ' Update Global Item Variable to be sent new info to frmPOS and POS table 
            Dim weight As Double
            ' The scale reading arrives as a string in weightMachineValue. Val turns "1.25" into
            ' 1.25 and an empty or non-numeric start into 0. The field is then cleared so a later
            ' call cannot reuse this reading.
            frmPOS25x.GetWeightFromWeightMachine(item.itemuuid)
            weight = Val(frmPOS25x.weightMachineValue)
            frmPOS25x.weightMachineValue = ""
            pos_cls.addItemByMfgCode_tbl(frmPOS25x.POStbl,
                      "",
                      item.itemuuid,
                      "", "", "",
                      txtRemark.Text,
                      False, False, False, False, False, True,
                      "", "", False, "", False, False, weight)
            Me.Close()
        End If

    End Sub

    Private Sub btnSaveNew_Click(sender As Object, e As EventArgs) Handles btnSaveNew.Click

        item.name = qualifySQL(txtItemName.Text)
        item.desc = qualifySQL(txtDesc.Text)
        item.category = cboCategory.Text
        item.categoryuuid = cboCategory.SelectedValue
        item.price = txtItemPrice.Text
        item.unitName = cboUnit.Text
        item.unituuid = cboUnit.SelectedValue
        item.onhand = txtonHand.Text
        item.mfgcode = txtMfgCode.Text
        item.cost = txtcost.Text
        item.costtype = cbocosttype.Text
        item.pos_sequence = nuOrder.Value
        item.itemtype = cboType.SelectedText
        item.itemtypeuuid = cboType.SelectedValue
        ' Unlike an edit, a new item also sets must_change_price to 0 and takes an initial on-hand
        ' quantity.
        item.must_change_price = 0
        item.initialonhand = txtInitialOnHand.Text

        Dim ip As clsInventory3x.itemprice
        ' newItem's result is either the new uuid or a message containing "Error:". It is stored
        ' in itemuuid either way and shown to the user below on failure.
        item.itemuuid = inventory3x_cls.newItem(item, False, ip)

        If item.itemuuid <> "" And item.itemuuid.Contains("Error:") = False Then
            ' Add item to POS Table 
            ' Update Global Item Variable to be sent new info to frmPOS
            Dim weight As Double
            frmPOS25x.GetWeightFromWeightMachine(item.itemuuid)
            weight = Val(frmPOS25x.weightMachineValue)
            frmPOS25x.weightMachineValue = ""
            pos_cls.addItemByMfgCode_tbl(frmPOS25x.POStbl,
                      "",
                      item.itemuuid,
                      "", "", "",
                      "",
                      False, False, False, False, False, True,
                      "", "", False, "", False, False, weight)
            Me.Close()
        Else
            clsTopMostMessageBox.Show("", item.itemuuid, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End If

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub populateTextBoxes(ByVal i As clsInventory3x.item)
        Me.txtItemName.Text = i.name
        Me.txtDesc.Text = i.desc
        Me.cboCategory.Text = i.category
        Me.cboCategory.SelectedValue = i.categoryuuid
        Me.txtItemPrice.Text = i.price
        Me.cboUnit.Text = i.unitName
        Me.cboUnit.SelectedValue = i.unituuid
        Me.txtonHand.Text = i.onhand
        Me.txtMfgCode.Text = i.mfgcode
        Me.txtcost.Text = i.cost
        If WELSALIX3x.getPermission(WELSALIX3x.perm_Cost) = False Then txtcost.Text = "N/A"
        Try
            ' Indexes assume the cost-type list order Fix, Average, Percent. An unknown value
            ' clears the selection, and the Try swallows any failure if the list is shorter.
            If i.costtype = "Fix Cost" Then
                Me.cbocosttype.SelectedIndex = 0
            ElseIf i.costtype = "Average Cost" Then
                Me.cbocosttype.SelectedIndex = 1
            ElseIf i.costtype = "Percent Cost" Then
                Me.cbocosttype.SelectedIndex = 2
            Else
                Me.cbocosttype.SelectedIndex = -1
            End If
        Catch ex As Exception

        End Try
        ' NumericUpDown.Value throws if pos_sequence is outside the control's Minimum and Maximum.
        Me.nuOrder.Value = i.pos_sequence
        Me.cboType.SelectedText = i.itemtype
        Me.cboType.SelectedValue = i.itemtypeuuid
    End Sub

    Private Sub cbocosttype_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbocosttype.SelectedIndexChanged

        ' The cost box is disabled only for Average Cost when the user holds the disable-edit-cost
        ' permission. Picking any other type re-enables it.
        If cbocosttype.Text = "Average Cost" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Disable_Edit_Cost) = True Then
                txtcost.Enabled = False
            End If
        Else
            txtcost.Enabled = True
        End If

    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub
End Class
