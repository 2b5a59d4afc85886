' Handles the menu, button and timer events of the frmPOS25x form. Many handlers first check a
' module flag through SN3x or a permission, then open a dialog and copy values between that
' dialog's shared fields and this form's controls. The tmLEDQueue timer takes string lists held on
' pos_cls, turns space-separated hex text into bytes, and writes them to serialPortDisplay; on a
' countdown it also rotates the queue-display rows through led_cls.sendRAM. Category navigation
' runs populate_type_panel, which adds type, sub-category and item buttons to genPanel in that
' order. Each sub-category button carries a "~~"-joined tag, which its click handler splits to
' rebuild the panel for the chosen category.
Imports System.IO.Ports
Imports CommonTools
Imports Ionic.Zip
Imports ixlavel
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports System.Security.Cryptography
Imports WebSocketSharp
Imports QRCoder
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Drawing
Imports Lazop.Util
Imports System.Linq
Imports System.Xml.XPath
Imports DevExpress.XtraNavBar
Imports System.Configuration
Imports System.Resources
Imports Newtonsoft
Imports System.ComponentModel
Imports System.Media
Imports Microsoft.Win32
Imports DPFP.Capture
Imports System.Runtime.InteropServices
Imports System.Security
Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form
    'for item button populate

    Private Sub cboTemplate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTemplate.SelectedIndexChanged
        ' Runs only after startup has finished and a real entry (index above 0) is picked. Setting
        ' the index back to 0 raises this event again, but the > 0 test stops it from clearing the
        ' sale a second time.
        If pos_cls.fgStartUpComplate And cboTemplate.SelectedIndex > 0 Then
            pos_cls.pos_btnClearClick(False, False)
            cboTemplate.SelectedIndex = 0
        End If
    End Sub
    Private Sub btnOrderKioskSearchContact_Click(sender As Object, e As EventArgs) Handles btnOrderKioskSearchContact.Click

        ' Preloads the search dialog with the contact already chosen, so the dialog opens on that
        ' contact.
        If leContacts.EditValue <> "" Then
            frmSearchCustomer3x.customeruuid = leContacts.EditValue
            frmSearchCustomer3x.customername = leContacts.Text
        End If
        frmSearchCustomer3x.ShowDialog()

        ' newClicked means a contact was created inside the dialog. The lookup list is reloaded
        ' before EditValue is assigned below, so the new uuid can be found in it.
        If frmSearchCustomer3x.newClicked Then
            pos_cls.populateContacttoCbo(populatingContact, leContacts, GridLookUpEdit1View)
            frmSearchCustomer3x.newClicked = False
        End If
        leContacts.EditValue = frmSearchCustomer3x.customeruuid

        If leContacts.Text <> "" Then
            Dim btnText() As String
            ' Keeps only the text before the first "-" and appends the contact name. For example,
            ' "Order - Old Name" becomes "Order - New Name". Text with no dash is kept whole as
            ' the prefix.
            btnText = btnFront_Order.Text.Split("-")
            btnFront_Order.Text = btnText(0).Trim & " - " & leContacts.Text
        End If
    End Sub

    Private Sub btnOrderKioskCheckOrder_Click(sender As Object, e As EventArgs) Handles btnOrderKioskCheckOrder.Click
        ' Status lookup needs a customer uuid, so an empty contact stops here.
        If leContacts.EditValue = "" Then
            welsalixOnline.clsTopMostMessageBox.Show("", "Please select contact first", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        frmReceiptStatusCust.txtCustomer.Text = leContacts.Text
        frmReceiptStatusCust.customeruuid = leContacts.EditValue
        frmReceiptStatusCust.ShowDialog()
        ' Clears the current sale after the status dialog closes.
        pos_cls.pos_btnClearClick(False, False)
    End Sub
    Private Sub btnAttachCoupon_Click(sender As Object, e As EventArgs) Handles btnAttachCoupon.Click
        Dim couponList As New Dictionary(Of String, String)
        ' Gathers the coupon numbers already attached, skipping rows whose offline value is "3",
        ' and hands them to the voucher dialog. A repeated attachdtl among those rows makes
        ' Dictionary.Add throw.
        For i As Integer = 0 To dgwAttach.Rows.Count - 1
            If dgwAttach.Item("attach_type", i).Value.ToString = "COUPON" And dgwAttach.Item("offline", i).Value.ToString <> "3" Then
                couponList.Add(dgwAttach.Item("attachdtl", i).Value.ToString, "1")
            End If
        Next
        frmSelectOfflineVoucher.currentCouponList = couponList
        ' Reset before showing the dialog so a voucher picked on an earlier open is not added
        ' again.
        frmSelectOfflineVoucher.selectedVoucherNo = ""
        frmSelectOfflineVoucher.ShowDialog()
        If frmSelectOfflineVoucher.selectedVoucherNo <> "" Then
            ' Array items fill the grid columns in column order, and the voucher number goes in
            ' the second column.
            Dim row() As String = {"", frmSelectOfflineVoucher.selectedVoucherNo, "COUPON", "1"}
            dgwAttach.Rows.Add(row)
            txtAttachments.Text = ""
        End If
    End Sub
    Private Sub btnClearAttachText_Click(sender As Object, e As EventArgs) Handles btnClearAttachText.Click
        txtAttachments.Text = ""
    End Sub
    Private Sub QueueDisplayToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QueueDisplayToolStripMenuItem.Click
        If Not SN3x.checkModule("queue_management", False) Then
            Exit Sub
        End If
        ' Exact string match picks the layout; any other value opens frmQdisplayLayout2.
        If WELSALIXAdmin3x.varQueueDisplayLayout = "1 counter with 2 history" Then
            frmQdisplay3x.Show()
        Else
            frmQdisplayLayout2.Show()
        End If

    End Sub

    Private Sub OpenLockerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenLockerToolStripMenuItem.Click
        If Not SN3x.checkModule("locker", False) Then
            Exit Sub
        End If
        If expired Then
            MsgBox("Your online account may be expired")
        Else
            ' The password prompt appears only when the disable-locker permission flag is set for
            ' the user.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_locker) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_locker
                frmPassword3x.ShowDialog()
            End If
            ' Access is refused only when the flag is set and the prompt did not authenticate.
            ' With the flag off, the locker list opens without a prompt.
            If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_locker) Then
                MsgBox("You do not have permission to open locker.",, "")
            Else
                frmContact_locker3x.ShowDialog()
            End If
        End If
    End Sub

    Private Sub NewPetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewPetToolStripMenuItem.Click
        If Not SN3x.checkModule("pet", False) Then
            Exit Sub
        End If
        If expired Then
            MsgBox("Your online account may be expired")
        Else
            frmPetNew.ShowDialog()
        End If
    End Sub

    Private Sub petList_Click(sender As Object, e As EventArgs) Handles petList.Click
        If Not SN3x.checkModule("pet", False) Then
            Exit Sub
        End If
        frmPetList.ShowDialog()
    End Sub
    Private Sub btnPetList_Click(sender As Object, e As EventArgs) Handles btnPetList.Click
        If Not SN3x.checkModule("pet", False) Then
            Exit Sub
        End If
        frmPetList.ShowDialog()
        ' Copies the selection back from the pet list's shared fields, then clears them so the
        ' next open starts empty.
        txtPet.Text = frmPetList.petName
        txtPet.Tag = frmPetList.petuuid
        leContacts.EditValue = frmPetList.customeruuid
        frmPetList.petName = ""
        frmPetList.petuuid = ""
        frmPetList.customeruuid = ""
        frmPetList.customerName = ""
    End Sub
    Private Sub btnOpenAppointment_Click(sender As Object, e As EventArgs) Handles btnOpenAppointment.Click
        If Not SN3x.checkModule("appointment", False) Then
            Exit Sub
        End If
        ' Tag holds the linked event uuid. An empty Tag means no appointment is attached, and
        ' nothing opens.
        If txtAppt.Tag <> "" Then
            Dim calev As clsEvent3x.calendarEvent = event_dll.getEv(txtAppt.Tag)
            frmEvent.populateEventCattoCbo()
            frmEvent.populateTxtViaEv(calev)
            frmEvent.eventuuid = txtAppt.Tag
            ' The button caption is set to "Update" because the dialog is editing an existing
            ' event rather than creating one.
            frmEvent.BtnSave.Text = "Update"
            frmEvent.ShowDialog()
        End If
    End Sub
    Private Sub btnOpenJobSheet_Click(sender As Object, e As EventArgs) Handles btnOpenJobSheet.Click
        ' Tag holds the job sheet uuid; the dialog opens only when one is linked.
        If txtJobSheet.Tag <> "" Then
            frmOptoJobSheet.selectedjobuuid = txtJobSheet.Tag
            frmOptoJobSheet.ShowDialog()
        End If
    End Sub
    Private Sub txtVehicleNo_TextChanged(sender As Object, e As EventArgs) Handles txtVehicleNo.TextChanged
        If txtVehicleNo.Text <> "" Then
            ' Looks up the stored mileage for the typed vehicle and falls back to 0 when there is
            ' none. Either assignment raises txtVehicleMileage_TextChanged, which refreshes the
            ' info label.
            Dim curMileage As String = pos_cls.getVehicleMileage(txtVehicleNo.Text)
            If curMileage <> "" Then
                txtVehicleMileage.Text = curMileage
            Else
                txtVehicleMileage.Text = 0
            End If
        End If
    End Sub

    Private Sub txtVehicleMileage_TextChanged(sender As Object, e As EventArgs) Handles txtVehicleMileage.TextChanged
        ' Guards against this event firing before pos_cls has been assigned.
        If pos_cls IsNot Nothing Then
            Dim preMileage As String = pos_cls.getVehicleMileage(txtVehicleNo.Text)
            If txtVehicleNo.Text <> "" And preMileage <> "" Then
                ' Val reads the leading number and gives 0 for text that is not numeric. For
                ' example, current "12500" and previous "12000" show "Difference: 500".
                lblMileageInfo.Text = "Current: " & txtVehicleMileage.Text & vbNewLine & "Previous: " & preMileage & vbNewLine & "Difference: " & Val(Val(txtVehicleMileage.Text) - Val(preMileage)).ToString
            Else
                lblMileageInfo.Text = "No mileage record for this vehicle."
            End If
        End If
    End Sub

    Private Sub btnLocker_Click(sender As Object, e As EventArgs) Handles btnLocker.Click
        If Not SN3x.checkModule("locker", False) Then
            Exit Sub
        End If
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        Else
            ' Same permission rule as the menu entry. This path also passes the selected contact
            ' so the locker dialog opens for that customer.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_locker) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_locker
                frmPassword3x.ShowDialog()
            End If
            If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_locker) Then
                MsgBox("You do not have permission to open locker.",, "")
            Else
                frmContact_locker3x.cuuid = leContacts.EditValue
                frmContact_locker3x.ShowDialog()
            End If
        End If
        ' Returns focus to the code entry box. The expired branch exits before reaching this line.
        txtMfgCode2.Focus()
    End Sub

    Private Sub chkTourismTax_CheckedChanged(sender As Object, e As EventArgs)
        ' Recalculates the sale totals when the tax option changes.
        pos_cls.calcAll()
    End Sub

    Private Sub ToolStripMenuItem13_DropDownOpening(sender As Object, e As System.EventArgs) Handles ToolStripMenuItem13.DropDownOpening
        ' Any value other than 1 disables and relabels the three accounting entries. Nothing here
        ' enables them again.
        If Not SN3x.getModule("accounting") = 1 Then
            LedgerToolStripMenuItem.Enabled = False
            LedgerToolStripMenuItem.Text = "Ledger (Module Not Available)"
            ReceivableToolStripMenuItem.Enabled = False
            ReceivableToolStripMenuItem.Text = "Account Receivable (Module Not Available)"
            AccountPayableToolStripMenuItem.Enabled = False
            AccountPayableToolStripMenuItem.Text = "Account Payable (Module Not Available)"
        End If
    End Sub
    Private Sub SupportSuggestionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SupportSuggestionToolStripMenuItem.Click
        frmSupport.ShowDialog()
    End Sub
    Private Sub QRCodeOnlineOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QRCodeOnlineOrderToolStripMenuItem.Click
        If Not SN3x.checkModule("online_order", False) Then
            Exit Sub
        End If
        frmQRCodeOnlineOrder.ShowDialog()
    End Sub

    Private Sub Open2ndScreenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Open2ndScreenToolStripMenuItem.Click
        frm2ndDisplay3x.Show()
    End Sub

    Private Sub InterfaceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InterfaceToolStripMenuItem.Click
        ' Disposing the default instance before Show makes VB create a fresh settings form, so it
        ' opens in a new state.
        frmSetting3x.Dispose()
        Try
            frmSetting3x.Show()
            ' Finds the node whose Setting field is "POS Layout", focuses it and loads that page.
            ' Any error while opening is ignored.
            Dim nodeSearch2 As TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "POS Layout")
            If nodeSearch2 IsNot Nothing Then
                frmSetting3x.SettingList.FocusedNode = nodeSearch2
                frmSetting3x.POSLayout()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub tmLEDQueue_Tick(sender As Object, e As EventArgs) Handles tmLEDQueue.Tick
        ' Each tick sends at most one entry from this list, removing it before sending.
        If pos_cls.ledQueue.Count > 0 Then
            Dim strSplit() As String
            Dim str As String

            str = pos_cls.ledQueue(0)
            pos_cls.ledQueue.RemoveAt(0)
            ' Each space-separated token is read as hex and becomes one byte; for example, "0C 41"
            ' becomes bytes 12 and 65. A token that is not hex, or that is above FF, throws inside
            ' the conversion.
            strSplit = str.Split(" ")

            ' The byte array is sized to the token count, so each token fills exactly one slot.
            Dim byteHex(strSplit.GetLength(0) - 1) As Byte
            Dim i As Integer = 0

            For Each t As String In strSplit
                Dim byteInt As Integer = Convert.ToInt32(t, 16)
                Dim byteVal As Byte = Convert.ToByte(byteInt)

                byteHex(i) = byteVal
                i += 1
            Next

            ' The port is opened with the display settings, and write errors are ignored. The port
            ' is then closed, so the same serialPortDisplay object can be reopened below on the
            ' queue LED port.
            led_cls.openPort(WELSALIXAdmin3x.varCommPort, pos_cls.ledComm)

            Try
                serialPortDisplay.Write(byteHex, 0, byteHex.GetLength(0))
            Catch ex As Exception
            End Try
            If serialPortDisplay.IsOpen Then
                serialPortDisplay.Close()
            End If

        End If

        ' ledQueueDisplayRefresh counts ticks down. When it reaches 0 the rows rotate once and the
        ' counter resets to varQmngRefreshT * 10; with a value of 3, the next 30 ticks pass before
        ' the next rotation.
        If pos_cls.ledQueueDisplayRefresh = 0 Then
            ' The second row shows the oldest history entry, and is updated only when both lists
            ' hold entries.
            If pos_cls.ledQueueDisplay1stRow.Count > 0 And pos_cls.ledQueueDisplay2ndRow.Count > 0 Then
                Dim str2 As String = (pos_cls.ledQueueDisplay2ndRow(0))
                led_cls.sendRAM(pos_cls.ledQueueDisplay2ndRow(0), "1", pos_cls.ledQueueManager)
                pos_cls.ledQueueDisplay2ndRow.RemoveAt(0)
            End If

            ' The first row shows the next called entry. A custom alert plays if the file exists,
            ' otherwise a system beep. The entry then moves to the end of the second-row list so
            ' it later appears as history.
            If pos_cls.ledQueueDisplay1stRow.Count > 0 Then
                Dim str As String = (pos_cls.ledQueueDisplay1stRow(0))

                led_cls.sendRAM(pos_cls.ledQueueDisplay1stRow(0), "0", pos_cls.ledQueueManager)

                If System.IO.File.Exists(My.Settings.fileLoc & WELSALIXAdmin3x.varQueueCustomAlertSound) Then
                    My.Computer.Audio.Play(My.Settings.fileLoc & WELSALIXAdmin3x.varQueueCustomAlertSound)
                Else
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
                End If

                pos_cls.ledQueueDisplay2ndRow.Add(str)
                pos_cls.ledQueueDisplay1stRow.RemoveAt(0)
            End If

            pos_cls.ledQueueDisplayRefresh = WELSALIXAdmin3x.varQmngRefreshT * 10
        Else
            pos_cls.ledQueueDisplayRefresh -= 1
        End If


        ' sendRAM is given ledQueueManager, and this block sends one of its entries per tick in
        ' the same hex format, on the queue LED port.
        If pos_cls.ledQueueManager.Count > 0 Then
            Dim strSplit() As String
            Dim str As String

            str = pos_cls.ledQueueManager(0)
            pos_cls.ledQueueManager.RemoveAt(0)
            strSplit = str.Split(" ")

            Dim byteHex(strSplit.GetLength(0) - 1) As Byte
            Dim i As Integer = 0

            For Each t As String In strSplit
                Dim byteInt As Integer = Convert.ToInt32(t, 16)
                Dim byteVal As Byte = Convert.ToByte(byteInt)

                byteHex(i) = byteVal
                i += 1
            Next

            led_cls.openPort(WELSALIXAdmin3x.varQueueLedPort, pos_cls.ledCommQueue)

            Try
                serialPortDisplay.Write(byteHex, 0, byteHex.GetLength(0))
            Catch ex As Exception
            End Try
            If serialPortDisplay.IsOpen Then
                serialPortDisplay.Close()
            End If
        End If

        ' When both send lists are empty, this makes sure serialPortDisplay is left closed between
        ' ticks.
        If pos_cls.ledQueue.Count = 0 And pos_cls.ledQueueManager.Count = 0 Then
            led_cls.openPort(WELSALIXAdmin3x.varQueueLedPort, pos_cls.ledCommQueue)
            If serialPortDisplay.IsOpen Then
                serialPortDisplay.Close()
            End If
        End If
    End Sub

    Private Sub LedProgramScheduleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LedProgramScheduleToolStripMenuItem.Click
        frmLEDSchedule.ShowDialog()
    End Sub

    Private Sub LedProgramToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LedProgramToolStripMenuItem.Click
        frmLED.ShowDialog()
    End Sub

    Private Sub PermissionAuthLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PermissionAuthLogToolStripMenuItem.Click
        frmPermAuthLog.ShowDialog()
    End Sub

    Private Sub populateSubCategoryBtn(ByVal categoryuuid As String, ByRef p_type As Panel, ByRef btnSubCategory As Button)
        Dim icount As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim subCatExist As Boolean
        Dim cinv As Integer
        cmd = JalveRio.getCmd

        Dim sql1 As String

        ' Lists the child categories of categoryuuid for this company, leaving out rows marked
        ' offline '3' and disabled rows. The terminal filter accepts an empty list or a
        ' comma-wrapped list holding this terminal; for example, ",1,3," matches terminal 3.
        cmd.Connection.Open()
        sql1 = "Select c.categoryuuid, c.category, c.parent_catuuid, c.colour From itemcategory c" & _
                        " Where c.parent_catuuid = @categoryuuid" & _
                        " And c.companyid = @companyid" & _
                        " and (c.offline !='3' or c.offline is null) and " & _
                        "(c.disable is null or c.disable = 0) " & _
                        " and (terminal_no_cat = '' or terminal_no_cat is null or terminal_no_cat like '%,' + @terminalno + ',%') " & _
                        "order by c.sequence, c.category;"

        cmd.CommandText = sql1
        cmd.Parameters.Clear()
        ' A null uuid is sent as "", so only rows whose parent_catuuid is "" match.
        cmd.Parameters.AddWithValue("@categoryuuid", If(categoryuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", JalveRio.WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@terminalno", WELSALIXAdmin3x.varTerminalNo.ToString)
        dr = cmd.ExecuteReader

        icount = 0
        While (dr.Read)


            ' Stops after 499 rows (indices 0 to 498). icount counts hidden rows too, so the cap
            ' is on rows read, not on buttons shown.
            If icount = 499 Then
                Exit While
            End If
            Dim catidx As String
            ' The tag joins the category's own uuid and its parent uuid with "~~";
            ' btnSubCategory_idx_Click splits it back apart.
            catidx = dr("categoryuuid").ToString & "~~" & dr("parent_catuuid").ToString
            ' The default of 10 makes the count test pass whenever auto-hide is off. When
            ' auto-hide is on, categories with no items get no button.
            cinv = 10

            If WELSALIXAdmin3x.varAutoHideEmptyCategory = True Then
                cinv = pos_cls.getCategoryItemCount(dr("categoryuuid").ToString)
            End If
            If cinv > 0 Then
                Dim c As Drawing.Color

                ' An empty colour falls back to the template button's background; otherwise the
                ' stored text is read as a colour name.
                c = If(dr("colour").ToString = "", btnSubCategory.BackColor, System.Drawing.Color.FromName(dr("colour").ToString))

                newSubCatButton(dr("category").ToString, catidx, icount, dr("categoryuuid").ToString, p_type, btnSubCategory, c)
            End If
            icount += 1

        End While
        dr.Close()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Builds one sub-category button at the size of the template button and adds it to the panel.
    ''' Errors are shown in a message box instead of stopping the loop that calls this method.
    ''' </summary>
    Private Sub newSubCatButton(ByVal text As String, ByVal tag As String, ByVal subCatidx As Integer, ByVal categoryuuid As String, ByRef p_type As Panel, ByRef btnSubCategory As Button, ByVal backColor As System.Drawing.Color)
        Try

            Dim btnSubCategory_idx As Button
            btnSubCategory_idx = New Button

            With btnSubCategory_idx
                .Font = New System.Drawing.Font("Microsoft Sans Serif", WELSALIXAdmin3x.varItemBtnFontSize, System.Drawing.FontStyle.Regular)
                .BackColor = backColor
                .Width = btnSubCategory.Width
                .Height = btnSubCategory.Height

                If text = "" Then
                    .Text = "N/A"
                Else
                    ' A single "&" would be taken as a mnemonic marker, so it is doubled to show
                    ' literally. An empty name shows "N/A".
                    .Text = text.Replace("&", "&&")
                End If

                .Tag = tag
                .ForeColor = InvertColor(backColor)
                .BringToFront()
                .Margin = New Padding(1)

                AddHandler btnSubCategory_idx.Click, AddressOf btnSubCategory_idx_Click
            End With
            p_type.Controls.Add(btnSubCategory_idx)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub btnSubCategory_idx_Click(sender As Object, e As System.EventArgs)
        Dim tagdata As String = sender.tag
        Dim tagarr() As String = Split(tagdata, "~~")
        ' Despite its name, tagarr(0) holds the clicked category's own uuid, so the click drills
        ' into that category.
        Dim parent_catuuid As String = tagarr(0)

        Dim subcat As String = tagarr(1)

        ' The panel is emptied before the breadcrumb and the new buttons are built, so buttons
        ' from the previous level do not remain.
        genPanel.Controls.Clear()

        buildBreadCrumb(parent_catuuid)
        populate_type_panel(parent_catuuid)

        txtMfgCode2.Focus()

    End Sub

    ''' <summary>
    ''' Linear search over CatArr. When no entry matches, the function ends without a Return and
    ''' yields Nothing.
    ''' </summary>
    Function GetCategoryName(ByVal catuuid As String) As String
        Dim cat As clsCategory
        For Each cat In CatArr
            If cat.categoryuuid = catuuid Then
                Return cat.category
            End If
        Next
    End Function

    Public Sub populate_type_panel(ByVal categoryuuid As String)
        ' Type buttons are added only when the category has item types. Sub-category buttons and
        ' item buttons follow, so they appear in that order in genPanel.
        If inventory3x_cls.getItemTypeCount(categoryuuid) > 0 Then
            populateTypeBtn(categoryuuid, False, genPanel, btnItemProp(0), True, 0)
        End If
        populateSubCategoryBtn(categoryuuid, genPanel, btnCatProp(0))

        populateItemBtn(categoryuuid, "", True, "", False, genPanel, populatingCategory, btnItemProp(0), True, 0)
    End Sub
    Private Function InvertColor(ByVal sourceColor As System.Drawing.Color) As System.Drawing.Color
        ' If any channel is above 150 the text is black, otherwise white. For example, (200, 30,
        ' 30) gives black and (100, 100, 100) gives white.
        If sourceColor.R > 150 Or sourceColor.G > 150 Or sourceColor.B > 150 Then
            Return System.Drawing.Color.Black
        Else
            Return System.Drawing.Color.White
        End If
    End Function
End Class
