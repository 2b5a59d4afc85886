' Handles part of the main point-of-sale form: some menu commands that open dialogs, the enter
' button of a second scan box, the combo that picks the scan method, and the layout of detail rows
' when a sale line is expanded in the grid. The scan method lives in
' WELSALIXAdmin3x.varScanMethod2. The combo handler writes and saves it, and the enter handler
' branches on it, so the same scanned text can mean a customer, a card, a table, a serial, a price
' code or an MFG code. Items that are found go into POStbl through pos_cls.addItemByMfgCode_tbl,
' after an optional weight reading. Most branches clear txtMfgCode3 afterwards, so each scan is
' handled on its own.
Imports JalveRio.modGlobals
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

    Private Sub CustomerItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomerItemToolStripMenuItem.Click
        frmCustomerItem.ShowDialog()
    End Sub

    Private Sub SettingToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem2.Click
        ' The settings form opens modelessly with Show, unlike the other dialogs here, and any
        ' exception from it is swallowed.
        Try
            frmSetting3x.Show()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Interprets the text in txtMfgCode3 according to the current scan method; an empty box only
    ''' moves focus and nothing else happens.
    ''' </summary>
    Private Sub btnMfgEnter3_Click(sender As Object, e As EventArgs) Handles btnMfgEnter3.Click
        txtMfgCode2.Focus()
        If txtMfgCode3.Text = "" Then
        Else
            ' When the add-by-MFG-code restriction applies, the password dialog is shown before
            ' any branch runs.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_item_by_mfg_code) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_add_item_by_mfg_code
                frmPassword3x.ShowDialog()
            End If

            ' Access is refused only when the restriction is set and the dialog did not
            ' authenticate; users without the restriction go straight to the scan branches.
            If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_item_by_mfg_code) Then
                MsgBox("You do not have permission to perform this action.", , "")
            Else
                ' Both methods look the code up as a member number and open the contact form; they
                ' differ only in which tab is selected first.
                If WELSALIXAdmin3x.varScanMethod2 = "Customer Info" Or WELSALIXAdmin3x.varScanMethod2 = "Prepaid Credit" Then
                    Dim CustomerUUID As String
                    CustomerUUID = contact_dll.selectContactbyMemNo_returnuuid(txtMfgCode3.Text)
                    If CustomerUUID = "" Then
                        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "No customer found", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        txtMfgCode3.Text = ""

                    Else
                        ' The contact form gets the uuid and has its boxes cleared before
                        ' ShowDialog, so values from an earlier contact are not left on screen.
                        frmContactInfo.customeruuid = CustomerUUID
                        frmContactInfo.clearTextBox()

                        If WELSALIXAdmin3x.varScanMethod2 = "Prepaid Credit" Then
                            frmContactInfo.tabContact.SelectTab("tabCredit")
                        Else
                            frmContactInfo.tabContact.SelectTab("tabGeneral")
                        End If
                        frmContactInfo.ShowDialog()
                        txtMfgCode3.Text = ""
                    End If
                ElseIf WELSALIXAdmin3x.varScanMethod2 = "Opened By" Then
                    Dim cardAdminUUID As String
                    ' The scanned text is parsed as a magnetic card to get a username; if that
                    ' username maps to an admin id that is numerically above zero, it fills
                    ' cboServiceBy directly.
                    Dim cv = New clsMagneticCard3x(txtMfgCode3.Text)
                    cardAdminUUID = WELSALIX3x.getAdminIDFromAdminUsercode(cv.username)
                    ' Val reads a leading number and gives 0 otherwise, e.g. Val("12") is 12 but
                    ' Val("abc") is 0, so a non-numeric id falls through to the badge lookup.
                    If Not cardAdminUUID = "" And Val(cardAdminUUID) > 0 Then
                        cboServiceBy.Text = cv.username
                    Else
                        ' Fallback: the scanned text is treated as a badge number, and element 0
                        ' of the returned array is used as the username.
                        Dim detail As String() = employee3x_cls.getAdminUserAndPassViaBadgeNo(txtMfgCode3.Text)

                        If detail(0) <> "" Then
                            cboServiceBy.Text = detail(0)
                        Else
                            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Invalid card.", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        End If
                    End If
                    txtMfgCode3.Text = ""
                ElseIf WELSALIXAdmin3x.varScanMethod2 = "Table No." Then
                    Dim tmpLayoutRecID As Integer
                    ' Table No. matches the layout name, while Table Scan ID below matches the
                    ' layout scan id; both select the table by record id and need an id above
                    ' zero.
                    tmpLayoutRecID = pos_cls.getLayoutIDFromLayoutName(txtMfgCode3.Text)
                    If tmpLayoutRecID > 0 Then
                        txtTableName.SelectedValue = tmpLayoutRecID
                    Else
                        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Table not found.", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    End If
                    txtMfgCode3.Text = ""
                ElseIf WELSALIXAdmin3x.varScanMethod2 = "Table Scan ID" Then
                    Dim tmpLayoutRecID As Integer
                    tmpLayoutRecID = pos_cls.getLayoutIDFromLayoutScanID(txtMfgCode3.Text)
                    If tmpLayoutRecID > 0 Then
                        txtTableName.SelectedValue = tmpLayoutRecID
                    Else
                        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Table not found.", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    End If
                    txtMfgCode3.Text = ""
                ElseIf WELSALIXAdmin3x.varScanMethod2 = "Receipt" Then
                    ' Receipt only clears the box; nothing is looked up in this branch.
                    txtMfgCode3.Text = ""

                ElseIf WELSALIXAdmin3x.varScanMethod2 = "Customer" Then
                    Dim CustomerUUID As String
                    CustomerUUID = contact_dll.selectContactbyMemNo_returnuuid(txtMfgCode3.Text)
                    If CustomerUUID = "" Then
                        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "No customer found", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        txtMfgCode3.Text = ""
                    Else
                        ' Setting EditValue selects the customer in the lookup, whose displayed
                        ' Text is then used in the button captions.
                        leContacts.EditValue = CustomerUUID
                        If leContacts.Text <> "" And WELSALIXAdmin3x.varWELSALIXModule = ixlavel.clsAdmin3x.welsalixModule.pos_for_mix_and_match Then

                            ' Keeps the caption text before the first hyphen and appends the
                            ' customer name, so "Order - Customer A" becomes "Order - Customer B"
                            ' on the next scan instead of growing.
                            btnFront_Order.Text = btnFront_Order.Text.Split("-"c)(0).Trim & " - " & leContacts.Text
                            btnFront_Exact.Text = btnFront_Exact.Text.Split("-"c)(0).Trim & " - " & leContacts.Text
                            btnFront_Cash.Text = btnFront_Cash.Text.Split("-"c)(0).Trim & " - " & leContacts.Text

                            btnOrderKioskSearchContact.Text = "Scan Member Card"
                            btnOrderKioskInfo.Text = ""

                            ' The optional location and time slot prompts run in this order. Each
                            ' chosen value is appended to the search button caption and to
                            ' btnOrderKioskInfo, which were both reset just above.
                            If WELSALIXAdmin3x.varOrderKioskLocation = True Then

                                frmOrderKioskLocation.ShowDialog()

                                btnOrderKioskSearchContact.Text = btnOrderKioskSearchContact.Text & vbCrLf & vbCrLf & "Location: " & vbCrLf & frmOrderKioskLocation.attnTypeStr
                                btnOrderKioskInfo.Text = btnOrderKioskInfo.Text & "Location: " & frmOrderKioskLocation.attnTypeStr & vbCrLf
                            End If

                            If WELSALIXAdmin3x.varOrderKioskTime = True Then

                                frmOrderKioskTimeSlot.ShowDialog()

                                btnOrderKioskSearchContact.Text = btnOrderKioskSearchContact.Text & vbCrLf & vbCrLf & "Time Slot: " & vbCrLf & frmOrderKioskTimeSlot.attnTypeStr
                                btnOrderKioskInfo.Text = btnOrderKioskInfo.Text & "Time Slot: " & frmOrderKioskTimeSlot.attnTypeStr & vbCrLf

                            End If
                        End If
                        txtMfgCode3.Text = ""
                    End If


                ElseIf WELSALIXAdmin3x.varScanMethod2 = "Serial" Then
                    ' Both strings start empty and are passed into the serial lookup; whatever
                    ' they hold afterwards is handed on, so the added line uses that admin and
                    ' price level.
                    Dim tmpAdminUUID, tmpPriceLevel, tmpItemuuid As String
                    tmpAdminUUID = ""
                    tmpPriceLevel = ""
                    tmpItemuuid = pos_cls.getItemuuidFromSerial(txtMfgCode3.Text, tmpAdminUUID, tmpPriceLevel)

                    If tmpItemuuid <> "" Then
                        pos_cls.addItemByMfgCode_tbl(POStbl, "", tmpItemuuid, "", "", "", "", False, False, False, False, False, False, tmpAdminUUID, tmpPriceLevel, False, "", False, False, 0)
                    End If
                    txtMfgCode3.Text = ""

                ElseIf WELSALIXAdmin3x.varScanMethod2 = "Price Code" Then
                    Dim tmpArray() As String
                    Dim tmpPriceCodeItem, tmpItemUUID, tmpdesc As String

                    ' The lookup returns "uuid~description"; for example "A17~Apples" splits into
                    ' uuid A17 and description Apples, and an empty first part means no match.
                    tmpPriceCodeItem = pos_cls.getItemuuidFromPriceCode(txtMfgCode3.Text)

                    tmpArray = tmpPriceCodeItem.Split("~"c)

                    tmpItemUUID = tmpArray(0)
                    If tmpItemUUID <> "" Then
                        tmpdesc = tmpArray(1)

                        ' GetWeightFromWeightMachine leaves its reading in weightMachineValue. Val
                        ' turns it into a number, with an empty reading giving 0, and the field is
                        ' cleared so the next item does not reuse it.
                        GetWeightFromWeightMachine(tmpItemUUID)

                        Dim NewweightMachineValueCode As Double = Val(weightMachineValue)
                        weightMachineValue = ""

                        pos_cls.addItemByMfgCode_tbl(POStbl, "", tmpItemUUID, "", "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", Nothing, tmpdesc, Nothing, Nothing, NewweightMachineValueCode)
                    Else
                        showOverlayMessage("Invalid Price Code(" & txtMfgCode3.Text & ").", False, True)
                    End If
                    txtMfgCode3.Text = ""

                ElseIf WELSALIXAdmin3x.varScanMethod2 = "Price And MFG Code" Then
                    Dim tmpArray() As String
                    Dim tmpPriceCodeItem, tmpItemUUID, tmpdesc As String

                    ' Tries the price code first and falls back to the MFG code only when that
                    ' finds nothing; "MFG And Price Code" below tries them in the reverse order.
                    tmpPriceCodeItem = pos_cls.getItemuuidFromPriceCode(txtMfgCode3.Text)

                    tmpArray = tmpPriceCodeItem.Split("~"c)

                    tmpItemUUID = tmpArray(0)
                    If tmpItemUUID <> "" Then
                        tmpdesc = tmpArray(1)

                        GetWeightFromWeightMachine(tmpItemUUID)

                        Dim NewweightMachineValueCode As Double = Val(weightMachineValue)
                        weightMachineValue = ""

                        pos_cls.addItemByMfgCode_tbl(POStbl, "", tmpItemUUID, "", "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", Nothing, tmpdesc, Nothing, Nothing, NewweightMachineValueCode)
                    Else
                        tmpItemUUID = inventory3x_cls.getItemUUIDviaMfgCode(txtMfgCode3.Text)

                        If tmpItemUUID <> "" Then

                            GetWeightFromWeightMachine(tmpItemUUID)
                            Dim NewweightMachineValueCode As Double = Val(weightMachineValue)
                            weightMachineValue = ""

                            ' Items found by MFG code carry no description, so an empty string is
                            ' passed where price-code items pass theirs.
                            pos_cls.addItemByMfgCode_tbl(POStbl, "", tmpItemUUID, "", "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", Nothing, "", Nothing, Nothing, NewweightMachineValueCode)
                        Else
                            showOverlayMessage("Invalid Price/MFG Code(" & txtMfgCode3.Text & ").", False, True)
                        End If
                    End If
                    txtMfgCode3.Text = ""

                ElseIf WELSALIXAdmin3x.varScanMethod2 = "MFG And Price Code" Then
                    Dim tmpArray() As String
                    Dim tmpPriceCodeItem, tmpItemUUID, tmpdesc As String
                    Dim NewweightMachineValueCode As Double

                    ' MFG code first, then price code, with the same weight handling as the
                    ' branches above.
                    tmpItemUUID = inventory3x_cls.getItemUUIDviaMfgCode(txtMfgCode3.Text)

                    If tmpItemUUID <> "" Then
                        GetWeightFromWeightMachine(tmpItemUUID)

                        NewweightMachineValueCode = Val(weightMachineValue)
                        weightMachineValue = ""

                        pos_cls.addItemByMfgCode_tbl(POStbl, "", tmpItemUUID, "", "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", Nothing, "", Nothing, Nothing, NewweightMachineValueCode)
                    Else
                        tmpPriceCodeItem = pos_cls.getItemuuidFromPriceCode(txtMfgCode3.Text)

                        tmpArray = tmpPriceCodeItem.Split("~"c)

                        tmpItemUUID = tmpArray(0)
                        If tmpItemUUID <> "" Then
                            tmpdesc = tmpArray(1)
                            GetWeightFromWeightMachine(tmpItemUUID)

                            NewweightMachineValueCode = Val(weightMachineValue)
                            weightMachineValue = ""

                            pos_cls.addItemByMfgCode_tbl(POStbl, "", tmpItemUUID, "", "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", Nothing, tmpdesc, Nothing, Nothing, NewweightMachineValueCode)
                        Else
                            showOverlayMessage("Invalid MFG/Price Code(" & txtMfgCode3.Text & ").", False, True)
                        End If
                    End If
                    txtMfgCode3.Text = ""

                ElseIf WELSALIXAdmin3x.varScanMethod2 = "Customer Receipt" Or WELSALIXAdmin3x.varScanMethod2 = "Custom Member No. Receipt" Then
                    ' Customer Receipt finds the contact by name, and Custom Member No. Receipt
                    ' finds it by member number; the rest of the flow is shared.
                    Dim CustomerUUID As String
                    CustomerUUID = ""
                    If WELSALIXAdmin3x.varScanMethod2 = "Customer Receipt" Then
                        CustomerUUID = contact_dll.selectContactbyname_returnuuid(txtMfgCode3.Text)
                    ElseIf WELSALIXAdmin3x.varScanMethod2 = "Custom Member No. Receipt" Then
                        CustomerUUID = contact_dll.selectContactbyMemNo_returnuuid(txtMfgCode3.Text)
                    End If

                    If CustomerUUID = "" Then
                        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "No customer found", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        txtMfgCode3.Text = ""
                    Else
                        Dim tmp_headeruuid As String
                        tmp_headeruuid = contact_dll.getContactLastUnpaidReceipt(CustomerUUID)
                        If tmp_headeruuid <> "" Then
                            ' The customer's last unpaid receipt, if there is one, is loaded into
                            ' the POS; otherwise the customer is only selected in leContacts for a
                            ' new sale.
                            pos_cls.populatePOS(tmp_headeruuid, False, "", False)
                            txtMfgCode3.Text = ""
                        Else
                            leContacts.EditValue = CustomerUUID
                            txtMfgCode3.Text = ""
                        End If
                    End If
                Else
                    ' Any other method goes to pos_cls.pos_btnMfgEnterClick, and this branch
                    ' leaves the box text as it is.
                    pos_cls.pos_btnMfgEnterClick(txtMfgCode3.Text, False)
                End If

            End If

        End If

    End Sub


    Private Sub cboScanMethod3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboScanMethod3.SelectedIndexChanged
        ' Exits until start-up completes, so setting the combo while loading does not overwrite
        ' and save the stored scan method.
        If pos_cls.fgStartUpComplate = False Then Exit Sub
        WELSALIXAdmin3x.varScanMethod2 = cboScanMethod3.Text
        ' Saves the choice at once for the current admin, in addition to changing the in-memory
        ' value.
        WELSALIXAdmin3x.saveSetting_Adhoc(JalveRio.modGlobals.sqlServerloc, JalveRio.modGlobals.sqlceloc, WELSALIX3x.currentAdminUUID, False)
        txtMfgCode2.Focus()
    End Sub

    Private Sub NewQuotationToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles NewQuotationToolStripMenuItem1.Click
        ' Quotation commands need the quotation module check to pass; a new quotation also needs
        ' an unexpired account and, if restricted, the password dialog.
        If SN3x.checkModule("quotation", False) = False Then Exit Sub
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_quotation) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_add_quotation
            frmPassword3x.ShowDialog()
        End If
        ' Same rule as the scan button: refused only when the restriction applies and
        ' authentication failed.
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_add_quotation) Then
            MsgBox("You do not have permission issue new quotation.", , "")
        Else
            ' selectedQuotationuuid is cleared before opening, so no previously selected quotation
            ' id is carried into the form.
            frmQuotationNew.selectedQuotationuuid = ""
            frmQuotationNew.ShowDialog()
        End If
    End Sub

    Private Sub QuotationListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles QuotationListToolStripMenuItem1.Click
        If SN3x.checkModule("quotation", False) = False Then Exit Sub
        frmQuotation.ShowDialog()
    End Sub

    Private Sub QuotationStatusToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles QuotationStatusToolStripMenuItem1.Click
        If SN3x.checkModule("quotation", False) = False Then Exit Sub
        frmQuotationStatus.ShowDialog()
    End Sub

    Private Sub QuotationHeaderToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles QuotationHeaderToolStripMenuItem1.Click
        If SN3x.checkModule("quotation", False) = False Then Exit Sub
        frmQuotationHeader.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs on every master row expansion and restyles that row's detail view: it hides all
    ''' columns, then shows and formats only the ones listed for option or set details.
    ''' </summary>
    Private Sub gvPOS_MasterRowExpanded(sender As Object, e As CustomMasterRowEventArgs) Handles gvPOS.MasterRowExpanded
        Dim gridView = CType(sender, GridView)

        Dim detailView As GridView = CType(gridView.GetDetailView(e.RowHandle, e.RelationIndex), GridView)
        detailView.OptionsView.ShowViewCaption = False

        ' Loads usercode and adminuuid pairs into a table named admin.
        Dim sql = "Select usercode, adminuuid " _
                & "From admin where admin.offline !=3 or admin.offline = null"
        Dim dtAdmin = New DataTable
        Dim adpAdmin As SqlClient.SqlDataAdapter
        adpAdmin = getAdp(sql)
        adpAdmin.Fill(dtAdmin)
        dtAdmin.TableName = "admin"

        ' Late-bound: the detail data source is read as a view whose Table name tells option rows
        ' from set rows; detail views with any other name keep their default layout.
        If detailView.DataSource.Table.tablename = "POStblOption" Then
            detailView.OptionsView.ShowFooter = False
            ' Each column is hidden and removed from the customization form first, so only the
            ' cases below become visible and users cannot bring the others back.
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In detailView.Columns
                col.Visible = False
                col.OptionsColumn.ShowInCustomizationForm = False
                Select Case col.FieldName

                    Case "qty"
                        col.Caption = "Qty"
                        col.Visible = True
                        col.MaxWidth = 80
                        col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric

                    Case "option_name"
                        col.Caption = "Option"
                        col.Visible = True

                    Case "option_price"
                        col.Caption = "Price"
                        col.Visible = True
                        col.MaxWidth = 80
                        col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        ' n2 shows two decimal places, e.g. 3.5 is shown as 3.50.
                        col.DisplayFormat.FormatString = "n2"

                End Select
            Next
        ElseIf detailView.DataSource.Table.tablename = "POStblSet" Then


            ' Only set details get the cell click handler; option details stay display-only.
            AddHandler detailView.RowCellClick, AddressOf detailView_CellClick
            detailView.OptionsView.ShowFooter = False

            For Each col As DevExpress.XtraGrid.Columns.GridColumn In detailView.Columns
                col.Visible = False
                col.OptionsColumn.ShowInCustomizationForm = False
                Select Case col.FieldName

                    Case "qty"
                        col.Caption = "Qty"
                        col.Visible = True
                        col.MaxWidth = 80
                        col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric

                    Case "item"
                        col.Caption = "Set item"
                        col.Visible = True

                    Case "option"
                        col.Caption = "Options"
                        col.Visible = True
                        col.MaxWidth = 160

                End Select
            Next
        End If
    End Sub
End Class
