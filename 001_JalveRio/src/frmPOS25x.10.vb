' Handlers for the point-of-sale form: they rebuild a pos_uuid table of active, priced items, open
' item, purchase order, stock and petty cash dialogs, guard receipt and row actions with
' permission prompts, and route scanned or typed codes from txtMfgCode2 by the configured scan
' method. Permission checks share one pattern: when getPermission reports a restriction,
' frmPassword3x is shown modally, and its permission_authenticated flag is read only after the
' dialog closes. The scan handlers share txtMfgCode2, selCtrl, XwKey1.focusCtrl and the
' weightMachineValue field. Each scan branch clears the input box itself before it leaves.
Imports DevExpress
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraVerticalGrid.Rows
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data.SqlServerCe
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Math
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.LookAndFeel
Imports System.Management
Imports System.Text.RegularExpressions
Imports ixlavel
Imports ixlavel.WelsalixOnline
Imports System.Windows.Forms.ComboBox
Imports DevExpress.XtraEditors.ButtonsPanelControl
Imports System.Web
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Helpers
Imports xwKeyBoard.xwKey.keyBrdType
Imports DevExpress.Utils.Gesture
Imports DevExpress.XtraEditors.DXErrorProvider
Imports System.Data.SQLite
Imports DevExpress.XtraScheduler.Xml
Imports System.Net.Dns
Imports DevExpress.XtraScheduler
Imports System.Windows.Forms


Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Empties pos_uuid and refills it with one row per active item of the current company that has
    ''' a price row for the current location or for all branches, skipping price rows whose offline
    ''' flag is '3'.
    ''' </summary>
    Private Sub closeShiftItemList()
        Dim cmd1 As SqlClient.SqlCommand
        Dim cmd4 As SqlClient.SqlCommand
        Dim SqlString As String
        Dim reader As SqlClient.SqlDataReader
        Dim itemUuid As String

        ' Two separate commands, each with its own open connection, are needed because cmd1 holds
        ' an open SqlDataReader while cmd4 runs the inserts, and a connection with an open reader
        ' cannot run another command.
        cmd1 = getCmd()
        cmd1.Connection.Open()
        cmd4 = getCmd()
        cmd4.Connection.Open()

        SqlString = ""

        ' The table is cleared first so that it holds only the items found by this run.
        SqlString = "delete from pos_uuid;"
        cmd1.CommandText = SqlString
        cmd1.ExecuteNonQuery()

        ' GROUP BY collapses items with several matching price rows, so each itemuuid is inserted
        ' at most once.
        SqlString = "select i.itemuuid from inventoryitem i left join itemprice p on p.itemuuid = i.itemuuid " & _
            "where i.companyid = @companyid and i.status = 'Active' and (p.locuuid=@locuuid or p.allbranch=1) and (p.offline <> '3' or p.offline is null) group by i.itemuuid;"
        cmd1.CommandText = SqlString
        ' If(x, "") passes an empty string instead of Nothing when the company or location id is
        ' unset, because AddWithValue cannot send Nothing as a value.
        cmd1.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd1.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
        reader = cmd1.ExecuteReader
        While reader.Read
            itemUuid = reader("itemuuid").ToString
            ' Rows with an empty item id are skipped, not inserted.
            If itemUuid <> "" Then
                SqlString = "insert into pos_uuid(pos_uuid) values(@pos_uuid);"
                cmd4.CommandText = SqlString
                ' The same command is reused for every row, so the old parameter must be cleared;
                ' otherwise AddWithValue would add a second @pos_uuid on the next pass and the
                ' command would fail.
                cmd4.Parameters.Clear()
                cmd4.Parameters.AddWithValue("@pos_uuid", itemUuid)
                cmd4.ExecuteNonQuery()
            End If

        End While
        reader.Close()
        cmd1.Connection.Close()
        cmd4.Connection.Close()

    End Sub
    Private Sub NewItemToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NewItemToolStripMenuItem.Click
        ' The menu is blocked while the online account is flagged as expired.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        ' Resets the shared item form to a blank new-item state before it is shown, so values from
        ' the last item opened do not carry over.
        frmItem4x.clearTextBox()

        frmItem4x.txtItemName.Enabled = True
        frmItem4x.txtItemName.ReadOnly = False
        frmItem4x.cbocosttype.Enabled = True
        frmItem4x.txtcost.Text = ""

        frmItem4x.txtMfgCode.Text = ""
        frmItem4x.txtonHand.Text = "0"

        frmItem4x.cboProp.Enabled = True

        frmItem4x.removeAllProp()

        ' Save starts disabled and on-hand stock is read-only at 0, so a new item's stock cannot
        ' be typed here.
        frmItem4x.tsBtnSave.Enabled = False
        frmItem4x.txtonHand.ReadOnly = True

        'set default tax type
        frmItem4x.cboTaxType.SelectedValue = WELSALIXAdmin3x.varTaxType
        'set default tax amount
        frmItem4x.txtTaxAmount.Text = WELSALIXAdmin3x.varTaxAmount.ToString
        'set default tax checkbox
        frmItem4x.chkTaxEnabled.Checked = WELSALIXAdmin3x.varTaxEnabled

        ' -1 leaves no colour selected.
        frmItem4x.cboColour.SelectedIndex = -1


        ' Show is non-modal, so this handler goes on to loaditem at once and does not wait for the
        ' user.
        frmItem4x.Show()

        frmItem4x.loaditem("", "", Nothing)

    End Sub

    ''' <summary>
    ''' Starts a new receipt: clears the current sale, selects the item tab and shows the next
    ''' receipt number with the admin prefix.
    ''' </summary>
    Private Sub btnNew3_Click(sender As System.Object, e As System.EventArgs) Handles btnNew3.Click

        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_new_receipt) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_new_receipt
            frmPassword3x.ShowDialog()
        End If

        ' The second getPermission test keeps a stale permission_authenticated value from
        ' mattering when no restriction applies. With no restriction the condition is false and
        ' the new receipt always proceeds.
        If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_new_receipt) Then
            MsgBox("You do not have permission to perform this action.", MsgBoxStyle.OkOnly, "")

        Else
            tabLeft.SelectedPage = tItem

            pos_cls.pos_btnClearClick(False, False)
            ' Receipt number is the configured prefix joined to runningReceiptNo, for example "R"
            ' and 105 give "R105".
            getPOSfrm.txtReceiptNo.Text = WELSALIXAdmin3x.varPrefix & runningReceiptNo

        End If

        ' Focus goes back to the scan box in both outcomes, so the next scan lands there.
        txtMfgCode2.Focus()
    End Sub

    ''' <summary>
    ''' Deletes the focused POS row after up to one permission prompt. The general delete
    ''' restriction is checked first; only when it is not set is the ordered-item restriction
    ''' checked.
    ''' </summary>
    Private Sub btnDel3_Click(sender As System.Object, e As System.EventArgs) Handles btnDel3.Click

        Dim action As String = ""    'to check for permission purpose

        'check permission before delete
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_delete_pos_item) Then
            action = WELSALIX3x.perm_disable_delete_pos_item

            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_delete_pos_item
            frmPassword3x.ShowDialog()

            If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(action) Then
                MsgBox("You do not have permission to perform this action.", MsgBoxStyle.OkOnly, "")
                Exit Sub
            End If

        ElseIf WELSALIX3x.getPermission(WELSALIX3x.perm_disable_modify_ordered_item) Then
            action = WELSALIX3x.perm_disable_modify_ordered_item

            ' The ordered-item restriction only applies to rows with a non-empty posdetailuuid;
            ' rows without one are deleted with no prompt.
            Dim row As DataRow = gvPOS.GetFocusedDataRow

            If Not row("posdetailuuid") = "" Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_modify_ordered_item
                frmPassword3x.ShowDialog()

                If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(action) Then
                    MsgBox("You do not have permission to perform this action.", MsgBoxStyle.OkOnly, "")
                    Exit Sub
                End If

            End If
        End If

        ' Reached when no restriction applies or the password check passed; every denial path
        ' above leaves through Exit Sub.
        pos_cls.pos_btnDelRowClick(POSds, itemArr2, False, False)


        txtMfgCode2.Focus()
    End Sub

    ''' <summary>
    ''' Opens the table layout. The form is hidden first when the layout is set to show first, and
    ''' the order of the focus calls depends on whether the layout is kept open.
    ''' </summary>
    Private Sub btnTableLayout_Click(sender As System.Object, e As System.EventArgs) Handles btnTableLayout.Click

        If WELSALIXAdmin3x.varShowLayoutFirst = True Then
            Me.Hide()
        End If

        ' When the layout stays open, focus is set before the layout call; otherwise it is set
        ' after the call returns.
        If WELSALIXAdmin3x.varKeepLayoutOpen = True Then
            txtMfgCode2.Focus()
        End If

        pos_cls.pos_btnReceiptLayoutClick()


        If WELSALIXAdmin3x.varKeepLayoutOpen = False Then
            txtMfgCode2.Focus()

        End If

    End Sub


    ''' <summary>
    ''' Saves a new scan method at once as an admin setting.
    ''' </summary>
    Private Sub cboScanMethod2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboScanMethod2.SelectedIndexChanged

        ' While the form is still starting up, the combo can change as it is filled; this guard
        ' keeps that from saving a setting the user did not pick.
        If Not pos_cls.fgStartUpComplate Then
            Exit Sub
        End If

        WELSALIXAdmin3x.varScanMethod = cboScanMethod2.Text
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        txtMfgCode2.Focus()
    End Sub


    ''' <summary>
    ''' Routes the scanned text by WELSALIXAdmin3x.varScanMethod. Every named method handles the
    ''' code, clears the box and exits; any other value falls through to the plain manufacturer-code
    ''' lookup.
    ''' </summary>
    Private Sub btnMfgEnter2_Click(sender As System.Object, e As System.EventArgs) Handles btnMfgEnter2.Click

        txtMfgCode2.Focus()

        ' An empty box does nothing: no permission prompt and no lookup.
        If Not txtMfgCode2.Text = "" Then
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_item_by_mfg_code) Then

                frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_add_item_by_mfg_code
                frmPassword3x.ShowDialog()

            End If

            If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_item_by_mfg_code) Then
                MsgBox("You do not have permission to perform this action.", MsgBoxStyle.OkOnly, "")
                Exit Sub
            End If

            ' Both of these methods look up a customer by member number and open the contact
            ' dialog, on the credit tab or the general tab.
            If WELSALIXAdmin3x.varScanMethod = "Customer Info" Or WELSALIXAdmin3x.varScanMethod = "Prepaid Credit" Then

                Dim customeruuid As String
                customeruuid = contact_dll.selectContactbyMemNo_returnuuid(txtMfgCode2.Text)

                If customeruuid = "" Then
                    clsTopMostMessageBox.Show("", "No customer found", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    txtMfgCode2.Text = ""

                    Exit Sub
                End If

                frmContactInfo.customeruuid = customeruuid
                frmContactInfo.clearTextBox()

                If WELSALIXAdmin3x.varScanMethod = "Prepaid Credit" Then
                    frmContactInfo.tabContact.SelectTab("tabCredit")
                Else
                    frmContactInfo.tabContact.SelectTab("tabGeneral")
                End If


                frmContactInfo.ShowDialog()

                txtMfgCode2.Text = ""
                Exit Sub

            ElseIf WELSALIXAdmin3x.varScanMethod = "Opened By" Then
                ' Card text is parsed into a username. If it maps to an admin id above 0 that user
                ' becomes the server; otherwise the raw text is tried as a badge number, whose
                ' first element is the user name.
                Dim card As clsMagneticCard3x
                card = New clsMagneticCard3x(txtMfgCode2.Text)

                Dim adminuuid As String

                adminuuid = WELSALIX3x.getAdminIDFromAdminUsercode(card.username)

                If Not (adminuuid = "") And Val(adminuuid) > 0 Then
                    cboServiceBy.Text = card.username
                Else
                    Dim x() As String
                    x = employee3x_cls.getAdminUserAndPassViaBadgeNo(txtMfgCode2.Text)
                    If Not (x(0) = "") Then
                        cboServiceBy.Text = x(0)
                    Else
                        clsTopMostMessageBox.Show("", "Invalid card.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    End If
                End If

                txtMfgCode2.Text = ""
                Exit Sub
            ElseIf WELSALIXAdmin3x.varScanMethod = "Table No." Then

                ' The table name is resolved to a layout id; 0 or less means not found, and the
                ' table selection is left unchanged.
                Dim table_uuid As Integer
                table_uuid = pos_cls.getLayoutIDFromLayoutName(txtMfgCode2.Text)

                If table_uuid > 0 Then
                    txtTableName.SelectedValue = table_uuid
                Else
                    clsTopMostMessageBox.Show("", "Table not found.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If

                txtMfgCode2.Text = ""
                Exit Sub
            ElseIf WELSALIXAdmin3x.varScanMethod = "Table Scan ID" Then

                ' Same as the table-name branch, but the lookup is by the table's scan id.
                Dim table_uuid As Integer
                table_uuid = pos_cls.getLayoutIDFromLayoutScanID(txtMfgCode2.Text)

                If table_uuid > 0 Then
                    txtTableName.SelectedValue = table_uuid
                Else
                    clsTopMostMessageBox.Show("", "Table not found.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If

                txtMfgCode2.Text = ""
                Exit Sub

            ElseIf WELSALIXAdmin3x.varScanMethod = "Receipt" Then
                Dim pos_uuid As String
                ' An empty pos_uuid from enterReceipt means no receipt matched; otherwise that
                ' receipt is loaded into the POS.
                pos_uuid = enterReceipt(txtMfgCode2.Text)

                If pos_uuid = "" Then
                    Dim frm As New frmTopMsgBox
                    frm.showMsg("The receipt does not exist", True, "", False, "", False, "", False, 1300, True, True)
                Else

                    pos_cls.populatePOS(pos_uuid, False, "", False)

                End If

                txtMfgCode2.Text = ""
                Exit Sub
            ElseIf WELSALIXAdmin3x.varScanMethod = "Customer" Then
                Dim customeruuid As String
                customeruuid = contact_dll.selectContactbyMemNo_returnuuid(txtMfgCode2.Text)

                If customeruuid = "" Then
                    clsTopMostMessageBox.Show("", "No customer found", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    txtMfgCode2.Text = ""

                    Exit Sub
                End If

                ' Sets the current customer. In table-order mode the customer's name is also added
                ' to the front buttons and kiosk prompts.
                leContacts.EditValue = customeruuid


                If leContacts.Text <> "" And WELSALIXAdmin3x.varWELSALIXModule = clsAdmin3x.welsalixModule.table_order Then
                    Dim x() As String

                    ' Keeps only the text before the first dash and appends the customer, so
                    ' "Order - Old" becomes "Order - New". Scanning again replaces the old name
                    ' instead of stacking names.
                    x = btnFront_Order.Text.Split("-")
                    btnFront_Order.Text = x(0).Trim & " - " & leContacts.Text

                    x = btnFront_Exact.Text.Split("-")
                    btnFront_Exact.Text = x(0).Trim & " - " & leContacts.Text

                    x = btnFront_Cash.Text.Split("-")
                    btnFront_Cash.Text = x(0).Trim & " - " & leContacts.Text

                    ' The kiosk captions are rebuilt from scratch, then location and time-slot
                    ' lines are appended when those prompts are enabled.
                    btnOrderKioskSearchContact.Text = "Scan Member Card"
                    btnOrderKioskInfo.Text = ""

                    If WELSALIXAdmin3x.varOrderKioskLocation Then
                        frmOrderKioskLocation.ShowDialog()

                        btnOrderKioskSearchContact.Text &= vbCrLf & vbCrLf & "Location: " & vbCrLf & frmOrderKioskLocation.attnTypeStr
                        btnOrderKioskInfo.Text &= "Location: " & frmOrderKioskLocation.attnTypeStr & vbCrLf
                    End If

                    If WELSALIXAdmin3x.varOrderKioskTime Then
                        frmOrderKioskTimeSlot.ShowDialog()

                        btnOrderKioskSearchContact.Text &= vbCrLf & vbCrLf & "Time Slot: " & vbCrLf & frmOrderKioskTimeSlot.attnTypeStr
                        btnOrderKioskInfo.Text &= "Time Slot: " & frmOrderKioskTimeSlot.attnTypeStr & vbCrLf
                    End If

                End If

                txtMfgCode2.Text = ""
                Exit Sub


            ElseIf WELSALIXAdmin3x.varScanMethod = "Serial" Then
                Dim itemuuid As String
                Dim serialnos As String = ""
                Dim descs As String = ""

                ' serialnos and descs are passed ByRef so the lookup can fill them, and the item
                ' is then added with those serials and descriptions. An unknown serial is cleared
                ' with no message.
                itemuuid = pos_cls.getItemuuidFromSerial(txtMfgCode2.Text, serialnos, descs)

                If (itemuuid <> "") Then
                    'show info
                    pos_cls.addItemByMfgCode_tbl(POStbl, "", itemuuid, "", "", "", "", False, False, False, False, False, False, serialnos, descs, False, "", False, False, 0)


                End If

                txtMfgCode2.Text = ""
                Exit Sub

            ElseIf WELSALIXAdmin3x.varScanMethod = "Price Code" Then
                Dim itemuuid As String
                Dim price_code As String

                Dim arr() As String
                ' The lookup returns tilde-separated fields. For example "abc~P1~9.90" gives
                ' itemuuid "abc" and price code "P1". An empty result splits to one empty element,
                ' so arr(1) is only read after itemuuid is known to be non-empty.
                arr = pos_cls.getItemuuidFromPriceCode(txtMfgCode2.Text).Split("~")
                itemuuid = arr(0)

                If itemuuid <> "" Then
                    price_code = arr(1)

                    ' The scale reading arrives through the weightMachineValue field. It is
                    ' cleared right after use so a later scan cannot reuse an old weight. Val
                    ' turns an empty reading into 0.
                    GetWeightFromWeightMachine(itemuuid)
                    Dim weight As Double = Val(weightMachineValue)
                    weightMachineValue = ""

                    pos_cls.addItemByMfgCode_tbl(POStbl, "", itemuuid, "", "", "", "", False, False, False, False, False, False, "", "", False, price_code, False, False, weight)
                Else
                    showOverlayMessage("Invalid Price Code(" & txtMfgCode2.Text & ").", False, True)
                End If

                txtMfgCode2.Text = ""
                Exit Sub


                'MAKE SCANNER WORKS FOR BOTH BARCODE/MFGCODE AND PRICE
            ElseIf WELSALIXAdmin3x.varScanMethod = "Price And MFG Code" Then

                Dim arr As String()
                arr = pos_cls.getItemuuidFromPriceCode(txtMfgCode2.Text).Split("~")

                '0 = itemuuid
                '1 = pricecode
                '2 = price

                Dim itemuuid As String
                itemuuid = arr(0)

                Dim status As Integer
                ' Stays -1 when neither lookup finds an item. Otherwise it takes the result of
                ' addItemByMfgCode_tbl, and a negative result also sends the text to the fallback.
                status = -1
                'status 
                '-1 = process failed

                If itemuuid <> "" Then
                    Dim price_code As String
                    price_code = arr(1)

                    GetWeightFromWeightMachine(itemuuid)
                    Dim weight As Double = Val(weightMachineValue)
                    weightMachineValue = ""

                    status = pos_cls.addItemByMfgCode_tbl(POStbl, "", itemuuid, "", "", "", "", False, False, False, False, False, False, "", "", False, price_code, False, False, weight)

                Else
                    'check if the mfg_code has exist
                    itemuuid = inventory3x_cls.getItemUUIDviaMfgCode(txtMfgCode2.Text)
                    If Not itemuuid = "" Then
                        'MFG Code Found

                        GetWeightFromWeightMachine(itemuuid)
                        Dim weight As Double = Val(weightMachineValue)
                        weightMachineValue = ""

                        status = pos_cls.addItemByMfgCode_tbl(POStbl, "", itemuuid, "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, False, weight)
                    End If
                End If

                'check for other generics
                If status < 0 Then
                    ' True here, unlike the plain path at the end of this handler, marks the call
                    ' as a fallback after the price and manufacturer lookups.
                    pos_cls.pos_btnMfgEnterClick(txtMfgCode2.Text, True)
                End If

                txtMfgCode2.Text = ""
                Exit Sub

                'MAKE SCANNER WORKS FOR BOTH BARCODE/MFGCODE AND PRICE
            ElseIf WELSALIXAdmin3x.varScanMethod = "MFG And Price Code" Then


                Dim itemuuid As String
                Dim status As Integer
                status = -1
                'status 
                '-1 = process failed

                'check if the mfg_code has exist
                itemuuid = inventory3x_cls.getItemUUIDviaMfgCode(txtMfgCode2.Text)
                If Not itemuuid = "" Then
                    'MFG Code Found

                    GetWeightFromWeightMachine(itemuuid)
                    Dim weight As Double = Val(weightMachineValue)
                    weightMachineValue = ""

                    status = pos_cls.addItemByMfgCode_tbl(POStbl, "", itemuuid, "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, False, weight)
                Else
                    Dim arr As String()
                    arr = pos_cls.getItemuuidFromPriceCode(txtMfgCode2.Text).Split("~")

                    '0 = itemuuid
                    '1 = pricecode
                    '2 = price

                    itemuuid = arr(0)

                    If itemuuid <> "" Then
                        Dim price_code As String
                        price_code = arr(1)

                        GetWeightFromWeightMachine(itemuuid)
                        Dim weight As Double = Val(weightMachineValue)
                        weightMachineValue = ""

                        status = pos_cls.addItemByMfgCode_tbl(POStbl, "", itemuuid, "", "", "", "", False, False, False, False, False, False, "", "", False, price_code, False, False, weight)

                    End If
                End If

                'check for other generics
                If status < 0 Then
                    pos_cls.pos_btnMfgEnterClick(txtMfgCode2.Text, True)
                End If

                txtMfgCode2.Text = ""
                Exit Sub


            ElseIf WELSALIXAdmin3x.varScanMethod = "Customer Receipt" Or WELSALIXAdmin3x.varScanMethod = "Custom Member No. Receipt" Then
                Dim customeruuid As String = ""

                If WELSALIXAdmin3x.varScanMethod = "Customer Receipt" Then
                    customeruuid = contact_dll.selectContactbyname_returnuuid(txtMfgCode2.Text)

                ElseIf WELSALIXAdmin3x.varScanMethod = "Custom Member No. Receipt" Then
                    customeruuid = contact_dll.selectContactbyMemNo_returnuuid(txtMfgCode2.Text)

                End If

                If customeruuid = "" Then
                    clsTopMostMessageBox.Show("", "No customer found", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    txtMfgCode2.Text = ""

                    Exit Sub
                End If

                '----get orders-----
                Dim posuuid As String
                ' The last unpaid receipt, when found, replaces the sale on screen and the
                ' customer selection is not changed.
                posuuid = contact_dll.getContactLastUnpaidReceipt(customeruuid)

                If posuuid <> "" Then
                    pos_cls.populatePOS(posuuid, False, "", False)
                    txtMfgCode2.Text = ""

                    Exit Sub
                End If

                leContacts.EditValue = customeruuid


                txtMfgCode2.Text = ""
                Exit Sub


            Else

                'looks like selected mfg code
                pos_cls.pos_btnMfgEnterClick(txtMfgCode2.Text, False)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Records the focused box so that the on-screen keyboard types into it and other code can tell
    ''' which entry box is active.
    ''' </summary>
    Private Sub txtMfgCode2_GotFocus(sender As System.Object, e As System.EventArgs) Handles txtMfgCode2.GotFocus
        selCtrl = selCtrl_enum.txtMfgCode2

        XwKey1.focusCtrl = txtMfgCode2
    End Sub

    Private Sub txtMfgCode3_GotFocus(sender As Object, e As EventArgs) Handles txtMfgCode3.GotFocus
        selCtrl = selCtrl_enum.txtMfgCode3

        XwKey1.focusCtrl = txtMfgCode3
    End Sub


    ''' <summary>
    ''' Shows the on-screen keyboard in genPanel, sized to splitItems.Panel2 with a 40-pixel margin.
    ''' When a "Crumbs" panel exists anywhere under Panel2, the keyboard sits just below it.
    ''' </summary>
    Private Sub showOSK(Optional ByVal t As xwKeyBoard.xwKey.keyBrdType = xwKeyBoard.xwKey.keyBrdType.QWERTY)
        Dim ctrls() As Control = splitItems.Panel2.Controls.Find("Crumbs", True)
        genPanel.Controls.Clear()

        XwKey1.autoBtnSize = True

        If ctrls.Count > 0 Then
            ' Example: Panel2 is 800x600 and the crumb bar is 50 high, so the bar moves to (0,0)
            ' and the keyboard goes to (0,50) at 760 by 510.
            Dim pnl As FlowLayoutPanel = ctrls(0)

            pnl.Location = New Point(0, 0)
            pnl.Width = splitItems.Panel2.Width

            XwKey1.Location = New Point(pnl.Location.X, pnl.Height)
            XwKey1.Width = splitItems.Panel2.Width - 40
            XwKey1.Height = splitItems.Panel2.Height - pnl.Height - 40
        Else
            If Not genPanel Is Nothing Then
                XwKey1.Location = New Point(0, 0)
                XwKey1.Width = splitItems.Panel2.Width - 40
                XwKey1.Height = splitItems.Panel2.Height - 40
            End If
        End If

        XwKey1.Visible = True

        ' genPanel was emptied above, so the keyboard is its only control after this call.
        genPanel.Controls.Add(XwKey1)


        XwKey1.showCalcTextBox = False
        ' t defaults to QWERTY when the caller gives no layout.
        XwKey1.selectKeyboard = t

    End Sub

    Private Sub txtMfgCode2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMfgCode2.KeyPress
        selCtrl = selCtrl_enum.txtMfgCode2

        XwKey1.focusCtrl = txtMfgCode2

        ' Enter on a non-empty box acts like the enter button. Marking the key handled stops the
        ' Enter character from being processed any further by the text box.
        If e.KeyChar = ChrW(13) And Not txtMfgCode2.Text = "" Then
            btnMfgEnter2_Click(sender, e)
            e.Handled = True
        End If
    End Sub


    Private Sub txtMfgCode3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMfgCode3.KeyPress
        selCtrl = selCtrl_enum.txtMfgCode3

        XwKey1.focusCtrl = txtMfgCode3

        ' Same Enter shortcut for the second scan box, routed to btnMfgEnter3_Click.
        If e.KeyChar = ChrW(13) And Not txtMfgCode3.Text = "" Then
            btnMfgEnter3_Click(sender, e)
        End If
    End Sub

    Private Sub KeyBindingsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles KeyBindingsToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        frmSettingKeybinds.ShowDialog()
    End Sub

    Private Sub PurchaseOrderListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PurchaseOrderListToolStripMenuItem.Click
        ' checkModule gates the purchase order screens; when it reports the module unavailable the
        ' menu does nothing.
        If Not SN3x.checkModule("purchase_order", False) Then
            Exit Sub
        End If

        frmPOList.ShowDialog()

    End Sub

    Private Sub NewPurchaseOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewPurchaseOrderToolStripMenuItem.Click
        If Not SN3x.checkModule("purchase_order", False) Then
            Exit Sub
        End If

        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' An empty selected id with receive False opens the form for a new purchase order rather
        ' than an existing one or a receipt of goods.
        frmPONew.selectedPOuuid = ""
        frmPONew.receive = False
        frmPONew.ShowDialog()

    End Sub

    Private Sub OrderStationListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OrderStationListToolStripMenuItem.Click
        'NO Need to check permission on this

        frmOrderStationDevices.ShowDialog()
    End Sub

    Private Sub StockRequestToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StockRequestToolStripMenuItem.Click
        ' Stock request and stock issue share the same module gate.
        If Not SN3x.checkModule("stock_issue_request", False) Then
            Exit Sub
        End If

        frmStockRequest.ShowDialog()

    End Sub

    Private Sub SockIssueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SockIssueToolStripMenuItem.Click
        If Not SN3x.checkModule("stock_issue_request", False) Then
            Exit Sub
        End If

        frmStockIssue.ShowDialog()
    End Sub

    Private Sub CashInToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CashInToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' The operation type is set before ShowDialog so the shared petty cash form opens in
        ' cash-in mode.
        frmPettyCashOperation3x.varOperationType = "cashin"
        frmPettyCashOperation3x.ShowDialog()

        ' Runs after the modal dialog closes, so the limit check sees the cash just entered.
        pos_cls.checkPettyCashLimit()

    End Sub
End Class
