' Builds two settings pages for the form at run time, replacing whatever is shown in the
' container's Panel2 each time one is opened. Each page creates fresh controls, fills their
' initial state from the shared WELSALIXAdmin3x setting fields, and stacks them by placing each
' control just below or beside one already positioned. Checked-change handlers are attached to the
' new controls, and each page ends with a Save button wired to saveInventory_Click, which both
' pages share. The toolbar save button is disabled while either page is shown.
Imports System.Data.SqlClient
Imports JalveRio.modGlobals
Imports System.Data.SqlServerCe
Imports Zen.Barcode
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraScheduler.Native
Imports DevExpress.XtraScheduler.Exchange
Imports System.Configuration
Imports System.Net.Mail
Imports MySql.Data.MySqlClient
Imports System.Math
Imports Tamir.SharpSSH
Imports Microsoft.Win32.TaskScheduler
Imports System.Management

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the inventory page: two group boxes followed by a column of loose check boxes and a
    ''' Save button, all added to Panel2 only at the end. Because locations are read from earlier
    ''' controls, a control must be positioned before any control placed relative to it.
    ''' </summary>
    Private Sub inventory_Inventory()
        ' Clearing first drops the previous page's controls, so handlers are attached only to the
        ' new controls built on this call.
        Me.container.Panel2.Controls.Clear()
        tsBtnSaveSetting.Enabled = False
        'InventorySetting
        Dim gb_inventory As New GroupBox
        Dim lbl_itemImgSync As New Label
        Dim rdo_auto As New RadioButton
        Dim rdo_manual As New RadioButton
        Dim rdo_none As New RadioButton
        Dim chk_loadInventoryAutomatically As New CheckBox
        Dim rdo_strictCtrl As New RadioButton
        Dim rdo_looseCtrl As New RadioButton
        Dim rdo_noCtrl As New RadioButton
        Dim gb_itemDecriptionCtrl As New GroupBox
        Dim btn_save As New Button
        Dim lblWidth = 150

        '--------------------Inventory setting section-----------------------
        lbl_itemImgSync.Name = "lblItemImageSync"
        lbl_itemImgSync.Text = "Item Image Synchronization"
        lbl_itemImgSync.Width = lblWidth
        lbl_itemImgSync.Location = New Point(20, 20)

        'item image sync auto
        rdo_auto.Name = "rdoAuto"
        rdo_auto.Text = "Auto"
        rdo_auto.Width = 80
        ' The first radio sits directly under the label. If the label were 23 pixels high, it
        ' would land at (20, 43).
        rdo_auto.Location = New Point(lbl_itemImgSync.Location.X, lbl_itemImgSync.Location.Y + lbl_itemImgSync.Height)


        'item image sync manual
        rdo_manual.Name = "rdoManual"
        rdo_manual.Text = "Manual"
        rdo_manual.Width = 80
        ' Radios are laid side by side at a fixed 80-pixel pitch, so their X positions come out as
        ' 20, 100 and 180.
        rdo_manual.Location = New Point(rdo_auto.Location.X + rdo_auto.Width, rdo_auto.Location.Y)

        rdo_none.Name = "rdoNone"
        rdo_none.Text = "None"
        rdo_none.Width = 80
        rdo_none.Location = New Point(rdo_manual.Location.X + rdo_manual.Width, rdo_manual.Location.Y)

        ' A value other than the three expected strings leaves all three image-sync radios
        ' unchecked. No handlers are attached to these radios here.
        If WELSALIXAdmin3x.varInventoryImg = "Auto" Then
            rdo_auto.Checked = True
            rdo_manual.Checked = False
            rdo_none.Checked = False
        ElseIf WELSALIXAdmin3x.varInventoryImg = "Manual" Then
            rdo_auto.Checked = False
            rdo_manual.Checked = True
            rdo_none.Checked = False
        ElseIf WELSALIXAdmin3x.varInventoryImg = "None" Then
            rdo_auto.Checked = False
            rdo_manual.Checked = False
            rdo_none.Checked = True
        End If

        'Load Inventory Automatically
        With chk_loadInventoryAutomatically
            .Name = "chkLoadInventoryAutomatically"
            .Text = "Load Inventory Automatically"
            ' Checked is assigned before AddHandler inside this block, so loading the stored value
            ' does not raise chk_loadInventoryAutomatically_CheckedChanged. The same order is kept
            ' for every check box below.
            .Checked = WELSALIXAdmin3x.varLoadInvAuto
            .Width = 250
            .Location = New Point(rdo_auto.Location.X, rdo_auto.Location.Y + rdo_auto.Height)
            AddHandler .CheckedChanged, AddressOf chk_loadInventoryAutomatically_CheckedChanged
        End With

        ' The three image-sync radios share this group box as their parent, which makes them one
        ' mutually exclusive set. They are kept separate from the item-name radios in the second
        ' box.
        With gb_inventory
            .Text = "Inventory"
            .Width = 400
            .Height = 100
            .Location = New Point(20, 20)
            .Controls.Add(lbl_itemImgSync)
            .Controls.Add(rdo_auto)
            .Controls.Add(rdo_manual)
            .Controls.Add(rdo_none)
            .Controls.Add(chk_loadInventoryAutomatically)
        End With

        'item name control strict
        If WELSALIXAdmin3x.varItemNameControl = "strict" Then
            rdo_strictCtrl.Checked = True
        ElseIf WELSALIXAdmin3x.varItemNameControl = "loose" Then
            rdo_looseCtrl.Checked = True
        Else
            rdo_noCtrl.Checked = True
        End If

        'item name control strict
        With rdo_strictCtrl
            .Name = "rdoItemStrictCtrl"
            .Text = "Strict Item Name Control (Item Name cannot change)"
            .Width = 350
            ' This location is relative to gb_itemDecriptionCtrl, which becomes the parent once
            ' the radio is added there.
            .Location = New Point(20, 20)
            AddHandler .CheckedChanged, AddressOf rdo_ItemStrictCtrl_selected
        End With

        'item name control loose
        With rdo_looseCtrl
            .Name = "rdoItemStrictCtrl"
            .Text = "Loose Item Name Control (Only new created item name can be change)"
            .Width = 350
            .Location = New Point(rdo_strictCtrl.Location.X, rdo_strictCtrl.Location.Y + rdo_strictCtrl.Height)
            AddHandler .CheckedChanged, AddressOf rdo_ItemLooseCtrl_selected
        End With

        'no item name control
        With rdo_noCtrl
            .Name = "rdoItemNoCtrl"
            .Text = "No Item Name Control (Use at your own risk)"
            .Width = 350
            ' The three item-name radios form a vertical list, each one placed one control-height
            ' below the previous radio.
            .Location = New Point(rdo_looseCtrl.Location.X, rdo_looseCtrl.Location.Y + rdo_looseCtrl.Height)
            AddHandler .CheckedChanged, AddressOf rdo_ItemNoCtrl_selected
        End With

        With gb_itemDecriptionCtrl
            .Name = ""
            .Text = "Inventory"
            .Width = 400
            .Height = 100
            ' Placed directly under the first box. With that box at Y 20 and 100 pixels high, this
            ' one starts at Y 120.
            .Location = New Point(gb_inventory.Location.X, gb_inventory.Location.Y + gb_inventory.Height)
            .Controls.Add(rdo_strictCtrl)
            .Controls.Add(rdo_looseCtrl)
            .Controls.Add(rdo_noCtrl)
        End With

        Dim chk_ScanPopNewItemNotExist As New CheckBox
        Dim chk_autoCheckPhysicalCheck As New CheckBox
        Dim chk_enableStockSummaryEmail As New CheckBox
        Dim chk_enableItemUnderSalesEmail As New CheckBox
        Dim chk_enableVendorReorderStockEmail As New CheckBox
        Dim chk_autoCheckRedeemable As New CheckBox

        With chk_ScanPopNewItemNotExist
            .Name = "chkScanPopNewItemNotExist"
            .Text = "Allow Save As New Item If MFG Code Not Found"
            .Width = 270
            .Checked = WELSALIXAdmin3x.varScanPopNewItemNotExist
            ' This check box sits in Panel2 itself rather than in a group box. Given the second
            ' box's top of 120 and height of 100, it lands at (20, 220).
            .Location = New Point(gb_itemDecriptionCtrl.Location.X, gb_itemDecriptionCtrl.Location.Y + gb_itemDecriptionCtrl.Height)
            AddHandler .CheckedChanged, AddressOf chkScanPopNewItemNotExist_CheckedChanged
        End With

        'GLOBAL--------------------------------------------------------------------------------------

        With chk_autoCheckPhysicalCheck
            .Name = "chkAutoCheckPhysicalCheck"
            .Text = "Automatically Check Physical Check For New Items"
            .Width = 270
            .Checked = WELSALIXAdmin3x.varAutoCheckPhysicalCheck
            .Location = New Point(chk_ScanPopNewItemNotExist.Location.X, chk_ScanPopNewItemNotExist.Location.Y + chk_ScanPopNewItemNotExist.Height)
            AddHandler .CheckedChanged, AddressOf chk_autoCheckPhysicalCheck_CheckedChanged
        End With

        With chk_enableStockSummaryEmail
            .Name = "chkEnableStockSummaryEmail"
            .Text = "Stock summary email"
            .Width = 270
            .Checked = WELSALIXAdmin3x.varEnableStockSummaryEmail
            ' Each following check box takes the previous one's Y plus its height, so all of them
            ' line up at X 20.
            .Location = New Point(chk_autoCheckPhysicalCheck.Location.X, chk_autoCheckPhysicalCheck.Location.Y + chk_autoCheckPhysicalCheck.Height)
            AddHandler .CheckedChanged, AddressOf chk_enableStockSummaryEmail_CheckedChanged
        End With

        With chk_enableItemUnderSalesEmail
            .Name = "chkEnableItemUnderSalesEmail"
            .Text = "Item under sales email"
            .Width = 270
            .Checked = WELSALIXAdmin3x.varEnableItemUnderSalesEmail
            .Location = New Point(chk_enableStockSummaryEmail.Location.X, chk_enableStockSummaryEmail.Location.Y + chk_enableStockSummaryEmail.Height)
            AddHandler .CheckedChanged, AddressOf chk_enableItemUnderSalesEmail_CheckedChanged
        End With

        With chk_enableVendorReorderStockEmail
            .Name = "chkEnableVendorReorderStockEmail"
            .Text = "Vendor reorder stock email"
            .Width = 270
            .Checked = WELSALIXAdmin3x.varEnableVendorReorderStockEmail
            .Location = New Point(chk_enableItemUnderSalesEmail.Location.X, chk_enableItemUnderSalesEmail.Location.Y + chk_enableItemUnderSalesEmail.Height)
            AddHandler .CheckedChanged, AddressOf chk_enableVendorReorderStockEmail_CheckedChanged
        End With

        With chk_autoCheckRedeemable
            .Name = "chkAutoCheckRedeemable"
            .Text = "Automatically Check Redeemable For New Items"
            .Width = 270
            .Checked = WELSALIXAdmin3x.varAutoCheckRedeemable
            .Location = New Point(chk_enableVendorReorderStockEmail.Location.X, chk_enableVendorReorderStockEmail.Location.Y + chk_enableVendorReorderStockEmail.Height)
            AddHandler .CheckedChanged, AddressOf chk_autoCheckRedeemable_CheckedChanged
        End With

        With btn_save
            .Name = "btnSave"
            .Text = "Save"
            .Width = 80
            .Height = 40
            ' The Save button goes under the last check box. Clicking it runs saveInventory_Click,
            ' the same handler the set page uses.
            .Location = New Point(chk_autoCheckRedeemable.Location.X, chk_autoCheckRedeemable.Location.Y + chk_autoCheckRedeemable.Height)
            AddHandler .Click, AddressOf saveInventory_Click
        End With

        ' Controls stay unparented until these calls. Only the two group boxes carry their own
        ' children, while everything else is added here directly.
        Me.container.Panel2.Controls.Add(gb_inventory)
        Me.container.Panel2.Controls.Add(gb_itemDecriptionCtrl)
        Me.container.Panel2.Controls.Add(chk_ScanPopNewItemNotExist)
        Me.container.Panel2.Controls.Add(chk_autoCheckPhysicalCheck)
        Me.container.Panel2.Controls.Add(chk_enableStockSummaryEmail)
        Me.container.Panel2.Controls.Add(chk_enableItemUnderSalesEmail)
        Me.container.Panel2.Controls.Add(chk_enableVendorReorderStockEmail)
        Me.container.Panel2.Controls.Add(chk_autoCheckRedeemable)
        Me.container.Panel2.Controls.Add(btn_save)

    End Sub

    ''' <summary>
    ''' Shows the set page, which has only the allow-delete option and a Save button, built with the
    ''' same clear, disable and stack pattern as the inventory page.
    ''' </summary>
    Private Sub Inventory_Set()
        Me.container.Panel2.Controls.Clear()
        tsBtnSaveSetting.Enabled = False
        'SetItemSetting
        Dim chk_allowDeleteSetItems As New CheckBox
        Dim btn_save As New Button
        Dim lblWidth = 150

        'allow delete set items
        With chk_allowDeleteSetItems
            .Name = "chkAllowDeleteSetItems"
            .Text = "Allow Delete Items In Set"
            ' lblWidth gives this check box a width of 150, narrower than the 270 used for check
            ' boxes on the inventory page.
            .Width = lblWidth
            ' The stored value is loaded before chkAllowDeleteSetItems_CheckedChanged is attached,
            ' so opening the page does not trigger that handler.
            .Checked = WELSALIXAdmin3x.varAllowDeleteSetItems
            .Location = New Point(20, 20)
            AddHandler .CheckedChanged, AddressOf chkAllowDeleteSetItems_CheckedChanged
        End With

        With btn_save
            .Name = "btnSave"
            .Text = "Save"
            .Width = 80
            .Height = 40
            ' The button sits directly under the check box and shares saveInventory_Click with the
            ' inventory page.
            .Location = New Point(chk_allowDeleteSetItems.Location.X, chk_allowDeleteSetItems.Location.Y + chk_allowDeleteSetItems.Height)
            AddHandler .Click, AddressOf saveInventory_Click
        End With

        Me.container.Panel2.Controls.Add(chk_allowDeleteSetItems)
        Me.container.Panel2.Controls.Add(btn_save)
    End Sub

End Class
